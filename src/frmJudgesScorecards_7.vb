Public Class frmJudgesScorecards_7

    ''' <summary>
    ''' Host score control. Its fifth Parent up is cast to frmEnterScores to centre this dialog and
    ''' to read bHasTestJudges. Its Controls hold the "&lt;key&gt;_Score" text boxes that
    ''' SaveScoreCardScores fills with the final totals.
    ''' </summary>
    Public objParent As ucScoreClass = Nothing
    ''' <summary>
    ''' In overall mode the score keys are "prefix|ID" pairs instead of plain numeric IDs, and
    ''' saving writes the Overall judge columns. bProFinalMode also selects those Overall columns
    ''' when saving.
    ''' </summary>
    Public bOverallMode As Boolean = False
    Public bProFinalMode As Boolean = False
    Public bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' A value of 2 selects the R2 columns and the " - ROUTINE" caption. Any other value uses the
    ''' R1 and base columns and the " - TWO-PIECE" caption.
    ''' </summary>
    Public iFitnessScoringRound As Integer = 1
    Public strClassIndex As String = ""
    Public strClassName As String = ""
    ''' <summary>
    ''' Must be set before the form loads. It is keyed like the score keys, and each value is a
    ''' strDelim-separated record whose field 1 is shown in the incomplete-scores message.
    ''' </summary>
    Public slClassAthletes As SortedList = Nothing
    Public objJudgesScores As ucScoreCardClass_7
    ''' <summary>
    ''' The tie-break loop in btnCalculate_Click stops once this is True. frmBreakTies receives this
    ''' form as frmParent, and certain pro-mode classes set it to skip tie-breaking entirely.
    ''' </summary>
    Public bCancelTieBreaks As Boolean = False
    ''' <summary>
    ''' Separator for the packed records returned by GetScores and stored in slClassAthletes and
    ''' slViolations.
    ''' </summary>
    Private strDelim As String = Chr(25)
    Private bChangesMade As Boolean = False
    ''' <summary>
    ''' Running vertical offset for placing the scorecard. After Load it equals the card's height
    ''' and is used to size the form.
    ''' </summary>
    Private iY As Double = 0

    ''' <summary>
    ''' Saved on Deactivate and restored on Activate, so the panel keeps its scroll position while
    ''' child dialogs such as tie-break or notifications are open.
    ''' </summary>
    Private dScrollPosition As Double = 0
    ''' <summary>
    ''' The auto-fill and test-judge handlers end with Close, which would close this modal
    ''' dialog. This flag lets FormClosing cancel exactly one such close.
    ''' </summary>
    Private bPreventFormClose As Boolean = False
    ''' <summary>
    ''' Ensures the height clamp and centring run only on the first activation, so later
    ''' re-activations don't move a window the user has repositioned.
    ''' </summary>
    Private bActivated As Boolean = False
    ''' <summary>
    ''' Set by HasTie to the tied total it found, or 0. btnCalculate_Click uses it to pick the
    ''' athletes sent to frmBreakTies.
    ''' </summary>
    Private iTieValue As Integer = 0
    Private Sub frmJudgesScorecards_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        'Try to scroll the controls within scroll panel to the appropriate location
        If dScrollPosition > 0 Then
            Try
                ' VerticalScroll.Value takes an Integer, so the Double is converted. An
                ' out-of-range value throws, and the exception is swallowed so activation never
                ' fails on it.
                pnContainer.VerticalScroll.Value = dScrollPosition
            Catch ex As Exception

            End Try
        End If

        'Only attempt to center window on parent the first time window activates
        If Not bActivated Then
            ' Height is clamped to the screen's working area first, so centring uses the final
            ' size. Example: parent at X=100 with width 1200 and this form 1050 wide gives X = 100
            ' + 600 - 525 = 175. Any failure in the parent-chain cast is swallowed and the default
            ' position is kept.
            Try
                'Ensure main form height does not exceed working area (i.e., avoiding Windows Taskbar, etc.)
                If Me.Height > My.Computer.Screen.WorkingArea.Height Then
                    Me.Height = My.Computer.Screen.WorkingArea.Height
                End If

                'Set location to be in the center of parent form
                Me.Location = New Point(CType(((CType(objParent.Parent.Parent.Parent.Parent.Parent, ValroDex.frmEnterScores).Location.X + (CType(objParent.Parent.Parent.Parent.Parent.Parent, ValroDex.frmEnterScores).Width / 2)) - (Me.Width / 2)), Integer), CType(((CType(objParent.Parent.Parent.Parent.Parent.Parent, ValroDex.frmEnterScores).Location.Y + (CType(objParent.Parent.Parent.Parent.Parent.Parent, ValroDex.frmEnterScores).Height / 2)) - (Me.Height / 2)), Integer))
            Catch ex As Exception

            End Try
            ' Set even when centring failed, so the attempt is never repeated.
            bActivated = True
        End If
    End Sub
    ''' <summary>
    ''' Focus moves to the panel before reading the scroll value, because a different focus state
    ''' can report 0 and would wipe the saved position.
    ''' </summary>
    Private Sub frmJudgesScorecards_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate

        'Make sure Scroll Panel doesn't have focus or else dScrollPosition may be assigned 0 value
        Me.pnContainer.Focus()

        'Track scroll to pass to other calls of form
        dScrollPosition = pnContainer.VerticalScroll.Value
    End Sub
    ''' <summary>
    ''' After an auto-fill or test-judge click, the close that ends the handler is cancelled and
    ''' the flag cleared, so only that one close is stopped. The test-judge check is then redone so
    ''' the button blinks only while undercover scores are still missing.
    ''' </summary>
    Private Sub frmJudgesScorecards_7_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'If undercover judge missing test score values and this window is closing, force user to enter values in order to close window
        If bPreventFormClose Then
            e.Cancel = True
            bPreventFormClose = False

            'Only enforce checking for missing scores if not in Overall mode
            If CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges And Not bOverallMode Then
                If TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) Then
                    timerTestJudges.Start()
                Else
                    timerTestJudges.Stop()
                    ' Clearing the Tag and colour stops the button from staying highlighted if the
                    ' timer is stopped mid-blink.
                    btnTestJudgeScores.Tag = ""
                    btnTestJudgeScores.BackColor = Color.FromKnownColor(KnownColor.Control)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the single ucScoreCardClass_7 card for the class inside the scroll panel, sizes the
    ''' form to fit it, and sets the visibility of the auto-fill and test-judge buttons.
    ''' </summary>
    Private Sub frmJudgesScorecards_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim iHeight As Integer = 0

        If slClassAthletes IsNot Nothing Then
            objJudgesScores = New ucScoreCardClass_7

            With objJudgesScores
                ' Example: strClassIndex "3" and strClassName "Figure" give "#3. Figure". In
                ' fitness round 2 this becomes "#3. Figure *ROUND 2 - ROUTINE*".
                .strClassName = "#" + strClassIndex + ". " + strClassName
                If bFitnessScoringMode Then
                    .strClassName = (.strClassName + " *ROUND " + CStr(iFitnessScoringRound) & IIf(iFitnessScoringRound = 2, " - ROUTINE", " - TWO-PIECE")) & "*"

                    .bFitnessScoringMode = bFitnessScoringMode
                    .iFitnessScoringRound = iFitnessScoringRound
                End If
                .slAthletes = slClassAthletes
                .bOverallMode = bOverallMode
                .bProFinalMode = bProFinalMode
                .Location = New System.Drawing.Point(0, iY)
                ' Leaves room for the panel's vertical scrollbar plus 5 pixels, so the card does
                ' not force a horizontal scrollbar.
                .Width = pnContainer.Width - SystemInformation.VerticalScrollBarWidth - 5
            End With

            pnContainer.Controls.Add(objJudgesScores)

            ' The card starts at iY = 0, so afterwards iY is simply the card's height.
            iY = iY + objJudgesScores.Height
        End If

        bChangesMade = False

        'Determine if screen has adequate room and adjust defaults if necessary
        iHeight = (iY + btnSave.Height + 75)
        ' The form height is the card height plus the button height plus 75 pixels, capped at 800.
        ' Example: a 400-pixel card gives 400 + 36 + 75 = 511. A 900-pixel card caps the form at
        ' 800, and the AutoScroll panel scrolls instead.
        If iHeight > 800 Then
            Me.Height = 800
        Else
            Me.Height = iHeight
        End If

        'Toggle visible state of auto-fill and undercover test Judges scores controls based on athlete count and class
        If slClassAthletes.Count > 15 Then
            btnAutoFill.Visible = True
        Else
            ' With 15 or fewer athletes auto-fill is hidden, and the test-judge button moves into
            ' its bottom-left slot so no gap is left.
            btnAutoFill.Visible = False
            btnTestJudgeScores.Location = New System.Drawing.Point(btnAutoFill.Location.X, btnAutoFill.Location.Y)
        End If

        If Not CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges Or bOverallMode Then
            ' Hidden when the event has no test judges or the dialog is in overall mode. Otherwise
            ' the button starts blinking if undercover scores are missing.
            btnTestJudgeScores.Visible = False
        Else
            If TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) Then
                timerTestJudges.Start()
            Else
                timerTestJudges.Stop()
            End If
        End If

        Me.Cursor = Cursors.Default
        ' Lets the cursor change and pending layout paint before the dialog waits for input.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Totals each athlete's seven placings and then validates in order: every placing present, no
    ''' judge repeating a placing other than 16, and each judge's placings running 1..N with no
    ''' gaps. On success it shows the totals, runs tie-breaking, highlights remaining ties and
    ''' enables Submit. On any failure it disables Submit and, in fitness mode, clears the stored
    ''' round score.
    ''' </summary>
    Private Sub btnCalculate_Click(sender As System.Object, e As System.EventArgs) Handles btnCalculate.Click

        Dim strAthleteID As String = ""
        Dim strData() As String = Nothing
        Dim strID() As String = Nothing
        Dim strBuffer As String = ""
        Dim iBuffer As Integer = 0
        Dim iScore As Integer = 0
        Dim dAthleteID As Double = 0
        Dim strAthleteName As String = ""
        Dim strJudge1Score As String = ""
        Dim strJudge2Score As String = ""
        Dim strJudge3Score As String = ""
        Dim strJudge4Score As String = ""
        Dim strJudge5Score As String = ""
        Dim strJudge6Score As String = ""
        Dim strJudge7Score As String = ""
        Dim slRawScores As SortedList
        Dim slValues As SortedList
        Dim slJudgeValues As SortedList
        Dim slIndex As Integer = 0
        Dim slViolations As SortedList
        Dim slUnplacedAthletes As SortedList

        Dim strMsg As String = ""

        Dim slCalcScores As SortedList = Nothing       'Sorted list for scores (Athlete ID as Key & Raw Score as Value), used to later sort by score in order to determine placings
        Dim bHasGaps As Boolean = False
        Dim bCancelled As Boolean = False

        Me.Cursor = Cursors.WaitCursor

        ' Each value is a strDelim record. Field 0 is the key used to name the card's text boxes
        ' and as the database ID; fields 1 to 7 are the seven judges' placings.
        slCalcScores = objJudgesScores.GetScores()

        slRawScores = New SortedList
        ' slValues maps every field-0 key to an empty string. It is passed to SetScores on each
        ' validation failure in place of the totals.
        slValues = New SortedList

        For Each kvp As DictionaryEntry In slCalcScores
            strData = Split(kvp.Value, strDelim)

            slValues.Add(Trim(strData(0)), "")
        Next

        For Each kvp As DictionaryEntry In slCalcScores

            If bOverallMode Then strID = Split(kvp.Key, "|")

        Next

        dAthleteID = 0
        strAthleteID = ""
        strAthleteName = ""
        strBuffer = ""
        strJudge1Score = ""
        strJudge2Score = ""
        strJudge3Score = ""
        strJudge4Score = ""
        strJudge5Score = ""
        strJudge6Score = ""
        strJudge7Score = ""

        ' Keyed by judge number 1 to 7. Each value joins that judge's placings for all athletes
        ' with strDelim, in athlete order. Example: judge 1 placing three athletes 1, 2, 3
        ' produces "1", delim, "2", delim, "3".
        slViolations = New SortedList

        iScore = 0
        slUnplacedAthletes = New SortedList

        For Each kvp As DictionaryEntry In slCalcScores

            strData = Split(kvp.Value, strDelim)

            If bOverallMode Then
                strID = Split(kvp.Key, "|")
                ' In overall mode the numeric ID is the part after "|". The prefix is kept in
                ' strID(0) to rebuild the slClassAthletes key.
                dAthleteID = Val(Trim(strID(1)))
            Else
                dAthleteID = kvp.Key
            End If

            strAthleteID = dAthleteID
            strAthleteName = Trim(strData(0))

            strJudge1Score = Trim(strData(1))
            strJudge2Score = Trim(strData(2))
            strJudge3Score = Trim(strData(3))
            strJudge4Score = Trim(strData(4))
            strJudge5Score = Trim(strData(5))
            strJudge6Score = Trim(strData(6))
            strJudge7Score = Trim(strData(7))

            ' Each placing passes through Val and CInt, so a blank becomes "0" and adds nothing to
            ' the total. Blanks are still caught by the raw-string check below.
            iScore = CalcScore_7(CStr(CInt(Val(strJudge1Score))), CStr(CInt(Val(strJudge2Score))), CStr(CInt(Val(strJudge3Score))), CStr(CInt(Val(strJudge4Score))), CStr(CInt(Val(strJudge5Score))), CStr(CInt(Val(strJudge6Score))), CStr(CInt(Val(strJudge7Score))))

            ' Keys come from field 0 and must be unique; SortedList.Add throws on a duplicate key.
            slRawScores.Add(strAthleteName, iScore)

            'Determine placings for values
            If bOverallMode Then
                strData = Split(slClassAthletes(Trim(strID(0)) + "|" + dAthleteID.ToString), strDelim)
            Else
                strData = Split(slClassAthletes(dAthleteID), strDelim)
            End If

            strBuffer = Trim(strData(1))

            ' An athlete with any blank placing is listed once, by ID, with field 1 of their class
            ' record for the message.
            If (Trim(strJudge1Score) = "" Or Trim(strJudge2Score) = "" Or Trim(strJudge3Score) = "" Or Trim(strJudge4Score) = "" Or Trim(strJudge5Score) = "" Or Trim(strJudge6Score) = "" Or Trim(strJudge7Score) = "") Then
                slUnplacedAthletes.Add(dAthleteID, strBuffer)
            End If

            'Assign placing values
            If slViolations.ContainsKey(1) Then
                slViolations(1) = slViolations(1) & strDelim & strJudge1Score
            Else
                slViolations.Add(1, strJudge1Score)
            End If
            If slViolations.ContainsKey(2) Then
                slViolations(2) = slViolations(2) & strDelim & strJudge2Score
            Else
                slViolations.Add(2, strJudge2Score)
            End If
            If slViolations.ContainsKey(3) Then
                slViolations(3) = slViolations(3) & strDelim & strJudge3Score
            Else
                slViolations.Add(3, strJudge3Score)
            End If
            If slViolations.ContainsKey(4) Then
                slViolations(4) = slViolations(4) & strDelim & strJudge4Score
            Else
                slViolations.Add(4, strJudge4Score)
            End If
            If slViolations.ContainsKey(5) Then
                slViolations(5) = slViolations(5) & strDelim & strJudge5Score
            Else
                slViolations.Add(5, strJudge5Score)
            End If
            If slViolations.ContainsKey(6) Then
                slViolations(6) = slViolations(6) & strDelim & strJudge6Score
            Else
                slViolations.Add(6, strJudge6Score)
            End If
            If slViolations.ContainsKey(7) Then
                slViolations(7) = slViolations(7) & strDelim & strJudge7Score
            Else
                slViolations.Add(7, strJudge7Score)
            End If
        Next

        'Check for non-placed values next to placed values
        If slUnplacedAthletes.Count > 0 Then
            ' Incomplete placings stop all further checks. The message lists one "#ID - name" line
            ' per athlete.
            bCancelled = True
            strMsg = ""
            For Each kvp As DictionaryEntry In slUnplacedAthletes
                strMsg = strMsg + "#" + CStr(CType(kvp.Key, Integer)) + " - " & kvp.Value & vbCrLf
            Next
            objJudgesScores.SetScores(slValues)

            With New frmNotification
                .pbIcon.Image = My.Resources.error_64
                .lblTitle.Text = "Incomplete scores for athlete" & IIf(slUnplacedAthletes.Count > 1, "s", "")
                .lblMessage.Text = strMsg
                ' Shrinks the notification to fit its text: it removes the unused space below the
                ' label inside GroupBox1, then adds 25 pixels. Example: GroupBox1 height 200 with
                ' the label at Y 20 and height 60 leaves 120 unused, so the form shrinks by 120
                ' and grows by 25.
                .Height = (.Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height))) + 25
                .StartPosition = FormStartPosition.CenterParent
                .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                .ShowDialog(Me)
                .Dispose()
            End With
        End If

        If Not bCancelled Then
            ' Judges are checked in order, and checking stops at the first judge that fails.
            For slIndex = 1 To 7
                If Not bCancelled Then
                    slJudgeValues = New SortedList
                    strData = Split(slViolations(slIndex), strDelim)
                    For Each strBuffer In strData
                        ' Val treats "16" and "016" alike, so 16 may repeat freely and is recorded
                        ' only once. Any other repeated placing cancels the calculation.
                        If slJudgeValues.ContainsKey(strBuffer) And Val(strBuffer) <> 16 Then
                            bCancelled = True
                            objJudgesScores.SetScores(slValues)

                            With New frmNotification
                                .pbIcon.Image = My.Resources.error_64
                                .lblTitle.Text = "Error with Judge #" + CStr(slIndex) + " Scores"
                                .lblMessage.Text = "Duplicate scores values found (""" + strBuffer + """)"
                                .Height = (.Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height))) + 25
                                .StartPosition = FormStartPosition.CenterParent
                                .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                                .ShowDialog(Me)
                                .Dispose()
                            End With
                            Exit For

                        ElseIf Val(strBuffer) = 16 Then
                            If Not slJudgeValues.ContainsKey(strBuffer) Then slJudgeValues.Add(strBuffer, strBuffer)
                        Else
                            slJudgeValues.Add(strBuffer, strBuffer)
                        End If
                    Next

                    If Not bCancelled Then
                        'Check for non-contiguous numbers
                        For iScore = 1 To strData.Length
                            If iScore <= 16 Then
                                If Not slJudgeValues.ContainsKey(iScore.ToString) Then
                                    bCancelled = True
                                    objJudgesScores.SetScores(slValues)

                                    With New frmNotification
                                        .pbIcon.Image = My.Resources.error_64
                                        .lblTitle.Text = "Error with Judge #" + CStr(slIndex) + " Scores"
                                        .lblMessage.Text = "Incontiguous score values"
                                        .Height = (.Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height))) + 25
                                        .StartPosition = FormStartPosition.CenterParent
                                        .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                                        .ShowDialog(Me)
                                        .Dispose()
                                    End With
                                    Exit For

                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        If Not bCancelled Then

            ' Handed to frmBreakTies. Its keys are compared with field 0 below to decide which
            ' score boxes get the adjusted highlight.
            Dim slAdjustments As New SortedList            'Sorted list for adjustments - Athlete ID as Key & Adjusted Score as Value
            ' Despite its name, this maps a displayed total to the first athlete key seen with
            ' that total. It is used to find ties that remain after tie-breaking.
            Dim slHasAdjustments As New SortedList

            bHasGaps = False

            ' HasTie and the highlight pass read totals from the card's "_Score" text boxes, so
            ' the totals must be placed there before either runs.
            objJudgesScores.SetScores(slRawScores)
            bCancelTieBreaks = False

            If frmMain.bIFBBProMode Then

                If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or
                Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                    ' For these pro-mode classes, tie-breaking is skipped. bHasGaps switches
                    ' remaining ties to the alternate highlight colour and suppresses the tie
                    ' warning.
                    bCancelTieBreaks = True
                    bHasGaps = True
                End If
            End If

            ' Each pass, HasTie stores the tied total in iTieValue. The athletes whose raw total
            ' equals it are gathered as the tie details for frmBreakTies. The loop repeats until
            ' no qualifying tie remains or tie-breaking is cancelled.
            While HasTie(slRawScores) And Not bCancelTieBreaks

                Dim slValue As New SortedList

                For Each kvp As DictionaryEntry In slRawScores
                    iBuffer = Val(kvp.Value)
                    If iBuffer = iTieValue Then
                        slValue.Add(kvp.Key, kvp.Key)
                    End If
                Next

                With New frmBreakTies
                    .frmParent = Me
                    .Text = "Tie Breaker - [" + strClassName + "]"
                    .slCalcScores = slRawScores
                    .slAdjustments = slAdjustments
                    .slTieDetails = slValue
                    .StartPosition = FormStartPosition.CenterParent
                    .ShowDialog(Me)
                End With

            End While

            ' After tie-breaking, athletes present in slAdjustments get the adjusted highlight and
            ' all others are reset, so highlights from an earlier Calculate do not persist.
            If (Not bCancelTieBreaks) And slAdjustments.Count > 0 Then
                For Each kvp As DictionaryEntry In slCalcScores

                    strData = Split(kvp.Value, strDelim)

                    If Not slAdjustments.ContainsKey(strData(0)) Then
                        CType(objJudgesScores.Controls(strData(0) & "_Score"), System.Windows.Forms.TextBox).BackColor = Drawing.Color.Empty
                    Else
                        CType(objJudgesScores.Controls(strData(0) & "_Score"), System.Windows.Forms.TextBox).BackColor = Drawing.ColorTranslator.FromHtml("#99e2ff")
                    End If
                Next

            End If

            Dim iCount As Integer = 0
            Dim iMaxValue As Integer = GetScoreBounds(Score.Max)

            ' Walks athletes in key order. The first athlete with a given displayed total is
            ' recorded; any later athlete with the same total is coloured together with the first
            ' and counted. Example: totals A=10, B=10, C=12 colour A and B and give iCount = 1.
            For Each kvp As DictionaryEntry In slRawScores

                If slHasAdjustments.ContainsKey(Trim(CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)) Then
                    If bHasGaps Then

                        CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).BackColor = Drawing.ColorTranslator.FromHtml("#ffe38d")
                        CType(objJudgesScores.Controls.Item(slHasAdjustments.Item(Trim(CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)) & "_Score"), System.Windows.Forms.TextBox).BackColor = Drawing.ColorTranslator.FromHtml("#ffe38d")
                    Else

                        CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).BackColor = Drawing.ColorTranslator.FromHtml("#ff8d8d")
                        CType(objJudgesScores.Controls.Item(slHasAdjustments.Item(Trim(CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)) & "_Score"), System.Windows.Forms.TextBox).BackColor = Drawing.ColorTranslator.FromHtml("#ff8d8d")

                    End If
                    iCount = iCount + 1
                Else

                    iMaxValue = GetScoreBounds(Score.Max)
                    If bFitnessScoringMode Then
                        ' Fitness mode triples the bound, matching HasTie. For example, a bound of
                        ' 50 becomes 150.
                        iMaxValue = iMaxValue + (iMaxValue * 2)
                    End If

                    ' A total equal to the bound is never recorded, so it never counts as a
                    ' remaining tie.
                    If CDbl(Trim(CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)) <> iMaxValue Then
                        slHasAdjustments.Add(Trim(CType(objJudgesScores.Controls.Item(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text), kvp.Key)
                    End If
                End If
            Next

            ' Shown only outside the pro no-tie-break mode. The title says "Remain" if some ties
            ' were already broken and "Found" otherwise.
            If iCount > 0 And Not bHasGaps Then

                With New frmNotification
                    .pbIcon.Image = My.Resources.tie
                    If slAdjustments.Count > 0 Then
                        .lblTitle.Text = (CStr(iCount) + " Tie" & IIf(iCount > 1, "s", "") & " Remain" & IIf(iCount = 1, "s", "") & "!")
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" + vbCrLf + _
                                            "includes 16th placings." + vbCrLf + vbCrLf + _
                                            "After clicking 'Submit', the remaining tie" & IIf(iCount > 1, "s", "") & " will need to be" & vbCrLf & _
                                            "broken manually in the main 'Enter Scores' dialog."
                    Else
                        .lblTitle.Text = (CStr(iCount) + " Tie" & IIf(iCount > 1, "s", "") & " Found!")
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" + vbCrLf + _
                                            "includes 16th placings." + vbCrLf + vbCrLf + _
                                            "After clicking 'Submit', the tie" & IIf(iCount > 1, "s", "") & " will need to be broken" & vbCrLf & _
                                            "manually in the main 'Enter Scores' dialog."
                    End If
                    .Height = (.Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height))) + 25
                    .StartPosition = FormStartPosition.CenterParent
                    .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                    .ShowDialog(Me)
                    .Dispose()
                End With
            End If

            ' Submit becomes available only after a fully successful Calculate.
            btnSave.Enabled = True

        Else
            ' Any validation failure disables Submit, so placings that failed the checks cannot be
            ' submitted.
            btnSave.Enabled = False

            'If Fitness scoring, remove scoring data from Judge's Scoring round 1 or round 2 field
            If bFitnessScoringMode Then
                Dim cmdTemp As New System.Data.OleDb.OleDbCommand
                ' Ensures frmMain.cnEventFile is open before the command uses it.
                OleDbCheckConnection()
                cmdTemp.Connection = frmMain.cnEventFile

                For Each kvp As DictionaryEntry In slCalcScores
                    strData = Split(kvp.Value, strDelim)

                    If iFitnessScoringRound = 2 Then
                        cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R2] = '' WHERE [ID] = " + MSAccessSafe(strData(0), True)
                    Else
                        cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R1] = '' WHERE [ID] = " + MSAccessSafe(strData(0), True)
                    End If
                    cmdTemp.ExecuteNonQuery()
                Next

                cmdTemp = Nothing
            End If

        End If

        Me.Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Reads totals from the card's "_Score" text boxes, ignoring any at or above the maximum
    ''' bound. It returns True at the first total that repeats an earlier one, provided the athlete
    ''' holding the repeat has no judge's placing of "16". It also stores that total in iTieValue.
    ''' </summary>
    Private Function HasTie(ByRef slCalcScores As SortedList) As Boolean

        'Check to see if Tie occurred
        Dim bTieFound As Boolean = False
        Dim slScoreValues As New SortedList
        Dim iMaxScore As Integer = 0

        iMaxScore = GetScoreBounds(Score.Max)
        If bFitnessScoringMode Then
            iMaxScore = iMaxScore + (iMaxScore * 2)
        End If

        ' Reset so that a later call finding no tie does not leave the previous tie total behind.
        iTieValue = 0

        For Each kvp As DictionaryEntry In slCalcScores

            If CInt(Val(CType(objJudgesScores.Controls(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)) _
                    < iMaxScore Then
                ' Totals are compared as their exact text, and only the first athlete with each
                ' text is stored.
                If slScoreValues.ContainsKey(CType(objJudgesScores.Controls(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text) Then

                    If (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge1"), System.Windows.Forms.TextBox).Text) <> "16") And _
                        (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge2"), System.Windows.Forms.TextBox).Text) <> "16") And _
                        (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge3"), System.Windows.Forms.TextBox).Text) <> "16") And _
                        (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge4"), System.Windows.Forms.TextBox).Text) <> "16") And _
                        (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge5"), System.Windows.Forms.TextBox).Text) <> "16") And _
                        (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge6"), System.Windows.Forms.TextBox).Text) <> "16") And _
                        (Trim(CType(objJudgesScores.Controls(kvp.Key & "_Judge7"), System.Windows.Forms.TextBox).Text) <> "16") Then

                        'If tie doesn't involve 16th placing, count as tie
                        bTieFound = True

                        iTieValue = Val(CType(objJudgesScores.Controls(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)

                        ' Stops at the first qualifying tie, so frmBreakTies handles one tied
                        ' total per loop pass.
                        Exit For

                    End If

                Else
                    'Add values to existing slScoreValues
                    slScoreValues.Add(CType(objJudgesScores.Controls(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text, CType(objJudgesScores.Controls(kvp.Key & "_Score"), System.Windows.Forms.TextBox).Text)
                End If

            End If
        Next

        Return bTieFound
    End Function

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        SaveScoreCardScores(True)
    End Sub

    ''' <summary>
    ''' Writes each athlete's seven placings to the column set chosen by the mode. When
    ''' bCopyToMainAndCloseWindow is True it also publishes the total: to the parent's score box, or
    ''' in fitness mode to the round score column, and then the combined fitness total once both
    ''' rounds exist. It then closes the form. When False it only writes the placings.
    ''' </summary>
    Public Sub SaveScoreCardScores(bCopyToMainAndCloseWindow As Boolean)

        Dim strData() As String = Nothing
        Dim slScores As New SortedList
        Dim cmdTemp As New Data.OleDb.OleDbCommand
        Dim iScore As Integer = 0
        Dim iFinalScore As Integer = 0
        Dim strAScore As String = ""
        Dim strBScore As String = ""
        Dim rTemp As System.Data.OleDb.OleDbDataReader

        OleDbCheckConnection()
        cmdTemp.Connection = frmMain.cnEventFile

        ' Placings are read fresh from the card, not taken from the last Calculate run.
        slScores = objJudgesScores.GetScores()

        'Write changes to database
        For Each kvp As DictionaryEntry In slScores
            iScore = 0
            strData = Split(kvp.Value, strDelim)

            ' Overall or pro-final mode writes the Overall columns, fitness round 2 writes the R2
            ' columns, and everything else, including fitness round 1, writes the base columns.
            If bOverallMode Or bProFinalMode Then
                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Overall_Judge1] = '" + MSAccessSafe(strData(1), True) + "', [ValroDex_Overall_Judge2] = '" + MSAccessSafe(strData(2), True) + "', [ValroDex_Overall_Judge3] = '" + MSAccessSafe(strData(3), True) + "', [ValroDex_Overall_Judge4] = '" + MSAccessSafe(strData(4), True) + "', [ValroDex_Overall_Judge5] = '" + MSAccessSafe(strData(5), True) + "', [ValroDex_Overall_Judge6] = '" + MSAccessSafe(strData(6), True) + "', [ValroDex_Overall_Judge7] = '" + MSAccessSafe(strData(7), True) + "' WHERE [ID] = " + MSAccessSafe(strData(0), True)
            ElseIf bFitnessScoringMode And (iFitnessScoringRound = 2) Then
                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Judge1_R2] = '" + MSAccessSafe(strData(1), True) + "', [ValroDex_Judge2_R2] = '" + MSAccessSafe(strData(2), True) + "', [ValroDex_Judge3_R2] = '" + MSAccessSafe(strData(3), True) + "', [ValroDex_Judge4_R2] = '" + MSAccessSafe(strData(4), True) + "', [ValroDex_Judge5_R2] = '" + MSAccessSafe(strData(5), True) + "', [ValroDex_Judge6_R2] = '" + MSAccessSafe(strData(6), True) + "', [ValroDex_Judge7_R2] = '" + MSAccessSafe(strData(7), True) + "' WHERE [ID] = " + MSAccessSafe(strData(0), True)
            Else
                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Judge1] = '" + MSAccessSafe(strData(1), True) + "', [ValroDex_Judge2] = '" + MSAccessSafe(strData(2), True) + "', [ValroDex_Judge3] = '" + MSAccessSafe(strData(3), True) + "', [ValroDex_Judge4] = '" + MSAccessSafe(strData(4), True) + "', [ValroDex_Judge5] = '" + MSAccessSafe(strData(5), True) + "', [ValroDex_Judge6] = '" + MSAccessSafe(strData(6), True) + "', [ValroDex_Judge7] = '" + MSAccessSafe(strData(7), True) + "' WHERE [ID] = " + MSAccessSafe(strData(0), True)
            End If
            cmdTemp.ExecuteNonQuery()

            If bCopyToMainAndCloseWindow Then

                iScore = CalcScore_7(CStr(CInt(Val(strData(1)))), CStr(CInt(Val(strData(2)))), CStr(CInt(Val(strData(3)))), CStr(CInt(Val(strData(4)))), CStr(CInt(Val(strData(5)))), CStr(CInt(Val(strData(6)))), CStr(CInt(Val(strData(7)))))

                ' The recalculated total is compared with the card's displayed total. When they
                ' differ the displayed value wins, so adjustments shown on the card are what gets
                ' saved.
                If iScore <> CInt(Val(CType(objJudgesScores.Controls.Item(strData(0) & "_Score"), System.Windows.Forms.TextBox).Text)) Then
                    iScore = Val(CType(objJudgesScores.Controls.Item(strData(0) & "_Score"), System.Windows.Forms.TextBox).Text)
                End If

                If bFitnessScoringMode Then
                    If iFitnessScoringRound = 2 Then
                        cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R2] = '" + MSAccessSafe(iScore, True) + "' WHERE [ID] = " + MSAccessSafe(strData(0), True)
                    Else
                        cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R1] = '" + MSAccessSafe(iScore, True) + "' WHERE [ID] = " + MSAccessSafe(strData(0), True)
                    End If

                    cmdTemp.ExecuteNonQuery()
                Else
                    ' Outside fitness mode the total goes straight into the parent control's
                    ' matching score box, not the database.
                    CType(objParent.Controls.Item(Trim(strData(0)) & "_Score"), System.Windows.Forms.TextBox).Text = iScore
                End If
            End If

            ' Re-reads both round scores after the write above. The combined score is calculated
            ' and shown only when both are non-blank.
            If bFitnessScoringMode And bCopyToMainAndCloseWindow Then
                strAScore = ""
                strBScore = ""
                cmdTemp.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " + MSAccessSafe(strData(0), True)
                rTemp = cmdTemp.ExecuteReader

                ' If several rows match the ID, the last row's values are used.
                While rTemp.Read

                    If Not IsDBNull(rTemp.Item("ValroDex_Score_R1")) Then
                        strAScore = Trim(rTemp.Item("ValroDex_Score_R1").ToString)
                    End If

                    If Not IsDBNull(rTemp.Item("ValroDex_Score_R2")) Then
                        strBScore = Trim(rTemp.Item("ValroDex_Score_R2").ToString)
                    End If

                End While

                ' The reader must be closed before the next ExecuteNonQuery, because an OleDb
                ' connection cannot run another command while a reader on it is open.
                rTemp.Close()

                If Trim(strAScore) <> "" And Trim(strBScore) <> "" Then
                    iFinalScore = CalculateFitnessScore(strAScore, strBScore)
                    CType(objParent.Controls.Item(Trim(strData(0)) & "_Score"), System.Windows.Forms.TextBox).Text = iFinalScore
                End If
            End If
        Next

        cmdTemp = Nothing

        If bCopyToMainAndCloseWindow Then
            Me.Close()
        End If

    End Sub

    Private Sub pnContainer_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles pnContainer.Scroll
        ' Forces a full redraw while scrolling so the panel's child controls repaint correctly.
        pnContainer.Refresh()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sorts the seven placings in ascending order; a lower total is better. With the drop setting
    ''' "1" it sums only the middle five, dropping the best and the worst. Example: placings 3, 1,
    ''' 2, 2, 5, 1, 4 sort to 1, 1, 2, 2, 3, 4, 5, giving 18 in full or 12 with the drop.
    ''' </summary>
    Private Function CalcScore_7(ByVal strJudge1Score As String, ByVal strJudge2Score As String, ByVal strJudge3Score As String, ByVal strJudge4Score As String, ByVal strJudge5Score As String, ByVal strJudge6Score As String, ByVal strJudge7Score As String) As Integer

        Dim iScore As Integer = 0
        Dim lstScores As New List(Of Integer)

        lstScores.Add(CInt(Val(strJudge1Score)))
        lstScores.Add(CInt(Val(strJudge2Score)))
        lstScores.Add(CInt(Val(strJudge3Score)))
        lstScores.Add(CInt(Val(strJudge4Score)))
        lstScores.Add(CInt(Val(strJudge5Score)))
        lstScores.Add(CInt(Val(strJudge6Score)))
        lstScores.Add(CInt(Val(strJudge7Score)))

        lstScores.Sort()

        If GetDropHighLow() = "1" Then 'Start at second-best score
            iScore = iScore + lstScores.Item(1)
            iScore = iScore + lstScores.Item(2)
            iScore = iScore + lstScores.Item(3)
            iScore = iScore + lstScores.Item(4)
            iScore = iScore + lstScores.Item(5)
        Else 'Start with first (best) score
            iScore = iScore + lstScores.Item(0)
            iScore = iScore + lstScores.Item(1)
            iScore = iScore + lstScores.Item(2)
            iScore = iScore + lstScores.Item(3)
            iScore = iScore + lstScores.Item(4)
            iScore = iScore + lstScores.Item(5)
            iScore = iScore + lstScores.Item(6)
        End If

        CalcScore_7 = iScore
    End Function

    ''' <summary>
    ''' The flag is set before the call because the Close at the end would otherwise close the
    ''' dialog. If SetUnplacedAthletes throws, the flag is cleared and the close proceeds.
    ''' </summary>
    Private Sub btnAutoFill_Click(sender As Object, e As EventArgs) Handles btnAutoFill.Click

        Try
            'Prevent form from being closed inappropriately
            bPreventFormClose = True
            objJudgesScores.SetUnplacedAthletes()

        Catch ex As Exception
            'Allow form to close per usual
            bPreventFormClose = False
        End Try
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens the undercover-judge scorecard modally with the same class, mode and athlete list. It
    ''' uses the same one-close guard as auto-fill, because this handler also ends with Close.
    ''' </summary>
    Private Sub btnTestJudgeScores_Click(sender As Object, e As EventArgs) Handles btnTestJudgeScores.Click

        Dim frm As frmJudgesScorecards_Test

        'Show scorecard for Undercover Judge scores when button clicked
        Try
            bPreventFormClose = True
            frm = New frmJudgesScorecards_Test
            With frm
                .objParent = objParent
                .bOverallMode = bOverallMode
                .bFitnessScoringMode = bFitnessScoringMode
                .iFitnessScoringRound = iFitnessScoringRound
                .strClassIndex = strClassIndex
                .strClassName = strClassName
                .slClassAthletes = slClassAthletes
                .StartPosition = FormStartPosition.CenterParent
                .ShowDialog(Me)
            End With

        Catch ex As Exception
            'Allow form to close per usual
            bPreventFormClose = False
        End Try
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each tick, at the 1000 ms interval set on the timer, toggles the Tag between "BLINK" and
    ''' empty and swaps the colour, so the button flashes while undercover scores are missing.
    ''' </summary>
    Private Sub timerTestJudges_Tick(sender As Object, e As EventArgs) Handles timerTestJudges.Tick

        If btnTestJudgeScores.Tag = "BLINK" Then
            btnTestJudgeScores.Tag = ""
            btnTestJudgeScores.BackColor = Color.FromKnownColor(KnownColor.Control)
        Else
            btnTestJudgeScores.Tag = "BLINK"
            btnTestJudgeScores.BackColor = Drawing.ColorTranslator.FromHtml("#ffe4c2")
        End If
    End Sub
End Class
