' SKELETON: recalls and finals (issues 7, 8)
Partial Friend Class frmMain
    Private Sub UserWantsToDoRecall()
    End Sub
End Class
