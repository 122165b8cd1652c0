Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents btnAddComp As System.Windows.Forms.Button
    Public WithEvents btnFinal As System.Windows.Forms.Button
    Public WithEvents btnRecall As System.Windows.Forms.Button

End Class
