' Collects the adjudicator selection, recall count, heat count and first-round entry count for one
' round of competition CompNumber, then stores the chosen judges through SetCompJudgesNumbers. The
' adjudicator box takes either a count or a single panel letter, and its Validating handler fills
' the letters box and the shared JudgeIndexes list, which later handlers rebuild or read. Whether
' any selected judge is connected sets UsingPads, and that decides whether the heats box (and,
' under ADFP, the recall box) is shown. OK stays disabled until the adjudicator box validates,
' after which SetOutputs checks ranges and heat sizes before copying results into the public
' properties.
Option Strict Off
Option Explicit On

Friend Class frmInputRound
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Competition whose name, round, entry count and judges this form reads and writes; the caller
    ''' must set it before the form loads, since Load already uses it.
    ''' </summary>
    Public Property CompNumber As Integer = -1
    ''' <summary>
    ''' Number of adjudicators fixed by the previous round; zero means free choice. When positive it
    ''' pre-fills the count, forces the same count in both validators, enables the send-to-pads
    ''' prompt and skips the idle and heat-size checks in SetOutputs.
    ''' </summary>
    Public Property RequiredNoOfAdj As Integer = 0
    ''' <summary>
    ''' When set, the send-to-pads question is not asked and SendToPads supplies the answer instead.
    ''' </summary>
    Public Property UnitTest As Boolean = False
    Public Property SendToPads As Boolean = False
    Public Property NoOfAdjudicators As Integer = 0
    Public Property NoOfHeats As Integer = 0
    ''' <summary>
    ''' Output properties from here down are filled by SetOutputs and are only meaningful after it
    ''' returns True.
    ''' </summary>
    Public Property Recalling As Integer = 0
    Public Property UsingEasyPad As Boolean = False
    Public Property UsingNumberPad As Boolean = False

    ''' <summary>
    ''' Space-separated judge index numbers with a trailing space, e.g. "1 3 4 "; rebuilt by both
    ''' Validating handlers and trimmed before being stored.
    ''' </summary>
    Private JudgeIndexes As String = ""
    ''' <summary>
    ''' Whether any selected judge is connected, possibly overridden by the user's answer in
    ''' txtNoToBeRecalled_Enter; copied to UsingEasyPad on success.
    ''' </summary>
    Private UsingPads As Boolean = False

    Private Sub frmInputRound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The current method's name is taken from the stack frame so LogError can report where an
        ' exception happened; every handler below repeats this pattern.
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            lblComp.Text = GetCompName(Me, CompNumber)

            ' The recall box starts hidden only when the event is both a disco event and ADFP;
            ' ShowHeatsAndRecall may show it again once pads are in use.
            txtNoToBeRecalled.Visible = Not (GetDiscoEvent(Me) And GetADFP(Me))
            lblNoToBeRecalled.Visible = txtNoToBeRecalled.Visible

            ' First-round entry count is asked for only in disco events that use grade points, and
            ' only in round 1.
            lblNoOfEntries.Visible = GetDiscoEvent(Me) And GetCompGradePoints(Me, CompNumber) And GetCompRound(Me, CompNumber) = 1
            txtNoOfEntries.Visible = lblNoOfEntries.Visible

            ' Heats are hidden until the adjudicator box validates and ShowHeatsAndRecall knows
            ' whether pads are in use.
            txtHeats.Visible = False
            lblHeats.Visible = False

            If RequiredNoOfAdj > 0 Then
                txtNoOfAdj.Text = (RequiredNoOfAdj).ToString
            End If

            ' OK is enabled only by a successful txtNoOfAdj_Validating, so SetOutputs never runs
            ' before JudgeIndexes has been built.
            cmdOK.Enabled = False
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub frmInputRound_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
                ShowHelp(Me, HelpFile)
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtNoOfAdj_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNoOfAdj.KeyPress
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Select Case eventArgs.KeyChar
                ' Letters are let through because a single panel letter is accepted as well as a
                ' number; Enter is swallowed and moves focus instead of reaching the box.
                Case "0"c To "9"c, "a"c To "z"c, "A"c To "Z"c, ControlChars.Cr, ControlChars.Back
                    If eventArgs.KeyChar = Chr(13) Then
                        eventArgs.KeyChar = Chr(0)
                        eventArgs.Handled = True
                        MoveToNextBox(CType(eventSender, System.Windows.Forms.TextBox))
                    End If
                Case Else
                    ' Setting the char to Chr(0) and Handled to True discards every other key.
                    eventArgs.KeyChar = Chr(0)
                    eventArgs.Handled = True
            End Select
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtNoOfAdj_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtNoOfAdj.Validating
        Dim Cancel As Boolean

        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Cancel = False

            If Me.txtNoOfAdj.Text.Length = 0 Then
                MsgBox("Please enter the number of adjudicators, or a panel letter", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                Cancel = True
            Else
                Dim NVC As Boolean = False

                ' A numeric entry picks the first N judges by index order; anything else is
                ' treated as a panel letter.
                If IsNumeric(Me.txtNoOfAdj.Text) Then
                    If RequiredNoOfAdj > 0 Then
                        If Val(txtNoOfAdj.Text) <> RequiredNoOfAdj Then
                            MsgBox("Number of adjudicators must be the same as last time (" & RequiredNoOfAdj & ")", MsgBoxStyle.Critical, "WelvotixDotNet")
                            Cancel = True
                        End If
                    Else
                        If Val(txtNoOfAdj.Text) < 1 Or Val(txtNoOfAdj.Text) > MaxNoOfAdj Then
                            MsgBox("Number of adjudicators must be between 1 and " & MaxNoOfAdj, MsgBoxStyle.Critical, "WelvotixDotNet")
                            Cancel = True
                        End If
                    End If

                    ' x counts judges taken and j walks indices 1 to MaxNoOfAdj, skipping NVC
                    ' judges. For example, asking for 3 with judge 2 NVC takes indices 1, 3 and 4,
                    ' giving JudgeIndexes "1 3 4 ". If too few non-NVC judges exist the loop stops
                    ' at MaxNoOfAdj with fewer letters, and txtLetters_Validating later reports
                    ' too few letters.
                    Dim x As Integer = 0
                    Dim j As Integer = 1

                    Me.txtLetters.Text = String.Empty

                    JudgeIndexes = String.Empty

                    While x < Val(txtNoOfAdj.Text) AndAlso j <= MaxNoOfAdj
                        GetJudgeNVC(Me, j, NVC)
                        If Not NVC Then
                            Me.txtLetters.Text = Me.txtLetters.Text & GetJudgeLetter(Me, j)
                            JudgeIndexes = JudgeIndexes & j.ToString & " "

                            x = x + 1
                        End If
                        j = j + 1
                    End While

                    ' Letters stay editable after a numeric entry so the user can replace the
                    ' default judges; txtLetters_Validating then rebuilds JudgeIndexes from what
                    ' was typed.
                    Me.txtLetters.ReadOnly = False
                Else
                    If Me.txtNoOfAdj.Text.Length > 1 Then
                        MsgBox("Panels must be a single letter", MsgBoxStyle.Critical, "WelvotixDotNet")
                        Cancel = True
                    Else
                        Me.txtLetters.Text = String.Empty
                        Dim x As Integer = 0

                        JudgeIndexes = String.Empty

                        ' Every judge index is scanned, and each non-NVC judge whose panel string
                        ' contains the typed letter is added, so the panel size is whatever
                        ' matches.
                        For j As Integer = 1 To MaxNoOfAdj
                            If InStr(GetJudgePanel(Me, j), Me.txtNoOfAdj.Text) > 0 Then
                                GetJudgeNVC(Me, j, NVC)
                                If Not NVC Then
                                    Me.txtLetters.Text = Me.txtLetters.Text & GetJudgeLetter(Me, j)
                                    JudgeIndexes = JudgeIndexes & j.ToString & " "

                                    x = x + 1
                                End If
                            End If
                        Next j

                        If x = 0 Then
                            MsgBox("No adjudicators were found for panel " & txtNoOfAdj.Text, MsgBoxStyle.Critical, "WelvotixDotNet")
                            Cancel = True
                        Else
                            ' A panel fixes the judges, so the letters box is locked to keep it
                            ' matching JudgeIndexes.
                            Me.txtLetters.ReadOnly = True
                        End If
                    End If
                End If
            End If

            If Cancel = False Then
                ' Pad use is decided from the judges just chosen, so heats and recall visibility
                ' follow the current selection.
                UsingPads = AnyJudgeIsConnected(Me, JudgeIndexes)
                ShowHeatsAndRecall(UsingPads)
                cmdOK.Enabled = True
            End If

            ' Cancel keeps focus in the box until the entry passes.
            eventArgs.Cancel = Cancel
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtLetters_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLetters.KeyPress
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

            ' Keys.Back and Keys.Return have the values 8 and 13, matching the backspace and
            ' carriage-return character codes.
            If KeyAscii <> System.Windows.Forms.Keys.Back Then
                If KeyAscii = System.Windows.Forms.Keys.Return Then
                    KeyAscii = 0
                    MoveToNextBox(CType(eventSender, System.Windows.Forms.TextBox))
                Else
                    If 0 = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", Chr(KeyAscii)) Then
                        MsgBox("Invalid character entered", MsgBoxStyle.Critical, "WelvotixDotNet")
                        KeyAscii = 0
                    Else
                        ' A letter already present in the box is refused, so each judge can appear
                        ' only once.
                        If InStr(txtLetters.Text, Chr(KeyAscii)) > 0 Then
                            MsgBox("Duplicate letters entered", MsgBoxStyle.Critical, "WelvotixDotNet")
                            KeyAscii = 0
                        End If
                    End If
                End If
            End If

            ' KeyAscii set to zero earlier means the key is discarded by marking the event
            ' handled.
            eventArgs.KeyChar = Chr(KeyAscii)
            If KeyAscii = 0 Then
                eventArgs.Handled = True
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtLetters_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLetters.Validating
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            ' Only after a numeric count do the letters need checking; a panel entry filled the
            ' box itself and locked it.
            If IsNumeric(Me.txtNoOfAdj.Text) Then
                If txtLetters.Text.Length < Val(txtNoOfAdj.Text) Then
                    MsgBox("Not enough letters entered", MsgBoxStyle.Critical, "WelvotixDotNet")
                    e.Cancel = True
                    Exit Sub
                ElseIf txtLetters.Text.Length > Val(txtNoOfAdj.Text) Then
                    MsgBox("Too many letters entered", MsgBoxStyle.Critical, "WelvotixDotNet")
                    e.Cancel = True
                    Exit Sub
                Else
                    ' JudgeIndexes is rebuilt from the typed letters, mapping each letter to its
                    ' judge index, which replaces the list built by txtNoOfAdj_Validating.
                    JudgeIndexes = String.Empty

                    Dim NVC As Boolean = False
                    Dim i As Integer

                    For i = 0 To txtLetters.Text.Length - 1
                        GetJudgeNVC(Me, GetJudgeIndexNumber(Me, txtLetters.Text.Chars(i)), NVC)
                        If NVC Then
                            MsgBox("Adjudicator " & CStr(txtLetters.Text.Chars(i)) & " is NVC", MsgBoxStyle.Critical, "WelvotixDotNet")
                            e.Cancel = True
                            Exit Sub
                        Else
                            JudgeIndexes = JudgeIndexes & GetJudgeIndexNumber(Me, txtLetters.Text.Chars(i)) & " "
                        End If
                    Next
                End If
            End If

            ' This holds for panel entries too: a panel whose size differs from the previous
            ' round's count is refused here.
            If RequiredNoOfAdj > 0 And RequiredNoOfAdj <> txtLetters.Text.Length Then
                MsgBox("Number of adjudicators must be the same as last time (" & RequiredNoOfAdj & ")", MsgBoxStyle.Critical, "WelvotixDotNet")
                e.Cancel = True
                Exit Sub
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtNoOfEntries_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNoOfEntries.KeyPress
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Select Case eventArgs.KeyChar
                Case "0"c To "9"c, ControlChars.Cr, ControlChars.Back
                    If eventArgs.KeyChar = Chr(13) Then
                        eventArgs.KeyChar = Chr(0)
                        eventArgs.Handled = True
                        ' Enter moves on only once a count has been typed; otherwise focus stays
                        ' put with a prompt.
                        If Me.txtNoOfEntries.TextLength > 0 Then
                            MoveToNextBox(CType(sender, System.Windows.Forms.TextBox))
                        Else
                            MsgBox("Please enter the number of competitors in this first round", MsgBoxStyle.Critical, "WelvotixDotNet")
                        End If
                    End If
                Case Else
                    eventArgs.KeyChar = Chr(0)
                    eventArgs.Handled = True
            End Select
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtNoOfEntries_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNoOfEntries.Validating
        ' Mono validates the box on the way to OK even while it is hidden.
        If Me.txtNoOfEntries.Visible And Me.txtNoOfEntries.TextLength = 0 Then
            MsgBox("Please enter number of first round entries", MsgBoxStyle.Critical, "WelvotixDotNet")
            e.Cancel = True
        End If
    End Sub

    Private Sub txtNoToBeRecalled_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoToBeRecalled.Enter
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            ' The two-thirds hint is shown only when the entries box is. For example, 10 entries
            ' gives 20 / 3 = 6.67, which rounds up to a recommendation of 7.
            lblRecommend.Visible = txtNoOfEntries.Visible
            If lblRecommend.Visible Then
                lblRecommend.Text = "⅔ = " & Math.Ceiling((CInt(Val(txtNoOfEntries.Text)) * 2) / 3)
            End If

            ' Pad use is checked again on entering this box; in later rounds (RequiredNoOfAdj > 0)
            ' the user may choose not to send the recall to connected pads.
            UsingPads = AnyJudgeIsConnected(Me, JudgeIndexes) 'This will only ever be needed in competition mode or Freestyle 2
            If UsingPads And RequiredNoOfAdj > 0 Then
                If UnitTest Then
                    UsingPads = SendToPads
                Else
                    ' No is the default button, so pressing Enter keeps the recall off the pads.
                    If MsgBox("Do you want to send this recall to the pads?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Send recall to pads?") = MsgBoxResult.No Then UsingPads = False
                End If
            End If

            ShowHeatsAndRecall(UsingPads)

            ' The number-pad option appears only for round 1 of non-disco events when pads are in
            ' use; SetOutputs reads it for the heat-size rule.
            chkNumberPad.Visible = UsingPads And GetCompRound(Me, CompNumber) = 1 And Not GetDiscoEvent(Me)
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtNoToBeRecalled_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNoToBeRecalled.KeyPress
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

            ' Only digits and backspace pass; Enter is turned into a focus move and every other
            ' key is discarded.
            If KeyAscii = 13 Then
                KeyAscii = 0
                MoveToNextBox(CType(eventSender, System.Windows.Forms.TextBox))
            ElseIf (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 8 Then
                KeyAscii = 0
            End If

            eventArgs.KeyChar = Chr(KeyAscii)
            If KeyAscii = 0 Then
                eventArgs.Handled = True
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtHeats_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHeats.KeyPress
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Dim KeyAscii As Integer = Asc(e.KeyChar)

            If KeyAscii = 13 Then
                KeyAscii = 0
                MoveToNextBox(CType(sender, System.Windows.Forms.TextBox))
            ElseIf (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 8 Then
                KeyAscii = 0
            End If

            e.KeyChar = Chr(KeyAscii)
            If KeyAscii = 0 Then
                e.Handled = True
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub txtHeats_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeats.Validating
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()
        Try
            ' Failing the 1-to-entries range check keeps focus in the heats box.
            e.Cancel = Not CheckHeatsNumberRange()
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus along the fixed order letters, entries, recall, heats, OK, skipping hidden
    ''' boxes. The box name picks the starting point, and names not listed do nothing.
    ''' </summary>
    Private Sub MoveToNextBox(ByVal sender As System.Windows.Forms.TextBox)
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Select Case sender.Name
                Case "txtNoOfAdj"
                    txtLetters.Focus()

                Case "txtLetters"
                    If txtNoOfEntries.Visible Then
                        txtNoOfEntries.Focus()
                    ElseIf txtNoToBeRecalled.Visible Then
                        txtNoToBeRecalled.Focus()
                    ElseIf txtHeats.Visible Then
                        txtHeats.Focus()
                    Else
                        cmdOK.Focus()
                    End If

                Case "txtNoOfEntries"
                    If txtNoToBeRecalled.Visible Then
                        txtNoToBeRecalled.Focus()
                    ElseIf txtHeats.Visible Then
                        txtHeats.Focus()
                    Else
                        cmdOK.Focus()
                    End If

                Case "txtNoToBeRecalled"
                    If txtHeats.Visible Then
                        txtHeats.Focus()
                    Else
                        cmdOK.Focus()
                    End If

                Case "txtHeats"
                    cmdOK.Focus()

                Case Else
            End Select
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the visible recall and heats boxes, applies the pad checks, then writes the judges
    ''' and first-round entry count to the competition. Any failed check returns False before
    ''' anything is stored, and an exception is logged and also gives False.
    ''' </summary>
    Public Function SetOutputs() As Boolean
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            If txtNoToBeRecalled.Visible Then
                If CheckRecallNumberRange() Then
                    Recalling = Val(txtNoToBeRecalled.Text)
                Else
                    Return False
                End If
            End If

            If txtHeats.Visible Then
                If CheckHeatsNumberRange() Then
                    NoOfHeats = Val(txtHeats.Text)
                Else
                    Return False
                End If
            End If

            ' Idle and heat-size checks apply only when the adjudicator count is free, that is,
            ' not fixed by the previous round.
            If RequiredNoOfAdj = 0 Then
                If AnyJudgeIsConnected(Me, JudgeIndexes) Then
                    If Not AllSelectedJudgesAreIdle(Me, JudgeIndexes) Then
                        Return False
                    End If

                    ' Round 1 keypad entry, either a disco event whose freestyle uses the keypad
                    ' or a non-disco event with the number pad ticked, skips the per-heat limit.
                    If (GetCompRound(Me, CompNumber) = 1) AndAlso ((GetDiscoEvent(Me) And GetFreestyleUsesKeypad(Me)) Or ((Not GetDiscoEvent(Me)) And chkNumberPad.Checked)) Then
                        'user is using a number pad so don't bother to check for maximum entries in a heat
                    Else
                        Dim noInComp As Integer = GetCompEntriesCount(Me, CompNumber)
                        ' Entries are spread across NoOfHeats. For example, 100 entries in 2 heats
                        ' gives 50 per heat, which is over 46, so Ceiling(100 / 46) = 3 heats is
                        ' suggested and focus returns to the heats box.
                        Dim heatSize As Single = noInComp / NoOfHeats
                        If heatSize > 46 Then
                            Dim newHeats As Integer = Math.Ceiling(noInComp / 46)
                            MsgBox("EasyPad cannot handle more than " & 46 & " numbers per heat. Consider using " & newHeats.ToString & " heats.", MsgBoxStyle.Critical, "WelvotixDotNet")
                            txtHeats.Focus()
                            Return False
                        End If
                    End If
                End If
            End If

            ' One letter per adjudicator, so the letter count is the panel size whichever way it
            ' was chosen.
            NoOfAdjudicators = txtLetters.Text.Length
            ' Trim removes the trailing space left by building JudgeIndexes.
            SetCompJudgesNumbers(Me, CompNumber, Trim(JudgeIndexes))
            UsingNumberPad = chkNumberPad.Checked
            UsingEasyPad = UsingPads

            ' The typed entry count is stored only for round 1 of disco events, matching when the
            ' entries box is shown at load.
            If GetDiscoEvent(Me) AndAlso GetCompRound(Me, CompNumber) = 1 Then
                SetCompFirstRoundEntryCount(Me, CompNumber, Val(txtNoOfEntries.Text))
            End If

            Return True
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
        Return False
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            ' The form closes with OK only when SetOutputs accepts every value; otherwise it stays
            ' open for correction.
            If SetOutputs() Then
                Me.Close()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function CheckRecallNumberRange() As Boolean
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Dim result As Boolean = True

            ' The recall range is checked unless the event is ADFP without pads. The count must
            ' lie between 1 and the competition's entry count, and must not exceed the typed
            ' first-round entry count when that box is shown.
            If (Not GetADFP(Me)) Or (GetADFP(Me) And UsingPads) Then
                Dim numberInComp As Integer = GetCompEntriesCount(Me, CompNumber)
                ' Val of an empty box gives 0, which fails the lower bound.
                Dim rc As Integer = CInt(Val(txtNoToBeRecalled.Text))
                If rc < 1 Or rc > numberInComp Then
                    MsgBox("Number to be recalled must be between 1 and " & numberInComp, MsgBoxStyle.Critical, "WelvotixDotNet")
                    result = False
                ElseIf txtNoOfEntries.Visible AndAlso (rc > Val(txtNoOfEntries.Text)) Then
                    MsgBox("Number to be recalled cannot be greater than the number of entries", MsgBoxStyle.Critical, "WelvotixDotNet")
                    result = False
                End If
            End If

            Return result
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
        Return False
    End Function

    Private Function CheckHeatsNumberRange() As Boolean
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Dim result As Boolean = True

        Try
            Dim numberInComp As Integer = GetCompEntriesCount(Me, CompNumber)
            ' An empty or zero box gives 0 and fails; more heats than entries also fails.
            Dim numberOfHeats As Integer = CInt(Val(txtHeats.Text))
            If numberOfHeats < 1 Or numberOfHeats > numberInComp Then
                MsgBox("Number of heats must be between 1 and " & numberInComp, MsgBoxStyle.Critical, "WelvotixDotNet")
                result = False
            End If

            Return result
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The parameter shadows the field of the same name, so callers decide which value is applied.
    ''' </summary>
    Private Sub ShowHeatsAndRecall(ByVal UsingPads As Boolean)
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            'show heats on screen if connected to pads
            lblHeats.Visible = UsingPads
            txtHeats.Visible = UsingPads

            ' Recall visibility is driven by pads only under ADFP; otherwise it keeps the
            ' visibility set at load.
            If GetADFP(Me) Then
                lblNoToBeRecalled.Visible = UsingPads
                txtNoToBeRecalled.Visible = UsingPads
            End If
        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

End Class
