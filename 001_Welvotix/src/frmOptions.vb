Imports System.Reflection

''' <summary>
''' Shows every option with its current value (read through its Get routine) and saves the
''' changed ones through their Set routines. A number field that does not hold a number, or a
''' value a setter refuses, keeps the form open.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' One option of the form: how to read and write it, the control that edits it, and the text
    ''' that control held when it was last loaded or saved, which btnSave_Click compares with to
    ''' find the changed rows.
    ''' </summary>
    Private Class OptionRow
        ''' <summary>
        ''' Key becomes the Name of the option's control; Caption is the label beside it and also
        ''' starts the messages btnSave_Click shows.
        ''' </summary>
        Public Key As String, Caption As String
        ''' <summary>"bool", "int", "single", "text", "password", or "head" for a heading.</summary>
        Public Kind As String
        ''' <summary>Rows of one group are saved together when any of them changes.</summary>
        Public Group As String
        ''' <summary>
        ''' Read once, when the form loads; headings pass Nothing and are never read.
        ''' </summary>
        Public GetValue As Func(Of Object)
        ''' <summary>
        ''' Receives a Boolean, Integer or Single for those kinds and the box text for "text" and
        ''' "password"; False means the value is refused, which stops btnSave_Click at this row.
        ''' </summary>
        Public SetValue As Func(Of Object, Boolean)
        ''' <summary>
        ''' A CheckBox for "bool", a TextBox for every other kind, and Nothing for a heading, which
        ''' is how btnSave_Click leaves headings out.
        ''' </summary>
        Public Box As Control
        ''' <summary>
        ''' BoxText at load and again after each accepted set, so a row that was saved compares as
        ''' unchanged from then on.
        ''' </summary>
        Public Shown As String
    End Class

    ''' <summary>
    ''' Kept in the order of the Add calls, which is also the order in which tlpOptions shows them.
    ''' </summary>
    Private Rows As New List(Of OptionRow)

    ''' <summary>
    ''' Group defaults to "", and btnSave_Click never treats "" as a group.
    ''' </summary>
    Private Sub Add(Key As String, Caption As String, Kind As String, GetValue As Func(Of Object), SetValue As Func(Of Object, Boolean), Optional Group As String = "")
        Rows.Add(New OptionRow With {.Key = Key, .Caption = Caption, .Kind = Kind, .GetValue = GetValue, .SetValue = SetValue, .Group = Group})
    End Sub

    ''' <summary>
    ''' Lets a setter that returns nothing fit SetValue: it runs the action and reports success, so
    ''' such an option is never refused.
    ''' </summary>
    Private Shared Function Done(Action As Action) As Boolean
        Action()
        Return True
    End Function

    ''' <summary>The copy counts live in memory; they are kept here too, for the next start.</summary>
    Private Shared Function Keep(Key As String, Copies As Integer) As Boolean
        ' Reached only after the in-memory setter has accepted the value, because the callers join
        ' the two with AndAlso.
        SaveSetting("WelvotixDotNet", "Options", Key, Copies.ToString)
        Return True
    End Function

    ''' <summary>
    ''' Gives the officials in memory the new comma-separated addresses, in order, as
    ''' InitialiseOfficials does at the start.
    ''' </summary>
    Private Shared Function Spread(Addresses As String, Count As Integer, SetOne As Func(Of Integer, String, Boolean)) As Boolean
        ' An empty string gives no parts rather than one empty part, so every official gets ""
        ' below; parts are not trimmed, so a space after a comma stays in the address.
        Dim Parts() As String = If(Addresses.Length > 0, Addresses.Split(","c), New String() {})
        ' Example: "a,b" with Count 4 gives official 1 "a", official 2 "b", and officials 3 and 4
        ' "", so slots past the list are cleared; parts after the Count-th are dropped.
        For i As Integer = 1 To Count
            SetOne(i, If(i <= Parts.Length, Parts(i - 1), ""))
        Next
        Return True
    End Function

    ''' <summary>
    ''' The order of these calls is the order on screen; heading rows carry no getter or setter.
    ''' </summary>
    Private Sub ListOptions()
        Add("", "Results and recalls", "head", Nothing, Nothing)
        Add("ResultsPreview", "Preview results (instead of printing)", "bool", Function() GetResultsPreview(), Function(v) Done(Sub() SetResultsPreview(v)))
        ' The value arrives as an Integer; if SetFinalCopies returns False, Keep is skipped and
        ' the save stops on "is not allowed".
        Add("FinalCopies", "Copies of results", "int", Function() GetFinalCopies(), Function(v) SetFinalCopies(v) AndAlso Keep("FinalCopies", v))
        Add("PrintResultsAndMarks", "Print results with marks", "bool", Function() GetPrintResultsAndMarks(Me), Function(v) Done(Sub() SetPrintResultsAndMarks(v)))
        Add("PrintHostResults", "Print results when a host is connected", "bool", Function() GetPrintHostResults(Me), Function(v) Done(Sub() SetPrintHostResults(v)))
        Add("RecallPreview", "Preview recalls (instead of printing)", "bool", Function() GetRecallPreview(), Function(v) Done(Sub() SetRecallPreview(v)))
        Add("RecallCopies", "Copies of recalls", "int", Function() GetRecallCopies(), Function(v) SetRecallCopies(v) AndAlso Keep("RecallCopies", v))
        Add("RecallSemiToFinalCopies", "Copies of recalls into a final", "int", Function() GetRecallSemiToFinalCopies(), Function(v) SetRecallSemiToFinalCopies(v) AndAlso Keep("RecallSemiToFinalCopies", v))
        Add("PrintRecallNumbersAndMarks", "Print recalls with numbers and marks", "bool", Function() GetPrintRecallNumbersAndMarks(Me), Function(v) Done(Sub() SetPrintRecallNumbersAndMarks(v)))
        Add("PrintHostRecalls", "Print recalls when a host is connected", "bool", Function() GetPrintHostRecalls(Me), Function(v) Done(Sub() SetPrintHostRecalls(v)))
        ' A "single" box must parse as a Single before anything is saved, and the setter's own
        ' result then decides whether it is accepted.
        Add("CertificateLeftMargin", "Certificate left margin", "single", Function() GetCertificateLeftMargin(), Function(v) SetCertificateLeftMargin(v))
        Add("CertificateTopMargin", "Certificate top margin", "single", Function() GetCertificateTopMargin(), Function(v) SetCertificateTopMargin(v))

        Add("", "General", "head", Nothing, Nothing)
        Add("HighVis", "High visibility", "bool", Function() GetHighVis(Me), Function(v) Done(Sub() SetHighVis(v)))
        Add("SplitRecalls", "Split large recalls into heats", "bool", Function() GetSplitRecalls(Me), Function(v) Done(Sub() SetSplitRecalls(v)))
        Add("TenDanceDetect", "Detect ten dance competitions", "bool", Function() GetTenDanceDetect(), Function(v) Done(Sub() SetTenDanceDetect(v)))
        Add("CreateRanking", "Create ranking", "bool", Function() GetCreateRanking(Me), Function(v) Done(Sub() SetCreateRanking(v)))
        Add("AutoAccept", "Accept marks automatically", "bool", Function() GetAutoAccept(Me), Function(v) Done(Sub() SetAutoAccept(v)))
        Add("AllRoundsNames", "Names in all rounds", "bool", Function() GetAllRoundsNames(Me), Function(v) Done(Sub() SetAllRoundsNames(v)))
        Add("ADFP", "Recall on over half the marks (disco events)", "bool", Function() GetADFP(Me), Function(v) Done(Sub() SetADFP(v)))
        Add("FreestyleUsesKeypad", "Freestyle uses the keypad", "bool", Function() GetFreestyleUsesKeypad(Me), Function(v) Done(Sub() SetFreestyleUsesKeypad(v)))

        Add("", "Judges' pads (addresses separated by commas, in judge order)", "head", Nothing, Nothing)
        ' The whole list is stored first, then each part goes to officials 1 to MaxNoOfAdj; Done
        ' returns True, so Spread always runs after the store.
        Add("JudgeIPAddresses", "Pad addresses", "text", Function() GetJudgeIPAddresses(Me),
            Function(v) Done(Sub() SetJudgeIPAddresses(Me, v)) AndAlso Spread(v, MaxNoOfAdj, Function(i, a) SetJudgeIPaddress(Me, i, a)))
        Add("EasyDeviceTimeout", "Pad timeout (seconds)", "int", Function() GetEasyDeviceTimeout(Me), Function(v) SetEasyDeviceTimeout(v))
        Add("EasyPadPingTimeout", "Pad ping timeout (seconds)", "int", Function() GetEasyPadPingTimeout(Me), Function(v) SetEasyPadPingTimeout(v))
        ' These setters return their own result, so they can refuse a value and keep the form
        ' open.
        Add("DisqualifyEnabled", "Judges may disqualify", "bool", Function() GetDisqualifyEnabled(Me), Function(v) SetDisqualifyEnabled(Me, v))

        Add("", "Hosts (up to four addresses separated by commas)", "head", Nothing, Nothing)
        ' Spread with a count of 4 fills the four host slots and clears any the list leaves out.
        Add("HostIPAddresses", "Host addresses", "text", Function() GetHostIPAddresses(Me),
            Function(v) Done(Sub() SetHostIPAddresses(Me, v)) AndAlso Spread(v, 4, Function(i, a) SetHostIPaddress(Me, i, a)))
        Add("HostRecommendations", "Ask for a message to the compere", "bool", Function() GetHostRecommendations(Me), Function(v) Done(Sub() SetHostRecommendations(v)))

        Add("", "Screens (up to four addresses separated by commas)", "head", Nothing, Nothing)
        Add("ScreenIPAddresses", "Screen addresses", "text", Function() GetScreenIPAddresses(Me),
            Function(v) Done(Sub() SetScreenIPAddresses(Me, v)) AndAlso Spread(v, 4, Function(i, a) SetScreenIPaddress(Me, i, a)))
        Add("ScreenFontSize", "Screen font size", "int", Function() GetScreenFontSize(Me), Function(v) SetScreenFontSize(Me, v))
        Add("ScreenDisplayModeNormal", "Screen normal display", "bool", Function() GetScreenDisplayModeNormal(Me), Function(v) SetScreenDisplayModeNormal(Me, v))
        Add("ScreenNumbersAreHorizontal", "Screen numbers across", "bool", Function() GetScreenNumbersAreHorizontal(Me), Function(v) SetScreenNumbersAreHorizontal(Me, v))
        Add("ScreenDelayTime", "Screen delay (seconds)", "int", Function() GetScreenDelayTime(Me), Function(v) SetScreenDelayTime(Me, v))
        Add("ScreenMinShowTime", "Screen shortest show (seconds)", "int", Function() GetScreenMinShowTime(Me), Function(v) SetScreenMinShowTime(Me, v))
        Add("ScreenMaxShowTime", "Screen longest show (seconds)", "int", Function() GetScreenMaxShowTime(Me), Function(v) SetScreenMaxShowTime(Me, v))
        Add("ScreenAdsEnabled", "Screen adverts", "bool", Function() GetScreenAdsEnabled(Me), Function(v) SetScreenAdsEnabled(Me, v))
        Add("AdvertDurationTime", "Advert shown for (seconds)", "int", Function() GetAdvertDurationTime(Me), Function(v) SetAdvertDurationTime(Me, v))
        Add("AdvertPeriodTime", "Advert every (minutes)", "int", Function() GetAdvertPeriodTime(Me), Function(v) SetAdvertPeriodTime(Me, v))

        Add("", "Web site (FTP)", "head", Nothing, Nothing)
        Add("StreamRecalls", "Stream recalls to the web site", "bool", Function() GetStreamRecalls(), Function(v) Done(Sub() SetStreamRecalls(v)))
        ' The five Recalls rows share a group, as do the five Results rows: a change to any row of
        ' a group makes btnSave_Click set every row of it; StreamRecalls has no group and is saved
        ' alone.
        Add("FTPRecallsAreUserDefined", "Recalls: use these settings", "bool", Function() GetFTPRecallsAreUserDefined(), Function(v) Done(Sub() SetFTPRecallsAreUserDefined(v)), "Recalls")
        Add("FTPRecallsHost", "Recalls host (host or host:port)", "text", Function() GetFTPRecallsHost(), Function(v) Done(Sub() SetFTPRecallsHost(v)), "Recalls")
        Add("FTPRecallsUser", "Recalls user", "text", Function() GetFTPRecallsUser(), Function(v) Done(Sub() SetFTPRecallsUser(v)), "Recalls")
        Add("FTPRecallsPassword", "Recalls password", "password", Function() GetFTPRecallsPassword(), Function(v) Done(Sub() SetFTPRecallsPassword(v)), "Recalls")
        Add("FTPRecallsFolder", "Recalls folder", "text", Function() GetFTPRecallsFolder(), Function(v) Done(Sub() SetFTPRecallsFolder(v)), "Recalls")
        Add("FTPResultsAreUserDefined", "Results: use these settings", "bool", Function() GetFTPResultsAreUserDefined(), Function(v) Done(Sub() SetFTPResultsAreUserDefined(v)), "Results")
        Add("FTPResultsHost", "Results host (host or host:port)", "text", Function() GetFTPResultsHost(), Function(v) Done(Sub() SetFTPResultsHost(v)), "Results")
        Add("FTPResultsUser", "Results user", "text", Function() GetFTPResultsUser(), Function(v) Done(Sub() SetFTPResultsUser(v)), "Results")
        Add("FTPResultsPassword", "Results password", "password", Function() GetFTPResultsPassword(), Function(v) Done(Sub() SetFTPResultsPassword(v)), "Results")
        Add("FTPResultsFolder", "Results folder", "text", Function() GetFTPResultsFolder(), Function(v) Done(Sub() SetFTPResultsFolder(v)), "Results")
    End Sub

    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Rows must be filled before the loop below reads them.
            ListOptions()
            ' The table is laid out once, after every control is added, rather than once for each
            ' control.
            tlpOptions.SuspendLayout()
            For Each Row As OptionRow In Rows
                ' Spanning both columns puts the heading on a row of its own, so the next caption
                ' starts a fresh row.
                If Row.Kind = "head" Then
                    Dim Heading As New Label With {.Text = Row.Caption, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold), .Margin = New Padding(3, 12, 3, 3)}
                    tlpOptions.Controls.Add(Heading)
                    tlpOptions.SetColumnSpan(Heading, 2)
                    Continue For
                End If
                ' Starts as "", so a getter that throws leaves a TextBox empty.
                Dim Value As Object = ""
                ' A value that cannot be read (e.g. the built-in password) is shown blank.
                Try
                    Value = Row.GetValue()
                Catch ex As Exception
                End Try
                If Row.Kind = "bool" Then
                    ' CBool takes a Boolean, or "True" or "False" as text.
                    Row.Box = New CheckBox With {.Checked = CBool(Value), .AutoSize = True}
                Else
                    ' CStr and the later Parse both use the current culture, so a number shown
                    ' here parses back the same way.
                    Row.Box = New TextBox With {.Text = CStr(Value), .Width = 300, .UseSystemPasswordChar = (Row.Kind = "password")}
                End If
                Row.Box.Name = Row.Key
                ' Taken after the box is filled, so an option left untouched compares equal at
                ' save time and is not written.
                Row.Shown = BoxText(Row)
                tlpOptions.Controls.Add(New Label With {.Text = Row.Caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
                tlpOptions.Controls.Add(Row.Box)
            Next
            tlpOptions.ResumeLayout()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Compares as text: "True" or "False" for a check box, the raw text otherwise, so retyping 5
    ''' as "05" counts as a change.
    ''' </summary>
    Private Shared Function BoxText(Row As OptionRow) As String
        Return If(TypeOf Row.Box Is CheckBox, CType(Row.Box, CheckBox).Checked.ToString, Row.Box.Text)
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Headings have no Box, so they drop out here.
            Dim Editable As List(Of OptionRow) = Rows.Where(Function(r) r.Box IsNot Nothing).ToList()
            Dim IntValue As Integer, SingleValue As Single
            For Each Row As OptionRow In Editable
                ' Every number is checked before any value is set, so a bad number leaves all
                ' options as they were.
                If (Row.Kind = "int" AndAlso Not Integer.TryParse(Row.Box.Text, IntValue)) OrElse (Row.Kind = "single" AndAlso Not Single.TryParse(Row.Box.Text, SingleValue)) Then
                    MsgBox(Row.Caption & " must be a number", MsgBoxStyle.Exclamation, "Options")
                    Row.Box.Focus()
                    Exit Sub
                End If
            Next
            Dim Changed As List(Of OptionRow) = Editable.Where(Function(r) BoxText(r) <> r.Shown).ToList()
            ' Duplicate group names do no harm, because the list is only searched with Contains.
            Dim Groups As List(Of String) = Changed.Select(Function(r) r.Group).Where(Function(g) g <> "").ToList()
            ' Example: with only the Recalls host edited, Changed holds that row and Groups holds
            ' "Recalls", so all five Recalls rows are set, in list order, and the Results rows are
            ' not.
            For Each Row As OptionRow In Editable.Where(Function(r) Changed.Contains(r) OrElse Groups.Contains(r.Group))
                Dim Value As Object = BoxText(Row)
                ' Text and password values pass on as the box text, unconverted.
                If Row.Kind = "bool" Then Value = CBool(Value)
                If Row.Kind = "int" Then Value = Integer.Parse(Row.Box.Text)
                If Row.Kind = "single" Then Value = Single.Parse(Row.Box.Text)
                ' A refusal stops the loop: rows set before it keep their new values and their
                ' updated Shown, so the next Save writes only what is left.
                If Not Row.SetValue(Value) Then
                    MsgBox(Row.Caption & ": " & Row.Box.Text & " is not allowed", MsgBoxStyle.Exclamation, "Options")
                    Row.Box.Focus()
                    Exit Sub
                End If
                Row.Shown = BoxText(Row)
            Next
            ' Closes only once every changed row has been accepted.
            Me.Close()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without setting anything; values that an earlier, stopped Save already set stay as
    ''' they are.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
