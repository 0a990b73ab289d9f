Imports System.Drawing.Color
Imports System.Text.RegularExpressions
Imports System.Data.OleDb

''' <summary>
''' Builds one class's score-entry rows at run time and keeps their colours in step with what is
''' typed. The caller fills the public fields, above all slAthletes, before Load runs. Load then
''' adds a number label, a name label and a score TextBox for each athlete, each named from the
''' athlete ID, and every later method finds the boxes again by those names. Each edit goes through
''' digit filtering and a tie check, and leaving a box clamps it to the score bounds. The buttons
''' copy the live box texts into new SortedLists for the calculator, placings preview or PDF
''' routines, and the control reaches its frmEnterScores host five parents up to share the first and
''' last box names and the changes flag.
''' </summary>
Public Class ucScoreClass

    ''' <summary>
    ''' Set by the caller before the control loads; Load reads slAthletes.Count and iterates
    ''' slAthletes, so a Nothing list fails there.
    ''' </summary>
    Public strClassIndex As String = ""
    Public strClassName As String = ""
    Public strClassOrderCode As String = ""
    ''' <summary>
    ''' Keys are competitor numbers, or "ClassOrder|number" in overall mode; values are
    ''' strDelim-joined fields: ID, name, score, and the pro final score in field 3.
    ''' </summary>
    Public slAthletes As SortedList = Nothing
    Public bOverallMode As Boolean = False
    Public bProFinalMode As Boolean = False

    ''' <summary>
    ''' Top of the next row to be laid out, advanced by one row pitch per athlete.
    ''' </summary>
    Private iY As Double = 0
    Private strDelim As String = Chr(25)
    ''' <summary>
    ''' Maps each trimmed athlete ID to its row Y; getData walks its keys, and a duplicate ID makes
    ''' Add throw during Load.
    ''' </summary>
    Private slIDs As New SortedList
    ''' <summary>
    ''' Set only in Load, for non-pro classes whose name starts with "WOMEN'S FITNESS"; it triples
    ''' the upper score bound and turns the scorecard button into the round 1 calculator.
    ''' </summary>
    Private bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' Background colours for an empty score box, a filled one, a tied one, and a tie in the pro
    ''' men's open bodybuilding or women's fitness classes.
    ''' </summary>
    Private colNoScoreColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ffdbdb")
    Private colScoreColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ffffff")
    Private colTieColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ff8d8d")
    Private colTieColorPro_MBB_FIT As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ffe38d")

    Private Sub ucScoreClass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim iNum As Integer = 0

        ' For example index "3", name "Novice Men" and 12 athletes give "#3. Novice Men (12)".
        lblClassName.Text = "#" & strClassIndex & ". " & strClassName & " (" & slAthletes.Count & ")"
        ' Centres the auto-sized title horizontally within pnTop.
        lblClassName.Location = New Point(pnTop.Location.X + (pnTop.Width / 2) - (lblClassName.Width / 2), lblClassName.Location.Y)

        ' Overall mode shows both print buttons; fitness mode reuses the scorecard button for the
        ' round 1 calculator and retitles the main calculator as round 2.
        If bOverallMode Then
            btnPrintScorecard.Visible = True
            btnPrintOverallGroup.Visible = True
        ElseIf (Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS")) And Not frmMain.bIFBBProMode Then
            bFitnessScoringMode = True
            btnPrintScorecard.Visible = True
            btnPrintScorecard.Image = My.Resources.calc
            ttScoreEntry.SetToolTip(btnPrintScorecard, "Round 1 (Two-Piece) Score Calculator")
            btnPrintScorecard.Image = My.Resources.calc_r1
            ttScoreEntry.SetToolTip(btnScoreCalculator, "Round 2 (Routine) Score Calculator")
            btnScoreCalculator.Image = My.Resources.calc_r2
            btnPrintOverallGroup.Visible = False
        Else
            btnPrintScorecard.Visible = False
            btnPrintOverallGroup.Visible = False
        End If
        ' Mono moves no hidden control with its anchor, and this button was hidden while the host
        ' narrowed the block, so it is put back beside the calculator button.
        btnPrintScorecard.Left = btnScoreCalculator.Left - btnPrintScorecard.Width

        ' Rows start 5 pixels below the header row.
        iY = pnCompetitorNum.Location.Y + pnCompetitorNum.Height + 5

        For Each objADE As DictionaryEntry In slAthletes

            iNum = iNum + 1
            Dim strTemp() As String = Split(objADE.Value, strDelim)

            ' The control grows by one row pitch per athlete so the host can size or scroll it to
            ' fit.
            Me.Height = Me.Height + pnCompetitorNum.Height + 5

            slIDs.Add(Trim(strTemp(0)), iY)

            ' IDs:
            Dim lblTmp As New Label
            Me.Controls.Add(lblTmp)
            ' The "_Num", "_Name" and "_Score" suffixes on the ID are the names that getData,
            ' CheckForTies and the button handlers use to find these controls again.
            lblTmp.Name = Trim(strTemp(0)) & "_Num"

            If bOverallMode Then
                ' In overall mode the key's second part is the displayed competitor number; the
                ' first part is the class order used by btnPrintOverallGroup_Click.
                Dim strTemp2() As String = Split(Trim(objADE.Key), "|")
                lblTmp.Text = Trim(strTemp2(1).ToString)
            Else
                lblTmp.Text = Trim(objADE.Key)
            End If

            ' Only the displayed text changes here; the key and the control names keep the
            ' original value.
            If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                lblTmp.Text = GetAthleteNumFromOne(lblTmp.Text)
            End If

            lblTmp.AutoSize = True
            ' Centred under the Competitor # header after AutoSize gives the label its width.
            lblTmp.Location = New Point(pnCompetitorNum.Location.X + (pnCompetitorNum.Width / 2) - (lblTmp.Width / 2), iY + 5)
            lblTmp.Font = New Font(lblTmp.Font.FontFamily, lblTmp.Font.Size, FontStyle.Bold)
            lblTmp.Parent = Me
            ' A non-zero remainder means odd rows (1, 3, 5 ...) get the shaded background.
            If iNum Mod 2 Then
                lblTmp.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlLight)
            End If
            lblTmp = Nothing

            ' NAMES:
            Dim lblTmp2 As New Label
            Me.Controls.Add(lblTmp2)
            lblTmp2.Name = Trim(strTemp(0)) & "_Name"
            lblTmp2.Text = Trim(strTemp(1))

            lblTmp2.AutoSize = True
            lblTmp2.Location = New Point(pnName.Location.X + (pnName.Width / 2) - (lblTmp2.Width / 2), iY + 5)
            lblTmp2.Parent = Me
            If iNum Mod 2 Then
                lblTmp2.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlLight)
            End If
            lblTmp2 = Nothing

            ' SCORES:
            Dim txtTmp As New TextBox
            Me.Controls.Add(txtTmp)
            txtTmp.Name = Trim(strTemp(0)) & "_Score"

            ' The first ucScoreClass to load on the form records its first box, while every row
            ' overwrites the last-box name, so the form ends up holding the outermost boxes that
            ' the arrow-key handling stops at.
            If Trim(CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).strFirstScoreTextboxName) = "" Then
                CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).strFirstScoreTextboxName = txtTmp.Name
            End If
            CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).strLastScoreTextboxName = txtTmp.Name

            ' Pro final mode shows and edits field 3 instead of field 2; an empty value starts the
            ' box in the no-score colour.
            If Not bProFinalMode Then
                txtTmp.Text = Trim(strTemp(2))

                If Trim(strTemp(2)) = "" Then
                    txtTmp.BackColor = colNoScoreColor
                Else
                    txtTmp.BackColor = colScoreColor
                End If
            Else
                txtTmp.Text = Trim(strTemp(3))

                If Trim(strTemp(3)) = "" Then
                    txtTmp.BackColor = colNoScoreColor
                Else
                    txtTmp.BackColor = colScoreColor
                End If

            End If

            txtTmp.TextAlign = HorizontalAlignment.Center
            txtTmp.Location = New Point(pnScore.Location.X, iY + 2)
            txtTmp.Width = pnScore.Width
            txtTmp.Height = pnScore.Height - 4
            txtTmp.Parent = Me
            txtTmp.TabStop = True

            ' Handlers are shared by all score boxes and tell the boxes apart through sender.
            AddHandler txtTmp.KeyPress, AddressOf txtBox_KeyPress
            AddHandler txtTmp.TextChanged, AddressOf txtBox_TextChanged
            AddHandler txtTmp.GotFocus, AddressOf txtBox_GotFocus
            AddHandler txtTmp.LostFocus, AddressOf txtBox_LostFocus
            AddHandler txtTmp.KeyDown, AddressOf txtBox_KeyDown
            AddHandler txtTmp.KeyUp, AddressOf txtBox_KeyUp
            AddHandler txtTmp.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown

            ' Odd rows also get a shaded strip across all three columns, sent behind the labels
            ' and box.
            If iNum Mod 2 Then
                Dim pnTmp As New Panel
                Me.Controls.Add(pnTmp)
                With pnTmp
                    .BorderStyle = BorderStyle.None
                    .BackColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlLight)
                    .Location = New Point(pnCompetitorNum.Location.X, iY + 2)
                    .Width = pnScore.Location.X + pnScore.Width
                    .Height = pnScore.Height + 4
                    .SendToBack()
                End With
                pnTmp = Nothing
            End If

            ' Row pitch is the header height plus 5, so with the 23-pixel header rows sit 28
            ' pixels apart.
            iY = iY + (pnCompetitorNum.Height) + 5

        Next

        ' Colours duplicate scores from the start, before any edit.
        Call CheckForTies()

    End Sub

    Private Sub ucScoreClass_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Blocks typed characters other than digits and control keys such as Backspace; pasted
        ' text gets past this and is cleaned in TextChanged.
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

    Private Sub txtBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Stripping non-digits and assigning Text raises TextChanged again, but the second pass
        ' finds nothing left to remove.
        Dim Regex As New Regex("[^\d]")
        CType(sender, TextBox).Text = Regex.Replace(CType(sender, TextBox).Text, "")

        If Trim(CType(sender, TextBox).Text) = "" Then
            CType(sender, TextBox).BackColor = colNoScoreColor
        Else
            CType(sender, TextBox).BackColor = colScoreColor
        End If

        ' Every change re-runs the tie check over the whole class and marks the host form as
        ' changed; the Try absorbs a parent chain that is not frmEnterScores.
        CheckForTies()

        Try
            CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bChangesMade = True
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Selecting the whole entry on focus lets the next digits replace the old score.
            If Trim(CType(sender, TextBox).Text) <> "" Then
                With CType(sender, TextBox)
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End With
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        ' On leaving a box the value is clamped: with bounds of 1 and 20 in fitness mode the top
        ' becomes 60, so "75" becomes "60", "0" becomes "1" and "007" becomes "7", while 999 and
        ' 888 are kept as entered and an empty box is left empty.
        Dim iMin As Integer = GetScoreBounds(Score.Min)
        Dim iMax As Integer = GetScoreBounds(Score.Max)

        If bFitnessScoringMode Then
            iMax = iMax + (iMax * 2)
        End If

        If Trim(CType(sender, TextBox).Text) <> "" Then

            CType(sender, TextBox).Text = CInt(Val(CType(sender, TextBox).Text))

            If Val(CType(sender, TextBox).Text) < iMin Then
                CType(sender, TextBox).Text = iMin.ToString
                CheckForTies()
            ElseIf Val(CType(sender, TextBox).Text) > iMax Then
                If Val(CType(sender, TextBox).Text) <> 999 And Val(CType(sender, TextBox).Text) <> 888 Then
                    CType(sender, TextBox).Text = iMax.ToString
                    CheckForTies()
                End If
            End If

        End If

    End Sub

    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub txtBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub txtBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        ' Up and Down arrows move as Shift+Tab and Tab do, through the boxes in tab order,
        ' except Up on the form's first box and Down on its last; names are compared ignoring
        ' case.
        Select Case e.KeyCode

            Case Keys.Up

                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).strFirstScoreTextboxName).ToUpper Then
                    Me.ParentForm.SelectNextControl(sender, False, True, True, True)
                End If

            Case Keys.Down

                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).strLastScoreTextboxName).ToUpper Then
                    Me.ParentForm.SelectNextControl(sender, True, True, True, True)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Returns trimmed ID to trimmed score text, ordered by ID as strings through slIDs; empty
    ''' boxes give empty strings.
    ''' </summary>
    Public Function getData() As SortedList

        Dim slData As New SortedList

        For Each objADE As DictionaryEntry In slIDs
            slData.Add(objADE.Key, Trim(CType(Me.Controls.Item(objADE.Key & "_Score"), TextBox).Text))
        Next

        Return slData

    End Function

    ''' <summary>
    ''' The optional round lets btnPrintScorecard_Click open the round 1 calculator, while a button
    ''' click uses the default round 2.
    ''' </summary>
    Private Sub btnScoreClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs, Optional ByVal iFitnessScoringRound As Integer = 2) Handles btnScoreCalculator.Click

        Dim slCurrent As New SortedList
        Dim strTemp() As String

        For Each objADE As DictionaryEntry In slAthletes

            strTemp = Split(objADE.Value, Chr(25))

            If bOverallMode Then
                Dim strIDParts() As String = Split(objADE.Key, "|")
                ' The ID goes through CInt before the "_Score" lookup, so it must parse as an
                ' integer; overall keys are rebuilt with both parts trimmed.
                slCurrent.Add(Trim(strIDParts(0)) & "|" & Trim(strIDParts(1).ToString), strTemp(0) & Chr(25) & strTemp(1) & Chr(25) & Trim(CType(Me.Controls.Item(CInt(strTemp(0)) & "_Score"), TextBox).Text))
            Else
                slCurrent.Add(objADE.Key, strTemp(0) & Chr(25) & strTemp(1) & Chr(25) & Trim(CType(Me.Controls.Item(CInt(strTemp(0)) & "_Score"), TextBox).Text))
            End If

        Next

        ' Declared without a type, so the chosen form's members are set by late binding at run
        ' time.
        Dim frmJudgesScorecardsTmp

        ' GetScoreCalcMode's "7", "9" or "11" picks the matching calculator form, and any other
        ' value picks frmJudgesScorecards.
        Select Case GetScoreCalcMode()
            Case "7"
                frmJudgesScorecardsTmp = New frmJudgesScorecards_7
            Case "9"
                frmJudgesScorecardsTmp = New frmJudgesScorecards_9
            Case "11"
                frmJudgesScorecardsTmp = New frmJudgesScorecards_11
            Case Else
                frmJudgesScorecardsTmp = New frmJudgesScorecards
        End Select

        With frmJudgesScorecardsTmp
            ' The calculator gets this control as objParent and a copy of the class with the
            ' current box texts as field 2.
            .objParent = Me
            .bOverallMode = bOverallMode
            .bProFinalMode = bProFinalMode

            If bFitnessScoringMode Then
                .bFitnessScoringMode = True
                .iFitnessScoringRound = iFitnessScoringRound
            End If

            .strClassIndex = strClassIndex
            .strClassName = strClassName
            .slClassAthletes = slCurrent
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)

        End With

    End Sub

    ''' <summary>
    ''' The first pass colours each box as empty or filled and collects the texts of scores below
    ''' the upper bound, putting a text into slTies2 the second time it appears; the second pass
    ''' paints every box whose text is in slTies2. Scores 4, 7, 4 and 20 with a bound of 20 mark
    ''' both 4s, and 20 is never marked. Texts are compared as strings, so "04" and "4" do not match
    ''' until LostFocus normalises them.
    ''' </summary>
    Private Sub CheckForTies()

        Dim slTies As New SortedList
        Dim slTies2 As New SortedList
        Dim iMax As Integer = GetScoreBounds(Score.Max)

        If bFitnessScoringMode Then
            iMax = iMax + (iMax * 2)
        End If

        Try

            For Each objADE As DictionaryEntry In slAthletes

                Dim strTemp() As String = Split(objADE.Value, strDelim)
                Dim tbCurrent As TextBox = Me.Controls.Item(strTemp(0) & "_Score")

                If Trim(tbCurrent.Text) <> "" Then
                    If CInt(Val(tbCurrent.Text)) < iMax Then
                        If Not slTies.ContainsKey(tbCurrent.Text) Then
                            slTies.Add(tbCurrent.Text, tbCurrent.Text)
                        ElseIf Not slTies2.ContainsKey(tbCurrent.Text) Then
                            slTies2.Add(tbCurrent.Text, tbCurrent.Text)
                        End If
                    End If
                    tbCurrent.BackColor = colScoreColor
                Else
                    tbCurrent.BackColor = colNoScoreColor
                End If
            Next

            If slTies2.Count > 0 Then

                For Each objADE As DictionaryEntry In slAthletes
                    Dim strTemp() As String = Split(objADE.Value, strDelim)
                    Dim tbCurrent As TextBox = Me.Controls.Item(strTemp(0) & "_Score")
                    If slTies2.ContainsKey(tbCurrent.Text) Then
                        ' Pro men's open bodybuilding and women's fitness ties get their own
                        ' colour, matching btnPreviewPlacings_Click, which lets those classes
                        ' preview with ties.
                        If frmMain.bIFBBProMode And ((Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN") Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS")) Then
                            tbCurrent.BackColor = colTieColorPro_MBB_FIT
                        Else
                            tbCurrent.BackColor = colTieColor
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Placings are previewed only when every score is non-zero and no two athletes share a score,
    ''' apart from the upper bound, 999 and 888; in the pro classes chosen below, ties are allowed
    ''' through.
    ''' </summary>
    Private Sub btnPreviewPlacings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviewPlacings.Click

        Dim slCurrent As New SortedList
        Dim slTies As New SortedList
        Dim strTemp() As String
        Dim bAllScoresEntered As Boolean = True
        Dim bTies As Boolean = False
        Dim iMin As Integer = GetScoreBounds(Score.Min)
        Dim iMax As Integer = GetScoreBounds(Score.Max)

        ' Makes sure settings file is saved
        If frmMain.bIFBBProMode Then
            ' In pro mode the host form saves first, with its notification turned off, before the
            ' preview opens.
            CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).bDisableNotication = True
            CType(Me.Parent.Parent.Parent.Parent.Parent, frmEnterScores).btnSave_Click(Nothing, Nothing)
        End If

        Dim bAllRounds As Boolean = False

        If frmMain.bIFBBProMode AndAlso ((Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN") Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS")) Then
            bAllRounds = True
        End If

        If bFitnessScoringMode Then
            iMax = iMax + (iMax * 2)
        End If

        For Each objADE As DictionaryEntry In slAthletes

            strTemp = Split(objADE.Value, Chr(25))
            slCurrent.Add(objADE.Key, strTemp(0) & Chr(25) & strTemp(1) & Chr(25) & Trim(CType(Me.Controls.Item(CInt(strTemp(0)) & "_Score"), TextBox).Text))

        Next

        For Each objADE As DictionaryEntry In slCurrent

            strTemp = Split(objADE.Value, Chr(25))

            If strTemp.Length >= 3 Then
                ' Val of an empty box is 0, so a blank score and an entered 0 both block the
                ' preview.
                If CInt(Val(Trim(strTemp(2)))) = 0 Then
                    bAllScoresEntered = False
                End If
            End If

            ' slTies holds integer values seen so far; meeting one again sets bTies, unless it is
            ' the upper bound, 999 or 888. Scores 5, 5, 60, 60 with a fitness bound of 60 tie only
            ' on 5.
            If Not slTies.ContainsKey(CInt(Val(Trim(strTemp(2))))) Then
                slTies.Add(CInt(Val(Trim(strTemp(2)))), CInt(Val(Trim(strTemp(2)))))
            Else
                If CInt(Val(Trim(strTemp(2)))) <> iMax And CInt(Val(Trim(strTemp(2)))) <> 999 And CInt(Val(Trim(strTemp(2)))) <> 888 Then
                    bTies = True
                End If
            End If

        Next

        If bAllScoresEntered Then
            If Not bTies Or bAllRounds Then
                With New frmPlacingsPreview
                    .strClassName = strClassName
                    .slClassAthletes = slCurrent
                    ' The preview gets "MBB" for the pro men's open class and "FIT" for pro
                    ' women's fitness, plus pro final mode only in those classes.
                    If frmMain.bIFBBProMode AndAlso ((Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN") Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS")) Then
                        If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
                            .strProDivCode = "MBB"
                        Else
                            .strProDivCode = "FIT"
                        End If
                        If bProFinalMode = True Then
                            .bProFinalMode = True
                        End If
                    End If
                    .strClassOrderCode = strClassOrderCode
                    .bOverallMode = bOverallMode
                    .StartPosition = FormStartPosition.CenterParent
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
                    .Width = 750
                    .ShowDialog(Me)
                End With
            ElseIf bFitnessScoringMode Then
                MessageBox.Show("Error: All ties must be broken before placings can be calculated" & vbCrLf & vbCrLf & "Note: The winner of ties in Fitness is the competitor who places higher in the Routine Round (Round 2)." & vbCrLf & vbCrLf & "To break the tie, adjust the scores accordingly.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Error: All ties must be broken before placings can be calculated", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("Error: All scores must be entered before placings can be calculated", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub btnPrintScorecard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintScorecard.Click

        ' Outside fitness mode this prints overall scorecards after resetting ScorecardNumber to
        ' 0; in fitness mode it opens the round 1 calculator instead.
        If Not bFitnessScoringMode Then

            Try

                ScorecardNumber = 0
                CreateOverallScorecardPDF(Trim(strClassName), slAthletes)

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else
            btnScoreClass_Click(sender, e, 1)
        End If

    End Sub

    ''' <summary>
    ''' Builds a list numbered from 1 in slAthletes order whose values are competitor number, class
    ''' name and athlete name joined by strDelim, and prints it as the overall group sheet.
    ''' </summary>
    Private Sub btnPrintOverallGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintOverallGroup.Click

        Dim slOverallToPrint As New SortedList
        Dim strTemp() As String
        Dim OleDbDataReader As OleDbDataReader
        Dim iTmp As Integer = 0
        Dim strTmp2 As String = ""
        Dim strClass As String = ""
        Dim CMD As OleDb.OleDbCommand

        Try

            CMD = New OleDb.OleDbCommand
            CMD.Connection = frmMain.cnEventFile

            For Each objADE As DictionaryEntry In slAthletes

                iTmp = iTmp + 1
                strTmp2 = ""
                strClass = ""
                strTemp = Split(Trim(objADE.Key), "|")
                strTmp2 = strTmp2 & Trim(strTemp(1))
                CMD.Parameters.Clear()
                ' Looks up the class name by the class order in the key's first part; if several
                ' rows match, the last one read wins.
                CMD.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassOrder] = ?"
                CMD.Parameters.AddWithValue("ClassOrder", Trim(strTemp(0)))
                OleDbDataReader = CMD.ExecuteReader
                While OleDbDataReader.Read
                    strClass = Trim(OleDbDataReader("ClassName").ToString)
                End While
                OleDbDataReader.Close()
                strTmp2 = strTmp2 & strDelim & Trim(strClass)
                strTemp = Split(Trim(objADE.Value), strDelim)
                strTmp2 = strTmp2 & strDelim & Trim(strTemp(1))
                slOverallToPrint.Add(iTmp, Trim(strTmp2))

            Next

        Catch ex As Exception
            ' Any failure empties the list, so nothing is printed rather than a partial sheet.
            slOverallToPrint = New SortedList
        End Try

        If slOverallToPrint.Count > 0 Then
            CreateOverallGroupPDF(strClassName & " (" & slAthletes.Count & ")", slOverallToPrint, strClassIndex)
        End If

    End Sub

End Class
