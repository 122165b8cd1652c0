' Edits the FTP connection settings that a caller passes in through the public properties, and on
' exit writes them to the application settings under "WelvotixDotNet", section "FTP". The caller
' sets the properties, including UserDefinedFTP, before showing the form, and Load copies them
' into the text boxes only when UserDefinedFTP is True. Editing any box sets Changed, and exiting
' with changes asks whether to save. When saving, four empty boxes restore the built-in defaults,
' and any other content is stored as user-defined.
Option Strict Off
Option Explicit On
Friend Class frmAdmin
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These properties carry values both into and out of the form, so the caller can read them
    ''' after it closes.
    ''' </summary>
    Public Property FTPhost As String = ""
    Public Property FTPuser As String = ""
    Public Property FTPpass As String = ""
    Public Property FTPfolder As String = ""
    Public Property UserDefinedFTP As Boolean = False

    Private IsInitializing As Boolean
    ''' <summary>
    ''' Changed decides whether cmdExit prompts before closing.
    ''' </summary>
    Private Changed As Boolean

	Private Sub frmAdmin_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		If KeyCode = System.Windows.Forms.Keys.F1 Then
			ShowHelp(Me, HelpFile)
		End If
	End Sub
	Private Sub frmAdmin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		txtFTPpass.PasswordChar = Chr(0)
        If UserDefinedFTP Then
            txtFTPhost.Text = FTPhost
            txtFTPuser.Text = FTPuser
            txtFTPpass.Text = FTPpass
            txtFTPfolder.Text = FTPfolder
        End If
        ' Assigning Text above fires the TextChanged handlers, which set Changed, so it is cleared
        ' here to stop an unedited form from prompting.
        Changed = False
    End Sub

	Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click
        ' Clearing the boxes fires TextChanged and sets Changed, so exit then offers to save, and
        ' saving four empty boxes takes the default branch.
        If MsgBox("Are you sure you want to revert back to default FTP settings?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
            UserDefinedFTP = False
            txtFTPhost.Text = ""
            txtFTPuser.Text = ""
            txtFTPpass.Text = ""
            txtFTPfolder.Text = ""
        End If
	End Sub

	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        If Changed Then
            If MsgBox("Warning - Unsaved settings will be lost." & vbCrLf & "Save them now?", _
                      MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "WelvotixDotNet") = MsgBoxResult.Yes Then
                ' Four empty boxes mean revert, which restores the defaults in memory and blanks
                ' the stored values.
                If txtFTPhost.Text = "" And txtFTPuser.Text = "" And txtFTPpass.Text = "" And txtFTPfolder.Text = "" Then
                    UserDefinedFTP = False
                    FTPhost = "ftp.example"
                    FTPuser = "webuser.example"
                    FTPpass = strDecrypt(Me, "")
                    FTPfolder = "ftp.example/htdocs/web/results"
                    SaveSetting("WelvotixDotNet", "FTP", "FtpHost", "")
                    SaveSetting("WelvotixDotNet", "FTP", "FtpUser", "")
                    SaveSetting("WelvotixDotNet", "FTP", "FtpPass", "")
                    SaveSetting("WelvotixDotNet", "FTP", "FtpFolder", "")
                Else
                    UserDefinedFTP = True
                    FTPhost = txtFTPhost.Text
                    FTPuser = txtFTPuser.Text
                    FTPpass = txtFTPpass.Text
                    FTPfolder = txtFTPfolder.Text
                    SaveSetting("WelvotixDotNet", "FTP", "FtpHost", FTPhost)
                    SaveSetting("WelvotixDotNet", "FTP", "FtpUser", FTPuser)
                    ' Only the password passes through ProtectPassword before it is stored.
                    SaveSetting("WelvotixDotNet", "FTP", "FtpPass", ProtectPassword(FTPpass))
                    SaveSetting("WelvotixDotNet", "FTP", "FtpFolder", FTPfolder)
                End If
            End If
        End If
        ' This runs even when the user declines to save, so after cmdDefault it still records
        ' UserDefined as False.
        SaveSetting("WelvotixDotNet", "FTP", "UserDefined", UserDefinedFTP.ToString)
        Me.Close()
	End Sub
	''' <summary>
	''' All four TextChanged handlers do the same thing, so an edit in any box marks the settings as
	''' changed.
	''' </summary>
	Private Sub txtFTPfolder_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFTPfolder.TextChanged
        If IsInitializing Then Exit Sub
        Changed = True
    End Sub
	Private Sub txtFTPhost_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFTPhost.TextChanged
        If IsInitializing Then Exit Sub
        Changed = True
    End Sub
	Private Sub txtFTPpass_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFTPpass.TextChanged
        If IsInitializing Then Exit Sub
        Changed = True
    End Sub
	Private Sub txtFTPuser_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFTPuser.TextChanged
        If IsInitializing Then Exit Sub
        Changed = True
    End Sub
End Class
