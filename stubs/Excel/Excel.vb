' Stand-in for the outside library Microsoft.Office.Interop.Excel (Excel driven through COM): the
' members Welvotix calls, doing the work on .xlsx/.xls files in this process through NPOI.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlOpenXMLWorkbook = 51
    End Enum

    Public Interface [Global]
    End Interface

    Public Class GlobalClass
        Implements [Global]
    End Class

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>No Excel process runs, so there is nothing to end.</summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>A new workbook holds one empty sheet, Sheet1, as Excel's does.</summary>
        Public Function Add() As Workbook
            Dim Book As New XSSFWorkbook
            Book.CreateSheet("Sheet1")
            Return New Workbook(Book)
        End Function

        ''' <summary>Reads .xlsx or .xls, whatever the file's name says; the file is not held open.</summary>
        Public Function Open(Filename As String) As Workbook
            Using Stream As FileStream = File.OpenRead(Filename)
                Return New Workbook(WorkbookFactory.Create(Stream))
            End Using
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Book As IWorkbook

        Friend Sub New(Book As IWorkbook)
            Me.Book = Book
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Book)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Book)
            End Get
        End Property

        ''' <summary>Always writes the Open XML format (xlOpenXMLWorkbook) and makes no backup.</summary>
        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing, Optional CreateBackup As Object = Nothing)
            ' FileFormat and CreateBackup are ignored, and Write keeps the workbook's own format,
            ' so a book read from an .xls file is written as .xls bytes whatever the name; Excel
            ' converts to the FileFormat asked.
            Using Stream As New FileStream(Filename, FileMode.Create)
                Book.Write(Stream)
            End Using
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly Book As IWorkbook

        Friend Sub New(Book As IWorkbook)
            Me.Book = Book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Book.NumberOfSheets
            End Get
        End Property

        ''' <summary>Index is a 1-based position or a sheet name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim Sheet As ISheet = Nothing
                If TypeOf Index Is String Then
                    Sheet = Book.GetSheet(CStr(Index))
                ElseIf CInt(Index) >= 1 And CInt(Index) <= Book.NumberOfSheets Then
                    Sheet = Book.GetSheetAt(CInt(Index) - 1)
                End If
                If Sheet Is Nothing Then Throw New COMException("Invalid index.", &H8002000B)
                Return New Worksheet(Sheet)
            End Get
        End Property

        ''' <summary>The new sheet goes just after After and takes the first free name SheetN.</summary>
        Public Function Add(After As Object) As Object
            ' Only After is taken here, and it must be a Worksheet of this stub, whereas Excel's
            ' Add also takes Before, Count and Type, all optional, and with none of them places
            ' the sheet before the active one.
            Dim N As Integer = Book.NumberOfSheets + 1
            Do While Book.GetSheet("Sheet" & N) IsNot Nothing
                N += 1
            Loop
            Dim Sheet As ISheet = Book.CreateSheet("Sheet" & N)
            Book.SetSheetOrder(Sheet.SheetName, Book.GetSheetIndex(DirectCast(After, Worksheet).Sheet) + 1)
            Return New Worksheet(Sheet)
        End Function

        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            For i As Integer = 0 To Book.NumberOfSheets - 1
                Yield New Worksheet(Book.GetSheetAt(i))
            Next
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(Sheet As ISheet)
            Me.Sheet = Sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(value As String)
                Sheet.Workbook.SetSheetName(Sheet.Workbook.GetSheetIndex(Sheet), value)
            End Set
        End Property

        ''' <summary>Cell1 is an A1-style address: "B2" or "A1:C5", $ signs allowed.</summary>
        Public Function Range(Cell1 As Object) As Range
            ' Only single A1 cells and one-colon areas parse here; defined names, whole rows or
            ' columns such as "A:A" and comma-separated unions, which Excel accepts, throw the
            ' bad-address error.
            Dim Parts() As String = CStr(Cell1).Replace("$", "").ToUpperInvariant.Split(":"c)
            Dim First() As Integer = ParseCell(Parts(0))
            Dim Last() As Integer = ParseCell(Parts(Parts.Length - 1))
            If Parts.Length > 2 Or First Is Nothing Or Last Is Nothing Then Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
            Return New Range(Sheet, Math.Min(First(0), Last(0)), Math.Min(First(1), Last(1)),
                             Math.Abs(Last(0) - First(0)) + 1, Math.Abs(Last(1) - First(1)) + 1)
        End Function

        ''' <summary>Row and column (1-based) of a cell name like "AB12", or Nothing when it is not one.</summary>
        Private Shared Function ParseCell(Text As String) As Integer()
            Dim Col As Integer = 0
            Dim i As Integer = 0
            Do While i < Text.Length AndAlso Text(i) >= "A"c AndAlso Text(i) <= "Z"c
                Col = Col * 26 + AscW(Text(i)) - AscW("A"c) + 1
                i += 1
            Loop
            Dim Row As Integer
            If i = 0 Or Col > 16384 Or Not Integer.TryParse(Text.Substring(i), NumberStyles.None, CultureInfo.InvariantCulture, Row) Then Return Nothing
            If Row < 1 Or Row > 1048576 Then Return Nothing
            Return {Row, Col}
        End Function

        ''' <summary>The box round every cell the sheet holds; A1 when it holds none.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim Top As Integer = Integer.MaxValue, Bottom As Integer = -1, Left As Integer = Integer.MaxValue, Right As Integer = -1
                For r As Integer = Sheet.FirstRowNum To Sheet.LastRowNum
                    Dim SheetRow As IRow = Sheet.GetRow(r)
                    If SheetRow IsNot Nothing AndAlso SheetRow.FirstCellNum >= 0 Then
                        Top = Math.Min(Top, r)
                        Bottom = r
                        Left = Math.Min(Left, SheetRow.FirstCellNum)
                        Right = Math.Max(Right, SheetRow.LastCellNum - 1)
                    End If
                Next
                If Bottom < 0 Then Return New Range(Sheet, 1, 1, 1, 1)
                Return New Range(Sheet, Top + 1, Left + 1, Bottom - Top + 1, Right - Left + 1)
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly Sheet As ISheet
        Private ReadOnly Row1, Col1, RowCount, ColCount As Integer
        Private ReadOnly CountOf As Char ' "C" cells, "R" rows, "K" columns: what Count counts

        Friend Sub New(Sheet As ISheet, Row1 As Integer, Col1 As Integer, RowCount As Integer, ColCount As Integer, Optional CountOf As Char = "C"c)
            Me.Sheet = Sheet : Me.Row1 = Row1 : Me.Col1 = Col1 : Me.RowCount = RowCount : Me.ColCount = ColCount : Me.CountOf = CountOf
        End Sub

        Public Function Resize(RowSize As Integer, ColumnSize As Integer) As Range
            Return New Range(Sheet, Row1, Col1, RowSize, ColumnSize)
        End Function

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Row1, Col1, RowCount, ColCount, "R"c)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Row1, Col1, RowCount, ColCount, "K"c)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(CountOf = "R"c, RowCount, If(CountOf = "K"c, ColCount, RowCount * ColCount))
            End Get
        End Property

        ''' <summary>One cell gives its value; more give a 1-based Object(,) with Nothing for blank cells.
        ''' Numbers and dates come as Double, text as String, errors as Excel's Integer codes.</summary>
        Public ReadOnly Property Value2 As Object
            Get
                If RowCount = 1 And ColCount = 1 Then Return CellValue(Row1, Col1)
                Dim Values As Array = Array.CreateInstance(GetType(Object), {RowCount, ColCount}, {1, 1})
                For r As Integer = 1 To RowCount
                    For c As Integer = 1 To ColCount
                        Values.SetValue(CellValue(Row1 + r - 1, Col1 + c - 1), r, c)
                    Next
                Next
                Return Values
            End Get
        End Property

        ''' <summary>Reads as Value2. A 2-D array is written cell by cell from its first element; cells
        ''' beyond the array get #N/A, any other value goes into every cell.</summary>
        Public Property Value As Object
            Get
                ' Dates come back as Double here, just as from Value2, while Excel's Value gives
                ' Date for date-formatted cells and Decimal for currency-formatted ones.
                Return Value2
            End Get
            Set(value As Object)
                ' A one-dimensional array is not written as a single row as Excel writes it:
                ' GetUpperBound(1) below throws for it.
                Dim Values As Array = TryCast(value, Array)
                For r As Integer = 0 To RowCount - 1
                    For c As Integer = 0 To ColCount - 1
                        Dim Item As Object = value
                        If Values IsNot Nothing Then
                            If r <= Values.GetUpperBound(0) - Values.GetLowerBound(0) And c <= Values.GetUpperBound(1) - Values.GetLowerBound(1) Then
                                Item = Values.GetValue(Values.GetLowerBound(0) + r, Values.GetLowerBound(1) + c)
                            Else
                                Item = FormulaError.NA
                            End If
                        End If
                        PutCell(Row1 + r, Col1 + c, Item)
                    Next
                Next
            End Set
        End Property

        Private Function CellValue(Row As Integer, Col As Integer) As Object
            Dim Cell As ICell = Sheet.GetRow(Row - 1)?.GetCell(Col - 1)
            If Cell Is Nothing Then Return Nothing
            Select Case If(Cell.CellType = CellType.Formula, Cell.CachedFormulaResultType, Cell.CellType)
                Case CellType.Numeric : Return Cell.NumericCellValue
                Case CellType.String : Return Cell.StringCellValue
                Case CellType.Boolean : Return Cell.BooleanCellValue
                Case CellType.Error : Return &H800A0000 Or (2000 + Cell.ErrorCellValue)
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>As Excel takes a value: Nothing and "" clear the cell, and text that reads as a
        ''' number is stored as that number.</summary>
        Private Sub PutCell(Row As Integer, Col As Integer, Item As Object)
            Dim SheetRow As IRow = If(Sheet.GetRow(Row - 1), Sheet.CreateRow(Row - 1))
            Dim Cell As ICell = SheetRow.GetCell(Col - 1)
            Dim Number As Double
            If Item Is Nothing OrElse IsDBNull(Item) OrElse (TypeOf Item Is String AndAlso CStr(Item) = "") Then
                If Cell IsNot Nothing Then SheetRow.RemoveCell(Cell)
                Return
            End If
            If Cell Is Nothing Then Cell = SheetRow.CreateCell(Col - 1)
            If TypeOf Item Is FormulaError Then
                Cell.SetCellErrorValue(DirectCast(Item, FormulaError).Code)
            ElseIf TypeOf Item Is Boolean Then
                Cell.SetCellValue(CBool(Item))
            ElseIf TypeOf Item Is Date Then
                ' Only the serial number is stored and no date format is applied, so the cell
                ' shows a plain number, whereas Excel gives a cell a date format when it is handed
                ' a Date.
                Cell.SetCellValue(CDate(Item).ToOADate)
            ElseIf Type.GetTypeCode(Item.GetType) >= TypeCode.SByte And Type.GetTypeCode(Item.GetType) <= TypeCode.Decimal Then
                Cell.SetCellValue(CDbl(Item))
            ElseIf Double.TryParse(Item.ToString, NumberStyles.Float, CultureInfo.CurrentCulture, Number) Then
                Cell.SetCellValue(Number)
            Else
                ' Text starting with = is stored here as text, not entered as a formula as Excel
                ' would enter it.
                Cell.SetCellValue(Item.ToString)
            End If
        End Sub
    End Class

End Namespace
