' Holds one Excel interop Global instance shared across the project.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module UpgradeSupport
	''' <summary>
	''' Created once, when the module is first accessed.
	''' </summary>
	Friend ExcelGlobal_definst As Microsoft.Office.Interop.Excel.Global = New Microsoft.Office.Interop.Excel.GlobalClass()
End Module
