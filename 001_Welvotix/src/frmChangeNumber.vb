''' <summary>
''' Renumbers an entry in each unfinished round-1 competition holding it, keeping its name, and
''' copies any unique name to the new number. It then reports how many competitions changed, closes
''' after that or after a logged error, and disposes itself once closed.
''' </summary>
Public Class frmChangeNumber

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnChange.Click
        Dim currentMethod As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Try
            ' Val reads leading digits, so blank or non-numeric text gives 0 and "12abc" gives 12;
            ' either zero fails the check below.
            Dim iOld As Integer = Val(txtOld.Text), iNew As Integer = Val(txtNew.Text)
            If iOld > 0 And iNew > 0 Then
                Dim iCount As Integer = 0
                For Each Comp As KeyValuePair(Of Integer, CompClass) In GetAllComps(Me)
                    If Comp.Value.Round = 1 And Not Comp.Value.Finished And Comp.Value.Entries.ContainsKey(iOld) Then
                        ' The name is read from the old entry here, so this add must run before
                        ' the delete that removes it.
                        AddEntryToComp(Me, Comp.Key, iNew, Comp.Value.Entries(iOld).EntryName, 0, 1, 0, 0)
                        DeleteCompEntry(Me, Comp.Key, iOld)
                        iCount += 1
                    End If
                Next
                Dim sName As String = GetUniqueName(Me, iOld)
                If sName.Length > 0 Then AddUniqueName(Me, iNew, sName)
                If iCount = 0 Then
                    MsgBox("Entry " & iOld & " was not found", MsgBoxStyle.Information)
                ElseIf iCount = 1 Then
                    MsgBox("Entry " & iOld & " was changed in 1 competition", MsgBoxStyle.Information)
                Else
                    MsgBox("Entry " & iOld & " was changed in " & iCount & " competitions", MsgBoxStyle.Information)
                End If
            Else
                MsgBox("Please enter a positive number in both boxes", MsgBoxStyle.Exclamation, "Error")
                ' Returning here skips the Close below, so the form stays open for correction.
                Exit Sub
            End If
        Catch ex As Exception
            LogError(Me, currentMethod.Name, ex, True)
        End Try
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmChangeNumber_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
End Class
