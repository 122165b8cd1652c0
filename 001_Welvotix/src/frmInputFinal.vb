''' <summary>SKELETON: to be written.</summary>
Public Class frmInputFinal
    Inherits System.Windows.Forms.Form

End Class
