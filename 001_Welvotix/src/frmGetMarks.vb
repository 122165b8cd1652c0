Imports System.Reflection

''' <summary>
''' Recall marks of one round: a row for each adjudicator, a column for each dance, and in each
''' cell the numbers that adjudicator recalled in that dance. OK writes them to a new recall sheet.
''' </summary>
Public Class frmGetMarks

    ''' <summary>Set by the caller before the form is shown.</summary>
    Public Property CompNumber As Integer = -1
    Public Property AdjLetters As String = ""

    Private Sub frmGetMarks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            lblComp.Text = GetCompName(Me, CompNumber) & ", round " & GetCompRound(Me, CompNumber)

            ' The numbers dancing, heat by heat as the last recall sheet called them.
            PutEntriesIntoHeats(CompNumber, GetCompHeatsCount(Me, CompNumber))
            Dim Heat As Integer = 0
            lblNumbers.Text = ""
            For Each Number As Integer In NumbersInRound(CompNumber)
                If GetCompEntryHeat(Me, CompNumber, Number) <> Heat Then
                    Heat = GetCompEntryHeat(Me, CompNumber, Number)
                    lblNumbers.Text &= If(Heat > 1, "   ", "") & "Heat " & Heat & ":"
                End If
                lblNumbers.Text &= " " & Number
            Next

            grdMarks.Columns.Add("Adj", "Adjudicator")
            grdMarks.Columns(0).ReadOnly = True
            Dim Dances As String = GetCompDances(Me, CompNumber)
            For Dance As Integer = 1 To GetCompDancesCount(Me, CompNumber)
                ' A disco event's one "dance" has no name.
                Dim DanceName As String = DecodeDance(Me, Dance, Mid(Dances, Dance, 1), CompNumber, False)
                grdMarks.Columns.Add("Dance" & Dance, If(DanceName.Trim = "", "Marks", DanceName))
            Next
            For Each Letter As Char In AdjLetters
                grdMarks.Rows.Add(Letter.ToString)
            Next
            If grdMarks.ColumnCount > 1 Then grdMarks.CurrentCell = grdMarks(1, 0)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Every number typed must be dancing in this round; the first that is not is shown and the
    ''' form stays open. Otherwise the competition gets a new recall sheet with these marks.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            grdMarks.EndEdit()
            Dim Numbers As List(Of Integer) = NumbersInRound(CompNumber)
            Dim Marks As New List(Of Integer())
            For Adj As Integer = 1 To grdMarks.RowCount
                For Dance As Integer = 1 To grdMarks.ColumnCount - 1
                    For Each Item As String In CStr(grdMarks(Dance, Adj - 1).Value & "").Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Number As Integer
                        If Not Integer.TryParse(Item, Number) OrElse Not Numbers.Contains(Number) Then
                            MsgBox(Item & " (adjudicator " & CStr(grdMarks(0, Adj - 1).Value) & ", " & grdMarks.Columns(Dance).HeaderText & ") is not a number dancing in this round", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                            grdMarks.CurrentCell = grdMarks(Dance, Adj - 1)
                            Exit Sub
                        End If
                        Marks.Add({Number, Dance, Adj})
                    Next
                Next
            Next

            CreateNewRecallSheet(Me, CompNumber, grdMarks.RowCount, GetCompEntriesCount(Me, CompNumber))
            For Each Mark As Integer() In Marks
                SetRecallSheetCoupleMark(Me, CompNumber, Mark(0), Mark(1), Mark(2), True)
            Next
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the heat of every entry dancing in the competition's round: heat sizes are dealt as
    ''' the recall PDF deals them (11 into 3 heats gives 4, 4 and 3) and the entries, in ascending
    ''' number, fill heat 1 first. Fewer than 1 heat counts as 1.
    ''' </summary>
    Public Sub PutEntriesIntoHeats(ByVal CompNumber As Integer, ByVal NumberOfHeats As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Numbers As List(Of Integer) = NumbersInRound(CompNumber)
            If NumberOfHeats < 1 Then NumberOfHeats = 1
            Dim Heat As Integer = 1, InHeat As Integer = 0
            For Each Number As Integer In Numbers
                SetCompEntryHeat(Me, CompNumber, Number, Heat)
                InHeat += 1
                If InHeat = Numbers.Count \ NumberOfHeats + If(Heat <= Numbers.Count Mod NumberOfHeats, 1, 0) Then
                    Heat += 1
                    InHeat = 0
                End If
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Entries dancing in the competition's round (no byes, none withdrawn), ascending.</summary>
    Private Function NumbersInRound(ByVal CompNumber As Integer) As List(Of Integer)
        Dim Numbers As New List(Of Integer)
        Dim Round As Integer = GetCompRound(Me, CompNumber)
        For Each Entry As KeyValuePair(Of Integer, EntryClass) In GetCompEntries(Me, CompNumber)
            If Entry.Value.Round = Round And Entry.Value.WithdrawRound = 0 Then Numbers.Add(Entry.Key)
        Next
        Numbers.Sort()
        Return Numbers
    End Function

End Class
