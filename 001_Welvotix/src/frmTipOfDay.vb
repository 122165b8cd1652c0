' Shows a randomly chosen line from a text file next to the executable, one line per entry. On
' load the form sets its startup checkbox from GetTipOfDay, seeds the random generator, then
' LoadTips reads every line into the Tips collection and displays one at random. Next picks
' another at random, so repeats are possible, and OK saves the checkbox through SetTipOfDay before
' closing. When the file is absent the label shows instructions instead.
Option Strict Off
Option Explicit On
Friend Class frmTipOfDay
	Inherits System.Windows.Forms.Form
	
	Private Tips As New Collection
	Private CurrentTip As Integer
	' true when initializing controls in InitializeComponent
	Private IsInitializing As Boolean = True
	
	
	Private Const TIP_FILE As String = "TIPOFDAY.TXT"
	
	Private Sub DoNextTip()
		' Collection indexes run from 1, so Int(Count * Rnd()) in 0..Count-1 plus 1 lands in
		' 1..Count; e.g. 5 tips with Rnd 0.99 picks 4 + 1 = 5.
		CurrentTip = CInt(Int(Tips.Count() * Rnd())) + 1
		DisplayCurrentTip()
	End Sub
	
	Private Function LoadTips(ByVal sFile As String) As Boolean
		' load a list of tip strings
		
		Dim nFileNum As Integer
		Dim sTip As String
		
		If sFile <> "" Then
			' Dir returns "" when the file is missing, so the function keeps its default False and
			' the caller shows help text.
			If Dir(sFile) <> "" Then
				nFileNum = FreeFile
				
				FileOpen(nFileNum, sFile, OpenMode.Input)
				' loop through and add the tips to a collection
				Do While Not EOF(nFileNum)
					sTip = LineInput(nFileNum)
					' Blank lines are added as tips too.
					Tips.Add(sTip)
				Loop 
				
				' cleanup
				FileClose((nFileNum))
				
				DoNextTip()
				LoadTips = True
			End If
		End If
	End Function
	
	Private Sub cmdNextTip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextTip.Click
		DoNextTip()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        SetTipOfDay(chkLoadTipsAtStartup.Checked)
		
		Me.Close()
	End Sub
	
	Private Sub frmTipOfDay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        chkLoadTipsAtStartup.Checked = GetTipOfDay()
		
		' seed the generator based on the timer
		Randomize()
		If Not LoadTips(My.Application.Info.DirectoryPath & "\" & TIP_FILE) Then
			lblTipText.Text = "That the TIPOFDAY.TXT file was not found? " & vbCrLf & vbCrLf & "Create a text file named TIPOFDAY.TXT using NotePad " & "with 1 tip per line. Then place it in the same directory as the application."
		End If
	End Sub
	
	Public Sub DisplayCurrentTip()
		' With no tips loaded the label keeps whatever text it already has.
		If Tips.Count() > 0 Then
			lblTipText.Text = Tips(CurrentTip).ToString
		End If
	End Sub
End Class
