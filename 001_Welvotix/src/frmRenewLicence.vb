' Collects a user name and a four-part licence key, checks the key with CheckLicence against
' SerialNumber, and on success sets the shared Edition and LicenceNumber values. It then saves the
' key, the name and an encrypted last-run time with SaveSetting. On load, the name field is filled
' from the saved setting. Key presses in the four parts move focus onward once a part holds four
' characters, ending at OK.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Public Class frmRenewLicence
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Dim s As String = ""
		Dim iNumber As Integer = -1
		Dim MaxStations As Integer = 0
		If txtUserName.Text = "" Then
			MsgBox("Please enter your name", MsgBoxStyle.Exclamation, "WelvotixDotNet")
			Exit Sub
		End If
		If txtLicence1.Text.Length = 0 Or txtLicence2.Text.Length = 0 Or txtLicence3.Text.Length = 0 Or txtLicence4.Text.Length = 0 Then
			MsgBox("Please enter your licence number", MsgBoxStyle.Exclamation, "WelvotixDotNet")
			Exit Sub
		End If
        ' The parts are joined with hyphens, so "ABCD", "1234", "EFGH" and "5678" give
        ' "ABCD-1234-EFGH-5678"; this joined string is both checked and saved.
        s = txtLicence1.Text & "-" & txtLicence2.Text & "-" & txtLicence3.Text & "-" & txtLicence4.Text
		If CheckLicence(Me, s, SerialNumber, iNumber, MaxStations) Then
			MsgBox("The software licence number is accepted", MsgBoxStyle.Information, "WelvotixDotNet")
			' iNumber starts at -1 and is used as the edition only after CheckLicence accepts the
			' key.
			Edition = iNumber
			LicenceNumber = s
			SaveSetting("WelvotixDotNet", "System", "LicenceNumber", s)
			SaveSetting("WelvotixDotNet", "System", "UserName", txtUserName.Text)
			SaveSetting("WelvotixDotNet", "System", "LastRun", strEncrypt(Me, GetCurrentDateAndTime(Me)))
		Else
			MsgBox("The software licence number is not accepted", MsgBoxStyle.Critical, "WelvotixDotNet")
		End If
		' The form closes whether or not the key was accepted.
		Me.Close()
		Me.Dispose()
	End Sub

	Private Sub frmRenewLicence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		txtUserName.Text = GetSetting("WelvotixDotNet", "System", "UserName", "")
	End Sub


	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
		Me.Dispose()
	End Sub

	Private Sub txtLicence1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtLicence1.KeyPress, txtLicence2.KeyPress, txtLicence3.KeyPress, txtLicence4.KeyPress
		Dim thisMethod As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod
		Try
			'Changes the focus when a licence part is fully entered
			If TypeOf sender Is TextBox Then
				Dim textBoxToCheck As TextBox = sender
				If textBoxToCheck.TextLength = 4 Then
					'Number must be changed when extra boxes added
					Select Case (textBoxToCheck.Name)
						Case ("txtLicence1")
							txtLicence2.Focus()
						Case ("txtLicence2")
							txtLicence3.Focus()
						Case ("txtLicence3")
							txtLicence4.Focus()
						' Any other sender, which here can only be txtLicence4, sends focus to OK.
						Case Else
							btnOK.Focus()
					End Select
				End If
			End If
		Catch ex As Exception
			LogError(Me, thisMethod.Name, ex, True)
		End Try
	End Sub

End Class
