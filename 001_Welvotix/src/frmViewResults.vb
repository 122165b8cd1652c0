Imports System.IO
Imports System.Reflection

''' <summary>Lists the result files (PDF) in the event's results folder and opens the one picked.</summary>
Public Class frmViewResults

    ''' <summary>
    ''' The list holds file names sorted by name, as in frmUpload, and a missing results folder
    ''' leaves it empty.
    ''' </summary>
    Private Sub frmViewResults_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            lstResults.Items.Clear()
            If Directory.Exists(ResultsFolder) Then
                For Each PdfFile As String In Directory.GetFiles(ResultsFolder, "*.pdf").OrderBy(Function(f) Path.GetFileName(f))
                    lstResults.Items.Add(Path.GetFileName(PdfFile))
                Next
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Both the button and a double-click on the list run this handler.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click, lstResults.DoubleClick
        If lstResults.SelectedItem Is Nothing Then
            MsgBox("Please pick a result file", MsgBoxStyle.Exclamation, "View Results")
        Else
            ' The list keeps only names, so the full path is rebuilt from ResultsFolder before the
            ' file is handed to AcroRead.
            AcroRead("open", Path.Combine(ResultsFolder, CStr(lstResults.SelectedItem)), 3)
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
