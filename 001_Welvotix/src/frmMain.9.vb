' SKELETON: pads, hosts and screens (issue 13)
Partial Friend Class frmMain
    Public Sub DisconnectAllPads(ByVal FormName As Form)
    End Sub
    Public Sub SendCompsToEasyHost(ByVal CompNumbers As List(Of Integer))
    End Sub
    Public Sub SendMessageToHost(ByVal Message As String)
    End Sub
    Public Sub SendMessageToScreen(ByVal Message As String)
    End Sub
    Public Sub SendCompToEasyScreen(ByVal CompNumber As Integer)
    End Sub
End Class
