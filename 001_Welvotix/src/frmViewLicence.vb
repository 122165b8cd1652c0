' Shows the user's licence details when the form loads, and saves the edited user name when the
' button is clicked. The load handler builds one text block from the demo flag, the stored licence
' setting and the result of CheckLicence, then shows it in lblLicNum. Any error is passed to
' LogError. The user name is read from and written back to the same "WelvotixDotNet" System
' "UserName" setting.
Option Strict On
Option Explicit On
Option Infer Off

Public Class frmViewLicence

    Private Sub frmViewLicence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captures the current method so LogError can report its name.
        Dim Method As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Try
            Dim Licence As String = ""
            Dim intLicenceVariant As Integer = -1
            Dim intLicenceTerm As Integer = -1

            Dim ExpiryDate As Date
            Dim [Variant] As String

            Dim strTempLicNum As String = ""

            If DemoMode Then
                strTempLicNum = "You do not have a licence number"
            Else
                strTempLicNum = "Welvotix serial number: " & SerialNumber
                Licence = GetSetting("WelvotixDotNet", "System", "LicenceNumber", "")
                If Licence.Length > 0 Then
                    ' If this check returns False, the label shows only the serial number line and
                    ' no variant or expiry.
                    If CheckLicence(Me, LicenceNumber, SerialNumber, intLicenceVariant, intLicenceTerm) Then
                        ' Expiry is counted from today's date with the time dropped, so a term of
                        ' 30 gives the date 30 days after today.
                        ExpiryDate = DateAdd(DateInterval.Day, intLicenceTerm, Now.Date)
                        [Variant] = ""
                        ' Only codes 1, 2, 3 and 7 have names; any other value, including the -1
                        ' starting value, shows "unknown".
                        Select Case intLicenceVariant
                            Case 1
                                [Variant] = "Basic"
                            Case 2
                                [Variant] = "Pro"
                            Case 3
                                [Variant] = "Elite"
                            Case 7
                                [Variant] = "Ultimate"
                            Case Else
                                [Variant] = "unknown"
                        End Select
                        strTempLicNum = strTempLicNum & vbCrLf & vbCrLf & "Eascomp variant: " & [Variant]
                        strTempLicNum = strTempLicNum & vbCrLf & vbCrLf & "Licence number: " & Licence
                        strTempLicNum = strTempLicNum & vbCrLf & vbCrLf & "Your licence will expire at midnight on " & Format(ExpiryDate, "dd MMMM yyyy")
                    End If
                Else
                    strTempLicNum = "You do not have a licence number"
                End If

                ' The user name is loaded only outside demo mode, so in demo mode the box starts
                ' empty.
                txtUserName.Text = GetSetting("WelvotixDotNet", "System", "UserName", "")
            End If

            lblLicNum.Text = strTempLicNum

        Catch ex As Exception
            LogError(Me, Method.Name, ex, True)
        End Try
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' Saves whatever is in the box, even empty text, before closing.
        SaveSetting("WelvotixDotNet", "System", "UserName", txtUserName.Text)
        Me.Close()
    End Sub

End Class
