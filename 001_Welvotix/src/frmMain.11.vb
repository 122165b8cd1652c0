' SKELETON: finals (issue 8)
Partial Friend Class frmMain
    Private Sub UserWantsToDoFinal()
    End Sub
    Public Sub CalculateFinal(ByVal CompNumber As Integer, ByVal AdjLetters As String, ByVal Test As Boolean)
    End Sub
End Class
