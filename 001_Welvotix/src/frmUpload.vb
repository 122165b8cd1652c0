Imports System.IO
Imports System.Reflection

''' <summary>
''' Lists the result files (PDF) in the event's results folder and uploads the ones picked to the
''' folder that the FTPResults settings name.
''' </summary>
Public Class frmUpload

    ''' <summary>
    ''' Only file names go into the list, sorted by name, so btnUpload_Click must join each one back
    ''' onto ResultsFolder. A missing results folder leaves the list empty rather than raising an
    ''' error.
    ''' </summary>
    Private Sub frmUpload_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            clbResults.Items.Clear()
            If Directory.Exists(ResultsFolder) Then
                For Each PdfFile As String In Directory.GetFiles(ResultsFolder, "*.pdf").OrderBy(Function(f) Path.GetFileName(f))
                    clbResults.Items.Add(Path.GetFileName(PdfFile))
                Next
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Nothing ticked stops here, before the wait cursor is set, so the cursor never needs
            ' resetting on this path.
            If clbResults.CheckedItems.Count = 0 Then
                MsgBox("Please tick the result files to upload", MsgBoxStyle.Exclamation, "Upload Results")
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            Dim Sent As Integer = 0
            ' Sent counts only the files for which UploadFileToServer returned True. Trimming a
            ' trailing "/" from the folder keeps the path from getting a doubled slash, because
            ' the upload adds its own "/".
            For Each FileName As String In clbResults.CheckedItems
                ' UploadFileToServer reports a failure itself and adds the "/" before the file name.
                If UploadFileToServer(Me, Path.Combine(ResultsFolder, FileName), GetFTPResultsFolder().TrimEnd("/"c), FileName,
                                      GetFTPResultsHost(), GetFTPResultsUser(), GetFTPResultsPassword()) Then Sent += 1
            Next
            Cursor = Cursors.Default
            ' If 3 of 4 ticked files are sent, the message uses the exclamation style; only a full
            ' upload gets the information style.
            MsgBox(Sent & " of " & clbResults.CheckedItems.Count & " result files uploaded", If(Sent = clbResults.CheckedItems.Count, MsgBoxStyle.Information, MsgBoxStyle.Exclamation), "Upload Results")
        Catch ex As Exception
            ' The cursor is reset here as well, so an exception partway through the loop does not
            ' leave the wait cursor showing.
            Cursor = Cursors.Default
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
