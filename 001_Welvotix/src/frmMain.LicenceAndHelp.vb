Imports System.IO
Imports System.Reflection

Partial Friend Class frmMain

#Region "Licence and Help menus"

    ''' <summary>
    ''' Gives up this machine's licence: a de-activation code is saved for the supplier, the
    ''' licence is removed and the program closes.
    ''' </summary>
    Private Sub DeactivateLicenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateLicenceToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Any answer but Yes returns before anything is saved or cleared.
            If MsgBox("De-activate the licence on this computer? The program will close.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "WelvotixDotNet") <> MsgBoxResult.Yes Then Exit Sub
            Dim Code As String = strEncrypt(Me, LicenceNumber & "|" & SerialNumber & "|" & GetCurrentDateAndTime(Me))
            ' D10 pads the absolute hash to ten digits, so a hash of -42 gives "0000000042".
            Code = Math.Abs(Code.GetHashCode()).ToString("D10")
            ' Once a DeactivationCode is stored, ConfirmExit returns True without asking, so the
            ' Close below is not held up by the exit prompt.
            SaveSetting("WelvotixDotNet", "System", "DeactivationCode", Code)
            SaveSetting("WelvotixDotNet", "System", "LicenceNumber", "")
            ' The stored setting and the in-memory value are both cleared before the message, so
            ' nothing still holds the old number when the form closes.
            LicenceNumber = ""
            MsgBox("Your licence has been de-activated. Your de-activation code is " & Code, MsgBoxStyle.Information, "WelvotixDotNet")
            Close()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Shows the log that LogError writes.</summary>
    Private Sub ErrorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErrorsToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' A missing log file shows a fixed message instead of throwing on the read.
            Dim Text As String = If(File.Exists(LogFile), File.ReadAllText(LogFile), "No errors have been logged.")
            ' Using disposes the viewer and its text box once the modal dialog returns.
            Using Viewer As New Form With {.Text = "Errors", .Size = New Size(700, 400), .StartPosition = FormStartPosition.CenterParent}
                Viewer.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Text = Text, .WordWrap = False})
                ' Passing Me as owner is what lets CenterParent centre the viewer over the main
                ' form.
                Viewer.ShowDialog(Me)
            End Using
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Compares this version with the one that the address in the settings serves and says which is
    ''' newer.
    ''' </summary>
    Private Sub CheckLatestVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckLatestVersionToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            MsgBox(CompareWithLatestVersion(), MsgBoxStyle.Information, "WelvotixDotNet")
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Public Function CompareWithLatestVersion() As String
        ' The local address is only the default when no LatestVersionAddress setting is stored.
        Dim Address As String = GetSetting("WelvotixDotNet", "Options", "LatestVersionAddress", "http://localhost:8080/version.txt")
        Dim Latest As String
        Try
            Using Client As New Net.WebClient
                ' Trim removes surrounding whitespace such as a trailing newline, which would
                ' otherwise make TryParse fail.
                Latest = Client.DownloadString(Address).Trim
            End Using
        Catch ex As Exception
            ' Download failures become a returned message rather than an exception, so the menu
            ' handler shows them like any other result.
            Return "The latest version could not be read from " & Address & ": " & ex.Message
        End Try
        ' Subs.Version is parsed without TryParse, so text that is not a version throws here and
        ' reaches the caller's Catch.
        Dim Mine As New System.Version(Subs.Version), Theirs As System.Version = Nothing
        If Not System.Version.TryParse(Latest, Theirs) Then Return "The address " & Address & " does not give a version number."
        ' Version compares part by part, so latest "2.1.0" against "2.0.5" gives the newer
        ' message, and "1.10" counts as newer than "1.9".
        If Theirs > Mine Then Return "Version " & Latest & " is newer than this version (" & Subs.Version & ")."
        If Theirs < Mine Then Return "This version (" & Subs.Version & ") is newer than version " & Latest & "."
        Return "This version (" & Subs.Version & ") is the latest."
    End Function

    ''' <summary>Starts the Wi-Fi Scanner program that is installed beside this one.</summary>
    Private Sub WiFiScannerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WiFiScannerToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Scanner As String = Path.Combine(ProgramFolder, "Scanner.exe")
            ' On Unix the program is run through mono, with the path quoted so spaces in the
            ' folder name survive.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("mono", """" & Scanner & """")
            Else
                Process.Start(Scanner)
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

End Class
