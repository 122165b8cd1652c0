''' <summary>SKELETON: to be written.</summary>
Public Class frmRecallDecision
    Inherits System.Windows.Forms.Form
    Public Property AdjLetters As String
    Public Property CompNumber As Integer
    Public Property CurrentTarget As Integer
    Public Property LastTarget As Integer
    Public Property FormName As Form
    Public Property Test As Boolean
    Public BringingBack As New TextBox
    Public LastRecall As New TextBox
    Public Label1 As New Label
    Public Grid1 As New DataGridView
    Public Event UserHasDecided(ByVal TargetMark As Integer, ByVal CompNumber As Integer, ByVal FormName As Form, ByVal BringingBack As Integer, ByVal AdjLetters As String, ByVal Test As Boolean)
End Class
