' Stand-in for the outside class clsPDFCreator (a PDF writer used by Welvotix): only the members
' Welvotix calls. It writes real PDF files with the standard Type 1 fonts (Times-Roman for a
' "Times" family, Helvetica otherwise; WinAnsi encoding), on A4 pages measured in millimetres from
' the bottom left corner. Named objects become Form XObjects drawn at the end of each page.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public Class clsPDFCreator

    Public Enum pdfTextAlign
        pdfalignleft
        pdfAlignRight
        pdfCenter
    End Enum

    Public Enum pdfPaperSize
        pdfa4
        pdfa4Landscape
    End Enum

    Public Enum pdfScaleMode
        pdfmillimetre
    End Enum

    Public Enum pdfObjectType
        pdfAllPages
    End Enum

    Public Enum pdfFontStyle
        pdfNormal
    End Enum

    Public Enum pdfPrintOrientation
        pdfportrait
    End Enum

    Public Enum pdfPathOptions
        Stroked
    End Enum

    Private Class PdfPage
        Public Width, Height As Single
        Public Content As New StringBuilder
        Public Objects As New List(Of String)
    End Class

    Private Class PdfObject
        Public Name As String
        Public AllPages As Boolean
        Public Content As New StringBuilder
    End Class

    ' Points per millimetre; millimetres are the only scale here.
    Private Const K As Single = 72 / 25.4F
    ' DrawText's new line starts a new page below this height (mm, above the footer lines at 15 mm)
    ' and carries on 20 mm below the top of the new page.
    Private Const BottomLimit As Single = 25
    Private Const TopGap As Single = 20

    ' Advance widths (1/1000 em) of characters 32 to 126; others count as DefaultWidth.
    Private Shared ReadOnly Widths As New Dictionary(Of String, Integer()) From {
        {"Helvetica", Parse("278,278,355,556,556,889,667,191,333,333,389,584,278,333,278,278,556,556,556,556,556,556,556,556,556,556,278,278,584,584,584,556,1015,667,667,722,722,667,611,778,722,278,500,667,556,833,722,778,667,778,722,667,611,722,667,944,667,667,611,278,278,278,469,556,333,556,556,500,556,556,278,556,556,222,222,500,222,833,556,556,556,556,333,500,278,556,500,722,500,500,500,334,260,334,584,556")},
        {"Times-Roman", Parse("250,333,408,500,500,833,778,180,333,333,500,564,250,333,250,278,500,500,500,500,500,500,500,500,500,500,278,278,564,564,564,444,921,722,667,667,722,611,556,722,722,333,389,722,611,889,722,722,556,722,667,556,611,722,722,944,722,722,611,333,278,333,469,500,333,444,500,444,500,444,333,500,500,278,278,500,278,778,500,500,500,500,333,389,278,500,500,722,500,500,444,480,200,480,541,500")}}

    Private Shared ReadOnly WinAnsi As Encoding = Encoding.GetEncoding(1252)

    Private OutFile As FileStream
    Private PageList As New List(Of PdfPage)
    Private Objects As New List(Of PdfObject)
    Private FontNames As New List(Of String)
    Private FontBases As New List(Of String)
    Private CurrentPage As PdfPage
    Private CurrentObject As PdfObject

    Public Property Title As String = ""
    Public Property ScaleMode As pdfScaleMode = pdfScaleMode.pdfmillimetre
    Public Property PaperSize As pdfPaperSize = pdfPaperSize.pdfa4
    Public Property Orientation As pdfPrintOrientation = pdfPrintOrientation.pdfportrait
    ' Extra space (mm) kept free above BottomLimit before DrawText starts a new page.
    Public Property Margin As Single

    ''' <summary>The number of pages started so far.</summary>
    Public ReadOnly Property Pages As Integer
        Get
            Return PageList.Count
        End Get
    End Property

    ''' <summary>Creates the file and starts an empty document. False when the file cannot be created.</summary>
    Public Function InitPDFFile(FileName As String) As Boolean
        Try
            OutFile = New FileStream(FileName, FileMode.Create, FileAccess.Write)
        Catch ex As Exception
            Return False
        End Try
        PageList.Clear()
        Objects.Clear()
        FontNames.Clear()
        FontBases.Clear()
        CurrentPage = Nothing
        CurrentObject = Nothing
        Return True
    End Function

    ''' <summary>Registers Name for the standard font nearest to Family.</summary>
    Public Sub LoadFont(Name As String, Family As String, Style As pdfFontStyle)
        If FontNames.Contains(Name) Then Exit Sub
        FontNames.Add(Name)
        FontBases.Add(If(Family.IndexOf("Times", StringComparison.OrdinalIgnoreCase) >= 0, "Times-Roman", "Helvetica"))
    End Sub

    ''' <summary>Ends any open page and starts a new one of the current PaperSize.</summary>
    Public Sub StartPage()
        Dim Landscape As Boolean = PaperSize = pdfPaperSize.pdfa4Landscape
        CurrentPage = New PdfPage With {.Width = If(Landscape, 841.89F, 595.28F), .Height = If(Landscape, 595.28F, 841.89F)}
        PageList.Add(CurrentPage)
    End Sub

    Public Sub EndPage()
        CurrentPage = Nothing
    End Sub

    ''' <summary>
    ''' Draws Text with its baseline at Y, starting, ending or centred at X, turned Angle degrees
    ''' anticlockwise. NewLine moves Y down one line (1.2 × Size), to a new page when it passes the
    ''' bottom limit. PDF is the instance itself in every caller; drawing goes to this instance.
    ''' </summary>
    Public Sub DrawText(FormName As Form, PDF As clsPDFCreator, X As Single, ByRef Y As Single, Text As String, FontName As String,
                        Size As Single, NewLine As Boolean, Optional Align As pdfTextAlign = pdfTextAlign.pdfalignleft, Optional Angle As Single = 0)
        Dim Index As Integer = FontNames.IndexOf(FontName)
        If Index < 0 Then Throw New ArgumentException("Font " & FontName & " was not loaded")
        If Not String.IsNullOrEmpty(Text) Then
            Dim Shift As Double = 0
            If Align <> pdfTextAlign.pdfalignleft Then
                Dim W As Integer() = Widths(FontBases(Index))
                Dim Total As Double = 0
                For Each b As Byte In WinAnsi.GetBytes(Text)
                    Total += If(b >= 32 AndAlso b <= 126, W(b - 32), W(95))
                Next
                Shift = Total * Size / 1000 / If(Align = pdfTextAlign.pdfCenter, 2, 1)
            End If
            Dim C As Double = Math.Cos(Angle * Math.PI / 180), S As Double = Math.Sin(Angle * Math.PI / 180)
            Target.Append("BT /F" & (Index + 1) & " " & Num(Size) & " Tf " & Matrix(C, S, X * K - Shift * C, Y * K - Shift * S) & " Tm " &
                          Literal(Text) & " Tj ET" & vbLf)
        End If
        If NewLine Then
            Y -= Size * 1.2F / K
            If CurrentObject Is Nothing AndAlso CurrentPage IsNot Nothing AndAlso Y < BottomLimit + Margin Then
                StartPage()
                Y = CurrentPage.Height / K - TopGap
            End If
        End If
    End Sub

    ''' <summary>Strokes a Width × Height rectangle whose bottom left corner is at X, Y, turned Angle degrees about it.</summary>
    Public Sub Rectangle(X As Single, Y As Single, Width As Single, Height As Single, Options As pdfPathOptions, Angle As Single)
        Dim C As Double = Math.Cos(Angle * Math.PI / 180), S As Double = Math.Sin(Angle * Math.PI / 180)
        Target.Append("q " & Matrix(C, S, X * K, Y * K) & " cm 0 0 " & Num(Width * K) & " " & Num(Height * K) & " re S Q" & vbLf)
    End Sub

    ''' <summary>Starts collecting drawing into the named object instead of the page.</summary>
    Public Sub StartObject(Name As String, ObjectType As pdfObjectType)
        Objects.RemoveAll(Function(o) o.Name = Name)
        CurrentObject = New PdfObject With {.Name = Name, .AllPages = ObjectType = pdfObjectType.pdfAllPages}
        Objects.Add(CurrentObject)
    End Sub

    Public Sub EndObject()
        CurrentObject = Nothing
    End Sub

    ''' <summary>Puts the named object on the current page; it may be defined later, up to ClosePDFFile.</summary>
    Public Sub DrawObject(Name As String)
        If CurrentPage IsNot Nothing AndAlso Not CurrentPage.Objects.Contains(Name) Then CurrentPage.Objects.Add(Name)
    End Sub

    ''' <summary>Writes the document to the file given to InitPDFFile and closes it.</summary>
    Public Sub ClosePDFFile()
        If OutFile Is Nothing Then Exit Sub
        CurrentPage = Nothing
        CurrentObject = Nothing
        ' Object numbers: 1 catalog, 2 page tree, 3 info, then the fonts, the objects, and each page
        ' followed by its content stream.
        Dim FirstObject As Integer = 4 + FontBases.Count
        Dim FirstPage As Integer = FirstObject + Objects.Count
        Dim Offsets(FirstPage + 2 * PageList.Count - 1) As Long
        Dim Fonts As New StringBuilder("/Font <<")
        For i As Integer = 0 To FontBases.Count - 1
            Fonts.Append(" /F" & (i + 1) & " " & (4 + i) & " 0 R")
        Next
        Fonts.Append(" >>")
        Dim XObjects As New StringBuilder(" /XObject <<")
        For i As Integer = 0 To Objects.Count - 1
            XObjects.Append(" /X" & (i + 1) & " " & (FirstObject + i) & " 0 R")
        Next
        XObjects.Append(" >>")
        Using Out As New MemoryStream
            Dim Put = Sub(Text As String)
                          Dim Bytes As Byte() = WinAnsi.GetBytes(Text)
                          Out.Write(Bytes, 0, Bytes.Length)
                      End Sub
            Dim Obj = Sub(Number As Integer, Body As String, Stream As String)
                          Offsets(Number) = Out.Position
                          Put(Number & " 0 obj" & vbLf & Body)
                          If Stream IsNot Nothing Then Put(vbLf & "stream" & vbLf & Stream & vbLf & "endstream")
                          Put(vbLf & "endobj" & vbLf)
                      End Sub
            Put("%PDF-1.4" & vbLf)
            Obj(1, "<< /Type /Catalog /Pages 2 0 R >>", Nothing)
            Dim Kids As New StringBuilder
            For i As Integer = 0 To PageList.Count - 1
                Kids.Append(" " & (FirstPage + 2 * i) & " 0 R")
            Next
            Obj(2, "<< /Type /Pages /Kids [" & Kids.ToString & " ] /Count " & PageList.Count & " >>", Nothing)
            Obj(3, "<< /Title " & Literal(Title) & " /Producer (clsPDFCreator stand-in) >>", Nothing)
            For i As Integer = 0 To FontBases.Count - 1
                Obj(4 + i, "<< /Type /Font /Subtype /Type1 /BaseFont /" & FontBases(i) & " /Encoding /WinAnsiEncoding >>", Nothing)
            Next
            For i As Integer = 0 To Objects.Count - 1
                Dim Content As String = Objects(i).Content.ToString
                Obj(FirstObject + i, "<< /Type /XObject /Subtype /Form /BBox [0 0 842 842] /Resources << " & Fonts.ToString &
                    " >> /Length " & WinAnsi.GetByteCount(Content) & " >>", Content)
            Next
            For i As Integer = 0 To PageList.Count - 1
                Dim Page As PdfPage = PageList(i)
                For j As Integer = 0 To Objects.Count - 1
                    If Objects(j).AllPages OrElse Page.Objects.Contains(Objects(j).Name) Then Page.Content.Append("q /X" & (j + 1) & " Do Q" & vbLf)
                Next
                Dim Content As String = Page.Content.ToString
                Obj(FirstPage + 2 * i, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & Num(Page.Width) & " " & Num(Page.Height) &
                    "] /Resources << " & Fonts.ToString & XObjects.ToString & " >> /Contents " & (FirstPage + 2 * i + 1) & " 0 R >>", Nothing)
                Obj(FirstPage + 2 * i + 1, "<< /Length " & WinAnsi.GetByteCount(Content) & " >>", Content)
            Next
            Dim XrefAt As Long = Out.Position
            Put("xref" & vbLf & "0 " & Offsets.Length & vbLf & "0000000000 65535 f " & vbLf)
            For i As Integer = 1 To Offsets.Length - 1
                Put(Offsets(i).ToString("D10") & " 00000 n " & vbLf)
            Next
            Put("trailer" & vbLf & "<< /Size " & Offsets.Length & " /Root 1 0 R /Info 3 0 R >>" & vbLf & "startxref" & vbLf & XrefAt & vbLf & "%%EOF" & vbLf)
            Out.WriteTo(OutFile)
        End Using
        OutFile.Close()
        OutFile = Nothing
    End Sub

    Private ReadOnly Property Target As StringBuilder
        Get
            If CurrentObject IsNot Nothing Then Return CurrentObject.Content
            If CurrentPage Is Nothing Then Throw New InvalidOperationException("No page or object is open")
            Return CurrentPage.Content
        End Get
    End Property

    ' A PDF string literal: backslash and brackets escaped, so brackets come out as written.
    Private Shared Function Literal(Text As String) As String
        Return "(" & If(Text, "").Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbCr, "\r").Replace(vbLf, "\n") & ")"
    End Function

    Private Shared Function Matrix(C As Double, S As Double, E As Double, F As Double) As String
        Return Num(C) & " " & Num(S) & " " & Num(-S) & " " & Num(C) & " " & Num(E) & " " & Num(F)
    End Function

    Private Shared Function Num(Value As Double) As String
        Return Value.ToString("0.###", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Parse(List As String) As Integer()
        Return Array.ConvertAll(List.Split(","c), AddressOf Integer.Parse)
    End Function

End Class
