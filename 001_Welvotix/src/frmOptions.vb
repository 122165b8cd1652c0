''' <summary>SKELETON: to be written.</summary>
Public Class frmOptions
    Inherits System.Windows.Forms.Form

End Class
