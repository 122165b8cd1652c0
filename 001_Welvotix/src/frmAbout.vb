''' <summary>The About box: the program's name, version and user.</summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAbout As Label
    Friend WithEvents btnOK As Button

    ''' <summary>
    ''' The controls are built in code; with btnOK's DialogResult set to OK, clicking it closes the
    ''' box when it is shown as a dialog, and AcceptButton makes Enter do the same.
    ''' </summary>
    Public Sub New()
        lblAbout = New Label With {.Location = New Point(12, 12), .Size = New Size(300, 80), .Name = "lblAbout"}
        btnOK = New Button With {.Text = "OK", .Location = New Point(237, 100), .DialogResult = DialogResult.OK, .Name = "btnOK"}
        Controls.AddRange(New Control() {lblAbout, btnOK})
        AcceptButton = btnOK
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(324, 135)
        Name = "frmAbout"
    End Sub

    ''' <summary>
    ''' The name, version and user are read when the form loads, not when it is built.
    ''' </summary>
    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "About " & ProgName
        lblAbout.Text = ProgName & vbCrLf & "Version " & Version & vbCrLf & vbCrLf & "Licensed to: " & UserName
    End Sub

End Class
