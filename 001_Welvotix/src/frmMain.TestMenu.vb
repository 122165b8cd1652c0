Imports System.IO
Imports System.Reflection

' The Test menu: the test event and one round of each of its nine test competitions.
' Nothing shows the menu: it stays hidden.
Partial Friend Class frmMain

    ''' <summary>The judges of the test event, as its workbook names them and its marks files use them.</summary>
    Private Const TEST_ADJUDICATORS As String = "ABCDE"
    ''' <summary>A test recall recalls this many couples: each of its judges marks this many a dance.</summary>
    Private Const TEST_RECALL As Integer = 6

    ''' <summary>
    ''' A new event, "Test Event", imported from TESTEVENT.XLSX beside the program. The workbook's
    ''' competitions are multi-dance, which a single-dance event refuses, so the event is not one.
    ''' Ten-dance detection is off for the import, so that each row is one competition and the
    ''' TESTn_COMP_NUMBER constants hold (with it on, the six dances of row 14 would take 15 to 20);
    ''' the setting is put back afterwards.
    ''' </summary>
    Private Sub ImportBallroomEventToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportBallroomEventToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Dim TenDanceDetect As Boolean = GetTenDanceDetect()
        Try
            ClearEvent(True)
            AddNewTabPage("Tab 1")
            txtEventName.Text = "Test Event"
            ' Named as Save Event names a new event, so the import's closing save asks nothing.
            EventFileName = Path.Combine(EventsPath, "Test Event.ecx")
            ResultsFolder = Path.Combine(ResultsPath, "Test Event")
            Directory.CreateDirectory(ResultsFolder)
            SetDiscoEvent(False)
            SetTenDanceDetect(False)

            frmImportEvent.ExcelFile = TestFile("TESTEVENT.XLSX")
            frmImportEvent.WaitForUser = False
            frmImportEvent.ShowDialog()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        Finally
            SetTenDanceDetect(TenDanceDetect)
        End Try
    End Sub

    Private Sub DoTest1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest1ToolStripMenuItem.Click
        DoTest(TEST1_COMP_NUMBER, Test1_DANCES, "TEST1.TXT")
    End Sub

    Private Sub DoTest2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest2ToolStripMenuItem.Click
        DoTest(TEST2_COMP_NUMBER, Test2_DANCES, "TEST2.TXT")
    End Sub

    Private Sub DoTest3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest3ToolStripMenuItem.Click
        DoTest(TEST3_COMP_NUMBER, Test3_DANCES, "TEST3.TXT")
    End Sub

    Private Sub DoTest4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest4ToolStripMenuItem.Click
        DoTest(TEST4_COMP_NUMBER, Test4_DANCES, "TEST4.TXT")
    End Sub

    Private Sub DoTest5ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest5ToolStripMenuItem.Click
        DoTest(TEST5_COMP_NUMBER, Test5_DANCES, "TEST5.TXT")
    End Sub

    Private Sub DoTest6ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest6ToolStripMenuItem.Click
        DoTest(TEST6_COMP_NUMBER, Test6_DANCES, "TEST6.TXT")
    End Sub

    Private Sub DoTest7ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest7ToolStripMenuItem.Click
        DoTest(TEST7_COMP_NUMBER, Test7_DANCES, "TEST7.TXT")
    End Sub

    Private Sub DoTest8ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest8ToolStripMenuItem.Click
        DoTest(TEST8_COMP_NUMBER, Test8_DANCES, "TEST8.TXT")
    End Sub

    Private Sub DoTest9ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DoTest9ToolStripMenuItem.Click
        DoTest(TEST9_COMP_NUMBER, Test9_DANCES, "TEST9.TXT")
    End Sub

    ''' <summary>
    ''' One round of a test competition, judged by TEST_ADJUDICATORS, from its marks file and in
    ''' test mode (nothing printed, sent or saved). With more couples than a final holds (9) the
    ''' round is a recall: the file holds the numbers each judge recalled in each dance, and
    ''' TEST_RECALL couples go through. Otherwise it is the final: the file holds each judge's
    ''' placings in each dance, couples in ascending number, and the result PDFs are written.
    ''' </summary>
    Private Sub DoTest(ByVal CompNumber As Integer, ByVal Dances As String, ByVal MarksFile As String)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If GetCompDances(Me, CompNumber) <> Dances Then
                MsgBox("Please import the test event first", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                Exit Sub
            End If

            Dim Judges As String = ""
            For Each Letter As Char In TEST_ADJUDICATORS
                Judges &= GetJudgeIndexNumber(Me, Letter) & " "
            Next
            SetCompJudgesNumbers(Me, CompNumber, Trim(Judges))
            SetCompJudgesCount(Me, CompNumber, TEST_ADJUDICATORS.Length)

            If GetCompEntriesCount(Me, CompNumber) > 9 Then
                CreateNewRecallSheet(Me, CompNumber, TEST_ADJUDICATORS.Length, GetCompEntriesCount(Me, CompNumber))
                Dim Marks As New frmImportMarks With {.ImportFile = TestFile(MarksFile), .AdjLetters = TEST_ADJUDICATORS, .CompNumber = CompNumber, .WaitForUser = False}
                If Marks.ShowDialog() = DialogResult.OK Then DoRecall_Part1(Me, CompNumber, TEST_ADJUDICATORS, TEST_RECALL, True)
            Else
                CreateNewFinalSheet(Me, CompNumber, TEST_ADJUDICATORS.Length)
                Dim Places As New frmImportPlaces With {.ImportFile = TestFile(MarksFile), .AdjLetters = TEST_ADJUDICATORS, .CompNumber = CompNumber, .WaitForUser = False}
                If Places.ShowDialog() = DialogResult.OK Then CalculateFinal(CompNumber, TEST_ADJUDICATORS, True)
            End If
            UpdateDataGridViewFromComps()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>A data file of the tests: they ship beside the program.</summary>
    Private Function TestFile(ByVal Name As String) As String
        Return Path.Combine(ProgramFolder, Name)
    End Function

End Class
