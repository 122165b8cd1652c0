Imports System.Reflection

''' <summary>
''' Adds one dance to a competition, as frmGetPlace's Add Dance button expects: on OK the new
''' dance is the last letter of the competition's dances. Only dances it lacks are offered.
''' </summary>
Public Class frmAddDance
    Public Property CompNumber As Integer = -1

    ''' <summary>The letters of the dances listed, in list order.</summary>
    Private Letters As String = ""

    Private Sub frmAddDance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            For Each Letter As Char In "WTVFQCSRPJ"
                If InStr(GetCompDances(Me, CompNumber), Letter) = 0 Then
                    Letters &= Letter
                    lstDances.Items.Add(DecodeDance(Me, Letters.Length, Letter, CompNumber, False))
                End If
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If lstDances.SelectedIndex < 0 Then
                MsgBox("Please choose the dance to add", MsgBoxStyle.Information, "WelvotixDotNet")
            ElseIf SetCompDances(Me, CompNumber, GetCompDances(Me, CompNumber) & Letters.Chars(lstDances.SelectedIndex)) Then
                WriteLogString(Me, GetCompName(Me, CompNumber) & ", " & lstDances.SelectedItem.ToString & " added")
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub
End Class
