''' <summary>SKELETON: to be written.</summary>
Public Class frmAddDance
    Inherits System.Windows.Forms.Form
    Public Property CompNumber As Integer = -1
End Class
