' SKELETON: event jobs (issue 4)
Partial Friend Class frmMain
    Public Sub ClearEvent(ByVal AskToSave As Boolean)
    End Sub
End Class
