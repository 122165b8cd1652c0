' Collects a panel name and a set of judge letters in a dialog, and hands them back through the
' Panel and Judges properties once OK is clicked. Key filters let only letters into the panel box
' and only non-repeated letters into the judges box. Enter moves focus from panel to judges to OK.
' When the panel box is left, it counts adjudicator slots 1 to MaxNoOfAdj that already use the
' name and asks before allowing a reuse. Every handler logs its own exceptions under its method
' name.
Imports Welvotix.DatastoreRoutines
Imports Welvotix.Subs

Public Class frmPanelBuilder

#Region "Properties"
    ''' <summary>
    ''' Both stay empty unless OK is clicked, so a caller should check DialogResult first.
    ''' </summary>
    Public Property Panel As String = String.Empty
    Public Property Judges As String = String.Empty
#End Region


#Region "Validation"
    Private Sub txtPanel_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPanel.Validating
        ' The frame's method gives this handler's name for LogError.
        Dim st As New StackFrame    '    Get the current procedure name
        Dim mb As System.Reflection.MethodBase = st.GetMethod
        Try

            Dim i As Integer
            Dim flg As Boolean = False '    Break loop flag
            Dim dup As Integer = 0
            Dim NVC As Boolean = False
            For i = 1 To MaxNoOfAdj
                ' InStr matches substrings, so panel "A" also counts a slot whose panel text is
                ' "AB".
                If txtPanel.Text.Length > 0 And InStr(GetJudgePanel(Me, i), txtPanel.Text) > 0 Then
                    GetJudgeNVC(Me, i, NVC)
                    ' Only slots that GetJudgeNVC leaves with NVC False add to the count.
                    If NVC = False Then
                        dup += 1
                    End If
                End If
            Next
            If dup > 0 Then
                ' DefaultButton2 makes No the default answer.
                If MsgBox("Panel " & txtPanel.Text & " is already in use. Over-write it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "WelvotixDotNet") = MsgBoxResult.No Then
                    txtPanel.Text = ""
                    ' Cancelling validation keeps focus in the cleared box.
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        End Try
    End Sub
    Private Sub txtPanel_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtPanel.KeyPress
        Dim st As New StackFrame    '    Get the current procedure name
        Dim mb As System.Reflection.MethodBase = st.GetMethod
        Try
            Select Case e.KeyChar
                ' Backspace passes through unchanged. Enter is swallowed and moves focus on.
                Case "a"c To "z"c, "A"c To "Z"c, Chr(13), Chr(8)
                    '   These are ok
                    If e.KeyChar = Chr(13) Then
                        e.KeyChar = Chr(0)
                        e.Handled = True
                        txtJudges.Focus()
                    End If
                Case Else
                    e.KeyChar = Chr(0)
                    e.Handled = True
            End Select
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        End Try
    End Sub
    Private Sub txtJudges_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtJudges.KeyPress
        Dim st As New StackFrame    '    Get the current procedure name
        Dim mb As System.Reflection.MethodBase = st.GetMethod
        Try
            Dim AscValue As Integer = Asc(e.KeyChar)
            If AscValue <> 8 Then       '    Backspace
                If AscValue = 13 Then         '   Return
                    AscValue = 0
                    btnOK.Focus()
                Else
                    If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", Chr(AscValue)) = 0 Then
                        AscValue = 0
                    Else
                        ' Rejects a letter already present, so "ABA" can't be typed.
                        If InStr(txtJudges.Text, Chr(AscValue)) > 0 Then
                            MsgBox("Duplicate letters entered", MsgBoxStyle.Critical, "WelvotixDotNet")
                            AscValue = 0
                        End If
                    End If
                End If
            End If
            ' A zero character marks the key as rejected, and Handled then stops it reaching the
            ' box.
            e.KeyChar = Chr(AscValue)
            If AscValue = 0 Then
                e.Handled = True
            End If
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        End Try
    End Sub
#End Region

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        Panel = txtPanel.Text
        Judges = txtJudges.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
