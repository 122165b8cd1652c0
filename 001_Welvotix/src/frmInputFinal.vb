Option Strict Off
Option Explicit On

Imports System.Reflection

''' <summary>
''' The final's setup, counterpart of frmInputRound: the judges who place the final (a number takes
''' the first judges who are not NVC, a panel letter takes that panel, and the letters can then be
''' edited) and whether the placings come from their pads. OK stores the judges on the competition.
''' </summary>
Public Class frmInputFinal

    Public Property CompNumber As Integer = -1
    Public Property NoOfAdjudicators As Integer = 0
    Public Property UsingEasyPad As Boolean = False

    Private Sub frmInputFinal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            lblComp.Text = GetCompName(Me, CompNumber)
            ' The judges of the competition's last round are offered again.
            For Each Index As String In GetCompJudgesNumbers(Me, CompNumber).Split(" "c)
                If Val(Index) > 0 Then txtLetters.Text &= GetJudgeLetter(Me, CInt(Val(Index)))
            Next
            If txtLetters.TextLength > 0 Then txtNoOfAdj.Text = txtLetters.TextLength.ToString
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub txtNoOfAdj_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNoOfAdj.Validating
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If txtNoOfAdj.TextLength = 0 Then Exit Sub
            Dim Wanted As Integer = If(IsNumeric(txtNoOfAdj.Text), CInt(Val(txtNoOfAdj.Text)), MaxNoOfAdj)
            If Wanted < 1 Or Wanted > MaxNoOfAdj Then
                MsgBox("Number of adjudicators must be between 1 and " & MaxNoOfAdj, MsgBoxStyle.Critical, "WelvotixDotNet")
                e.Cancel = True
                Exit Sub
            End If
            Dim Letters As String = ""
            For Index As Integer = 1 To MaxNoOfAdj
                Dim NVC As Boolean = False
                GetJudgeNVC(Me, Index, NVC)
                ' Panels are matched as frmInputRound matches them: the panel string holds the letter.
                If Not NVC And Letters.Length < Wanted And (IsNumeric(txtNoOfAdj.Text) OrElse InStr(GetJudgePanel(Me, Index), txtNoOfAdj.Text) > 0) Then
                    Letters &= GetJudgeLetter(Me, Index)
                End If
            Next
            If Letters.Length = 0 Then
                MsgBox("No adjudicators were found for panel " & txtNoOfAdj.Text, MsgBoxStyle.Critical, "WelvotixDotNet")
                e.Cancel = True
            Else
                txtLetters.Text = Letters
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub txtLetters_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLetters.TextChanged
        ' The pads are offered only when one of these judges has a pad connected.
        chkPads.Enabled = AnyJudgeIsConnected(Me, JudgeIndexes(""))
    End Sub

    ''' <summary>
    ''' The judges' numbers for the letters typed, e.g. "1 3 4". Problem names a letter that is no
    ''' judge, is NVC or is typed twice.
    ''' </summary>
    Private Function JudgeIndexes(ByRef Problem As String) As String
        Dim Indexes As String = ""
        For Each Letter As Char In txtLetters.Text
            Dim Index As Integer = GetJudgeIndexNumber(Me, Letter.ToString)
            Dim NVC As Boolean = False
            If Index > 0 Then GetJudgeNVC(Me, Index, NVC)
            If Index < 1 Or NVC Or txtLetters.Text.IndexOf(Letter) <> txtLetters.Text.LastIndexOf(Letter) Then
                Problem = "Adjudicator " & Letter & " is unknown, NVC or entered twice"
            Else
                Indexes &= Index & " "
            End If
        Next
        Return Trim(Indexes)
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Problem As String = If(txtLetters.TextLength = 0, "Please enter the number of adjudicators, or a panel letter", "")
            Dim Indexes As String = JudgeIndexes(Problem)
            UsingEasyPad = chkPads.Enabled And chkPads.Checked
            If Problem.Length = 0 And UsingEasyPad AndAlso Not AllSelectedJudgesAreIdle(Me, Indexes) Then
                Problem = "Some of these adjudicators' pads are busy with another competition"
            End If
            If Problem.Length > 0 Then
                MsgBox(Problem, MsgBoxStyle.Critical, "WelvotixDotNet")
                Exit Sub
            End If
            NoOfAdjudicators = txtLetters.TextLength
            SetCompJudgesNumbers(Me, CompNumber, Indexes)
            SetCompJudgesCount(Me, CompNumber, NoOfAdjudicators)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

End Class
