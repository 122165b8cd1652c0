''' <summary>SKELETON: to be written.</summary>
Public Class frmViewResults
    Inherits System.Windows.Forms.Form

End Class
