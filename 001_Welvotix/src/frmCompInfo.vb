''' <summary>SKELETON: to be written.</summary>
Public Class frmCompInfo
    Inherits System.Windows.Forms.Form
    Public Property CompNumber As Integer = -1
    Public Property NewCompetition As Boolean = False
End Class
