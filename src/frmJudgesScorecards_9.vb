''' <summary>
''' Collects all nine judges' placings for one class on a single ucScoreCardClass_9 control, checks
''' them, totals them, runs tie breaks and writes the results to the event database and to the
''' parent score grid. The caller must set objParent, slClassAthletes and the mode fields before the
''' form loads, because Load, Activated and FormClosing all read them.
''' </summary>
Public Class frmJudgesScorecards_9
    ''' <summary>
    ''' Parent score control. Its fifth Parent up is cast to frmEnterScores to centre this form and
    ''' to read bHasTestJudges. SaveScoreCardScores also writes each athlete's final score into its
    ''' "&lt;ID&gt;_Score" text boxes.
    ''' </summary>
    Public objParent As ucScoreClass = Nothing
    ''' <summary>
    ''' When set, rows are keyed "name|order" instead of by order, placings go to the Overall judge
    ''' columns, and the test-judge button stays hidden.
    ''' </summary>
    Public bOverallMode As Boolean = False
    Public bProFinalMode As Boolean = False
    Public bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' Only read when bFitnessScoringMode is set: round 2 uses the _R2 database columns and the
    ''' ROUTINE title, and any other value uses round 1.
    ''' </summary>
    Public iFitnessScoringRound As Integer = 1
    Public strClassIndex As String = ""
    Public strClassName As String = ""
    ''' <summary>
    ''' Athletes of the class, keyed the same way as the rows of the score control. Each value is a
    ''' strDelim-joined string whose second field (index 1) is the athlete's name, which the error
    ''' messages show.
    ''' </summary>
    Public slClassAthletes As SortedList = Nothing
    Public objJudgesScores As ucScoreCardClass_9

    ''' <summary>
    ''' Set before the tie-break loop runs and checked on every pass, so setting it to True ends the
    ''' loop. The tie-break dialog gets this form as frmParent.
    ''' </summary>
    Public bCancelTieBreaks As Boolean = False
    ''' <summary>
    ''' Field separator used to split every row that GetScores returns (athlete ID, then nine
    ''' placings) and to join the per-judge columns built in btnCalculate_Click.
    ''' </summary>
    Private strDelim As String = Chr(25)
    Private bChangesMade As Boolean = False
    ''' <summary>
    ''' Running vertical offset where the next score control is placed. Load adds one control, so it
    ''' ends up equal to that control's height, and that height sets the form height.
    ''' </summary>
    Private iY As Double = 0 'used in writing athlete/score objects to form
    ''' <summary>
    ''' Panel scroll offset saved on Deactivate and restored on Activated, so a modal child dialog
    ''' does not leave the grid scrolled back to the top.
    ''' </summary>
    Private dScrollPosition As Double = 0
    ''' <summary>
    ''' Lets FormClosing cancel exactly one close request. The flag clears itself once it has been
    ''' used.
    ''' </summary>
    Private bPreventFormClose As Boolean = False
    Private bActivated As Boolean = False
    ''' <summary>
    ''' Total that HasTie found shared. btnCalculate_Click uses it to collect the athletes in that
    ''' tie.
    ''' </summary>
    Private iTieValue As Integer = 0

    Private Sub frmJudgesScorecards_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Restoring is skipped when the saved offset is zero. An out-of-range value is caught and
        ' ignored.
        If dScrollPosition > 0 Then
            Try
                pnContainer.VerticalScroll.Value = CInt(dScrollPosition)
            Catch ex As Exception

            End Try
        End If

        ' Sizing and centring run on the first activation only, because by then Load has set the
        ' final height.
        If Not bActivated Then
            Try
                ' Clamps the form to the screen's working area before centring, so a tall class
                ' never pushes the buttons off screen.
                If Me.Height > My.Computer.Screen.WorkingArea.Height Then
                    Me.Height = My.Computer.Screen.WorkingArea.Height
                End If

                ' Centres this form on frmEnterScores. For example, an owner at X=100 and 1000
                ' wide with this form 1198 wide gives X = 100 + 500 - 599 = 1. If the Parent chain
                ' cannot be resolved, the exception is swallowed and the default position stays.
                Me.Location = New Point((CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.X + CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Width / 2) - Me.Width / 2, (CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.Y + CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Height / 2) - Me.Height / 2)
            Catch ex As Exception

            End Try

            bActivated = True
        End If
    End Sub
    ''' <summary>
    ''' Pulls focus off any placing box before the scroll value is read, so the value saved is the
    ''' one restored later.
    ''' </summary>
    Private Sub frmJudgesScorecards_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        pnContainer.Focus()
        dScrollPosition = pnContainer.VerticalScroll.Value
    End Sub
    ''' <summary>
    ''' Both helper buttons' handlers end with Close, so clicking one would also close this modal
    ''' form. Their handlers set bPreventFormClose first, which makes this handler cancel that
    ''' single close.
    ''' </summary>
    Private Sub frmJudgesScorecards_9_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bPreventFormClose Then
            e.Cancel = True
            bPreventFormClose = False

            ' While the close is being cancelled, the test-judge warning is also refreshed: it
            ' blinks while test-judge scores are missing, and otherwise the timer stops and the
            ' button's normal colour and Tag are restored. Overall mode never blinks.
            If CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges And Not bOverallMode Then
                If TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) Then
                    timerTestJudges.Start()
                Else
                    timerTestJudges.Stop()

                    btnTestJudgeScores.Tag = ""
                    btnTestJudgeScores.BackColor = Color.FromKnownColor(KnownColor.Control)
                End If
            End If
        End If
    End Sub
    Private Sub frmJudgesScorecards_Load(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iMax As Integer = 0

        ' Builds the single score-card control only when athletes were supplied. Later code still
        ' uses slClassAthletes and objJudgesScores unconditionally.
        If slClassAthletes IsNot Nothing Then
            objJudgesScores = New ucScoreCardClass_9
            With objJudgesScores
                .strClassName = "#" & strClassIndex & ". " & strClassName
                If bFitnessScoringMode Then
                    ' Adds the round to the title. For example, index 3 in round 2 gives "#3.
                    ' <name> *ROUND 2 - ROUTINE*", and any other round reads TWO-PIECE.
                    .strClassName = .strClassName & " *ROUND " & CStr(iFitnessScoringRound) & IIf(iFitnessScoringRound = 2, " - ROUTINE", " - TWO-PIECE") & "*"
                    .bFitnessScoringMode = bFitnessScoringMode
                    .iFitnessScoringRound = iFitnessScoringRound
                End If

                ' The control receives the same athlete list object, so both sides work with one
                ' SortedList.
                .slAthletes = slClassAthletes
                .bOverallMode = bOverallMode
                .bProFinalMode = bProFinalMode

                .Location = New System.Drawing.Point(0, CInt(iY))
                ' Leaves room for the panel's vertical scroll bar, plus a 5-pixel margin, so rows
                ' are not hidden behind it.
                .Width = pnContainer.Width - SystemInformation.VerticalScrollBarWidth - 5
            End With

            pnContainer.Controls.Add(objJudgesScores)
            iY += objJudgesScores.Height
        End If

        ' Adding the control may raise change events, so the flag is reset after it is added.
        bChangesMade = False

        ' Form height is the content height plus the button row plus 75, capped at 800. For
        ' example, a 600-pixel card gives 600 + 36 + 75 = 711. A 900-pixel card gives 1011, which
        ' is cut to 800 and the panel scrolls.
        iMax = CInt(iY + btnSave.Height + 75)
        If iMax > 800 Then
            Me.Height = 800
        Else
            Me.Height = iMax
        End If

        ' Auto-fill is offered only for classes of more than 15 athletes, the case where placings
        ' past 15 can all share 16.
        If slClassAthletes.Count > 15 Then
            btnAutoFill.Visible = True
        Else
            btnAutoFill.Visible = False

            ' When auto-fill is hidden, the test-judge button takes its bottom-left slot, so no
            ' gap is left.
            btnTestJudgeScores.Location = New Point(btnAutoFill.Location.X, btnAutoFill.Location.Y)
        End If

        ' The test-judge button is shown only when the event has test judges and the form is not
        ' in overall mode. A blinking button then signals missing test-judge scores.
        If Not CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges Or bOverallMode Then
            btnTestJudgeScores.Visible = False
        Else
            If TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) Then
                timerTestJudges.Start()
            Else
                timerTestJudges.Stop()
            End If
        End If

        Me.Cursor = Cursors.Default
        ' Lets the cursor change and the new layout paint before the dialog waits for input.
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Validates the placings in stages: every athlete must have all nine placings, no judge may
    ''' repeat a placing other than 16, and each judge's placings must run from 1 with no gaps. Only
    ''' when all checks pass are the totals shown, ties broken and Submit enabled. Any failure
    ''' disables Submit, and in fitness mode it also clears the round's stored score.
    ''' </summary>
    Private Sub btnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculate.Click
        Dim slScores As SortedList
        Dim bHasFinalError As Boolean = False

        Dim slTempScores As SortedList
        Dim slSortedScores As SortedList
        Dim slJudgeScores As SortedList

        Dim kvpDE As DictionaryEntry
        Dim strTemp() As String
        Dim strNames() As String

        Dim dOrder As Double
        Dim strOrder As String
        Dim strID As String

        Dim strAthleteName As String
        Dim strJudge1Score As String
        Dim strJudge2Score As String
        Dim strJudge3Score As String
        Dim strJudge4Score As String
        Dim strJudge5Score As String
        Dim strJudge6Score As String
        Dim strJudge7Score As String
        Dim strJudge8Score As String
        Dim strJudge9Score As String
        Dim strScore As String

        Dim iPlacement As Integer

        Dim iCounter As Integer
        Dim iJudgePlacement As Integer

        Dim slJudgeErrorSucks As SortedList
        Dim slDoubleScores As SortedList

        Dim kvpIncomplete As DictionaryEntry
        Dim frmNotify As frmNotification

        Dim frmTies As frmBreakTies
        Dim iTieSpots As Integer
        Dim slAdjustments As SortedList
        Dim slDEScores As SortedList
        Dim slTieTemp As SortedList
        Dim strMessage As String = ""
        Dim bSetFirstPlaceTie As Boolean
        Dim frmNewNotify As frmNotification

        strNames = Nothing
        Me.Cursor = Cursors.WaitCursor

        'Get scores from form. These will be shown, and either returned if complete, or a corselpondent error if incomplete
        slScores = objJudgesScores.GetScores

        'Starting Variables
        slSortedScores = New SortedList
        ' ID-to-empty map. On a validation error it is passed to SetScores in place of the totals.
        slTempScores = New SortedList

        '---------------------------------
        'Basic prossessing and error check
        '---------------------------------

        For Each kvpDE In slScores
            ' Each value is the athlete ID followed by the nine judge placings, all joined with
            ' strDelim.
            strTemp = Split(kvpDE.Value, strDelim)

            slTempScores.Add(Trim(strTemp(0)), "")
        Next
        For Each kvpDE In slScores
            If bOverallMode Then
                strNames = Split(kvpDE.Key, "|")
            End If
        Next

        ' Reset once before the loop. Every field is reassigned on each row, so nothing carries
        ' over from the previous athlete.
        dOrder = 0
        strOrder = ""
        strID = ""
        strAthleteName = ""
        strJudge1Score = ""
        strJudge2Score = ""
        strJudge3Score = ""
        strJudge4Score = ""
        strJudge5Score = ""
        strJudge6Score = ""
        strJudge7Score = ""
        strJudge8Score = ""
        strJudge9Score = ""

        ' Judge number (1-9) mapped to that judge's placings joined with strDelim in row order.
        ' For example, three athletes placed 2, 1, 3 by judge 1 give "2<delim>1<delim>3".
        slJudgeScores = New SortedList
        iPlacement = 0
        slDoubleScores = New SortedList

        'Basic prossessing. just gatherring information above error check
        For Each kvpDE In slScores
            strTemp = Split(kvpDE.Value, strDelim)
            If bOverallMode Then
                strNames = Split(kvpDE.Key, "|")
                ' In overall mode the key is "name|order", so the order is the text after the bar.
                ' For example, "Open|4" gives 4.
                dOrder = Val(Trim(strNames(1)))
            Else
                dOrder = kvpDE.Key
            End If
            strOrder = dOrder
            strID = Trim(strTemp(0))
            strJudge1Score = Trim(strTemp(1))
            strJudge2Score = Trim(strTemp(2))
            strJudge3Score = Trim(strTemp(3))
            strJudge4Score = Trim(strTemp(4))
            strJudge5Score = Trim(strTemp(5))
            strJudge6Score = Trim(strTemp(6))
            strJudge7Score = Trim(strTemp(7))
            strJudge8Score = Trim(strTemp(8))
            strJudge9Score = Trim(strTemp(9))

            ' An empty placing converts to 0 through Val, so the total is computed even for
            ' incomplete rows. Those rows are caught by the completeness check below before the
            ' totals are used.
            iPlacement = CalcScore_9(CInt(Val(strJudge1Score)), CInt(Val(strJudge2Score)), CInt(Val(strJudge3Score)), CInt(Val(strJudge4Score)), CInt(Val(strJudge5Score)), CInt(Val(strJudge6Score)), CInt(Val(strJudge7Score)), CInt(Val(strJudge8Score)), CInt(Val(strJudge9Score)))
            ' Keyed by athlete ID. A repeated ID would make Add throw.
            slSortedScores.Add(strID, iPlacement)

            If bOverallMode Then
                ' Looks up the athlete with the same key shape the control used, "name|order" or
                ' order, to get the name for messages.
                strTemp = Split(slClassAthletes(Trim(strNames(0)) & "|" & dOrder.ToString), strDelim)
            Else
                strTemp = Split(slClassAthletes(dOrder), strDelim)
            End If

            strAthleteName = Trim(strTemp(1))

            ' A row missing any of the nine placings is listed for the incomplete-scores message,
            ' keyed by running order.
            If Trim(strJudge1Score) = "" Or Trim(strJudge2Score) = "" Or Trim(strJudge3Score) = "" Or Trim(strJudge4Score) = "" Or Trim(strJudge5Score) = "" Or Trim(strJudge6Score) = "" Or Trim(strJudge7Score) = "" Or Trim(strJudge8Score) = "" Or Trim(strJudge9Score) = "" Then
                slDoubleScores.Add(dOrder, strAthleteName)
            End If

            ' Appends this athlete's placing to each judge's column string. The first athlete
            ' creates the entry.
            If slJudgeScores.ContainsKey(1) Then
                slJudgeScores(1) = slJudgeScores(1) & strDelim & strJudge1Score
            Else
                slJudgeScores.Add(1, strJudge1Score)
            End If
            If slJudgeScores.ContainsKey(2) Then
                slJudgeScores(2) = slJudgeScores(2) & strDelim & strJudge2Score
            Else
                slJudgeScores.Add(2, strJudge2Score)
            End If
            If slJudgeScores.ContainsKey(3) Then
                slJudgeScores(3) = slJudgeScores(3) & strDelim & strJudge3Score
            Else
                slJudgeScores.Add(3, strJudge3Score)
            End If
            If slJudgeScores.ContainsKey(4) Then
                slJudgeScores(4) = slJudgeScores(4) & strDelim & strJudge4Score
            Else
                slJudgeScores.Add(4, strJudge4Score)
            End If
            If slJudgeScores.ContainsKey(5) Then
                slJudgeScores(5) = slJudgeScores(5) & strDelim & strJudge5Score
            Else
                slJudgeScores.Add(5, strJudge5Score)
            End If
            If slJudgeScores.ContainsKey(6) Then
                slJudgeScores(6) = slJudgeScores(6) & strDelim & strJudge6Score
            Else
                slJudgeScores.Add(6, strJudge6Score)
            End If
            If slJudgeScores.ContainsKey(7) Then
                slJudgeScores(7) = slJudgeScores(7) & strDelim & strJudge7Score
            Else
                slJudgeScores.Add(7, strJudge7Score)
            End If
            If slJudgeScores.ContainsKey(8) Then
                slJudgeScores(8) = slJudgeScores(8) & strDelim & strJudge8Score
            Else
                slJudgeScores.Add(8, strJudge8Score)
            End If
            If slJudgeScores.ContainsKey(9) Then
                slJudgeScores(9) = slJudgeScores(9) & strDelim & strJudge9Score
            Else
                slJudgeScores.Add(9, strJudge9Score)
            End If
        Next

        'Error handler processing and checking
        If slDoubleScores.Count > 0 Then
            bHasFinalError = True
            strMessage = ""
            For Each kvpIncomplete In slDoubleScores
                ' Builds one line per incomplete athlete. For example, order 3.0 and name Lee give
                ' "#3 - Lee".
                strMessage = strMessage & "#" & CStr(CInt(kvpIncomplete.Key)) & " - " & kvpIncomplete.Value & vbCrLf
            Next

            objJudgesScores.SetScores(slTempScores) 'to save scores

            frmNotify = New frmNotification
            With frmNotify
                .pbIcon.Image = My.Resources.error_64
                .lblTitle.Text = "Incomplete scores for athlete" & IIf(slDoubleScores.Count > 1, "s", "")
                .lblMessage.Text = strMessage
                ' Shrinks the notification so it ends 25 pixels below the message label, dropping
                ' the unused part of its group box.
                .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                .StartPosition = FormStartPosition.CenterParent

                .FormBorderStyle = FormBorderStyle.FixedSingle
                .ShowDialog(Me)
            End With
            frmNotify.Dispose()
        End If

        'Check scores for duplicates
        If Not bHasFinalError Then
            ' Checks the judges in order and stops at the first judge with an error, so only one
            ' error dialog is shown per click.
            For iJudgePlacement = 1 To 9
                If Not bHasFinalError Then
                    slJudgeErrorSucks = New SortedList
                    ' slJudgeErrorSucks collects the distinct placings this judge gave. It is used
                    ' first to find duplicates and then to check that no placing is missing.
                    strTemp = Split(slJudgeScores(iJudgePlacement), strDelim)

                    For Each strScore In strTemp
                        ' A repeated value is an error unless it is 16, which any number of
                        ' athletes may share. For example, 1,2,2,3 fails on "2", but 1,2,16,16
                        ' passes.
                        If slJudgeErrorSucks.ContainsKey(strScore) And Val(strScore) <> 16 Then
                            bHasFinalError = True
                            objJudgesScores.SetScores(slTempScores) 'to save scores

                            frmNotify = New frmNotification
                            With frmNotify
                                .pbIcon.Image = My.Resources.error_64
                                .lblTitle.Text = "Error with Judge #" & CStr(iJudgePlacement) & " Scores"
                                .lblMessage.Text = "Duplicate scores values found (""" & strScore & """)"
                                .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25

                                .StartPosition = FormStartPosition.CenterParent

                                .FormBorderStyle = FormBorderStyle.FixedSingle
                                .ShowDialog(Me)
                            End With
                            frmNotify.Dispose()
                            Exit For
                        ElseIf Val(strScore) = 16 Then
                            ' 16 is stored once so the contiguity check can find it, and further
                            ' 16s are ignored.
                            If Not slJudgeErrorSucks.ContainsKey(strScore) Then slJudgeErrorSucks.Add(strScore, strScore)
                        Else
                            slJudgeErrorSucks.Add(strScore, strScore)
                        End If

                    Next
                    'Check scores for contiguous placement
                    If Not bHasFinalError Then
                        ' Every placing from 1 up to the number of athletes must be present, but
                        ' only up to 16. For example, 5 athletes placed 1,2,3,4,6 fail on 5. With
                        ' 20 athletes, 1 to 16 must appear and the rest may all be 16.
                        For iCounter = 1 To strTemp.Length
                            If iCounter <= 16 Then
                                If Not slJudgeErrorSucks.ContainsKey(iCounter.ToString) Then
                                    bHasFinalError = True
                                    objJudgesScores.SetScores(slTempScores) 'to save scores

                                    frmNewNotify = New frmNotification
                                    With frmNewNotify
                                        .pbIcon.Image = My.Resources.error_64
                                        .lblTitle.Text = "Error with Judge #" & CStr(iJudgePlacement) & " Scores"
                                        .lblMessage.Text = "Incontiguous score values"
                                        .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25

                                        .StartPosition = FormStartPosition.CenterParent

                                        .FormBorderStyle = FormBorderStyle.FixedSingle
                                        .ShowDialog(Me)
                                    End With
                                    frmNewNotify.Dispose()
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        If Not bHasFinalError Then
            ' slAdjustments is shared with every tie-break dialog and collects the IDs it
            ' adjusted. slDEScores maps a displayed total to the first athlete ID showing it.
            slAdjustments = New SortedList
            slDEScores = New SortedList
            bSetFirstPlaceTie = False

            ' Shows the computed totals. Everything after this, including HasTie and the tie
            ' colouring, reads the totals back from the control's "<ID>_Score" boxes.
            objJudgesScores.SetScores(slSortedScores)
            bCancelTieBreaks = False

            ' In pro mode, men's open bodybuilding and women's fitness classes skip tie breaking.
            ' Their ties are instead coloured yellow with no notification.
            If frmMain.bIFBBProMode Then
                If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or _
                   Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                    bCancelTieBreaks = True

                    bSetFirstPlaceTie = True
                End If
            End If

            ' Each pass breaks the lowest-keyed tie that HasTie reports. The loop ends only once
            ' the dialogs have removed every tie HasTie can detect, or bCancelTieBreaks is set.
            Do While HasTie(slSortedScores) And Not bCancelTieBreaks
                slTieTemp = New SortedList
                For Each kvpDE In slSortedScores
                    ' Collects every athlete whose computed total equals the tie value HasTie just
                    ' set.
                    If CInt(Val(kvpDE.Value)) = CInt(Val(iTieValue)) Then
                        slTieTemp.Add(kvpDE.Key, kvpDE.Key)
                    End If
                Next

                frmTies = New frmBreakTies
                With frmTies
                    ' The dialog gets this form, the full totals, the shared adjustment list and
                    ' the tied IDs.
                    .frmParent = Me
                    .Text = "Tie Breaker - [" & strClassName & "]"

                    .slCalcScores = slSortedScores
                    .slAdjustments = slAdjustments
                    .slTieDetails = slTieTemp

                    .StartPosition = FormStartPosition.CenterParent
                    .ShowDialog(Me)
                End With
            Loop

            ' After tie breaks that adjusted scores, adjusted athletes are highlighted blue and
            ' all other score boxes get their default colour.
            If Not bCancelTieBreaks And slAdjustments.Count > 0 Then
                For Each kvpDE In slScores
                    strTemp = Split(kvpDE.Value, strDelim)

                    If Not slAdjustments.ContainsKey(strTemp(0)) Then
                        CType(objJudgesScores.Controls.Item(strTemp(0) & "_Score"), TextBox).BackColor = Color.Empty
                    Else
                        CType(objJudgesScores.Controls.Item(strTemp(0) & "_Score"), TextBox).BackColor = ColorTranslator.FromHtml("#99e2ff")
                    End If
                Next
            End If

            '------------------------------------
            'Check/set color coding for duplicate scores
            '------------------------------------
            Dim iDuplicatesFound As Integer = 0

            ' Totals equal to this bound are left out of the duplicate check, so athletes placed
            ' at the bound do not count as tied.
            iTieSpots = GetScoreBounds(Score.Max)

            'check for ties
            For Each kvpDE In slSortedScores
                ' The second athlete showing a total already recorded colours both boxes, red
                ' normally and yellow for the pro classes above. Three athletes on one total count
                ' as two duplicates.
                If slDEScores.ContainsKey(Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text)) Then
                    If bSetFirstPlaceTie Then
                        CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).BackColor = ColorTranslator.FromHtml("#ffe38d")
                        CType(objJudgesScores.Controls.Item(slDEScores.Item(Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text)) & "_Score"), TextBox).BackColor = ColorTranslator.FromHtml("#ffe38d")
                    Else
                        CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).BackColor = ColorTranslator.FromHtml("#ff8d8d")
                        CType(objJudgesScores.Controls.Item(slDEScores.Item(Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text)) & "_Score"), TextBox).BackColor = ColorTranslator.FromHtml("#ff8d8d")
                    End If

                    iDuplicatesFound += 1
                Else
                    iTieSpots = GetScoreBounds(Score.Max)
                    ' Fitness scoring triples the bound. For example, a bound of 80 becomes 240.
                    If bFitnessScoringMode Then iTieSpots += iTieSpots * 2

                    If Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text) <> iTieSpots Then
                        slDEScores.Add(Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text), kvpDE.Key)
                    End If
                End If
            Next

            ' The pro classes handled above get colouring only, with no tie message.
            If iDuplicatesFound > 0 And Not bSetFirstPlaceTie Then
                frmNewNotify = New frmNotification
                With frmNewNotify
                    .pbIcon.Image = My.Resources.tie

                    ' The wording depends on whether tie breaks ran. Either way the remaining ties
                    ' must be settled in the Enter Scores dialog after Submit.
                    If slAdjustments.Count > 0 Then
                        .lblTitle.Text = CStr(iDuplicatesFound) & " Tie" & IIf(iDuplicatesFound > 1, "s", "") & " Remain" & IIf(iDuplicatesFound = 1, "s", "") & "!"
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbCrLf & _
                            "includes 16th placings." & vbCrLf & vbCrLf & _
                            "After clicking 'Submit', the remaining tie" & IIf(iDuplicatesFound > 1, "s", "") & " will need to be" & vbCrLf & _
                            "broken manually in the main 'Enter Scores' dialog."
                    Else
                        .lblTitle.Text = CStr(iDuplicatesFound) & " Tie" & IIf(iDuplicatesFound > 1, "s", "") & " Found!"
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbCrLf & _
                            "includes 16th placings." & vbCrLf & vbCrLf & _
                            "After clicking 'Submit', the tie" & IIf(iDuplicatesFound > 1, "s", "") & " will need to be broken" & vbCrLf & _
                            "manually in the main 'Enter Scores' dialog."

                    End If

                    .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                    .StartPosition = FormStartPosition.CenterParent
                    .FormBorderStyle = FormBorderStyle.FixedSingle
                    .ShowDialog(Me)
                End With
                frmNewNotify.Dispose()
            End If

            ' Submit is enabled only after a run that passed every check.
            btnSave.Enabled = True
        Else
            btnSave.Enabled = False

            ' A failed check in fitness mode clears this round's stored score for every athlete.
            ' This keeps a total from an earlier run from being combined into the fitness score.
            If bFitnessScoringMode Then
                Dim cmd As New OleDb.OleDbCommand

                ' Makes sure the shared event connection is ready before the command uses it.
                OleDbCheckConnection()
                cmd.Connection = frmMain.cnEventFile

                For Each kvpDE In slScores
                    strTemp = Split(kvpDE.Value, strDelim)

                    If iFitnessScoringRound = 2 Then
                        cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                          "[ValroDex_Score_R2] = '' " & _
                                          "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
                    Else
                        cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                          "[ValroDex_Score_R1] = '' " & _
                                          "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
                    End If

                    cmd.ExecuteNonQuery()
                Next

                cmd = Nothing
            End If
        End If

        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Reports a tie between athletes whose displayed totals are below the bound. It reads the
    ''' score boxes, not the values in slCalcScores, so it sees the adjustments made by the
    ''' tie-break dialog. It stops at the first tie it finds and leaves that total in iTieValue.
    ''' </summary>
    Private Function HasTie(ByRef slCalcScores As SortedList) As Boolean
        Dim kvpDE As DictionaryEntry
        Dim slScores As SortedList = New SortedList
        Dim iTieSpots As Integer
        Dim bHasTie As Boolean

        bHasTie = False

        iTieSpots = GetScoreBounds(Score.Max)
        ' Uses the same tripled bound in fitness mode as the colouring code in btnCalculate_Click.
        If bFitnessScoringMode Then iTieSpots += iTieSpots * 2

        ' Reset so a run that finds no tie leaves no earlier value behind.
        iTieValue = 0 'clear the tie value for next run

        For Each kvpDE In slCalcScores
            If CInt(Val(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text)) < iTieSpots Then
                ' The first athlete with a given total is recorded. A later athlete with the same
                ' total counts as a tie only if none of that later athlete's nine placings is
                ' "16", because ties involving 16th placings cannot be broken here.
                If slScores.ContainsKey(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text) Then
                    If Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge1"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge2"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge3"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge4"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge5"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge6"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge7"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge8"), TextBox).Text) <> "16" And _
                        Trim(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Judge9"), TextBox).Text) <> "16" Then

                        bHasTie = True
                        ' SortedList iterates IDs in key order, so repeated calls always report
                        ' the same tie first until it is broken.
                        iTieValue = CInt(Val(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text))
                        Exit For
                    End If
                Else
                    slScores.Add(CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text, CType(objJudgesScores.Controls.Item(kvpDE.Key & "_Score"), TextBox).Text)
                End If
            End If
        Next

        Return bHasTie
    End Function
    ''' <summary>
    ''' Saves the placings, copies the results to the parent and closes.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveScoreCardScores(True)
    End Sub
    ''' <summary>
    ''' For every athlete, writes the nine placings to the column set for the current mode. When
    ''' bCopyToMainAndCloseWindow is True, it also stores the athlete's final score and closes the
    ''' form. Called with False, it only stores the placings.
    ''' </summary>
    Public Sub SaveScoreCardScores(ByVal bCopyToMainAndCloseWindow As Boolean)
        Dim slScores As SortedList = New SortedList
        Dim kvpDE As DictionaryEntry
        Dim strTemp() As String
        Dim iPlacement As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim strIFitness_Score1 As String
        Dim strIFitness_Score2 As String
        Dim iFitnessScore As Integer

        cmd = New OleDb.OleDbCommand

        OleDbCheckConnection()
        cmd.Connection = frmMain.cnEventFile

        slScores = objJudgesScores.GetScores

        For Each kvpDE In slScores
            iPlacement = 0
            strTemp = Split(kvpDE.Value, strDelim)

            ' Overall and pro-final placings go to the Overall columns, fitness round 2 to the _R2
            ' columns, and everything else, including fitness round 1, to the plain judge columns.
            If bOverallMode Or bProFinalMode Then
                cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                  "[ValroDex_Overall_Judge1] = '" & MSAccessSafe(strTemp(1), True) & "', " & _
                                  "[ValroDex_Overall_Judge2] = '" & MSAccessSafe(strTemp(2), True) & "', " & _
                                  "[ValroDex_Overall_Judge3] = '" & MSAccessSafe(strTemp(3), True) & "', " & _
                                  "[ValroDex_Overall_Judge4] = '" & MSAccessSafe(strTemp(4), True) & "', " & _
                                  "[ValroDex_Overall_Judge5] = '" & MSAccessSafe(strTemp(5), True) & "', " & _
                                  "[ValroDex_Overall_Judge6] = '" & MSAccessSafe(strTemp(6), True) & "', " & _
                                  "[ValroDex_Overall_Judge7] = '" & MSAccessSafe(strTemp(7), True) & "', " & _
                                  "[ValroDex_Overall_Judge8] = '" & MSAccessSafe(strTemp(8), True) & "', " & _
                                  "[ValroDex_Overall_Judge9] = '" & MSAccessSafe(strTemp(9), True) & "' " & _
                                  "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
            ElseIf bFitnessScoringMode And iFitnessScoringRound = 2 Then
                cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                  "[ValroDex_Judge1_R2] = '" & MSAccessSafe(strTemp(1), True) & "', " & _
                                  "[ValroDex_Judge2_R2] = '" & MSAccessSafe(strTemp(2), True) & "', " & _
                                  "[ValroDex_Judge3_R2] = '" & MSAccessSafe(strTemp(3), True) & "', " & _
                                  "[ValroDex_Judge4_R2] = '" & MSAccessSafe(strTemp(4), True) & "', " & _
                                  "[ValroDex_Judge5_R2] = '" & MSAccessSafe(strTemp(5), True) & "', " & _
                                  "[ValroDex_Judge6_R2] = '" & MSAccessSafe(strTemp(6), True) & "', " & _
                                  "[ValroDex_Judge7_R2] = '" & MSAccessSafe(strTemp(7), True) & "', " & _
                                  "[ValroDex_Judge8_R2] = '" & MSAccessSafe(strTemp(8), True) & "', " & _
                                  "[ValroDex_Judge9_R2] = '" & MSAccessSafe(strTemp(9), True) & "' " & _
                                  "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
            Else
                cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                  "[ValroDex_Judge1] = '" & MSAccessSafe(strTemp(1), True) & "', " & _
                                  "[ValroDex_Judge2] = '" & MSAccessSafe(strTemp(2), True) & "', " & _
                                  "[ValroDex_Judge3] = '" & MSAccessSafe(strTemp(3), True) & "', " & _
                                  "[ValroDex_Judge4] = '" & MSAccessSafe(strTemp(4), True) & "', " & _
                                  "[ValroDex_Judge5] = '" & MSAccessSafe(strTemp(5), True) & "', " & _
                                  "[ValroDex_Judge6] = '" & MSAccessSafe(strTemp(6), True) & "', " & _
                                  "[ValroDex_Judge7] = '" & MSAccessSafe(strTemp(7), True) & "', " & _
                                  "[ValroDex_Judge8] = '" & MSAccessSafe(strTemp(8), True) & "', " & _
                                  "[ValroDex_Judge9] = '" & MSAccessSafe(strTemp(9), True) & "' " & _
                                  "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
            End If

            cmd.ExecuteNonQuery()

            If bCopyToMainAndCloseWindow Then
                ' The total is recomputed, but whatever the score box shows wins, so tie-break
                ' adjustments are kept. For example, a computed 15 shown as 16 saves 16.
                iPlacement = CalcScore_9(CInt(Val(strTemp(1))), CInt(Val(strTemp(2))), CInt(Val(strTemp(3))), CInt(Val(strTemp(4))), CInt(Val(strTemp(5))), CInt(Val(strTemp(6))), CInt(Val(strTemp(7))), CInt(Val(strTemp(8))), CInt(Val(strTemp(9))))
                If iPlacement <> CInt(Val(CType(objJudgesScores.Controls.Item(strTemp(0) & "_Score"), TextBox).Text)) Then
                    iPlacement = CInt(Val(CType(objJudgesScores.Controls.Item(strTemp(0) & "_Score"), TextBox).Text))
                End If

                ' A fitness round total is stored in that round's score column. Other modes put it
                ' straight into the parent's score box.
                If bFitnessScoringMode Then
                    If iFitnessScoringRound = 2 Then
                        cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                          "[ValroDex_Score_R2] = '" & MSAccessSafe(CStr(iPlacement), True) & "' " & _
                                          "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
                    Else
                        cmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                          "[ValroDex_Score_R1] = '" & MSAccessSafe(CStr(iPlacement), True) & "' " & _
                                          "WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
                    End If

                    cmd.ExecuteNonQuery()
                Else
                    CType(objParent.Controls.Item(Trim(strTemp(0)) & "_Score"), TextBox).Text = CStr(iPlacement)
                End If
            End If

            ' Reads back both round totals from the database. Only when both rounds are present is
            ' the combined fitness score put into the parent's score box.
            If bFitnessScoringMode And bCopyToMainAndCloseWindow Then
                strIFitness_Score1 = ""
                strIFitness_Score2 = ""
                cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strTemp(0), True)
                dr = cmd.ExecuteReader()
                While dr.Read
                    If Not IsDBNull(dr.Item("ValroDex_Score_R1")) Then strIFitness_Score1 = Trim(dr.Item("ValroDex_Score_R1").ToString)
                    If Not IsDBNull(dr.Item("ValroDex_Score_R2")) Then strIFitness_Score2 = Trim(dr.Item("ValroDex_Score_R2").ToString)
                End While
                dr.Close()

                If Trim(strIFitness_Score1) <> "" And Trim(strIFitness_Score2) <> "" Then
                    ' Combines the round 1 and round 2 totals using the shared fitness formula.
                    iFitnessScore = CalculateFitnessScore(strIFitness_Score1, strIFitness_Score2)

                    CType(objParent.Controls.Item(Trim(strTemp(0)) & "_Score"), TextBox).Text = CStr(iFitnessScore)
                End If
            End If
        Next

        cmd = Nothing

        ' Closing here runs FormClosing, which does nothing unless an auto-fill or test-judge
        ' click set its flag.
        If bCopyToMainAndCloseWindow Then Me.Close()
    End Sub
    ''' <summary>
    ''' Repaints the panel while scrolling so the score-card rows redraw cleanly.
    ''' </summary>
    Private Sub pnContainer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnContainer.Scroll
        pnContainer.Refresh()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sorts the nine placings and adds them up. When GetDropHighLow returns "1", it keeps only
    ''' sorted positions 2 to 6, dropping the two lowest and two highest. For example, placings
    ''' 1,2,2,3,3,3,4,5,6 give 2+3+3+3+4 = 15, or 29 with nothing dropped.
    ''' </summary>
    Private Function CalcScore_9(ByVal strJudge1Score As String, ByVal strJudge2Score As String, ByVal strJudge3Score As String, ByVal strJudge4Score As String, ByVal strJudge5Score As String, ByVal strJudge6Score As String, ByVal strJudge7Score As String, ByVal strJudge8Score As String, ByVal strJudge9Score As String) As Integer
        Dim lstScores As List(Of Integer) = New List(Of Integer)
        Dim iTotal As Integer = 0

        lstScores.Add(CInt(Val(strJudge1Score)))
        lstScores.Add(CInt(Val(strJudge2Score)))
        lstScores.Add(CInt(Val(strJudge3Score)))
        lstScores.Add(CInt(Val(strJudge4Score)))
        lstScores.Add(CInt(Val(strJudge5Score)))
        lstScores.Add(CInt(Val(strJudge6Score)))
        lstScores.Add(CInt(Val(strJudge7Score)))
        lstScores.Add(CInt(Val(strJudge8Score)))
        lstScores.Add(CInt(Val(strJudge9Score)))

        lstScores.Sort()

        ' Both modes assume exactly nine entries, one per judge.
        If GetDropHighLow() = "1" Then
            iTotal += lstScores(2)
            iTotal += lstScores(3)
            iTotal += lstScores(4)
            iTotal += lstScores(5)
            iTotal += lstScores(6)
        Else
            iTotal += lstScores(0)
            iTotal += lstScores(1)
            iTotal += lstScores(2)
            iTotal += lstScores(3)
            iTotal += lstScores(4)
            iTotal += lstScores(5)
            iTotal += lstScores(6)
            iTotal += lstScores(7)
            iTotal += lstScores(8)
        End If

        Return iTotal
    End Function
    Private Sub btnAutoFill_Click(sender As System.Object, e As System.EventArgs) Handles btnAutoFill.Click
        Try
            ' Set first because the Close below would close the form. If auto-fill
            ' throws, the flag is cleared so the next close is not blocked.
            bPreventFormClose = True

            objJudgesScores.SetUnplacedAthletes()
        Catch ex As Exception
            bPreventFormClose = False
        End Try
        Me.Close()
    End Sub
    Private Sub btnTestJudgeScores_Click(sender As System.Object, e As System.EventArgs) Handles btnTestJudgeScores.Click
        Dim frmJudgesScorecardsTest As frmJudgesScorecards_Test

        Try
            ' Keeps this form open when the modal test-judge dialog returns. The test form gets
            ' the same class, mode and athlete list.
            bPreventFormClose = True

            frmJudgesScorecardsTest = New frmJudgesScorecards_Test

            With frmJudgesScorecardsTest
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
            bPreventFormClose = False
        End Try
        Me.Close()
    End Sub
    ''' <summary>
    ''' The 1000 ms timer toggles between normal and highlighted colours, using Tag to remember the
    ''' current state. One full blink therefore takes two seconds.
    ''' </summary>
    Private Sub timerTestJudges_Tick(sender As System.Object, e As System.EventArgs) Handles timerTestJudges.Tick
        If btnTestJudgeScores.Tag = "BLINK" Then
            btnTestJudgeScores.Tag = ""
            btnTestJudgeScores.BackColor = Color.FromKnownColor(KnownColor.Control)
        Else
            btnTestJudgeScores.Tag = "BLINK"
            btnTestJudgeScores.BackColor = ColorTranslator.FromHtml("#ffe4c2")
        End If
    End Sub
End Class
