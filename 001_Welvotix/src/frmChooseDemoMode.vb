''' <summary>
''' Sets the global Edition to 1 or 2 from the pressed button, calls SetDiscoEvent(True) and closes;
''' on load, the button for the edition already set is disabled.
''' </summary>
Public Class frmChooseDemoMode

    Private Sub btnBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBasic.Click
        Edition = 1
        SetDiscoEvent(True)
        Me.Close()
    End Sub

    Private Sub btnPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPro.Click
        Edition = 2
        SetDiscoEvent(True)
        Me.Close()
    End Sub

    Private Sub frmChooseDemoMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        btnBasic.Enabled = (Edition <> 1)
        btnPro.Enabled = (Edition <> 2)
    End Sub
End Class
