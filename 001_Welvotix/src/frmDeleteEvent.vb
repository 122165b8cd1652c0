''' <summary>SKELETON: to be written.</summary>
Public Class frmDeleteEvent
    Inherits System.Windows.Forms.Form

End Class
