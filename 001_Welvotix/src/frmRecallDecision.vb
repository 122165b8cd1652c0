Imports System.Reflection

''' <summary>
''' Shown by DoRecall_Part1 (modeless) when the cut-off is tied: the user recalls the couples at or
''' above the current target (BringingBack of them) or at or above the last target (LastRecall).
''' Closing it without choosing leaves the competition as it was.
''' </summary>
Public Class frmRecallDecision

    Public Property AdjLetters As String
    Public Property CompNumber As Integer
    Public Property CurrentTarget As Integer
    Public Property LastTarget As Integer
    Public Property FormName As Form
    Public Property Test As Boolean

    Public Event UserHasDecided(ByVal TargetMark As Integer, ByVal CompNumber As Integer, ByVal FormName As Form, ByVal BringingBack As Integer, ByVal AdjLetters As String, ByVal Test As Boolean)

    Private Sub frmRecallDecision_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCurrent.Text = CurrentTarget & " marks or more:"
        lblLast.Text = LastTarget & " marks or more:"
    End Sub

    Private Sub cmdCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCurrent.Click
        Decide(CurrentTarget, BringingBack.Text)
    End Sub

    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        Decide(LastTarget, LastRecall.Text)
    End Sub

    ''' <summary>
    ''' Hidden first, so the recall's own dialogs (heats, PDF) are not behind it; the grid of the
    ''' main window then shows the new round.
    ''' </summary>
    Private Sub Decide(ByVal TargetMark As Integer, ByVal Recalled As String)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Hide()
            RaiseEvent UserHasDecided(TargetMark, CompNumber, FormName, CInt(Val(Recalled)), AdjLetters, Test)
            If TypeOf FormName Is frmMain Then CType(FormName, frmMain).UpdateDataGridViewFromComps()
            Close()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

End Class
