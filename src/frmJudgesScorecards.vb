Imports System.Data.OleDb

''' <summary>
''' Hosts one scorecard control in a scrolling panel and turns its five judges' placings into a
''' total per athlete. Calculate reads the card through GetScores and checks each judge's column. It
''' then totals each athlete with CalcScore_5, writes the totals back with SetScores, and opens
''' frmBreakTies while HasTie keeps finding a tie. Finally it colors any ties that remain. Submit is
''' enabled only after a clean Calculate, and SaveScoreCardScores writes placings and totals to
''' MW_Registrations and back to the parent score control. The caller must set objParent, the mode
''' flags, the class index and name and slClassAthletes before the form loads, because Load builds
''' the card from them and several handlers reach the entry form five Parent levels above objParent.
''' </summary>
Public Class frmJudgesScorecards

    ''' <summary>
    ''' The parent score control; its _Score text boxes receive totals on submit, and the control
    ''' five Parent levels above it is cast to frmEnterScores for centering and for its
    ''' bHasTestJudges flag.
    ''' </summary>
    Public objParent As ucScoreClass = Nothing
    ''' <summary>
    ''' In overall mode the card keys hold two fields split on "|", and the second is read as the
    ''' registration ID. Placings save to the Overall judge columns, and the test-judge button stays
    ''' hidden.
    ''' </summary>
    Public bOverallMode As Boolean = False
    ''' <summary>
    ''' Shares the Overall judge columns with overall mode when saving, and is passed on to the
    ''' card.
    ''' </summary>
    Public bProFinalMode As Boolean = False
    ''' <summary>
    ''' Adds a round label to the card title and triples the maximum-score limit used when looking
    ''' for ties. Saves go to round-specific columns, and once both rounds' totals exist they are
    ''' combined.
    ''' </summary>
    Public bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' A value of 2 selects the R2 columns and the ROUTINE label; any other value is treated as
    ''' round 1.
    ''' </summary>
    Public iFitnessScoringRound As Integer = 1
    Public strClassIndex As String = ""
    Public strClassName As String = ""
    ''' <summary>
    ''' Athlete list for the class, keyed by registration ID (or "x|ID" in overall mode); field 1 of
    ''' each delimited value is the name shown in incomplete-score messages. Must be set before
    ''' Load.
    ''' </summary>
    Public slClassAthletes As SortedList = Nothing
    ''' <summary>
    ''' Created in Load; every calculation and save reads and writes through this card's GetScores,
    ''' SetScores and named text boxes.
    ''' </summary>
    Public objJudgesScores As ucScoreCardClass
    ''' <summary>
    ''' Reset before each tie loop in Calculate, and that loop stops as soon as this is True. Pro
    ''' mode presets it for the open bodybuilding and women's fitness classes, and a True value also
    ''' skips the blue tie-break shading.
    ''' </summary>
    Public bCancelTieBreaks As Boolean = False

    ''' <summary>
    ''' Field separator inside the strings GetScores returns and inside the per-judge placing lists
    ''' built during Calculate.
    ''' </summary>
    Private strDelim As String = ChrW(25)
    Private bChangesMade As Boolean = False
    ''' <summary>
    ''' Vertical position where the next card would go; after Load it equals the card height and
    ''' drives the form height.
    ''' </summary>
    Private iY As Double = 0
    ''' <summary>
    ''' Saved on Deactivate and reapplied on Activated, so coming back from a child dialog keeps the
    ''' user's place.
    ''' </summary>
    Private dScrollPosition As Double = 0 'keep track of user-scrolling
    ''' <summary>
    ''' Set by the Auto-Fill and Test buttons, whose handlers end with Close, so FormClosing
    ''' cancels the one close those clicks trigger; it is cleared as soon as it has been used.
    ''' </summary>
    Private bPreventFormClose As Boolean = False
    ''' <summary>
    ''' Makes sizing and centering happen on the first activation only.
    ''' </summary>
    Private bActivated As Boolean = False
    ''' <summary>
    ''' Total shared by the tie HasTie found last; zero when it found none.
    ''' </summary>
    Private iTieValue As Integer = 0

    Private Sub frmJudgesScorecards_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Move to current scroll position, if not 0
        If dScrollPosition > 0 Then
            ' Setting a scroll value outside the panel's current range throws, so a stale position
            ' is simply ignored.
            Try
                pnContainer.VerticalScroll.Value = dScrollPosition
            Catch ex As Exception
            End Try
        End If


        If bActivated = False Then
            Try
                ' Caps the height at the screen's working area so the buttons stay reachable.
                If Me.Height > My.Computer.Screen.WorkingArea.Height Then
                    Me.Height = My.Computer.Screen.WorkingArea.Height
                End If
                ' Centers over frmEnterScores: for example, a 1000x700 entry form at (100,50) and
                ' an 894x600 dialog give (100+500-447, 50+350-300) = (153,100). Any cast or parent
                ' failure leaves the default location.
                Me.Location = New Point(CType(Me.objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.X + (CType(Me.objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Width / 2) - (Me.Width / 2), _
                                        CType(Me.objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.Y + (CType(Me.objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Height / 2) - (Me.Height / 2))
            Catch ex As Exception
            End Try

            bActivated = True
        End If
    End Sub

    Private Sub frmJudgesScorecards_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        pnContainer.Focus() 'Remove focus from any control which loses its focus when form loses focus; don't want multiple controls showing "focused" at once
        dScrollPosition = pnContainer.VerticalScroll.Value 'Track scroll position
    End Sub

    Private Sub frmJudgesScorecards_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The cancelled close is the one caused by Auto-Fill or Test. The card may have changed,
        ' so the test-judge blink is re-evaluated here.
        If bPreventFormClose = True Then
            'User attempted to auto-fill with busy form; inform them of the issue
            e.Cancel = True : bPreventFormClose = False

            ' Same condition as in Load: only when the entry form has test judges and this is not
            ' overall mode.
            If CType(Me.objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges = True And bOverallMode = False Then
                If TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) = True Then
                    'Flash Test Judges button
                    timerTestJudges.Start()
                Else
                    'End Blink
                    timerTestJudges.Stop()
                    ' Clearing both Tag and color leaves the button unhighlighted whichever blink
                    ' phase the timer stopped in.
                    btnTestJudgeScores.Tag = ""
                    btnTestJudgeScores.BackColor = Color.FromKnownColor(KnownColor.Control)
                End If
            End If
        End If

    End Sub

    Private Sub frmJudgesScorecards_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only one card is built; iY grows by its height so the form can size itself to it.
        If slClassAthletes IsNot Nothing Then
            objJudgesScores = New ucScoreCardClass
            With objJudgesScores
                ' With index "3" and name "Bikini", round 2 gives "#3. Bikini *ROUND 2 -
                ' ROUTINE*"; outside fitness mode the title is just "#3. Bikini".
                .strClassName = "#" & strClassIndex & ". " & strClassName
                If bFitnessScoringMode = True Then
                    'Modify scorecard title for R2
                    .strClassName = .strClassName & " *ROUND " & iFitnessScoringRound & IIf(iFitnessScoringRound = 2, " - ROUTINE", " - TWO-PIECE") & "*"
                    .bFitnessScoringMode = bFitnessScoringMode
                    .iFitnessScoringRound = iFitnessScoringRound
                End If
                .slAthletes = slClassAthletes
                .bOverallMode = bOverallMode
                .bProFinalMode = bProFinalMode
                .Location = New Point(0, iY)
                ' Leaves room for the panel's vertical scrollbar plus a 5-pixel margin so the card
                ' never sits under it.
                .Width = pnContainer.Width - SystemInformation.VerticalScrollBarWidth() - 5
            End With

            pnContainer.Controls.Add(objJudgesScores)

            'Increment by form by the height of this card...
            iY = iY + objJudgesScores.Height
        End If

        bChangesMade = False

        'iY = depth of the card
        'btnSave = buttons
        'add some padding (75) below the buttons; the form height is capped at 800

        Dim iFormHeight As Integer = iY + btnSave.Height + 75
        ' For example, a 500-pixel card gives 500 + 36 + 75 = 611; a 900-pixel card would give
        ' 1011 and is clamped to 800, with the panel scrolling instead.
        If iFormHeight > 800 Then
            Me.Height = 800
        Else
            Me.Height = iFormHeight
        End If

        If slClassAthletes.Count > 15 Then
            'Show "Auto-Fill" button if class list is large (more than 15 athletes)
            btnAutoFill.Visible = True
        Else
            'Move "Test" button next to others...
            btnAutoFill.Visible = False
            ' Takes Auto-Fill's left-hand slot so no gap is left where the hidden button was.
            btnTestJudgeScores.Location = New Point(btnAutoFill.Location.X, btnAutoFill.Location.Y)
        End If

        ' Either condition hides the button; the blink timer can only start in the Else branch.
        If CType(Me.objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges = False Or bOverallMode = True Then
            'Hide Test Judge Button if flag is not enabled
            btnTestJudgeScores.Visible = False
        Else
            If TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) = True Then
                'Flash Test Judge Button
                timerTestJudges.Start()
            Else
                timerTestJudges.Stop()
            End If
        End If

        ' Resets the cursor and pumps pending messages so the form paints before Load returns.
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Checks and totals the card in four stages. It gathers per-athlete totals and per-judge
    ''' placing lists, rejects blank, duplicate or gapped placings, breaks ties through
    ''' frmBreakTies, then colors whatever ties remain. Any failure disables Submit; success enables
    ''' it.
    ''' </summary>
    Private Sub btnCalculate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalculate.Click
        Dim cDEScores As DictionaryEntry
        Dim strScores() As String
        Dim bMissingData As Boolean = False
        Dim objOverallAthleteDets() As String = Nothing
        Dim strMissingScoreAthletes As String = ""

        ' Set back to default at the end of the handler, after every notification and tie dialog
        ' has closed.
        Me.Cursor = Cursors.WaitCursor

        'Get Scorecard Details
        Dim slScores As SortedList = objJudgesScores.GetScores()
        '----
        Dim slSortedScores As SortedList = New SortedList 'Total score per athlete
        ' Maps each athlete ID to an empty string; every check failure below passes it to
        ' SetScores before showing its message.
        Dim slFullScoresAvailable As SortedList = New SortedList
        For Each cDEScores In slScores
            ' Field 0 of each value is the athlete ID and fields 1-5 are the five judges'
            ' placings, the layout the rest of this handler indexes into.
            strScores = Split(cDEScores.Value, strDelim)
            slFullScoresAvailable.Add(Trim(strScores(0)), "")
        Next
        '----
        For Each cDEScores In slScores
            '----
            'Maintain Secondary Sorting (1st name)
            If bOverallMode = True Then
                'Get athlete's original slClassAthlete list details for sort (since we are in "Overall" mode)
                objOverallAthleteDets = Split(cDEScores.Key, "|")
            End If
        Next
        '----
        Dim dIndex As Double = 0
        Dim strATH_ID As String = ""
        Dim strOv_BRID As String = ""
        Dim strJudge1 As String = ""
        Dim strJudge2 As String = ""
        Dim strJudge3 As String = ""
        Dim strJudge4 As String = ""
        Dim strJudge5 As String = ""
        Dim strAthName As String = ""

        ' Keys 1-5 are judge columns; each value is that judge's placings in card order, joined by
        ' strDelim.
        Dim slJudgeScoresComplete As SortedList = New SortedList 'Stores all judges sets placed scores on this particular judge
        Dim iScore As Integer = 0
        ' Keyed by registration ID so the incomplete-score message lists athletes in ID order.
        Dim slMissingScoreAthletes As SortedList = New SortedList

        For Each cDEScores In slScores
            'Copy Scores to Athlete List...
            strScores = Split(cDEScores.Value, strDelim)
            ' With a key such as "7|42", dIndex becomes 42, and the name lookup below rebuilds
            ' "7|42" to find the class athlete.
            If bOverallMode = True Then
                'Overall Mode
                objOverallAthleteDets = Split(cDEScores.Key, "|")
                dIndex = Val(Trim(objOverallAthleteDets(1))) 'store original registration record ID in order to properly assign athlete's original position on the compiled score form -- stored in overall_ID field
            Else
                dIndex = cDEScores.Key 'store original registration record ID in order to properly assign athlete's original position on the compiled score form -- stored in overall_ID field
            End If
            ' The registration ID text goes to strOv_BRID, while the athlete ID from field 0 is
            ' what keys the totals.
            strOv_BRID = dIndex

            strATH_ID = Trim(strScores(0))

            strJudge1 = Trim(strScores(1))
            strJudge2 = Trim(strScores(2))
            strJudge3 = Trim(strScores(3))
            strJudge4 = Trim(strScores(4))
            strJudge5 = Trim(strScores(5))

            ' A blank placing becomes 0 through Val, so a total is produced even for an incomplete
            ' row; the blank check below then rejects the card before any total is used.
            iScore = CalcScore_5(CInt(Val(strJudge1)), _
                                 CInt(Val(strJudge2)), _
                                 CInt(Val(strJudge3)), _
                                 CInt(Val(strJudge4)), _
                                 CInt(Val(strJudge5)))
            ' Keyed by athlete ID, so each athlete may appear only once on the card; a second Add
            ' with the same ID throws.
            slSortedScores.Add(strATH_ID, iScore)

            '----

            'Get Name
            If bOverallMode = True Then
                strScores = Split(slClassAthletes(Trim(objOverallAthleteDets(0)) & "|" & dIndex.ToString), strDelim)
            Else
                strScores = Split(slClassAthletes(dIndex), strDelim)
            End If
            ' Field 1 of the class list entry is the display name used in the incomplete-score
            ' message.
            strAthName = Trim(strScores(1))
            '----

            'Test for missing scores
            If Trim(strJudge1) = "" Or _
               Trim(strJudge2) = "" Or _
               Trim(strJudge3) = "" Or _
               Trim(strJudge4) = "" Or _
               Trim(strJudge5) = "" Then
                ' An entry for registration 42 is shown later as "#42 - " followed by the name.
                slMissingScoreAthletes.Add(dIndex, strAthName)
            End If

            '----
            'Compile judge scores (for tie breaking)
            If slJudgeScoresComplete.ContainsKey(1) Then
                ' Appending keeps every judge column in the same athlete order, which the
                ' per-judge checks depend on.
                slJudgeScoresComplete.Item(1) = slJudgeScoresComplete.Item(1) & strDelim & strJudge1
            Else
                slJudgeScoresComplete.Add(1, strJudge1)
            End If
            If slJudgeScoresComplete.ContainsKey(2) Then
                slJudgeScoresComplete.Item(2) = slJudgeScoresComplete.Item(2) & strDelim & strJudge2
            Else
                slJudgeScoresComplete.Add(2, strJudge2)
            End If
            If slJudgeScoresComplete.ContainsKey(3) Then
                slJudgeScoresComplete.Item(3) = slJudgeScoresComplete.Item(3) & strDelim & strJudge3
            Else
                slJudgeScoresComplete.Add(3, strJudge3)
            End If
            If slJudgeScoresComplete.ContainsKey(4) Then
                slJudgeScoresComplete.Item(4) = slJudgeScoresComplete.Item(4) & strDelim & strJudge4
            Else
                slJudgeScoresComplete.Add(4, strJudge4)
            End If
            If slJudgeScoresComplete.ContainsKey(5) Then
                slJudgeScoresComplete.Item(5) = slJudgeScoresComplete.Item(5) & strDelim & strJudge5
            Else
                slJudgeScoresComplete.Add(5, strJudge5)
            End If
        Next

        ' Blank placings are reported first; the per-judge checks below run only when every
        ' placing is filled in.
        If slMissingScoreAthletes.Count > 0 Then
            bMissingData = True
            strMissingScoreAthletes = ""
            For Each cDEScores In slMissingScoreAthletes
                strMissingScoreAthletes = strMissingScoreAthletes & "#" & CInt(cDEScores.Key) & " - " & cDEScores.Value & vbNewLine
            Next

            'Since user is not placing all athletes, restore scores to ucScoreCardClass object (they will be lost if user is changing scorecard)
            objJudgesScores.SetScores(slFullScoresAvailable)

            Dim frmN As New frmNotification

            With frmN
                .pbIcon.Image = My.Resources.error_64
                .lblTitle.Text = "Incomplete scores for athlete" & IIf(slMissingScoreAthletes.Count > 1, "s", "")
                .lblMessage.Text = strMissingScoreAthletes
                ' Shrinks the notification to fit its message: height minus the unused space below
                ' the label, plus 25. For example, a 200-high group box with the label ending at
                ' 120 loses 80 and gains 25.
                .Height = .Height - (.GroupBox1.Height - _
                               (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                .StartPosition = FormStartPosition.CenterParent
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                .ShowDialog(Me)
            End With
            frmN.Dispose()
        End If

        If bMissingData = False Then
            'Check for missing scores (1-5, no duplicate/overlapping scores)
            For intJudgeColumn As Integer = 1 To 5
                ' Later judges are skipped once one column has failed, so only the first bad judge
                ' is reported.
                If bMissingData = False Then
                    Dim htJudgeScoresChecker As SortedList = New SortedList 'To check for missing or duplicate pos values to determine incomplete card
                    Dim strJudgeScores() As String = Split(slJudgeScoresComplete(intJudgeColumn), strDelim)
                    For Each strJudgeValue As String In strJudgeScores
                        ' A placing of 16 may repeat freely, but any other repeated placing fails
                        ' the card. For example, 1,2,2 fails on the second 2, while 1,2,16,16
                        ' passes this test.
                        If htJudgeScoresChecker.ContainsKey(strJudgeValue) And Val(strJudgeValue) <> 16 Then
                            bMissingData = True

                            'Since user is not placing all athletes, restore scores to ucScoreCardClass object (they will be lost if user is changing scorecard)
                            objJudgesScores.SetScores(slFullScoresAvailable)

                            Dim frmN As New frmNotification

                            With frmN
                                .pbIcon.Image = My.Resources.error_64
                                .lblTitle.Text = "Error with Judge #" & intJudgeColumn & " Scores"
                                .lblMessage.Text = "Duplicate scores values found (""" & strJudgeValue & """)"
                                .Height = .Height - (.GroupBox1.Height - _
                                               (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                                .StartPosition = FormStartPosition.CenterParent
                                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                                .ShowDialog(Me)
                            End With
                            frmN.Dispose()
                            Exit For
                        ElseIf Val(strJudgeValue) = 16 Then
                            ' 16 is stored once so the contiguity check below can find it.
                            If htJudgeScoresChecker.ContainsKey(strJudgeValue) = False Then htJudgeScoresChecker.Add(strJudgeValue, strJudgeValue)
                        Else
                            'Store score in temp table
                            'Check that there are no duplicate scores or missing scores (1-5 should be present)
                            htJudgeScoresChecker.Add(strJudgeValue, strJudgeValue)
                        End If
                    Next

                    If bMissingData = False Then
                        ' Every placing from 1 up to the number of athletes, capped at 16, must
                        ' appear. For example, 5 athletes need 1-5, and 20 athletes need 1-16,
                        ' such as 1-15 once each plus five 16s.
                        For intReq As Int32 = 1 To strJudgeScores.Length
                            If intReq <= 16 AndAlso htJudgeScoresChecker.ContainsKey(intReq.ToString) = False Then
                                bMissingData = True

                                'Since user is not placing all athletes, restore scores to ucScoreCardClass object (they will be lost if user is changing scorecard)
                                objJudgesScores.SetScores(slFullScoresAvailable)

                                Dim frmN As New frmNotification

                                With frmN
                                    .pbIcon.Image = My.Resources.error_64
                                    .lblTitle.Text = "Error with Judge #" & intJudgeColumn & " Scores"
                                    .lblMessage.Text = "Incontiguous score values"
                                    .Height = .Height - (.GroupBox1.Height - _
                                                   (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                                    .StartPosition = FormStartPosition.CenterParent
                                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                                    .ShowDialog(Me)
                                End With
                                frmN.Dispose()
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
        End If

        If bMissingData = False Then
            Dim slTieBreakAdjustments As SortedList = New SortedList 'Stores athletes' total score BEFORE tie break form
            Dim slTieBreakdets As SortedList = New SortedList
            ' When True, tie dialogs are skipped and remaining ties are shaded yellow instead of
            ' red, with no notice.
            Dim bAllowFirstOnly As Boolean = False

            'Calculate Score (overall)!
            objJudgesScores.SetScores(slSortedScores)
            ' The totals were just written into the card's _Score boxes, which HasTie and the
            ' remaining-tie scan read instead of slSortedScores. The flag is reset so each
            ' Calculate starts with tie breaking allowed.
            bCancelTieBreaks = False


            If frmMain.bIFBBProMode = True Then
                ' Compares the trimmed, upper-cased name, so differences in case still match.
                If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                    bCancelTieBreaks = True
                    bAllowFirstOnly = True
                End If
            End If


            ' Each pass handles one tied total: HasTie sets iTieValue, every athlete with that
            ' total is gathered, and frmBreakTies is shown. The loop repeats until no qualifying
            ' tie remains or bCancelTieBreaks becomes True.
            While HasTie(slSortedScores) = True And bCancelTieBreaks = False
                'Launch tie breaking dialog (this form modifies global slSortedScores container)...
                Dim slAdjustedScoresTies As SortedList = New SortedList
                For Each cDEAthTies As DictionaryEntry In slSortedScores
                    ' For example, if HasTie found 12, every athlete whose total is 12 is
                    ' gathered, whether two or more.
                    If CInt(Val(cDEAthTies.Value)) = CInt(Val(iTieValue)) Then
                        slAdjustedScoresTies.Add(cDEAthTies.Key, cDEAthTies.Key)
                    End If
                Next
                Dim oTieBreaker As New frmBreakTies
                With oTieBreaker
                    .frmParent = Me
                    .Text = "Tie Breaker - [" & strClassName & "]"
                    .slCalcScores = slSortedScores 'primary total scores (to be modified by frmBreakTies)
                    .slAdjustments = slTieBreakAdjustments 'Temp table of original pre-Tie breaking totals (for frmBreakTies reference)
                    .slTieDetails = slAdjustedScoresTies 'any ties may be more than just TWO athletes; need a secondary list that understands who tied with who
                    .StartPosition = FormStartPosition.CenterParent
                    .ShowDialog(Me)
                End With
            End While
            ' Athletes whose IDs are in slTieBreakAdjustments are shaded blue and all others are
            ' cleared, so only tie-break-adjusted totals stand out. Skipped when tie breaking was
            ' cancelled.
            If bCancelTieBreaks = False And slTieBreakAdjustments.Count > 0 Then
                For Each cDEAthleteScores As DictionaryEntry In slScores
                    strScores = Split(cDEAthleteScores.Value, strDelim)
                    If slTieBreakAdjustments.ContainsKey(strScores(0)) = False Then
                        DirectCast(objJudgesScores.Controls(strScores(0) & "_Score"), System.Windows.Forms.TextBox).BackColor = Color.Empty
                    Else
                        DirectCast(objJudgesScores.Controls(strScores(0) & "_Score"), System.Windows.Forms.TextBox).BackColor = ColorTranslator.FromHtml("#99e2ff")
                    End If
                Next
            End If


            ' Counts ties still on the card after tie breaking, including ones HasTie passed over
            ' because of 16 placings.
            Dim iTieSkipCount As Integer = 0
            Dim iMaxScore As Integer = GetScoreBounds(Score.Max)
            For Each cDEAthleteScoresFinal As DictionaryEntry In slSortedScores
                ' slTieBreakdets maps a displayed total to the first athlete ID seen with it. A
                ' later athlete with the same total colors both boxes and adds one to the count,
                ' so three athletes on 12 color all three and count 2.
                If slTieBreakdets.ContainsKey(Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).Text)) Then
                    If bAllowFirstOnly = True Then
                        DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).BackColor = ColorTranslator.FromHtml("#ffe38d")
                        DirectCast(objJudgesScores.Controls(slTieBreakdets(Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).Text)) & "_Score"), System.Windows.Forms.TextBox).BackColor = ColorTranslator.FromHtml("#ffe38d")
                    Else
                        DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).BackColor = ColorTranslator.FromHtml("#ff8d8d")
                        DirectCast(objJudgesScores.Controls(slTieBreakdets(Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).Text)) & "_Score"), System.Windows.Forms.TextBox).BackColor = ColorTranslator.FromHtml("#ff8d8d")
                    End If
                    iTieSkipCount = iTieSkipCount + 1
                Else
                    iMaxScore = GetScoreBounds(Score.Max)
                    ' Same tripling as in HasTie: a bound of 40 becomes 120 in fitness mode.
                    If bFitnessScoringMode = True Then iMaxScore = iMaxScore + (iMaxScore * 2)
                    ' A total equal to the maximum is never recorded, so athletes sharing that
                    ' total are not flagged as tied.
                    If Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).Text) <> iMaxScore Then slTieBreakdets.Add(Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScoresFinal.Key & "_Score"), System.Windows.Forms.TextBox).Text), cDEAthleteScoresFinal.Key)
                End If
            Next

            ' No notice in first-only mode; the yellow shading is the only signal.
            If iTieSkipCount > 0 And bAllowFirstOnly = False Then
                Dim frmN As New frmNotification

                With frmN
                    .pbIcon.Image = My.Resources.tie
                    If slTieBreakAdjustments.Count > 0 Then
                        ' For example, 1 gives "1 Tie Remains!" and 3 gives "3 Ties Remain!"; the
                        ' "Found" wording is used when no tie-break adjustments were made.
                        .lblTitle.Text = iTieSkipCount & " Tie" & IIf(iTieSkipCount > 1, "s", "") & " Remain" & IIf(iTieSkipCount = 1, "s", "") & "!"
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbNewLine & _
                                                "includes 16th placings." & vbNewLine & vbNewLine & _
                                                "After clicking 'Submit', the remaining tie" & IIf(iTieSkipCount > 1, "s", "") & " will need to be" & vbNewLine & _
                                                "broken manually in the main 'Enter Scores' dialog."
                    Else
                        .lblTitle.Text = iTieSkipCount & " Tie" & IIf(iTieSkipCount > 1, "s", "") & " Found!"
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbNewLine & _
                                                    "includes 16th placings." & vbNewLine & vbNewLine & _
                                                    "After clicking 'Submit', the tie" & IIf(iTieSkipCount > 1, "s", "") & " will need to be broken" & vbNewLine & _
                                                    "manually in the main 'Enter Scores' dialog."
                    End If
                    .Height = .Height - (.GroupBox1.Height - _
                                    (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                    .StartPosition = FormStartPosition.CenterParent
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .ShowDialog(Me)
                End With
                frmN.Dispose()
            End If

            ' Submit is enabled only here, after a calculation with no check failure.
            btnSave.Enabled = True
        Else
            ' Any failure disables Submit, so totals from an earlier Calculate cannot be saved.
            btnSave.Enabled = False

            ' In fitness mode the round's stored total is blanked for every athlete on the card,
            ' so a combined score is not built from an outdated round total.
            If bFitnessScoringMode = True Then
                Dim cmdFitnessScoringReset As New OleDbCommand
                OleDbCheckConnection()
                cmdFitnessScoringReset.Connection = frmMain.cnEventFile
                'Reset fitness scores to force refresh if scorecard is updated and not all scores are present
                For Each cDE As DictionaryEntry In slScores
                    'Update DB, if we are in Scoring R1 mode OR R2 mode...
                    strScores = Split(cDE.Value, strDelim)

                    If iFitnessScoringRound = 2 Then
                        'Update DB values located in Stat_Score_R2
                        cmdFitnessScoringReset.CommandText = "UPDATE [MW_Registrations] " & _
                                                            "SET [ValroDex_Score_R2] = '' " & _
                                                            "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
                    Else
                        'Update DB values located in Stat_Score_R1
                        cmdFitnessScoringReset.CommandText = "UPDATE [MW_Registrations] " & _
                                                                    "SET [ValroDex_Score_R1] = '' " & _
                                                                    "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
                    End If

                    ' One UPDATE per athlete, keyed by the athlete ID from field 0.
                    cmdFitnessScoringReset.ExecuteNonQuery()
                Next
                cmdFitnessScoringReset = Nothing
            End If
        End If

        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reports whether two athletes share a total that qualifies for tie breaking, and stores that
    ''' total in iTieValue for the caller's loop. Totals are read from the card's _Score boxes in
    ''' athlete-ID order; the list's own values are not used.
    ''' </summary>
    Private Function HasTie(ByRef slCalcScores As SortedList) As Boolean
        Dim slTiedScores As SortedList = New SortedList
        Dim bHasTie As Boolean = False
        ' Totals at or above this limit are never treated as ties.
        Dim iMaxScore As Integer = GetScoreBounds(Score.Max)
        If bFitnessScoringMode = True Then
            'Explanation: Non-Accurate Scoring = MAX Score + (MAX Score * flag (2))
            iMaxScore = iMaxScore + (iMaxScore * 2)
        End If


        'dummy scores should not be counted as ties
        iTieValue = 0
        ' slTiedScores holds each total text seen so far. A repeat counts as a tie only when the
        ' repeating athlete has no judge placing of 16.
        For Each cDEAthleteScores As DictionaryEntry In slCalcScores
            If CInt(Val(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Score"), System.Windows.Forms.TextBox).Text)) < iMaxScore Then
                If slTiedScores.ContainsKey(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Score"), System.Windows.Forms.TextBox).Text) Then
                    'Do not consider DUMMY (16th places filled in for this judging system) = 16
                    If Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Judge1"), System.Windows.Forms.TextBox).Text) <> "16" And _
                       Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Judge2"), System.Windows.Forms.TextBox).Text) <> "16" And _
                       Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Judge3"), System.Windows.Forms.TextBox).Text) <> "16" And _
                       Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Judge4"), System.Windows.Forms.TextBox).Text) <> "16" And _
                       Trim(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Judge5"), System.Windows.Forms.TextBox).Text) <> "16" Then

                        bHasTie = True
                        ' The first qualifying repeat ends the scan; for example, totals 9, 12, 12
                        ' with no 16s set iTieValue to 12.
                        iTieValue = Val(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Score"), System.Windows.Forms.TextBox).Text)
                        Exit For
                    End If
                Else
                    'No Tie yet
                    slTiedScores.Add(DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Score"), System.Windows.Forms.TextBox).Text, DirectCast(objJudgesScores.Controls(cDEAthleteScores.Key & "_Score"), System.Windows.Forms.TextBox).Text)
                End If
            End If
        Next

        Return bHasTie
    End Function

    ''' <summary>
    ''' Submit always pushes totals back to the parent and closes the form.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveScoreCardScores(True)
    End Sub

    ''' <summary>
    ''' Writes every athlete's five placings to MW_Registrations, one UPDATE per athlete keyed by
    ''' the ID in field 0. With True it also pushes each total to the parent score control and
    ''' closes the form; in fitness mode the total goes to the round's column and a combined score
    ''' goes to the parent. With False only the placings are written.
    ''' </summary>
    Public Sub SaveScoreCardScores(ByVal bCopyToMainAndCloseWindow As Boolean)
        Dim slScores As SortedList = New SortedList
        Dim cDEScores As DictionaryEntry
        Dim strScores() As String
        Dim intOverall_Total As Integer = 0
        Dim cmdScoreSave As OleDbCommand = New OleDbCommand
        OleDbCheckConnection()
        cmdScoreSave.Connection = frmMain.cnEventFile

        slScores = objJudgesScores.GetScores()
        For Each cDEScores In slScores
            'Update DB if we are in Overall mode OR ProFinal mode OR Scoring R1 mode OR R2 mode...
            intOverall_Total = 0 'reset to 0
            strScores = Split(cDEScores.Value, strDelim)
            ' Overall and pro-final share the Overall columns and take priority over fitness mode.
            ' Fitness round 2 uses the _R2 columns, and everything else, including fitness round
            ' 1, uses the base judge columns.
            If bOverallMode = True Or bProFinalMode = True Then
                cmdScoreSave.CommandText = "UPDATE [MW_Registrations] " & _
                                            "SET [ValroDex_Overall_Judge1] = '" & MSAccessSafe(strScores(1), True) & "', " & _
                                                "[ValroDex_Overall_Judge2] = '" & MSAccessSafe(strScores(2), True) & "', " & _
                                                "[ValroDex_Overall_Judge3] = '" & MSAccessSafe(strScores(3), True) & "', " & _
                                                "[ValroDex_Overall_Judge4] = '" & MSAccessSafe(strScores(4), True) & "', " & _
                                                "[ValroDex_Overall_Judge5] = '" & MSAccessSafe(strScores(5), True) & "' " & _
                                            "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
            ElseIf bFitnessScoringMode = True And iFitnessScoringRound = 2 Then
                'Update DB values located in Stat_Score_R2
                cmdScoreSave.CommandText = "UPDATE [MW_Registrations] " & _
                                            "SET [ValroDex_Judge1_R2] = '" & MSAccessSafe(strScores(1), True) & "', " & _
                                                "[ValroDex_Judge2_R2] = '" & MSAccessSafe(strScores(2), True) & "', " & _
                                                "[ValroDex_Judge3_R2] = '" & MSAccessSafe(strScores(3), True) & "', " & _
                                                "[ValroDex_Judge4_R2] = '" & MSAccessSafe(strScores(4), True) & "', " & _
                                                "[ValroDex_Judge5_R2] = '" & MSAccessSafe(strScores(5), True) & "' " & _
                                            "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
            Else
                'Update DB values located in Stat_Score_R1
                cmdScoreSave.CommandText = "UPDATE [MW_Registrations] " & _
                                            "SET [ValroDex_Judge1] = '" & MSAccessSafe(strScores(1), True) & "', " & _
                                                "[ValroDex_Judge2] = '" & MSAccessSafe(strScores(2), True) & "', " & _
                                                "[ValroDex_Judge3] = '" & MSAccessSafe(strScores(3), True) & "', " & _
                                                "[ValroDex_Judge4] = '" & MSAccessSafe(strScores(4), True) & "', " & _
                                                "[ValroDex_Judge5] = '" & MSAccessSafe(strScores(5), True) & "' " & _
                                            "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
            End If
            ' Runs before any total is handled, so the placings are stored even when
            ' bCopyToMainAndCloseWindow is False.
            cmdScoreSave.ExecuteNonQuery()

            If bCopyToMainAndCloseWindow = True Then
                'Only update the OPF form and total in DB if this is set to TRUE.
                'Otherwise, we are just updating the DB (so that changes to this value are reflected immediately when the OPF is loaded)

                'Calculate OPF values (to prevent INT formatting if textbox value is something like "***")
                intOverall_Total = CalcScore_5(CInt(Val(strScores(1))), _
                                                          CInt(Val(strScores(2))), _
                                                          CInt(Val(strScores(3))), _
                                                          CInt(Val(strScores(4))), _
                                                          CInt(Val(strScores(5))))

                'confirm the value displayed here is the same value as here (since OPF textbox gets value calculated during LOSTFOCUS() sub)
                If intOverall_Total <> CInt(Val(DirectCast(objJudgesScores.Controls(strScores(0) & "_Score"), System.Windows.Forms.TextBox).Text)) Then
                    ' The displayed total wins when it differs; for example, a computed 12 with 11
                    ' shown on the card stores 11.
                    intOverall_Total = Val(DirectCast(objJudgesScores.Controls(strScores(0) & "_Score"), System.Windows.Forms.TextBox).Text)
                End If

                If bFitnessScoringMode = True Then
                    'Make sure we update the DB if we need to
                    If iFitnessScoringRound = 2 Then
                        cmdScoreSave.CommandText = "UPDATE [MW_Registrations] " & _
                                                    "SET [ValroDex_Score_R2] = '" & MSAccessSafe(intOverall_Total, True) & "' " & _
                                                    "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
                    Else
                        cmdScoreSave.CommandText = "UPDATE [MW_Registrations] " & _
                                                    "SET [ValroDex_Score_R1] = '" & MSAccessSafe(intOverall_Total, True) & "' " & _
                                                    "WHERE [ID] = " & MSAccessSafe(strScores(0), True)
                    End If

                    ' Here the round total reaches only the database; the parent's box is filled
                    ' further down from both rounds.
                    cmdScoreSave.ExecuteNonQuery()
                Else
                    'Update OPF form
                    DirectCast(objParent.Controls(Trim(strScores(0)) & "_Score"), System.Windows.Forms.TextBox).Text = intOverall_Total
                End If
            End If

            If bFitnessScoringMode = True And bCopyToMainAndCloseWindow = True Then
                'Update "postfix" Ranks
                'Rank the athlete based on their SCORE, not the "MW_ATH_Rank" field in the DB
                Dim strScoreR1 As String = ""
                Dim strScoreR2 As String = ""
                Dim drnScoresItem As OleDbDataReader
                Dim intFinalTotalScore As Integer

                ' Reads the row back after the round total was written above, so the just-saved
                ' round is included.
                cmdScoreSave.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strScores(0), True)

                drnScoresItem = cmdScoreSave.ExecuteReader
                ' If several rows match, the last row's values win; a DBNull leaves that string
                ' blank.
                While drnScoresItem.Read
                    If IsDBNull(drnScoresItem("ValroDex_Score_R1")) = False Then
                        strScoreR1 = Trim(drnScoresItem("ValroDex_Score_R1").ToString)
                    End If
                    If IsDBNull(drnScoresItem("ValroDex_Score_R2")) = False Then
                        strScoreR2 = Trim(drnScoresItem("ValroDex_Score_R2").ToString)
                    End If
                End While
                drnScoresItem.Close()

                ' A combined score is shown only once both rounds have a stored total; until then
                ' the parent box is left unchanged.
                If Trim(strScoreR1) <> "" And Trim(strScoreR2) <> "" Then
                    'Calculate New Score
                    intFinalTotalScore = CalculateFitnessScore(strScoreR1, strScoreR2)

                    'Update OPF form
                    DirectCast(objParent.Controls(Trim(strScores(0)) & "_Score"), System.Windows.Forms.TextBox).Text = intFinalTotalScore
                End If
            End If
        Next

        cmdScoreSave = Nothing

        If bCopyToMainAndCloseWindow = True Then
            Me.Close()
        End If
    End Sub

    Private Sub pnContainer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnContainer.Scroll
        ' Redraws the panel contents on each scroll step.
        pnContainer.Refresh()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The designer also makes this the CancelButton, so Esc closes the form the same way.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sorts the five placings ascending and sums them; when GetDropHighLow returns "1" the lowest
    ''' and highest are dropped. For example, 3,1,2,5,4 gives 2+3+4 = 9 with dropping and 15
    ''' without. Callers pass integers, which become strings for these parameters and go back
    ''' through Val.
    ''' </summary>
    Private Function CalcScore_5(ByVal strJudge1Score As String, ByVal strJudge2Score As String, ByVal strJudge3Score As String, ByVal strJudge4Score As String, ByVal strJudge5Score As String) As Integer
        Dim colScores As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Dim iJudge1 As Integer = Val(strJudge1Score)
        Dim iJudge2 As Integer = Val(strJudge2Score)
        Dim iJudge3 As Integer = Val(strJudge3Score)
        Dim iJudge4 As Integer = Val(strJudge4Score)
        Dim iJudge5 As Integer = Val(strJudge5Score)

        Dim iTotal As Integer = 0

        colScores.Add(iJudge1) : colScores.Add(iJudge2) : colScores.Add(iJudge3) : colScores.Add(iJudge4) : colScores.Add(iJudge5)

        colScores.Sort()

        ' A blank or non-numeric placing counts as 0 and sorts first, so with dropping it is the
        ' one discarded.
        If GetDropHighLow() = "1" Then
            iTotal = iTotal + colScores(1)
            iTotal = iTotal + colScores(2)
            iTotal = iTotal + colScores(3)
        Else
            iTotal = iTotal + colScores(0)
            iTotal = iTotal + colScores(1)
            iTotal = iTotal + colScores(2)
            iTotal = iTotal + colScores(3)
            iTotal = iTotal + colScores(4)
        End If
        Return iTotal
    End Function

    Private Sub btnAutoFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAutoFill.Click
        Try
            ' Set before filling so that FormClosing cancels the Close at the end of this
            ' handler; it is cleared again if the fill throws.
            bPreventFormClose = True
            objJudgesScores.SetUnplacedAthletes()
        Catch ex As Exception
            bPreventFormClose = False
        End Try
        Me.Close()
    End Sub

    Private Sub btnTestJudgeScores_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestJudgeScores.Click
        Try
            bPreventFormClose = True

            ' The test form gets this form's parent, modes, class and athlete list so it works on
            ' the same class.
            Dim frmTestJudges As New frmJudgesScorecards_Test
            With frmTestJudges
                'Pass current scorecard values to the frmJudgesScorecards_Tests form
                .objParent = Me.objParent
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

    Private Sub timerTestJudges_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerTestJudges.Tick
        ' Alternates on every timer tick (1000 ms per the designer) between the default control
        ' color and a highlight, with Tag remembering the current phase.
        If btnTestJudgeScores.Tag = "BLINK" Then
            btnTestJudgeScores.Tag = ""
            btnTestJudgeScores.BackColor = Color.FromKnownColor(KnownColor.Control)
        Else
            btnTestJudgeScores.Tag = "BLINK"
            btnTestJudgeScores.BackColor = ColorTranslator.FromHtml("#ffe4c2")
        End If
    End Sub

End Class
