''' <summary>
''' Shows a list of names, one per line, and narrows it to the lines containing the filter text,
''' ignoring case. On load the form takes frmNames' size and position. AllNames holds the unfiltered
''' text that every filter pass starts from. Entering an empty filter box first copies the editable
''' list back into AllNames.
''' </summary>
Public Class frmFilterNames
    Public Property AllNames As String = String.Empty

    Private Sub frmFilterNames_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Size = frmNames.Size
        Me.Location = frmNames.Location
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Me.DisableMove(Me)   ' user32 is there only on Windows
        rtbNames.Text = AllNames
    End Sub


    Public Declare Function RemoveMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function GetSystemMenu Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    Public Declare Function DrawMenuBar Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Removes the entry at position 1 of the form's system menu, then redraws the menu bar so the
    ''' change shows.
    ''' </summary>
    Public Sub DisableMove(ByRef oForm As Form)

        Dim hMenu As Integer
        Dim SysMenu As IntPtr
        SysMenu = GetSystemMenu(oForm.Handle, False)
        hMenu = SysMenu.ToInt32     ' for 32 bit
        RemoveMenu(hMenu, 1, 1026)
        DrawMenuBar(oForm.Handle.ToInt32)    ' for 32 bit

    End Sub


    Private Sub txtFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged
        ' The current method's name is read here so a caught error can be logged under it.
        Dim sf As StackFrame = New StackFrame()
        Dim cm As System.Reflection.MethodBase = sf.GetMethod()

        Try
            If txtFilter.TextLength > 0 Then
                Dim newtext As String = String.Empty
                Dim rtb As New RichTextBox
                rtb.Text = AllNames
                ' Filtering always starts from AllNames and skips empty lines; e.g. lines "Anna",
                ' "", "joANNe" with filter "ann" give "Anna" and "joANNe", each followed by a
                ' newline.
                For k As Integer = 0 To rtb.Lines.Count - 1
                    If rtb.Lines(k).Length > 0 Then
                        If rtb.Lines(k).ToLower.Contains(txtFilter.Text.ToLower) Then
                            newtext += rtb.Lines(k) + Environment.NewLine
                        End If
                    End If
                Next

                rtbNames.Clear()
                rtbNames.Text = newtext
            Else
                rtbNames.Text = AllNames
            End If

        Catch ex As Exception

            LogError(Me, cm.Name, ex, True)
        End Try
    End Sub

    Private Sub txtFilter_Enter(sender As Object, e As EventArgs) Handles txtFilter.Enter

        If txtFilter.TextLength = 0 Then
            ' The list is copied only while unfiltered, so AllNames never shrinks to a filtered
            ' subset.
            AllNames = rtbNames.Text
        End If

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click

        Me.Close()
        Me.Dispose()

    End Sub
End Class
