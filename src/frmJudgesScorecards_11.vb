Imports System.Data.OleDb

''' <summary>
''' Hosts one ucScoreCardClass_11 inside pnContainer and checks and saves its eleven-judge placings.
''' The caller must set objParent, slClassAthletes and the mode fields before the form loads,
''' because Load builds the score card from them. Calculate validates every judge's placings, writes
''' totals into the card's "_Score" boxes, runs tie breaking and enables Submit only on success.
''' Submit saves placings to MW_Registrations and copies totals back to objParent.
''' </summary>
Public Class frmJudgesScorecards_11

    ''' <summary>
    ''' Used twice: its ancestor six Parent levels up is cast to frmEnterScores for positioning and
    ''' the test-judge flag, and on save its child "&lt;athlete ID&gt;_Score" text boxes receive the
    ''' totals.
    ''' </summary>
    Public objParent As ucScoreClass = Nothing
    ''' <summary>
    ''' In overall mode the score card's keys have the form "prefix|index" rather than a plain
    ''' index, the Overall_Judge columns are written, and the test-judge button is hidden.
    ''' </summary>
    Public bOverallMode As Boolean = False
    Public bProFinalMode As Boolean = False
    Public bFitnessScoringMode As Boolean = False
    Public iFitnessScoringRound As Integer = 1
    Public strClassIndex As String = ""
    Public strClassName As String = ""
    ''' <summary>
    ''' Looked up by the same index keys that the score card returns; each value is split on
    ''' strDelim, and field 1 is read as the athlete's class name for the incomplete-scores message.
    ''' </summary>
    Public slClassAthletes As SortedList = Nothing
    ''' <summary>
    ''' Created in Load. The rest of the form reads and colours its child text boxes by name
    ''' ("&lt;athlete ID&gt;_Score", "&lt;athlete ID&gt;_Judge1".."_Judge11"), so those names are a
    ''' contract with the card.
    ''' </summary>
    Public objJudgesScores As ucScoreCardClass_11
    ''' <summary>
    ''' Public so frmBreakTies, which receives frmParent = Me, can reach it. It is reset on every
    ''' Calculate and is the only exit from the tie loop besides HasTie returning False.
    ''' </summary>
    Public bCancelTieBreaks As Boolean = False
    ''' <summary>
    ''' Field separator inside every score string: element 0 is the athlete ID and elements 1 to 11
    ''' are the judges' placings.
    ''' </summary>
    Private strDelim As String = Chr(25)
    Private bChangesMade As Boolean = False
    ''' <summary>
    ''' Running vertical offset for controls added to pnContainer; after Load it equals the score
    ''' card's height and drives the form height.
    ''' </summary>
    Private iY As Double = 0
    ''' <summary>
    ''' Saved on Deactivate and restored on Activated, so the panel keeps its place when a child
    ''' dialog takes focus.
    ''' </summary>
    Private dScrollPosition As Double = 0
    ''' <summary>
    ''' Set by the Auto-Fill and Test buttons, whose handlers end with a Close that would otherwise
    ''' close this dialog; FormClosing consumes it once.
    ''' </summary>
    Private bPreventFormClose As Boolean = False
    Private bActivated As Boolean = False
    ''' <summary>
    ''' Written only by HasTie: the total shared by the first breakable tie, or 0 when none is
    ''' found.
    ''' </summary>
    Private iTieValue As Integer = 0

    ''' <summary>
    ''' Runs on every activation; only the first one resizes and centres the form.
    ''' </summary>
    Private Sub frmJudgesScorecards_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' The ScrollProperties.Value setter throws when the saved value is outside the current
        ' scroll range, so the failure is swallowed and the panel keeps its scroll.
        If dScrollPosition > 0 Then
            Try
                pnContainer.VerticalScroll.Value = dScrollPosition
            Catch ex As Exception

            End Try
        End If

        ' bActivated limits the screen fit and centring to the first activation, so a user's later
        ' move of the window is not undone.
        If Not bActivated Then
            '---------------------------------------
            'Make sure window is inside the screen
            '---------------------------------------
            Try
                If Me.Height > My.Computer.Screen.WorkingArea.Height Then
                    Me.Height = My.Computer.Screen.WorkingArea.Height
                End If
                ' Centres this form over the frmEnterScores found six Parent levels above
                ' objParent. If that chain or cast fails, the catch leaves the default position.
                Me.Location = New Point((CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.X + (CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Width / 2)) - (Me.Width / 2), (CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.Y + (CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Height / 2)) - (Me.Height / 2))
            Catch ex As Exception

            End Try

            bActivated = True

        End If

    End Sub

    Private Sub frmJudgesScorecards_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Focus goes to the panel before its scroll value is captured for the next Activated.
        pnContainer.Focus()
        dScrollPosition = pnContainer.VerticalScroll.Value
    End Sub

    ''' <summary>
    ''' Cancels exactly one close after Auto-Fill or Test Judge Scores, then re-evaluates whether
    ''' the Test button should blink.
    ''' </summary>
    Private Sub frmJudgesScorecards_11_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If bPreventFormClose Then
            ' Cancelling here keeps the dialog open although the clicked button's handler
            ' asked to close it.
            e.Cancel = True
            ' Reset at once so the next close, such as Cancel or Submit, goes through.
            bPreventFormClose = False
            ' Test scores may have been entered in the dialog just closed, so the blink starts or
            ' stops according to whether any are still missing for this class and round.
            If CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges And Not bOverallMode Then
                If modCommon.TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) Then
                    timerTestJudges.Start()
                Else
                    timerTestJudges.Stop()
                    ' Clearing the Tag puts the blink toggle back at its first state, so a later
                    ' Start begins with the highlight colour.
                    btnTestJudgeScores.Tag = ""
                    btnTestJudgeScores.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the single score card from the public fields, sizes the form and sets up the helper
    ''' buttons; nothing is shown when slClassAthletes is Nothing.
    ''' </summary>
    Private Sub frmJudgesScorecards_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim intCount As Integer
        intCount = 0

        If Not slClassAthletes Is Nothing Then

            '------------------
            'Load Judges Box
            '------------------
            objJudgesScores = New ucScoreCardClass_11

            With objJudgesScores
                ' Example: index "3" and name "Juniors" give the heading "#3. Juniors"; fitness
                ' mode appends the round label.
                .strClassName = "#" & strClassIndex & ". " & strClassName

                If bFitnessScoringMode Then
                    ' Round 2 is labelled ROUTINE; any other round number is labelled TWO-PIECE.
                    .strClassName = .strClassName & " *ROUND " & iFitnessScoringRound & IIf(iFitnessScoringRound = 2, " - ROUTINE", " - TWO-PIECE") & "*"
                    .bFitnessScoringMode = bFitnessScoringMode
                    .iFitnessScoringRound = iFitnessScoringRound
                End If

                .slAthletes = slClassAthletes
                .bOverallMode = bOverallMode
                .bProFinalMode = bProFinalMode
                .Location = New Point(0, iY)
                ' Leaves room for the panel's vertical scrollbar so the card never needs a
                ' horizontal scrollbar.
                .Width = pnContainer.Width - SystemInformation.VerticalScrollBarWidth - 5
            End With

            pnContainer.Controls.Add(objJudgesScores)
            ' With one card added, iY becomes its height, which feeds the height calculation
            ' below.
            iY = iY + objJudgesScores.Height

        End If

        bChangesMade = False

        '---------------------------
        'Define form height
        '---------------------------
        intCount = iY + btnSave.Height + 75
        ' Height is the card height plus the button row plus 75, capped at 800; beyond that the
        ' AutoScroll panel scrolls. Example: a 500 pixel card with 36 pixel buttons gives 611.
        If intCount > 800 Then
            Me.Height = 800
        Else
            Me.Height = intCount
        End If

        ' Auto-Fill is offered only for classes of more than 15 athletes.
        If slClassAthletes.Count > 15 Then
            btnAutoFill.Visible = True
        Else
            btnAutoFill.Visible = False
            ' With Auto-Fill hidden, the Test button takes its bottom-left slot so no gap is left.
            btnTestJudgeScores.Location = New Point(btnAutoFill.Location.X, btnAutoFill.Location.Y)
        End If

        ' The Test button exists only when the parent scoring form has test judges and the form is
        ' not in overall mode; otherwise it starts blinking if test scores are missing.
        If Not CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bHasTestJudges Or bOverallMode Then
            btnTestJudgeScores.Visible = False
        Else
            If modCommon.TestJudgeScoresMissing(slClassAthletes, bFitnessScoringMode, iFitnessScoringRound) Then
                timerTestJudges.Start()
            Else
                timerTestJudges.Stop()
            End If
        End If

        Me.Cursor = Cursors.Default
        ' Lets the cursor change paint before the dialog becomes interactive.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Validates all placings in three passes: blanks, then per-judge duplicates, then gaps. It
    ''' writes totals into the card, loops through tie breaking, highlights ties that remain, and
    ''' enables Submit only when every check passes. On any failure the card's scores are blanked,
    ''' and in fitness mode the stored round score is cleared as well.
    ''' </summary>
    Private Sub btnCalculate_Click(sender As Object, e As EventArgs) Handles btnCalculate.Click

        Dim slScores As SortedList
        Dim slCalcScores As SortedList
        Dim slScoresList As SortedList
        Dim slIncomplete As SortedList
        Dim slJudgePlacings As SortedList
        Dim arrFields As String() = Nothing
        Dim arr_ClassArray As String()
        Dim bFailedPlacings As Boolean = False
        Dim CalcScores As DictionaryEntry
        Dim CalcScores2 As DictionaryEntry
        Dim objClassFields As DictionaryEntry
        Dim iPlace As Integer
        Dim strAthlete As String
        Dim strJudge1 As String
        Dim strJudge2 As String
        Dim strJudge3 As String
        Dim strJudge4 As String
        Dim strJudge5 As String
        Dim strJudge6 As String
        Dim strJudge7 As String
        Dim strJudge8 As String
        Dim strJudge9 As String
        Dim strJudge10 As String
        Dim strJudge11 As String
        Dim strClass As String
        Dim strMessage As String = ""
        Dim iScore As Integer
        Dim strTemp As String
        Dim iIndex As Double
        Dim slTieScores As SortedList
        Dim slTieAdjustments As SortedList
        Dim frmError As frmNotification
        Dim oDE As DictionaryEntry
        Dim slJudge As SortedList
        Dim intJudge As Integer
        Dim frmTieBreaker As frmBreakTies
        Dim slTieDetails As SortedList
        Dim tieScoreBounds As Integer
        Dim TieDE As DictionaryEntry
        Dim frmTies As frmNotification
        Dim iTieErrors As Integer
        Dim bIsCMorWBF As Boolean

        Me.Cursor = Cursors.WaitCursor

        '------------------------------------------
        'Calculate scores via passing score array
        '------------------------------------------
        slScores = objJudgesScores.GetScores()
        ' Totals keyed by athlete ID. They are pushed into the card's "_Score" boxes before tie
        ' checks, because HasTie reads those boxes.
        slCalcScores = New SortedList()
        slScoresList = New SortedList()

        '----------------------------------------------------------
        'Load temp sorted list with possible choices (Judge drop)
        '----------------------------------------------------------
        For Each CalcScores2 In slScores
            arr_ClassArray = Split(CalcScores2.Value, strDelim)
            ' Maps each athlete ID to an empty string, so SetScores with this list blanks every
            ' score box after a failed check.
            slScoresList.Add(Trim(arr_ClassArray(0)), "")
        Next CalcScores2

        ' In overall mode this only leaves arrFields holding the last key's parts; the main loop
        ' splits each key again.
        For Each CalcScores2 In slScores
            If bOverallMode Then arrFields = Split(CalcScores2.Key, "|")
        Next CalcScores2

        iIndex = 0
        strTemp = ""
        strAthlete = ""
        strClass = ""
        strJudge1 = ""
        strJudge2 = ""
        strJudge3 = ""
        strJudge4 = ""
        strJudge5 = ""
        strJudge6 = ""
        strJudge7 = ""
        strJudge8 = ""
        strJudge9 = ""
        strJudge10 = ""
        strJudge11 = ""
        slJudgePlacings = New SortedList
        iScore = 0
        slIncomplete = New SortedList
        For Each CalcScores In slScores
            ' Each value is "ID" followed by eleven placings, joined by strDelim; blank fields
            ' stay as empty strings after Trim.
            arr_ClassArray = Split(CalcScores.Value, strDelim)

            If bOverallMode Then
                arrFields = Split(CalcScores.Key, "|")
                ' Overall keys are "prefix|index". The numeric index, together with the prefix,
                ' rebuilds the slClassAthletes key below.
                iIndex = Val(Trim(arrFields(1)))
            Else
                iIndex = CalcScores.Key
            End If

            ' strTemp is not read again in this method.
            strTemp = iIndex
            strAthlete = Trim(arr_ClassArray(0))
            strJudge1 = Trim(arr_ClassArray(1))
            strJudge2 = Trim(arr_ClassArray(2))
            strJudge3 = Trim(arr_ClassArray(3))
            strJudge4 = Trim(arr_ClassArray(4))
            strJudge5 = Trim(arr_ClassArray(5))
            strJudge6 = Trim(arr_ClassArray(6))
            strJudge7 = Trim(arr_ClassArray(7))
            strJudge8 = Trim(arr_ClassArray(8))
            strJudge9 = Trim(arr_ClassArray(9))
            strJudge10 = Trim(arr_ClassArray(10))
            strJudge11 = Trim(arr_ClassArray(11))

            '-----------------------
            'Calculate the score...
            '-----------------------
            iScore = CalcScore_11(CInt(Val(strJudge1)),
                                    CInt(Val(strJudge2)),
                                    CInt(Val(strJudge3)),
                                    CInt(Val(strJudge4)),
                                    CInt(Val(strJudge5)),
                                    CInt(Val(strJudge6)),
                                    CInt(Val(strJudge7)),
                                    CInt(Val(strJudge8)),
                                    CInt(Val(strJudge9)),
                                    CInt(Val(strJudge10)),
                                    CInt(Val(strJudge11)))


            ' Add throws if two rows share an athlete ID, so IDs must be unique within the card.
            slCalcScores.Add(strAthlete, iScore)

            '--------------------------------------------------------------
            'Store incomplete scores info for error processing afterwards
            '--------------------------------------------------------------
            If bOverallMode Then
                ' The key is rebuilt as "prefix|index" to find the athlete's class name for the
                ' error text.
                arr_ClassArray = Split(slClassAthletes(Trim(arrFields(0)) & "|" & iIndex.ToString), strDelim)
            Else
                arr_ClassArray = Split(slClassAthletes(iIndex), strDelim)
            End If


            strClass = Trim(arr_ClassArray(1))
            ' Any one blank judge marks the athlete incomplete, keyed by index so the message
            ' lists athletes in index order.
            If Trim(strJudge1) = "" Or
                    Trim(strJudge2) = "" Or
                    Trim(strJudge3) = "" Or
                    Trim(strJudge4) = "" Or
                    Trim(strJudge5) = "" Or
                    Trim(strJudge6) = "" Or
                    Trim(strJudge7) = "" Or
                    Trim(strJudge8) = "" Or
                    Trim(strJudge9) = "" Or
                    Trim(strJudge10) = "" Or
                    Trim(strJudge11) = "" Then
                slIncomplete.Add(iIndex, strClass)
            End If

            '-------------------------------
            'Store for duplicate detection
            '-------------------------------
            If slJudgePlacings.ContainsKey(1) Then slJudgePlacings.Item(1) = slJudgePlacings.Item(1) & strDelim & strJudge1 Else slJudgePlacings.Add(1, strJudge1)
            ' Builds one delimited column per judge, listing that judge's placings for every
            ' athlete in slScores order. For example, judge 2 with three athletes ends as "1",
            ' "3", "2" joined by strDelim, ready for the duplicate and gap checks.
            If slJudgePlacings.ContainsKey(2) Then slJudgePlacings.Item(2) = slJudgePlacings.Item(2) & strDelim & strJudge2 Else slJudgePlacings.Add(2, strJudge2)
            If slJudgePlacings.ContainsKey(3) Then slJudgePlacings.Item(3) = slJudgePlacings.Item(3) & strDelim & strJudge3 Else slJudgePlacings.Add(3, strJudge3)
            If slJudgePlacings.ContainsKey(4) Then slJudgePlacings.Item(4) = slJudgePlacings.Item(4) & strDelim & strJudge4 Else slJudgePlacings.Add(4, strJudge4)
            If slJudgePlacings.ContainsKey(5) Then slJudgePlacings.Item(5) = slJudgePlacings.Item(5) & strDelim & strJudge5 Else slJudgePlacings.Add(5, strJudge5)
            If slJudgePlacings.ContainsKey(6) Then slJudgePlacings.Item(6) = slJudgePlacings.Item(6) & strDelim & strJudge6 Else slJudgePlacings.Add(6, strJudge6)
            If slJudgePlacings.ContainsKey(7) Then slJudgePlacings.Item(7) = slJudgePlacings.Item(7) & strDelim & strJudge7 Else slJudgePlacings.Add(7, strJudge7)
            If slJudgePlacings.ContainsKey(8) Then slJudgePlacings.Item(8) = slJudgePlacings.Item(8) & strDelim & strJudge8 Else slJudgePlacings.Add(8, strJudge8)
            If slJudgePlacings.ContainsKey(9) Then slJudgePlacings.Item(9) = slJudgePlacings.Item(9) & strDelim & strJudge9 Else slJudgePlacings.Add(9, strJudge9)
            If slJudgePlacings.ContainsKey(10) Then slJudgePlacings.Item(10) = slJudgePlacings.Item(10) & strDelim & strJudge10 Else slJudgePlacings.Add(10, strJudge10)
            If slJudgePlacings.ContainsKey(11) Then slJudgePlacings.Item(11) = slJudgePlacings.Item(11) & strDelim & strJudge11 Else slJudgePlacings.Add(11, strJudge11)

        Next CalcScores

        '-------------------------------
        'Error-check incomplete scores
        '-------------------------------
        If slIncomplete.Count > 0 Then

            '---------------------------------------------------
            'DISPLAY ERROR message with incomplete scores info
            '---------------------------------------------------
            bFailedPlacings = True
            ' One line per incomplete athlete, for example "#4 - Juniors".
            strMessage = ""
            For Each objClassFields In slIncomplete
                strMessage = strMessage & "#" & CType(objClassFields.Key, Integer) & " - " & objClassFields.Value & vbNewLine
            Next objClassFields

            '---------------------------------------------------
            'Defects the "CalcScores" object (it grabs
            'ALL scores, rather than just those selected)
            '---------------------------------------------------
            objJudgesScores.SetScores(slScoresList)

            '---------------------------
            'Create and setup the form
            '---------------------------
            frmError = New frmNotification

            With frmError
                .pbIcon.Image = My.Resources.error_64
                ' Makes the title plural when more than one athlete is incomplete.
                .lblTitle.Text = "Incomplete scores for athlete" & IIf(slIncomplete.Count > 1, "s", "")
                .lblMessage.Text = strMessage

                '---------------------------
                'Resize Window to fit msg
                '---------------------------
                .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25

                .StartPosition = FormStartPosition.CenterParent
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                .ShowDialog(Me)
            End With
            frmError.Dispose()

        End If

        '----------------------
        'Error-check scores
        '----------------------
        If Not bFailedPlacings Then
            ' Judges are checked in order 1 to 11; the first failure sets bFailedPlacings and the
            ' judges after it are skipped.
            For intJudge = 1 To 11
                If Not bFailedPlacings Then

                    slJudge = New SortedList
                    ' Splits this judge's column back into one placing per athlete.
                    arr_ClassArray = Split(slJudgePlacings.Item(intJudge), strDelim)

                    '-------------------------------------------------------
                    'Check for out-of-range, duplicate or blank placing
                    '-------------------------------------------------------
                    For Each strValue As String In arr_ClassArray

                        '----------------------------------------------------------
                        'If this place has been already placed, register an ERROR
                        '----------------------------------------------------------
                        If slJudge.ContainsKey(strValue) And Not Val(strValue) = 16 Then

                            bFailedPlacings = True
                            ' Blanks the card's scores so totals from an earlier Calculate are not
                            ' kept beside bad placings.
                            objJudgesScores.SetScores(slScoresList)

                            '---------------------------------------------------------
                            'Show an error msg because a placing is duplicated
                            '---------------------------------------------------------
                            frmError = New frmNotification
                            With frmError
                                .pbIcon.Image = My.Resources.error_64
                                .lblTitle.Text = "Error with Judge #" & intJudge & " Scores"
                                .lblMessage.Text = "Duplicate scores values found (""" & strValue & """)"

                                '---------------------------
                                'Resize Window to fit msg
                                '---------------------------
                                .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                                .StartPosition = FormStartPosition.CenterParent
                                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                                .ShowDialog(Me)
                            End With
                            frmError.Dispose()
                            Exit For

                        Else

                            '---------------------------------------------------------
                            'Otherwise, make this place as already selected...
                            '---------------------------------------------------------
                            If Val(strValue) = 16 Then
                                ' The first 16 is recorded, which satisfies the gap check for
                                ' place 16; later 16s are skipped because Add would throw on a
                                ' repeated key.
                                If Not slJudge.ContainsKey(strValue) Then slJudge.Add(strValue, strValue)
                            Else
                                slJudge.Add(strValue, strValue)
                            End If

                        End If

                    Next strValue

                    '---------------------------------------------
                    'Check to see if all places are contiguous
                    '---------------------------------------------
                    If Not bFailedPlacings Then

                        ' Every place from 1 up to the athlete count, capped at 16, must be
                        ' present for this judge. Example: with five athletes, "1", "2", "3", "5",
                        ' "16" fails because "4" is missing.
                        For iPlace = 1 To arr_ClassArray.Length

                            If iPlace <= 16 Then

                                ' Keys are the trimmed strings as typed, so a placing entered as
                                ' "01" does not satisfy place 1.
                                If Not slJudge.ContainsKey(iPlace.ToString) Then

                                    bFailedPlacings = True
                                    objJudgesScores.SetScores(slScoresList)

                                    '----------------------------------------------------
                                    'Show an error msg because placings are incontiguous
                                    '----------------------------------------------------
                                    frmError = New frmNotification
                                    With frmError

                                        .pbIcon.Image = My.Resources.error_64
                                        .lblTitle.Text = "Error with Judge #" & intJudge & " Scores"
                                        .lblMessage.Text = "Incontiguous score values"

                                        '---------------------------
                                        'Resize Window to fit msg
                                        '---------------------------
                                        .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                                        .StartPosition = FormStartPosition.CenterParent
                                        .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                                        .ShowDialog(Me)
                                    End With
                                    frmError.Dispose()
                                    Exit For

                                End If

                            End If

                        Next iPlace

                    End If
                End If

            Next intJudge

        End If

        ' Reached only when every judge passed the blank, duplicate and gap checks.
        If Not bFailedPlacings Then

            '----------------------
            'Extract tie scores...
            '----------------------
            slTieAdjustments = New SortedList
            ' Maps a score text to the first athlete ID holding it. It is used after tie breaking
            ' to find ties that remain.
            slTieScores = New SortedList
            bIsCMorWBF = False


            '---------------------------------------------------------------------------
            'Save Calculated Scores: Needed for break ties
            '---------------------------------------------------------------------------
            objJudgesScores.SetScores(slCalcScores)

            ' Tie breaking is on by default and is turned off below only for the two class names
            ' matched in pro mode.
            bCancelTieBreaks = False

            If frmMain.bIFBBProMode Then

                ' For these classes in IFBB pro mode, automatic tie breaking is skipped entirely.
                ' Any ties are later coloured yellow instead of red, and no message is shown.
                If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                    bCancelTieBreaks = True
                    bIsCMorWBF = True
                End If

            End If

            ' HasTie sets iTieValue as a side effect. Nothing in this loop body changes the scores
            ' or the flag, so the loop ends only when frmBreakTies changes the card's score boxes
            ' or sets bCancelTieBreaks through frmParent.
            Do While HasTie(slCalcScores) And Not bCancelTieBreaks

                '--------------------------------------------
                'Grab place(s) selection from each tied item
                '--------------------------------------------
                slTieDetails = New SortedList
                ' Collects every athlete whose total equals iTieValue, giving the full set tied at
                ' that score.
                For Each TieDE In slCalcScores

                    '------------------------------------------------------------------
                    'Make sure the current item under review is in the same placing
                    '------------------------------------------------------------------
                    If CInt(Val(TieDE.Value)) = CInt(Val(iTieValue)) Then
                        slTieDetails.Add(TieDE.Key, TieDE.Key)
                    End If
                Next TieDE


                '----------------------------------------------------------------
                'BREAK TIE LEFTOVERS
                '----------------------------------------------------------------
                frmTieBreaker = New frmBreakTies

                ' The tie dialog receives the live slCalcScores and slTieAdjustments by reference,
                ' so adjustments it records build up across passes of the loop.
                With frmTieBreaker
                    .frmParent = Me
                    .Text = "Tie Breaker - [" & strClassName & "]"
                    .slCalcScores = slCalcScores
                    .slAdjustments = slTieAdjustments
                    .slTieDetails = slTieDetails
                    .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                    .ShowDialog(Me)
                End With

            Loop 'Has tie

            '-------------------------------------------------------
            'Highlight adjusted tie breakers in the score fields
            '-------------------------------------------------------
            If Not bCancelTieBreaks And slTieAdjustments.Count > 0 Then
                ' Athletes whose IDs are keys in slTieAdjustments get a blue score box; all other
                ' score boxes are reset to the default colour.
                For Each oDE In slScores

                    '-------------------------------------------------------
                    'Grab and parse out the scores for each athlete
                    '-------------------------------------------------------
                    arr_ClassArray = Split(oDE.Value, strDelim)

                    If Not slTieAdjustments.ContainsKey(arr_ClassArray(0)) Then
                        CType(Me.objJudgesScores.Controls.Item(arr_ClassArray(0) & "_Score"), TextBox).BackColor = Color.Empty
                    Else
                        CType(Me.objJudgesScores.Controls.Item(arr_ClassArray(0) & "_Score"), TextBox).BackColor = System.Drawing.ColorTranslator.FromHtml("#99e2ff")
                    End If

                Next oDE
            End If

            '------------------------------------------------------------------
            'Check for any errors in placings; display tie errors if needed
            '------------------------------------------------------------------
            iTieErrors = 0
            ' Scores equal to this maximum are not treated as ties below; in fitness mode the
            ' bound is tripled to match HasTie.
            tieScoreBounds = modCommon.GetScoreBounds(modCommon.Score.Max)

            ' Runs even after cancelled tie breaking, so any athletes who still share a score are
            ' coloured and counted.
            For Each TieDE In slCalcScores

                ' Reads the score from the text box, which tie breaking may have changed, rather
                ' than from slCalcScores.
                If slTieScores.ContainsKey(Trim(CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).Text)) Then

                    '-------------------------------------------
                    'Highlight both scores of the remaining tie
                    '-------------------------------------------
                    If bIsCMorWBF Then
                        ' Yellow marks a tie left for manual breaking in the classes that skip
                        ' automatic tie breaking.
                        CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).BackColor = System.Drawing.ColorTranslator.FromHtml("#ffe38d")
                        ' The partner is the first athlete stored under the same score text. Three
                        ' athletes on one score therefore colour the first with each later one,
                        ' giving iTieErrors 2.
                        CType(Me.objJudgesScores.Controls.Item(slTieScores.Item(Trim(CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).Text)) & "_Score"), TextBox).BackColor = System.Drawing.ColorTranslator.FromHtml("#ffe38d")
                    Else
                        ' Red marks every other remaining tie, including those HasTie skipped
                        ' because a 16th placing was involved.
                        CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).BackColor = System.Drawing.ColorTranslator.FromHtml("#ff8d8d")
                        CType(Me.objJudgesScores.Controls.Item(slTieScores.Item(Trim(CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).Text)) & "_Score"), TextBox).BackColor = System.Drawing.ColorTranslator.FromHtml("#ff8d8d")
                    End If

                    ' Counts each later athlete matching an earlier score, not distinct tied
                    ' groups.
                    iTieErrors = iTieErrors + 1
                Else
                    tieScoreBounds = modCommon.GetScoreBounds(modCommon.Score.Max)
                    If bFitnessScoringMode Then
                        ' Example: a bound of B becomes B + 2B = 3B in fitness mode.
                        tieScoreBounds = tieScoreBounds + (tieScoreBounds * 2)
                    End If

                    ' CDbl throws if the score box holds non-numeric text.
                    If CDbl(Trim(CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).Text)) <> tieScoreBounds Then
                        slTieScores.Add(Trim(CType(Me.objJudgesScores.Controls.Item(TieDE.Key & "_Score"), TextBox).Text), TieDE.Key)
                    End If
                End If 'Score collection container check
            Next TieDE

            ' The message is suppressed for the classes that skip automatic tie breaking; their
            ' ties stay coloured only.
            If iTieErrors > 0 And Not bIsCMorWBF Then

                frmTies = New frmNotification
                With frmTies
                    .pbIcon.Image = My.Resources.tie

                    ' The wording depends on whether some ties were already broken: "Remain"
                    ' versus "Found".
                    If slTieAdjustments.Count > 0 Then
                        .lblTitle.Text = iTieErrors & " Tie" & IIf(iTieErrors > 1, "s", "") & " Remain" & IIf(iTieErrors = 1, "s", "") & "!"
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbNewLine & "includes 16th placings." & vbNewLine & vbNewLine & "After clicking 'Submit', the remaining tie" & IIf(iTieErrors > 1, "s", "") & " will need to be" & vbNewLine & "broken manually in the main 'Enter Scores' dialog."
                    Else
                        .lblTitle.Text = iTieErrors & " Tie" & IIf(iTieErrors > 1, "s", "") & " Found!"
                        .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbNewLine & "includes 16th placings." & vbNewLine & vbNewLine & "After clicking 'Submit', the tie" & IIf(iTieErrors > 1, "s", "") & " will need to be broken" & vbNewLine & "manually in the main 'Enter Scores' dialog."
                    End If

                    '---------------------------
                    'Resize Window to fit msg
                    '---------------------------
                    .Height = .Height - (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) + 25
                    .StartPosition = FormStartPosition.CenterParent
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .ShowDialog(Me)
                End With
                frmTies.Dispose()

            End If

            ' Submit becomes available only after a Calculate that passed every placing check;
            ' ties may still be present.
            btnSave.Enabled = True

        Else

            ' Any failed check locks Submit until a later Calculate passes.
            btnSave.Enabled = False

            '-------------------------------------------------------
            'Clear judges "*_Score" values (allow for data reset)
            '-------------------------------------------------------
            If bFitnessScoringMode Then
                ' In fitness mode a failed check also clears the stored round score for every
                ' athlete, so a stale total is not combined later.
                Dim cmdFitness As New OleDb.OleDbCommand
                modOleDb.OleDbCheckConnection()
                cmdFitness.Connection = frmMain.cnEventFile
                For Each CalcScores2 In slScores
                    arr_ClassArray = Split(CalcScores2.Value, strDelim)
                    If iFitnessScoringRound = 2 Then
                        ' The round number picks the R2 or R1 score column.
                        cmdFitness.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R2] = '' WHERE [ID] = ?"
                    Else
                        cmdFitness.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R1] = '' WHERE [ID] = ?"
                    End If
                    cmdFitness.Parameters.Clear()
                    ' OLE DB parameters are positional, so this single value fills the one "?" in
                    ' the statement.
                    cmdFitness.Parameters.AddWithValue("@ID", arr_ClassArray(0))

                    cmdFitness.ExecuteNonQuery()
                Next CalcScores2
                cmdFitness = Nothing

            End If
        End If

        Me.Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns True when two athletes share a total below the maximum bound and the later one has
    ''' no 16th placing. Scores are read from the card's text boxes, not from slCalcScores, so edits
    ''' made by the tie dialog are seen. Athletes are scanned in slCalcScores key order. The first
    ''' match sets iTieValue and ends the scan.
    ''' </summary>
    Private Function HasTie(ByRef slCalcScores As SortedList) As Boolean

        Dim slScores As New SortedList
        Dim bTieFound As Boolean = False
        Dim tieScoreBounds As Integer
        Dim oDE As DictionaryEntry

        ' Same bound as in btnCalculate_Click, tripled in fitness mode, so maximum scores are
        ' never reported as ties.
        tieScoreBounds = modCommon.GetScoreBounds(modCommon.Score.Max)
        If bFitnessScoringMode Then
            tieScoreBounds = tieScoreBounds + (tieScoreBounds * 2)
        End If

        ' Cleared so that a False result always leaves 0 behind.
        iTieValue = 0

        For Each oDE In slCalcScores

            '----------------------------------------------
            'Scan until we find the first tie
            '----------------------------------------------
            If CInt(Val(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Score"), TextBox).Text)) < tieScoreBounds Then

                '--------------------------------
                'If already in the collection...
                '--------------------------------
                If slScores.ContainsKey(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Score"), TextBox).Text) Then

                    '-----------------------------------------------------
                    'Ties that include a 16th placing cannot be broken
                    '-----------------------------------------------------
                    If Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge1"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge2"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge3"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge4"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge5"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge6"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge7"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge8"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge9"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge10"), TextBox).Text) = "16" And _
                            Not Trim(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Judge11"), TextBox).Text) = "16" Then

                        '---------
                        'Found!
                        '---------
                        bTieFound = True
                        ' Example: totals 12, 15, 12 with no 16 placings; the third athlete finds
                        ' "12" already stored, so iTieValue becomes 12.
                        iTieValue = CInt(Val(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Score"), TextBox).Text))
                        Exit For
                    End If
                Else
                    ' The first athlete seen with each score is recorded by its score text.
                    slScores.Add(CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Score"), TextBox).Text, CType(Me.objJudgesScores.Controls.Item(oDE.Key & "_Score"), TextBox).Text)
                End If
            End If
        Next oDE

        Return bTieFound

    End Function


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        ' Submit saves placings, copies totals to the parent and closes this form.
        SaveScoreCardScores(True)

    End Sub

    ''' <summary>
    ''' Writes each athlete's eleven placings to MW_Registrations by ID. With
    ''' bCopyToMainAndCloseWindow it also publishes each total, either to the stored round score in
    ''' fitness mode or to objParent's score box, and then closes. Without the flag only the
    ''' placings are saved.
    ''' </summary>
    Public Sub SaveScoreCardScores(bCopyToMainAndCloseWindow As Boolean)

        ' Saves the scores to the database
        ' Copies scores to the main control if bCopyToMainAndCloseWindow = True

        Dim slScores As New SortedList
        Dim arrFields As String()
        Dim iNewScore As Integer
        Dim cmd As New OleDb.OleDbCommand
        Dim DE As DictionaryEntry
        Dim dr As OleDb.OleDbDataReader
        Dim iFitnessScore As Integer
        Dim iScore1 As String
        Dim iScore2 As String

        ' The shared event connection is checked before reuse; the one command object serves every
        ' statement in the loop.
        modOleDb.OleDbCheckConnection()
        cmd.Connection = frmMain.cnEventFile

        '------------------------------------------
        'Get scores and copy to the respective box
        '------------------------------------------
        slScores = objJudgesScores.GetScores()

        ' Runs once per athlete row on the card, including athletes with blank placings.
        For Each DE In slScores
            iNewScore = 0
            arrFields = Split(DE.Value, strDelim)

            '-----------------------------------------------------
            'Save judges scores to the database for safekeeping
            '-----------------------------------------------------
            If bOverallMode Or bProFinalMode Then
                ' Overall and pro-final modes share the Overall_Judge columns; fitness round 2
                ' uses the _R2 columns; all other cases use the plain judge columns.
                cmd.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Overall_Judge1] = ?, [ValroDex_Overall_Judge2] = ?, [ValroDex_Overall_Judge3] = ?, [ValroDex_Overall_Judge4] = ?, [ValroDex_Overall_Judge5] = ?, [ValroDex_Overall_Judge6] = ?, [ValroDex_Overall_Judge7] = ?, [ValroDex_Overall_Judge8] = ?, [ValroDex_Overall_Judge9] = ?, [ValroDex_Overall_Judge10] = ?, [ValroDex_Overall_Judge11] = ? WHERE [ID] = ?"
            ElseIf bFitnessScoringMode And iFitnessScoringRound = 2 Then
                cmd.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Judge1_R2] = ?, [ValroDex_Judge2_R2] = ?, [ValroDex_Judge3_R2] = ?, [ValroDex_Judge4_R2] = ?, [ValroDex_Judge5_R2] = ?, [ValroDex_Judge6_R2] = ?, [ValroDex_Judge7_R2] = ?, [ValroDex_Judge8_R2] = ?, [ValroDex_Judge9_R2] = ?, [ValroDex_Judge10_R2] = ?, [ValroDex_Judge11_R2] = ? WHERE [ID] = ?"
            Else
                cmd.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Judge1] = ?, [ValroDex_Judge2] = ?, [ValroDex_Judge3] = ?, [ValroDex_Judge4] = ?, [ValroDex_Judge5] = ?, [ValroDex_Judge6] = ?, [ValroDex_Judge7] = ?, [ValroDex_Judge8] = ?, [ValroDex_Judge9] = ?, [ValroDex_Judge10] = ?, [ValroDex_Judge11] = ? WHERE [ID] = ?"
            End If

            cmd.Parameters.Clear()
            ' Parameters are added in the same order as the "?" marks: judges 1 to 11, then the
            ' ID, because OLE DB ignores the parameter names.
            For iField As Integer = 1 To 11
                ' Placings are stored as the raw text from the card, including blanks.
                cmd.Parameters.AddWithValue("@Judge" & iField, arrFields(iField))
            Next iField
            cmd.Parameters.AddWithValue("@ID", arrFields(0))

            cmd.ExecuteNonQuery()


            If bCopyToMainAndCloseWindow Then

                '------------------------------------------------------------------
                'Make sure the score is recalculated in case judges disagreed
                '------------------------------------------------------------------
                iNewScore = CalcScore_11(CInt(Val(arrFields(1))), CInt(Val(arrFields(2))), CInt(Val(arrFields(3))), CInt(Val(arrFields(4))), CInt(Val(arrFields(5))), CInt(Val(arrFields(6))), CInt(Val(arrFields(7))), CInt(Val(arrFields(8))), CInt(Val(arrFields(9))), CInt(Val(arrFields(10))), CInt(Val(arrFields(11))))

                ' The text in the score box wins over the recomputed total. Example: recomputed 25
                ' but the box shows 24 after tie breaking, so 24 is saved.
                If iNewScore <> CInt(Val(CType(Me.objJudgesScores.Controls.Item(arrFields(0) & "_Score"), TextBox).Text)) Then
                    iNewScore = Val(CType(Me.objJudgesScores.Controls.Item(arrFields(0) & "_Score"), TextBox).Text)
                End If

                '-------------------------------------------------------------------
                'Copy the score from this form (allows modification on subform)
                '-------------------------------------------------------------------
                If bFitnessScoringMode Then

                    ' The round number decides which score column receives this form's total.
                    If iFitnessScoringRound = 2 Then
                        cmd.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R2] = ? WHERE [ID] = ?"
                    Else
                        cmd.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Score_R1] = ? WHERE [ID] = ?"
                    End If

                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@Score", CStr(iNewScore))
                    cmd.Parameters.AddWithValue("@ID", arrFields(0))

                    cmd.ExecuteNonQuery()
                Else
                    ' In non-fitness modes the total goes straight into the matching score box on
                    ' the parent control.
                    CType(Me.objParent.Controls.Item(Trim(arrFields(0)) & "_Score"), TextBox).Text = iNewScore
                End If

            End If

            ' After a fitness round is saved, both round scores are read back. The parent box is
            ' filled only when R1 and R2 are both present, using CalculateFitnessScore.
            If bFitnessScoringMode And bCopyToMainAndCloseWindow Then

                iScore1 = ""
                iScore2 = ""

                cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = ?"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@ID", arrFields(0))
                ' The reader is closed before the next athlete's statements reuse the command.
                dr = cmd.ExecuteReader
                Do While dr.Read
                    If Not IsDBNull(dr("ValroDex_Score_R1")) Then
                        iScore1 = Trim(dr("ValroDex_Score_R1").ToString)
                    End If
                    If Not IsDBNull(dr("ValroDex_Score_R2")) Then
                        iScore2 = Trim(dr("ValroDex_Score_R2").ToString)
                    End If
                Loop
                dr.Close()

                If Not Trim(iScore1) = "" And Not Trim(iScore2) = "" Then
                    iFitnessScore = CalculateFitnessScore(iScore1, iScore2)
                    CType(Me.objParent.Controls.Item(Trim(arrFields(0)) & "_Score"), TextBox).Text = iFitnessScore
                End If

            End If

        Next DE

        cmd = Nothing

        ' This close is not cancelled, because only Auto-Fill and Test set bPreventFormClose.
        If bCopyToMainAndCloseWindow Then Me.Close()

    End Sub

    Private Sub pnContainer_Scroll(sender As Object, e As ScrollEventArgs) Handles pnContainer.Scroll
        ' Repaints the panel during scrolling so the score card redraws cleanly.
        pnContainer.Refresh()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds up one athlete's eleven placings after sorting them in ascending order, so the list
    ''' positions are ranks rather than judges. When GetDropHighLow returns "1", only sorted
    ''' positions 3 to 7 count, dropping the three lowest and three highest. Example:
    ''' 1,1,2,2,2,3,3,3,4,5,16 gives 2+2+3+3+3 = 13 with dropping, or 42 without. Blank placings
    ''' become 0 and sort first.
    ''' </summary>
    Private Function CalcScore_11(ByVal strJudge1Score As String,
                             ByVal strJudge2Score As String,
                             ByVal strJudge3Score As String,
                             ByVal strJudge4Score As String,
                             ByVal strJudge5Score As String,
                             ByVal strJudge6Score As String,
                             ByVal strJudge7Score As String,
                             ByVal strJudge8Score As String,
                             ByVal strJudge9Score As String,
                             ByVal strJudge10Score As String,
                             ByVal strJudge11Score As String) As Integer

        'WITH DROP HIGH-LOW
        '---------------------------
        'Judge 1 - Placing 
        'Judge 2 - Placing 
        'Judge 3 - Placing 
        'Judge 4 - Placing 
        'Judge 5 - Placing 
        'Judge 6 - Placing 
        'Judge 7 - Placing 
        'Judge 8 - Placing 
        'Judge 9 - Placing 
        'Judge 10 - Placing 
        'Judge 11 - Placing
        'Total Score = SUM of JUDGE 4-8 Inclusive

        'WITH DROP CONTROL
        '---------------------------
        'Judge 1 - Placing 
        'Judge 2 - Placing 
        'Judge 3 - Placing 
        'Judge 4 - Placing 
        'Judge 5 - Placing 
        'Judge 6 - Placing 
        'Judge 7 - Placing 
        'Judge 8 - Placing 
        'Judge 9 - Placing 
        'Judge 10 - Placing 
        'Judge 11 - Placing
        'Total Score = SUM of JUDGE 1-11 Inclusive

        Dim slList As New System.Collections.Generic.List(Of Integer)
        Dim TotalScore As Integer
        Dim iTotalCalcScore As Integer = 0

        ' Val turns blank or non-numeric text into 0.
        slList.Add(Val(strJudge1Score))
        slList.Add(Val(strJudge2Score))
        slList.Add(Val(strJudge3Score))
        slList.Add(Val(strJudge4Score))
        slList.Add(Val(strJudge5Score))
        slList.Add(Val(strJudge6Score))
        slList.Add(Val(strJudge7Score))
        slList.Add(Val(strJudge8Score))
        slList.Add(Val(strJudge9Score))
        slList.Add(Val(strJudge10Score))
        slList.Add(Val(strJudge11Score))

        ' Sorting is what makes fixed positions drop the extremes, whatever the judges' order.
        slList.Sort()

        ' Any other value from GetDropHighLow, not only "0", sums all eleven placings.
        If GetDropHighLow() = "1" Then

            iTotalCalcScore = iTotalCalcScore + slList.Item(3) 'JUDGE 4
            iTotalCalcScore = iTotalCalcScore + slList.Item(4) 'JUDGE 5
            iTotalCalcScore = iTotalCalcScore + slList.Item(5) 'JUDGE 6
            iTotalCalcScore = iTotalCalcScore + slList.Item(6) 'JUDGE 7
            iTotalCalcScore = iTotalCalcScore + slList.Item(7) 'JUDGE 8

        Else

            iTotalCalcScore = iTotalCalcScore + slList.Item(0) 'JUDGE 1
            iTotalCalcScore = iTotalCalcScore + slList.Item(1) 'JUDGE 2
            iTotalCalcScore = iTotalCalcScore + slList.Item(2) 'JUDGE 3
            iTotalCalcScore = iTotalCalcScore + slList.Item(3) 'JUDGE 4
            iTotalCalcScore = iTotalCalcScore + slList.Item(4) 'JUDGE 5
            iTotalCalcScore = iTotalCalcScore + slList.Item(5) 'JUDGE 6
            iTotalCalcScore = iTotalCalcScore + slList.Item(6) 'JUDGE 7
            iTotalCalcScore = iTotalCalcScore + slList.Item(7) 'JUDGE 8
            iTotalCalcScore = iTotalCalcScore + slList.Item(8) 'JUDGE 9
            iTotalCalcScore = iTotalCalcScore + slList.Item(9) 'JUDGE 10
            iTotalCalcScore = iTotalCalcScore + slList.Item(10) 'JUDGE 11

        End If

        TotalScore = iTotalCalcScore

        Return TotalScore

    End Function

    ''' <summary>
    ''' Asks the score card to fill placings for unplaced athletes. The flag stops the button's
    ''' Close at its end from closing the dialog.
    ''' </summary>
    Private Sub btnAutoFill_Click(sender As Object, e As EventArgs) Handles btnAutoFill.Click

        Try

            bPreventFormClose = True

            objJudgesScores.SetUnplacedAthletes()

        Catch ex As Exception
            ' On an exception the flag is cleared, so the close below goes through and the
            ' dialog shuts.
            bPreventFormClose = False
        End Try
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens the test-judge dialog with this form's class and mode. The flag keeps this dialog open
    ''' afterwards, and FormClosing then updates the blink state.
    ''' </summary>
    Private Sub btnTestJudgeScores_Click(sender As Object, e As EventArgs) Handles btnTestJudgeScores.Click

        Try

            bPreventFormClose = True

            ' bProFinalMode is not passed on; the test dialog gets only the fields set here.
            With New frmJudgesScorecards_Test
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
            ' As with Auto-Fill, an exception clears the flag and the dialog closes.
            bPreventFormClose = False
        End Try
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each tick, at the designer's 1000 ms interval, toggles the Test button between its highlight
    ''' and the normal control colour, with the Tag holding the current state.
    ''' </summary>
    Private Sub timerTestJudges_Tick(sender As Object, e As EventArgs) Handles timerTestJudges.Tick

        If btnTestJudgeScores.Tag = "BLINK" Then
            btnTestJudgeScores.Tag = ""
            btnTestJudgeScores.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
        Else
            btnTestJudgeScores.Tag = "BLINK"
            btnTestJudgeScores.BackColor = System.Drawing.ColorTranslator.FromHtml("#ffe4c2")
        End If
    End Sub
End Class
