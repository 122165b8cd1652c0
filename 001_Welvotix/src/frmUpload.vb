''' <summary>SKELETON: to be written.</summary>
Public Class frmUpload
    Inherits System.Windows.Forms.Form

End Class
