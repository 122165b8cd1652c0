''' <summary>SKELETON: to be written.</summary>
Public Class frmAdjNames
    Inherits System.Windows.Forms.Form

End Class
