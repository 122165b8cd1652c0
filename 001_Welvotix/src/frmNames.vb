''' <summary>SKELETON: to be written.</summary>
Public Class frmNames
    Inherits System.Windows.Forms.Form
    Public Property CompNumber As Integer = -1
End Class
