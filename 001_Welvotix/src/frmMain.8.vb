' SKELETON: recalls and finals (issues 7, 8)
Partial Friend Class frmMain
    Private Sub UserWantsToDoRecall()
    End Sub
    Private Sub UserWantsToDoFinal()
    End Sub
    Public Sub CalculateFinal(ByVal CompNumber As Integer, ByVal AdjLetters As String, ByVal Test As Boolean)
    End Sub
End Class
