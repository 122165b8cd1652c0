''' <summary>
''' Dialog whose Retval reports cancellation: Load resets it to False, Cancel sets it True, and OK
''' closes leaving it False, but only once the recall count passes validation when that box is
''' shown.
''' </summary>
Public Class frmInpSheet

    Public Property Retval As Boolean

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        Retval = True
        Me.Close()

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        If txtRecalling.Visible Then
            ' Val of blank text returns 0, so an empty box is rejected along with 1.
            If Val(txtRecalling.Text) < 2 Then
                MsgBox("Number to recall must be greater than 1", MsgBoxStyle.Exclamation, Subs.ProgName)
                Exit Sub
            End If
        End If

        Me.Close()

    End Sub

    Private Sub frmInpSheet_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Retval = False

    End Sub

    Private Sub txtRecalling_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtRecalling.KeyPress

        ' Only backspace (8) and digits 0-9 (48-57) pass; any other key becomes Chr(0) so the
        ' check below discards it.
        Select Case Asc(e.KeyChar)
            Case 8, 48 To 57
            Case Else
                e.KeyChar = Chr(0)
        End Select

        If e.KeyChar = Chr(0) Then 'if character not needed discard
            e.Handled = True
        End If

    End Sub
End Class
