''' <summary>SKELETON: to be written.</summary>
Public Class frmGetMarks
    Inherits System.Windows.Forms.Form
    Public Sub PutEntriesIntoHeats(ByVal CompNumber As Integer, ByVal NumberOfHeats As Integer)
    End Sub
End Class
