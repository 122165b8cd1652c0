Imports System.IO
Imports System.Reflection

''' <summary>Lists the event files in EventsPath and deletes the one picked, after a confirmation.</summary>
Public Class frmDeleteEvent

    ''' <summary>
    ''' The list is filled when the form loads; Delete stays disabled until an event is picked.
    ''' </summary>
    Private Sub frmDeleteEvent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListEvents()
    End Sub

    Private Sub ListEvents()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            lstEvents.Items.Clear()
            ' Only file names are listed, without the folder; btnDelete_Click joins the picked
            ' name back onto EventsPath, so both use the same folder. A missing folder throws here
            ' and is logged.
            For Each EventFile As String In Directory.GetFiles(EventsPath, "*.ecx")
                lstEvents.Items.Add(Path.GetFileName(EventFile))
            Next
            ' Clearing the list drops the selection, so Delete is disabled again, also after each
            ' deletion.
            btnDelete.Enabled = False
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub lstEvents_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstEvents.SelectedIndexChanged
        ' A SelectedIndex of -1 means nothing is picked.
        btnDelete.Enabled = lstEvents.SelectedIndex > -1
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim EventFile As String = Path.Combine(EventsPath, CStr(lstEvents.SelectedItem))
            ' No is the default, so pressing Enter deletes nothing.
            If MsgBox("Are you sure you want to delete the event " & Path.GetFileNameWithoutExtension(EventFile) & "?", vbYesNo + vbQuestion + vbDefaultButton2, "WelvotixDotNet") = MsgBoxResult.Yes Then
                ' Listing again removes the deleted name and disables Delete, since nothing is
                ' selected afterwards.
                File.Delete(EventFile)
                ListEvents()
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
