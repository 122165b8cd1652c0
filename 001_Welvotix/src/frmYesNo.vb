''' <summary>
''' Yes/no prompt answered by the Y or N key in either case, which sets DialogResult and closes the
''' form; in high-visibility mode a timer flashes the background red and white.
''' </summary>
Public Class frmYesNo
    Dim Red As Boolean = False
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Red starts False, so the first tick paints white and the colour alternates on each later
        ' tick.
        If Red Then BackColor = Color.Red Else BackColor = Color.White
        Red = Not Red
    End Sub

    Private Sub frmYesNo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim cKeyAscii As String
        Dim KeyAscii As Integer
        KeyAscii = Asc(e.KeyChar)
        ' Upper-casing lets "y" and "n" answer too.
        cKeyAscii = UCase(Chr(KeyAscii))
        If cKeyAscii = "Y" Or cKeyAscii = "N" Then
          If cKeyAscii = "Y" Then DialogResult = Windows.Forms.DialogResult.Yes Else DialogResult = Windows.Forms.DialogResult.No
            Me.Close()
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub frmYesNo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Flashing runs only when GetHighVis returns True for this form.
        Timer1.Enabled = GetHighVis(Me)
    End Sub

    Private Sub cmdYes_Click(sender As System.Object, e As System.EventArgs)
        ' On a modally shown form, setting DialogResult closes it with that result.
        DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(sender As System.Object, e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.No
    End Sub

End Class
