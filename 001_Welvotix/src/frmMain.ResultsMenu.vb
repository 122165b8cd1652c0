Imports System.Reflection

Partial Friend Class frmMain

#Region "Results menu and kept options"

    ''' <summary>
    ''' The copy counts are held in memory by their setters; frmOptions also keeps them in the
    ''' Options section, from where they are taken at the start (one copy when none is kept).
    ''' </summary>
    Private Sub LoadKeptCopies(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            SetFinalCopies(CInt(Val(GetSetting("WelvotixDotNet", "Options", "FinalCopies", "1"))))
            SetRecallCopies(CInt(Val(GetSetting("WelvotixDotNet", "Options", "RecallCopies", "1"))))
            SetRecallSemiToFinalCopies(CInt(Val(GetSetting("WelvotixDotNet", "Options", "RecallSemiToFinalCopies", "1"))))
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Asks for the CSV file, then frmExportResults writes the finished competitions to it.</summary>
    Private Sub ExportResultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportResultsToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            dlgFileSaveSave.InitialDirectory = ResultsFolder
            dlgFileSaveSave.Title = "Export Results"
            dlgFileSaveSave.FileName = txtEventName.Text & ".csv"
            dlgFileSaveSave.Filter = "CSV files (*.csv)|*.csv"
            dlgFileSaveSave.OverwritePrompt = True
            If dlgFileSaveSave.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            Using Export As New frmExportResults With {.ExportFile = dlgFileSaveSave.FileName}
                Export.ShowDialog()
            End Using
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Certificates of the finished competitions, printed or previewed.</summary>
    Private Sub mnuResultsReport_Click(sender As Object, e As EventArgs) Handles mnuResultsReport.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Using Report As New frmResultsReport
                Report.ShowDialog()
            End Using
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

End Class
