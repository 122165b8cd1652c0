' SKELETON: recalls (issue 7)
Partial Friend Class frmMain
    Private Sub UserWantsToDoRecall()
    End Sub
End Class
