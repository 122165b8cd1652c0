Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.Xml

''' <summary>
''' The program's globals and shared helpers, and its start (Sub Main).
''' </summary>
Module Subs

#Region "Globals"

    Public ProgName As String = "Welvotix"
    Public Version As String = "1.0.0"
    Public UserName As String = ""
    Public LicenceNumber As String = ""
    Public SerialNumber As String = ""
    Public Edition As Integer = 0
    Public DemoMode As Boolean = False

    ''' <summary>Edition codes, as frmChooseDemoMode, frmViewLicence and the menus use them.</summary>
    Public Enum Editions
        Basic = 1
        Pro = 2
        Elite = 3
        SingleDance = 4
        ScottishMc = 5
        Ultimate = 7
    End Enum

    Public CompsLimit As Integer = 0
    Public MaxNoOfAdj As Integer = 0
    Public HighestNumber As Integer = 0
    ''' <summary>Shared place counter of the final routines.</summary>
    Public Position As Integer
    Public InternalError As Boolean = False
    ''' <summary>Set by tests so that errors are logged without a message box.</summary>
    Public UnitTest As Boolean = False

    Public EventFileName As String = ""
    Public WelvotixPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Welvotix")
    Public EventsPath As String = Path.Combine(WelvotixPath, "Events")
    Public ResultsPath As String = Path.Combine(WelvotixPath, "Results")
    Public ResultsFolder As String = ResultsPath
    ''' <summary>The folder of the program, where the files that ship with it lie.</summary>
    Public ReadOnly ProgramFolder As String = Path.GetDirectoryName(GetType(Subs).Assembly.Location)
    Public HelpFile As String = Path.Combine(ProgramFolder, "Welvotix.htm")
    Public ReadOnly Property LogFile As String
        Get
            Return Path.Combine(WelvotixPath, "Errors.log")
        End Get
    End Property

    ''' <summary>Page layout of the PDF sheets, in millimetres from the bottom left corner.</summary>
    Public TopMarginPDF As Single = 277
    Public CentrePagePDF As Single = 105
    Private HeaderPosition As Single = 287
    Public ReadOnly Property HeaderVPos As Single
        Get
            Return HeaderPosition
        End Get
    End Property

    Private Const ENCRYPTION_KEY As String = "WelvotixDotNetSettings"

#End Region

#Region "Start"

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        If Not StartUp() Then Exit Sub
        Application.Run(My.Forms.frmMain)
    End Sub

    ''' <summary>
    ''' Makes the folders, reads and checks the stored licence, asks for one (or demo mode) when none
    ''' is accepted, and sets up the edition, its limits, the officials and the datastore.
    ''' Returns False when the user cancels.
    ''' </summary>
    Public Function StartUp() As Boolean
        Directory.CreateDirectory(WelvotixPath)
        Directory.CreateDirectory(EventsPath)
        Directory.CreateDirectory(ResultsPath)
        SerialNumber = GetVolumeNumber(Nothing)
        Do Until LicenceIsAccepted()
            Using Licence As New frmLicence
                Licence.ShowDialog()
                If Licence.Cancel Then Return False
            End Using
            If DemoMode Then
                UserName = "Guest"
                LicenceNumber = "Demonstration Mode"
                frmChooseDemoMode.ShowDialog()
                frmChooseDemoMode.Dispose()
                If Edition = 0 Then Edition = Editions.Basic
                Exit Do
            End If
            MsgBox("The software licence number is not accepted", MsgBoxStyle.Critical, "WelvotixDotNet")
        Loop
        SetupEdition()
        SetupDemoMode()
        CreateDatastore()
        InitialiseOfficials(Nothing, MaxNoOfAdj)
        Return True
    End Function

    ''' <summary>Reads the stored licence number and user name and checks them.</summary>
    Public Function LicenceIsAccepted() As Boolean
        Dim Term As Integer
        LicenceNumber = GetSetting("WelvotixDotNet", "System", "LicenceNumber", "")
        UserName = GetSetting("WelvotixDotNet", "System", "UserName", "")
        DemoMode = False
        Return LicenceNumber.Length > 0 AndAlso CheckLicence(Nothing, LicenceNumber, SerialNumber, Edition, Term)
    End Function

    ''' <summary>
    ''' A licence number is four groups of five digits issued for this machine's serial number.
    ''' Its verification is not part of this program, so no number is accepted here.
    ''' </summary>
    Public Function CheckLicence(FormName As Form, Licence As String, Serial As String, ByRef LicenceEdition As Integer, ByRef Term As Integer) As Boolean
        Term = 0
        If Not System.Text.RegularExpressions.Regex.IsMatch(Licence, "^\d{5}-\d{5}-\d{5}-\d{5}$") Then Return False
        Return False
    End Function

    Public Sub SetupEdition()
        Select Case Edition
            Case Editions.Basic, Editions.SingleDance, Editions.ScottishMc
                CompsLimit = 50 : MaxNoOfAdj = 9 : HighestNumber = 999
            Case Editions.Pro
                CompsLimit = 150 : MaxNoOfAdj = 15 : HighestNumber = 999
            Case Else
                CompsLimit = 500 : MaxNoOfAdj = 26 : HighestNumber = 9999
        End Select
    End Sub

    ''' <summary>Demo mode keeps its edition's judges and numbers but fewer competitions.</summary>
    Public Sub SetupDemoMode()
        If DemoMode Then CompsLimit = Math.Min(CompsLimit, 60)
    End Sub

#End Region

#Region "Logging"

    Public Sub LogError(FormName As Form, MethodName As String, ex As Exception, Optional Show As Boolean = False)
        Dim FormText As String = If(FormName Is Nothing, "", FormName.Name)
        WriteLogString(FormName, FormText & ", " & MethodName & ", " & ex.Message)
        If Show And Not UnitTest Then
            MsgBox("An error occurred in " & FormText & " " & MethodName & ":" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ProgName)
        End If
    End Sub

    Public Sub WriteLogString(FormName As Form, Text As String)
        Try
            Directory.CreateDirectory(WelvotixPath)
            File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & ", " & Text & Environment.NewLine)
        Catch
        End Try
    End Sub

#End Region

#Region "Helpers"

    Public Sub WriteNode(FormName As Form, Writer As XmlTextWriter, Name As String, Value As String)
        Writer.WriteStartElement(Name)
        If Value IsNot Nothing Then Writer.WriteString(Value)
        Writer.WriteEndElement()
    End Sub

    Public Sub sSwap(ByRef A As Single, ByRef B As Single)
        Dim T As Single = A
        A = B
        B = T
    End Sub

    Public Sub iSwap(ByRef A As Integer, ByRef B As Integer)
        Dim T As Integer = A
        A = B
        B = T
    End Sub

    ''' <summary>
    ''' The name of the dance that a letter of a competition's dances stands for; O is the
    ''' competition's own name.
    ''' </summary>
    Public Function DecodeDance(FormName As Form, Index As Integer, Letter As String, CompNumber As Integer, Archived As Boolean) As String
        Select Case UCase(Letter)
            Case "W" : Return "Waltz"
            Case "T" : Return "Tango"
            Case "V" : Return "Viennese Waltz"
            Case "F" : Return "Foxtrot"
            Case "Q" : Return "Quickstep"
            Case "C" : Return "Cha Cha Cha"
            Case "S" : Return "Samba"
            Case "R" : Return "Rumba"
            Case "P" : Return "Paso Doble"
            Case "J" : Return "Jive"
            Case "O" : Return GetCompName(FormName, CompNumber)
        End Select
        Return Letter
    End Function

    Public Function GetEntryNames(FormName As Form, CompNumber As Integer, EntryNumber As Integer) As String
        If GetNumbersAreUnique(FormName) Then Return GetUniqueName(FormName, EntryNumber)
        Return GetCompEntryNames(FormName, CompNumber, EntryNumber)
    End Function

    ''' <summary>
    ''' The serial number of the system volume; where none can be read, a stable number made from
    ''' this machine's identity.
    ''' </summary>
    Public Function GetVolumeNumber(FormName As Form) As String
        Try
            Using Disk As New Management.ManagementObject("win32_logicaldisk.deviceid=""C:""")
                Disk.Get()
                Return Disk("VolumeSerialNumber").ToString
            End Using
        Catch
        End Try
        Dim Identity As String = Environment.MachineName
        If File.Exists("/etc/machine-id") Then Identity = File.ReadAllText("/etc/machine-id").Trim
        Dim Hash As UInteger = 2166136261UI
        For Each c As Char In Identity
            Hash = CUInt((CULng(Hash Xor AscW(c)) * 16777619UL) And &HFFFFFFFFUL)
        Next
        Return Hash.ToString("X8")
    End Function

    Public Function GetCurrentDate(FormName As Form) As String
        Return Now.ToString("dd MMMM yyyy")
    End Function

    Public Function GetCurrentDateAndTime(FormName As Form) As String
        Return Now.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Public Function strEncrypt(FormName As Form, Text As String) As String
        Return New Rijndael().EncryptString128Bit(Text, ENCRYPTION_KEY)
    End Function

    Public Function strDecrypt(FormName As Form, Text As String) As String
        If String.IsNullOrEmpty(Text) Then Return ""
        Return New Rijndael().DecryptString128Bit(Text, ENCRYPTION_KEY)
    End Function

    ''' <summary>
    ''' A password the user typed, as it is kept in the registry: protected for this Windows user
    ''' (DPAPI), so other users cannot read it.
    ''' </summary>
    Public Function ProtectPassword(Text As String) As String
        Return Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(Text), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' The password ProtectPassword kept. One kept before passwords were protected is plain text,
    ''' and is returned as it is.
    ''' </summary>
    Public Function UnprotectPassword(Stored As String) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(Stored), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return Stored
        End Try
    End Function

    Public Sub ShowHelp(FormName As Form, FileName As String)
        Try
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("xdg-open", """" & FileName & """")
            Else
                Process.Start(FileName)
            End If
        Catch ex As Exception
            LogError(FormName, "ShowHelp", ex, True)
        End Try
    End Sub

    ''' <summary>Opens ("open") or prints ("print") a PDF file with the system's viewer.</summary>
    Public Sub AcroRead(Verb As String, FileName As String, ShowCmd As Integer)
        Try
            Dim Info As New ProcessStartInfo(FileName) With {.UseShellExecute = True, .Verb = Verb}
            ' The callers build Windows paths; lp and xdg-open take the file's real path.
            If Environment.OSVersion.Platform = PlatformID.Unix Then FileName = FileName.Replace("\", "/")
            If Verb = "print" AndAlso Environment.OSVersion.Platform = PlatformID.Unix Then
                Info = New ProcessStartInfo("lp", """" & FileName & """") With {.UseShellExecute = False}
            ElseIf Environment.OSVersion.Platform = PlatformID.Unix Then
                Info = New ProcessStartInfo("xdg-open", """" & FileName & """") With {.UseShellExecute = False}
            End If
            Info.WindowStyle = If(ShowCmd = 6, ProcessWindowStyle.Minimized, ProcessWindowStyle.Normal)
            Process.Start(Info)
        Catch ex As Exception
            WriteLogString(Nothing, "AcroRead, " & Verb & " " & FileName & ", " & ex.Message)
        End Try
    End Sub

    Public Function ExcelIsInstalled() As Boolean
        Try
            Dim App As New Microsoft.Office.Interop.Excel.Application
            ReleaseObject(Nothing, App)
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Sub ReleaseObject(FormName As Form, ByVal Obj As Object)
        Try
            If Obj IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(Obj) Then
                Runtime.InteropServices.Marshal.ReleaseComObject(Obj)
            End If
        Catch ex As Exception
            LogError(FormName, "ReleaseObject", ex)
        Finally
            Obj = Nothing
            GC.Collect()
        End Try
    End Sub

    ''' <summary>A PDF title keeps its brackets only when they pair up.</summary>
    Public Function CheckBadBrackets(FormName As Form, Text As String) As String
        Dim Depth As Integer = 0
        For Each c As Char In Text
            If c = "("c Then Depth += 1
            If c = ")"c Then Depth -= 1
            If Depth < 0 Then Exit For
        Next
        If Depth = 0 Then Return Text
        Return Text.Replace("(", "").Replace(")", "")
    End Function

    ''' <summary>The layout values of an A4 sheet, portrait or landscape, in millimetres.</summary>
    Public Sub SetUpPDFDimensions(FormName As Form, Paper As clsPDFCreator.pdfPaperSize)
        Dim Height As Single = If(Paper = clsPDFCreator.pdfPaperSize.pdfa4Landscape, 210, 297)
        Dim Width As Single = If(Paper = clsPDFCreator.pdfPaperSize.pdfa4Landscape, 297, 210)
        HeaderPosition = Height - 10
        TopMarginPDF = Height - 20
        CentrePagePDF = Width / 2
    End Sub

    ''' <summary>The largest font size from Max down to Min whose text fits Width on the page.</summary>
    Public Function FindLargestFont(FormName As Form, Text As String, TextFont As Font, Max As Integer, Min As Integer, Width As Integer, Left As Integer, e As PrintPageEventArgs) As Integer
        For Size As Integer = Max To Min Step -1
            Using Trial As New Font(TextFont.FontFamily, Size, TextFont.Style)
                If e.Graphics.MeasureString(Text, Trial).Width <= Width Then Return Size
            End Using
        Next
        Return Min
    End Function

    Public Sub msgboxAccept(Text As String)
        MsgBox(Text, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, ProgName)
    End Sub

    Public Function msgboxYesNo(Text As String) As DialogResult
        Using Dialog As New frmYesNo
            Dialog.Label1.Text = Text
            Return Dialog.ShowDialog()
        End Using
    End Function

    ''' <summary>Tries a connection to the address that the settings name.</summary>
    Public Function InternetConnectionIsAvailable() As Boolean
        Try
            Dim Address As New Uri(GetSetting("WelvotixDotNet", "Options", "InternetCheckAddress", "http://www.msftconnecttest.com/"))
            Using Client As New Net.Sockets.TcpClient
                Return Client.ConnectAsync(Address.Host, Address.Port).Wait(3000) AndAlso Client.Connected
            End Using
        Catch
            Return False
        End Try
    End Function

#End Region

End Module
