' Licence entry dialog: on load it shows any stored de-activation code and the serial number, and
' on OK it checks the name and the four five-character licence groups before saving them to the
' WelvotixDotNet settings and closing. Cancel and Demo only set a flag and close, so the caller
' reads Cancel (or DemoMode) after the form shuts to see which way the user left.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmLicence
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to True only by the Cancel button; the other exits leave it False.
    ''' </summary>
    Public Property Cancel() As Boolean = False

    Private Sub btnDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDemo.Click
        DemoMode = True
        Me.Close()
    End Sub

    Private Sub frmLicence_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                ShowHelp(Me, HelpFile)
        End Select
    End Sub

    Private Sub frmLicence_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The frame's method name goes to LogError so the log names this handler.
        Dim st As New StackFrame()
        Dim sm As System.Reflection.MethodBase = st.GetMethod()
        Try
            ' An empty default means the message below is shown only when a code has been stored.
            Dim De_ActCode As String = GetSetting("WelvotixDotNet", "System", "DeactivationCode", "")
            If De_ActCode.Length > 0 Then
                MsgBox("Your licence has been de-activated. Your de-activation code is " & De_ActCode, MsgBoxStyle.Information)

            End If
            ' Appended rather than assigned, so the label's designer text acts as the caption
            ' prefix.
            lblSerNo.Text = lblSerNo.Text & SerialNumber
        Catch ex As Exception
            LogError(Me, sm.Name, ex, True)
        End Try
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim st As New StackFrame()
        Dim sm As System.Reflection.MethodBase = st.GetMethod()
        Try
            If txtUserName.Text.Length = 0 Then
                MsgBox("Please enter your name", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "WelvotixDotNet")
                Exit Sub
            End If

            ' Only the length of each group is checked, not its characters; saved as e.g.
            ' "ABCDE-FGHIJ-KLMNO-PQRST", 23 characters.
            If txtLicence1.Text.Length = 5 And txtLicence2.Text.Length = 5 And txtLicence3.Text.Length = 5 And txtLicence4.Text.Length = 5 Then
                SaveSetting("WelvotixDotNet", "System", "LicenceNumber", txtLicence1.Text & "-" & txtLicence2.Text & "-" & txtLicence3.Text & "-" & txtLicence4.Text)
                SaveSetting("WelvotixDotNet", "System", "UserName", txtUserName.Text)
                ' LastRun is stored through strEncrypt rather than as plain text.
                SaveSetting("WelvotixDotNet", "System", "LastRun", strEncrypt(Me, GetCurrentDateAndTime(Me)))
                Me.Close()
                Me.Dispose()
            Else
                MsgBox("The licence number must have 4 groups of 5 digits", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)

            End If
        Catch ex As Exception
            LogError(Me, sm.Name, ex, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cancel = True
        Me.Close()

    End Sub

    Private Sub txtLicence1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLicence1.KeyPress, txtLicence2.KeyPress, txtLicence3.KeyPress, txtLicence4.KeyPress
        Dim st As New StackFrame()
        Dim sm As System.Reflection.MethodBase = st.GetMethod()
        Try
            If TypeOf sender Is System.Windows.Forms.TextBox Then
                Dim txt As System.Windows.Forms.TextBox
                Dim txtName As String
                txt = sender
                ' KeyPress fires before the typed character is added, so a length of 4 means this
                ' keystroke is the fifth one, and focus moves on to the next box.
                If txt.TextLength = 4 Then
                    txtName = txt.Name
                    Select Case txtName
                        Case "txtLicence1"
                            Me.txtLicence2.Focus()
                        Case "txtLicence2"
                            Me.txtLicence3.Focus()
                        Case "txtLicence3"
                            Me.txtLicence4.Focus()
                        ' Reached only for txtLicence4 among the four handled boxes, so a full
                        ' last group moves focus to OK.
                        Case Else
                            Me.btnOK.Focus()
                    End Select
                End If
            End If
        Catch ex As Exception
            LogError(Me, sm.Name, ex, True)
        End Try

    End Sub
End Class
