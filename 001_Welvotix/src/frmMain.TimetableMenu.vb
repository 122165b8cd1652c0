Imports System.Reflection

Partial Friend Class frmMain

#Region "Timetable menu"

    ''' <summary>
    ''' Shows the running order of the event. The default instance is shown, because each
    ''' timetable row reads frmTimetable.MaxInFinal from it.
    ''' </summary>
    Private Sub TimetableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TimetableToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            frmTimetable.Show()
            frmTimetable.BringToFront()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

End Class
