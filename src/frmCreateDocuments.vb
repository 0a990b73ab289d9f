Imports System.Data.OleDb

''' <summary>
''' Lets the user choose which category groups and which document phase to produce, checks that the
''' chosen registrations are ready, and hands the selected classes to createReports. On load it
''' restores the last choices, builds one checkbox per active category and, in IFBB Pro mode,
''' relabels and re-lays the document list. Every category change rebuilds strWhereClause and reruns
''' CheckScores, which enables or disables finals and colours the document labels;
''' CheckMembershipNums and the create run reuse that clause. btnCreate_Click locks the controls,
''' may warn about missing membership numbers, then CreateDocuments reads MW_Classes and calls
''' createReports. With bSilentMode set, the form hides itself, forces finals, creates at once and
''' closes.
''' </summary>
Public Class frmCreateDocuments
    ''' <summary>
    ''' Reset to 0 at the start of each run and read back after CreateDocuments returns, to report
    ''' how many documents were made.
    ''' </summary>
    Public iDocsCreated As Integer = 0
    ''' <summary>
    ''' When True the form is never shown: Load hides it, forces finals and starts the run, prompts
    ''' are skipped, errors go to bSilentError and strSilentError, and the form closes itself at the
    ''' end. It must be set before the form loads.
    ''' </summary>
    Public bSilentMode As Boolean = False
    ''' <summary>
    ''' Output folder used only in silent mode; interactive runs take the folder from GetOutputPath.
    ''' </summary>
    Public strOutputFolderOverride As String = ""
    ''' <summary>
    ''' Colours for the good and bad states of lblFinalsMessage, lblNoOverallsSpecified and
    ''' struck-out document labels.
    ''' </summary>
    Dim colSuccessColor As System.Drawing.Color = ColorTranslator.FromHtml("#307c32")
    Dim colErrorColor As System.Drawing.Color = ColorTranslator.FromHtml("#b41111")
    ''' <summary>
    ''' True from the start of a run until the controls are unlocked again. Because the run pumps
    ''' messages with DoEvents, btnCreate_Click checks it so a second click cannot start a second
    ''' run, and btnCancel_Click returns at once while it is set.
    ''' </summary>
    Dim bCreatingDocuments As Boolean = False
    ''' <summary>
    ''' Maps 1, 2, 3 and so on to category names, in the order GetActiveCategories returns them; key
    ''' n matches the checkbox named "Category" &amp; n in gbCategories. The Integer keys keep the
    ''' SortedList in that creation order.
    ''' </summary>
    Dim slCategoryList As New SortedList
    Dim strLastCheckClicked As String = ""
    ''' <summary>
    ''' Opening part of a WHERE clause built by CategoriesChanged and left without its closing
    ''' parenthesis; every query that uses it appends ")" itself. It is valid only after
    ''' CategoriesChanged has run.
    ''' </summary>
    Dim strWhereClause As String = ""

    ''' <summary>
    ''' Order matters here: the saved choices are restored first, the category checkboxes must exist
    ''' before CategoriesChanged builds the WHERE clause, and CheckScores (reached through
    ''' CategoriesChanged) must run before silent mode forces finals and starts creating.
    ''' </summary>
    Private Sub frmCreateDocuments_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strLines() As String

        Dim sCategory As String = ""
        Dim iCategoryCount As Integer = 0
        Dim strShowClassOrder As String
        Dim objDictionaryEntry As DictionaryEntry
        Dim oCategoryCB As CheckBox
        Dim iTop As Integer = cbPDFFiles.Location.Y

        Dim iCounter As Integer = 0

        Dim strFirstCategory As String = ""
        Dim strLastCategory As String = ""

        Dim iCustomFieldCountMax As Integer = 0

        Dim iAdditionalHeight As Integer = 0
        Dim bHasProFinals As Boolean = False

        ' Silent mode hides and minimises the form before anything is drawn, since it will run and
        ' close without user input.
        If bSilentMode = True Then
            Cursor.Current = Cursors.WaitCursor
            Me.Cursor = Cursors.WaitCursor
            Application.UseWaitCursor = True
            Application.DoEvents()

            Me.WindowState = FormWindowState.Minimized
            Me.Hide()
            Me.Visible = False
            Me.Opacity = 0
            Me.SuspendLayout()
        End If

        '20200228
        cbPDFFiles.Checked = clsSettings.Temp_CreatePDF
        ' Restores the choices that btnCreate_Click saved on the last run. Each assignment raises
        ' its CheckedChanged handler, so CheckChanged recomputes btnCreate and the CSV and
        ' include-scores controls as they go.
        cbCSVFiles.Checked = clsSettings.Temp_CreateCSV
        rbPrejudging.Checked = clsSettings.Temp_Prejudging
        rbFinals.Checked = clsSettings.Temp_Finals

        '20200119
        strShowClassOrder = frmMain.slEventSettings("ShowClassOrder")
        strLines = strShowClassOrder.Split(vbCr)

        'Reset Custom Fields & Prints
        slCustomFieldsIncluded = New SortedList()
        ' Both custom-field controls start hidden and are shown only when slCustomFields has
        ' entries. slCustomFieldsIncluded was just emptied, so the label starts at 0 of N.
        btnCompetitorListOptions.Visible = False
        lblCustomFieldsIncluded.Visible = False
        Try
            iCustomFieldCountMax = slCustomFields.Count
            If iCustomFieldCountMax > 0 Then
                btnCompetitorListOptions.Visible = True
                ' Example: 3 custom fields give "(0/3 Custom Fields)" and 1 gives "(0/1 Custom
                ' Field)".
                lblCustomFieldsIncluded.Text = "(0/" & CStr(iCustomFieldCountMax) & " Custom Field" & IIf(iCustomFieldCountMax <> 1, "s", "") & ")"
                lblCustomFieldsIncluded.Visible = True
            End If
        Catch ex As Exception
            ' If reading slCustomFields throws, the options button and label stay hidden and the
            ' load carries on.
            btnCompetitorListOptions.Visible = False
            lblCustomFieldsIncluded.Visible = False
        End Try
        '20160427

        For Each objDictionaryEntry In GetActiveCategories()
            ' Each key is split on "|" and its second part is the category name, so every key
            ' needs at least one "|". Names that are blank after trimming and removing CR and LF
            ' are skipped and get no number.
            strLines = Split(objDictionaryEntry.Key, "|")
            If Trim(Trim(strLines(1)).Replace(vbCr, "").Replace(vbLf, "")) = "" Then Continue For
            ' Numbers run 1..N without gaps over the kept categories, so key n and checkbox
            ' "Category" & n always agree.
            iCategoryCount += 1
            slCategoryList.Add(iCategoryCount, Trim(strLines(1)).Replace(vbCr, "").Replace(vbLf, ""))
            oCategoryCB = New CheckBox
            With oCategoryCB
                .Name = "Category" & iCategoryCount
                If Trim(strFirstCategory) = "" Then strFirstCategory = .Name
                strLastCategory = .Name
                .AutoSize = True
                ' The box shows the name in proper case; CategoriesChanged and CreateDocuments
                ' read this Text back, not the stored name, when they build queries.
                .Text = StrConv(Trim(strLines(1)).Replace(vbCr, "").Replace(vbLf, ""), VbStrConv.ProperCase)
                ' Every category starts checked.
                .Checked = True
            End With
            gbCategories.Controls.Add(oCategoryCB)
            ' The handler is attached after Checked is set, so creating the boxes does not raise
            ' CategoriesChanged; Load calls it once itself further down.
            AddHandler oCategoryCB.CheckedChanged, AddressOf CategoriesChanged
            ' Boxes stack downward from the Y of cbPDFFiles, each placed its own height below the
            ' one before.
            oCategoryCB.Location = New Drawing.Point(10, iTop)
            iTop += oCategoryCB.Height
        Next

        ' Grows the form by the distance from the first to the last category box. gbCategories is
        ' anchored top and bottom and the lower controls are anchored bottom, so this stretches
        ' the category box and pushes everything below it down. Example: boxes 24 high at Y 20, 44
        ' and 68 add 48. Both lookups expect at least one category box.
        Me.Height += (gbCategories.Controls(strLastCategory).Location.Y - gbCategories.Controls(strFirstCategory).Location.Y)
        ' Pro-mode relayout: the same labels are given new captions and moved into one column
        ' under the finals message, hidden labels close their gaps, and the form shrinks to fit.
        ' It is skipped in silent mode, where the form is never seen.
        If frmMain.bIFBBProMode = True And bSilentMode = False Then
            bHasProFinals = HasProFinals()
            rbPrejudging.Text = "Judging Documents"
            lblCrossoverReport.Text = "- Judging Scorecards"
            lblExpeditorSheet.Text = "- Expeditor Sheet"
            lblJudgesScorecards.Visible = False
            rbFinals.Text = "Finals Documents"
            lblHeadJudgeReport.Visible = False
            ' Moves the finals block up by one label height to fill the gap left by the hidden
            ' lblJudgesScorecards.
            rbFinals.Location = New Drawing.Point(rbFinals.Location.X, rbFinals.Location.Y - lblJudgesScorecards.Height)
            lblFinalsMessage.Location = New Drawing.Point(lblFinalsMessage.Location.X, lblFinalsMessage.Location.Y - lblJudgesScorecards.Height)
            pbFinalsMessage.Location = New Drawing.Point(pbFinalsMessage.Location.X, pbFinalsMessage.Location.Y - lblJudgesScorecards.Height)
            ' From here each label is placed directly under the one before.
            ' lblFinalPlacingsWithOveralls, lblCrossoverConflictReport and lblMCSheet are reused
            ' under new captions, and CheckScores keeps styling them by control, not by caption.
            lblFinalPlacingsWithOveralls.Location = New Drawing.Point(lblExpeditorSheet.Location.X, lblFinalsMessage.Location.Y + lblFinalsMessage.Height + 5)
            lblFinalPlacingsWithOveralls.Text = "- Head Judge Report"
            lblExpeditorFinalSheet.Location = New Drawing.Point(lblFinalPlacingsWithOveralls.Location.X, lblFinalPlacingsWithOveralls.Location.Y + lblFinalPlacingsWithOveralls.Height)

            lblCrossoverConflictReport.Location = New Drawing.Point(lblExpeditorFinalSheet.Location.X, lblExpeditorFinalSheet.Location.Y + lblExpeditorFinalSheet.Height)
            lblCrossoverConflictReport.Text = "- MC Sheet"

            ' HasProFinals decides whether a Final Scorecards line is shown; without it lblMCSheet
            ' is hidden and Final Results moves up into its place.
            If bHasProFinals = False Then
                'Basic MC Results
                lblMCSheet.Visible = False
                lblOverallScorecards.Location = New Drawing.Point(lblCrossoverConflictReport.Location.X, lblCrossoverConflictReport.Location.Y + lblCrossoverConflictReport.Height)
                lblOverallScorecards.Text = "- Final Results"
            Else
                lblMCSheet.Location = New Drawing.Point(lblCrossoverConflictReport.Location.X, lblCrossoverConflictReport.Location.Y + lblCrossoverConflictReport.Height)
                lblMCSheet.Text = "- Final Scorecards"

                lblOverallScorecards.Location = New Drawing.Point(lblMCSheet.Location.X, lblMCSheet.Location.Y + lblMCSheet.Height)
                lblOverallScorecards.Text = "- Final Results"
            End If

            ' Puts the missing-final-scores note on the same line as Final Results, 5 pixels to
            ' its right.
            lblNoOverallsSpecified.Location = New Drawing.Point(lblOverallScorecards.Location.X + lblOverallScorecards.Width + 5, lblOverallScorecards.Location.Y)

            ' iAdditionalHeight ends up as the space freed below the list: the old GroupBox2
            ' height minus the new height and one label height (20 at the designer size). Example:
            ' 329 before and 260 after give 329 - (260 + 20) = 49, so the lower controls move up
            ' 49 and the form shrinks by 49.
            iAdditionalHeight = GroupBox2.Height

            'GroupBox (Docs) Height/Width
            GroupBox2.Height = lblOverallScorecards.Location.Y + lblOverallScorecards.Height + 15

            'Lower bottom elements
            iAdditionalHeight -= (GroupBox2.Height + lblJudgesScorecards.Height)

            pbProgress.Location = New Drawing.Point(pbProgress.Location.X, pbProgress.Location.Y - iAdditionalHeight)
            btnCancel.Location = New Drawing.Point(btnCancel.Location.X, btnCancel.Location.Y - iAdditionalHeight)
            btnCreate.Location = New Drawing.Point(btnCreate.Location.X, btnCreate.Location.Y - iAdditionalHeight)
            cbIncludeScoresInFinalResults.Location = New Drawing.Point(cbIncludeScoresInFinalResults.Location.X, cbIncludeScoresInFinalResults.Location.Y - iAdditionalHeight)

            ' Anchors switch to Top before the form shrinks. Left anchored to Bottom, the shrink
            ' would move the already moved controls up a second time and would also shrink
            ' gbCategories.
            gbCategories.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            GroupBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            pbProgress.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            btnCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            btnCreate.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            cbIncludeScoresInFinalResults.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            Me.Height -= iAdditionalHeight

        End If

        'Position form
        Try
            ' Centres the form over frmMain. The divisions give Doubles that are converted to the
            ' Point's Integers, and any failure here is ignored so the default position is kept.
            If bSilentMode = False Then
                Me.Location = New System.Drawing.Point(frmMain.Location.X + (frmMain.Width / 2) - (Me.Width / 2), frmMain.Location.Y + (frmMain.Height / 2) - (Me.Height / 2))
            End If
        Catch ex As Exception

        End Try

        ' Builds strWhereClause for the all-checked state and runs CheckScores, which may disable
        ' finals and select prejudging before the code below reads rbFinals.
        CategoriesChanged(Nothing, Nothing)
        If bSilentMode = True Then
            ' Silent mode always makes finals documents, even if CheckScores has just disabled
            ' rbFinals; the run starts straight from Load and closes the form when it ends.
            rbFinals.Checked = True
            btnCreate_Click(Nothing, Nothing)
        Else

            'Handle Include Scores option for NPC Event Format and Class
            frmMain.bIncludeScoresOverride = False
            ' The include-scores option starts cleared each time the form opens, and it is offered
            ' only in NPC admin mode with finals selected outside Pro mode, the same rule
            ' CheckChanged applies.
            cbIncludeScoresInFinalResults.Checked = False
            If frmMain.bNPCAdminMode = True And rbFinals.Checked = True And frmMain.bIFBBProMode = False Then
                cbIncludeScoresInFinalResults.Visible = True
            Else
                cbIncludeScoresInFinalResults.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds strWhereClause from the checked category boxes and reruns CheckScores, and does not
    ''' let the last box be cleared. Example with "Figure" and "Physique" checked: " WHERE (
    ''' [CPA_Class] LIKE 'Figure - %' OR [CPA_Class] LIKE 'Physique - %'", closed later by the
    ''' caller's ")".
    ''' </summary>
    Private Sub CategoriesChanged(sender As Object, e As EventArgs)
        Dim objDictionaryEntry As DictionaryEntry
        Dim oCheckBox As CheckBox = Nothing
        Dim iChecked As Integer = 0
        Dim bAllChecked As Boolean = False

        strWhereClause = " WHERE ("
        For Each objDictionaryEntry In slCategoryList
            ' The keys are Integers, so Trim turns each one into the text needed for the
            ' "Category" & n name.
            oCheckBox = gbCategories.Controls("Category" & Trim(objDictionaryEntry.Key))
            If oCheckBox.Checked = True Then
                iChecked += 1
                ' OR goes before every term except the first.
                If iChecked > 1 Then strWhereClause &= " OR"
                ' The pattern matches CPA_Class values that begin with the category text followed
                ' by " - ". The text passes through modOleDb.MSAccessSafe before it is placed in
                ' the SQL.
                strWhereClause &= " [CPA_Class] LIKE '" & modOleDb.MSAccessSafe(StrConv(Trim(oCheckBox.Text), VbStrConv.ProperCase), True) & " - %'"
            End If
        Next

        If iChecked = slCategoryList.Count Then bAllChecked = True
        If iChecked > 0 Then
            CheckScores(bAllChecked)
        Else
            ' Nothing is checked, so the box the user just cleared is checked again; that raises
            ' this handler once more, now with one box checked. When sender is Nothing the failure
            ' is ignored.
            Try
                CType(sender, CheckBox).Checked = True
            Catch ex As Exception

            End Try
            Exit Sub

        End If

    End Sub

    'Return num of athletes (distinct emails) with no membership number

    Private Function CheckMembershipNums() As Integer
        Dim mwcmd As New OleDbCommand
        Dim cnReader As OleDb.OleDbDataReader
        Dim scEmailAddresses As New SortedList
        Dim iNumMissingMembershipNums As Integer = 0

        OleDbCheckConnection()

        mwcmd.Connection = frmMain.cnEventFile
        mwcmd.CommandText = "SELECT * FROM [MW_Registrations]" & strWhereClause & ")"
        cnReader = mwcmd.ExecuteReader

        While cnReader.Read
            If CInt(Val(Trim(cnReader("CPA_Number").ToString))) = 0 Then
                ' The SortedList serves only as a seen-set, so each address is counted once.
                If Not scEmailAddresses.ContainsKey(Trim(cnReader("Email_Address").ToString).ToUpper) Then
                    scEmailAddresses.Add(Trim(cnReader("Email_Address").ToString).ToUpper, Trim(cnReader("Email_Address").ToString).ToUpper)
                    iNumMissingMembershipNums += 1
                End If
            End If
        End While

        cnReader.Close()

        Return iNumMissingMembershipNums

    End Function

    ''' <summary>
    ''' Scans the selected registrations to decide whether finals may be chosen, then sets rbFinals,
    ''' the message and the look of each finals label. A score counts as present when its field is
    ''' not Null and not blank after trimming.
    ''' </summary>
    Private Sub CheckScores(ByVal bAllChecked As Boolean)

        Dim bScoresEntered As Boolean = False

        Dim mwcmd As New OleDbCommand
        Dim cnReader As OleDb.OleDbDataReader
        Dim iScoresMissingCount As Integer = 0
        Dim iFinalScoresMissingCount As Integer = 0

        Dim bHasOverallScores As Boolean = False
        Dim bHasFinals As Boolean = False

        Dim scColumns As System.Collections.SortedList
        OleDbCheckConnection()
        ' The column names decide which checks are possible. In files without ValroDex_Score, every
        ' selected registration counts as missing its score.
        scColumns = modOleDb.GetOleDbColumns("MW_Registrations")

        mwcmd.Connection = frmMain.cnEventFile

        If scColumns.ContainsKey("ValroDex_Score") Then
            mwcmd.CommandText = "SELECT * FROM [MW_Registrations]" & strWhereClause & ")"
            cnReader = mwcmd.ExecuteReader

            While cnReader.Read
                ' Outside Pro mode a WOMEN'S FITNESS class counts as scored if either
                ' ValroDex_Score or ValroDex_Score_R1 holds a value. It is missing only when both
                ' are Null or blank, or when ValroDex_Score is empty and the R1 column does not
                ' exist. All other classes need ValroDex_Score.
                If Not frmMain.bIFBBProMode Then
                    If Trim(cnReader("CPA_Class").ToString).ToUpper.StartsWith("WOMEN'S FITNESS - ") Then
                        If Not IsDBNull(cnReader("ValroDex_Score")) Then
                            If Trim(cnReader("ValroDex_Score").ToString) = "" Then
                                If scColumns.ContainsKey("ValroDex_Score_R1") Then

                                    If Not IsDBNull(cnReader("ValroDex_Score_R1")) Then
                                        If Trim(cnReader("ValroDex_Score_R1").ToString) = "" Then
                                            iScoresMissingCount += 1
                                        End If
                                    Else
                                        iScoresMissingCount += 1
                                    End If
                                Else
                                    iScoresMissingCount += 1
                                End If

                            End If
                        Else
                            If scColumns.ContainsKey("ValroDex_Score_R1") Then
                                If Not IsDBNull(cnReader("ValroDex_Score_R1")) Then
                                    If Trim(cnReader("ValroDex_Score_R1").ToString) = "" Then
                                        iScoresMissingCount += 1
                                    End If
                                Else
                                    iScoresMissingCount += 1
                                End If
                            Else
                                iScoresMissingCount += 1
                            End If
                        End If
                    Else
                        If Not IsDBNull(cnReader("ValroDex_Score")) Then
                            If Trim(cnReader("ValroDex_Score").ToString) = "" Then
                                iScoresMissingCount += 1
                            End If
                        Else
                            iScoresMissingCount += 1
                        End If
                    End If

                    ' Any selected registration with an overall score or an overall entry marks
                    ' overalls as present; this is cleared again below if any score is missing.
                    If scColumns.ContainsKey("ValroDex_Overall_Score") Then
                        If cnReader("ValroDex_Overall_Score").ToString <> "" Or cnReader("ValroDex_Overall").ToString <> "" Then
                            bHasOverallScores = True
                        End If
                    End If
                Else
                    ' In Pro mode every registration needs ValroDex_Score. WOMEN'S FITNESS classes,
                    ' and the class named exactly "MEN'S BODYBUILDING - OPEN", also mark the
                    ' selection as having finals and need ValroDex_Overall_Score; those gaps are
                    ' counted separately in iFinalScoresMissingCount.
                    If Not IsDBNull(cnReader("ValroDex_Score")) Then
                        If Trim(cnReader("ValroDex_Score")) = "" Then
                            iScoresMissingCount += 1
                        End If
                    Else
                        iScoresMissingCount += 1
                    End If
                    If Trim(cnReader("CPA_Class").ToString).ToUpper.StartsWith("WOMEN'S FITNESS - ") Or Trim(cnReader("CPA_Class").ToString).ToUpper = "MEN'S BODYBUILDING - OPEN" Then

                        bHasFinals = True
                        If Not IsDBNull(cnReader("ValroDex_Overall_Score")) Then
                            If Trim(cnReader("ValroDex_Overall_Score")) = "" Then
                                iFinalScoresMissingCount += 1
                            End If
                        Else
                            iFinalScoresMissingCount += 1
                        End If

                    End If

                End If

            End While

            cnReader.Close()

        Else
            ' Without a score column every selected registration is counted, so finals stay
            ' disabled unless the selection is empty.
            mwcmd.CommandText = "SELECT * FROM [MW_Registrations]" & strWhereClause & ")"
            cnReader = mwcmd.ExecuteReader

            While cnReader.Read
                iScoresMissingCount += 1
            End While

            cnReader.Close()

        End If

        ' A single missing score disables finals and also discards any overalls found.
        If iScoresMissingCount = 0 Then
            bScoresEntered = True
        Else
            bHasOverallScores = False
        End If

        If bScoresEntered = False Then
            ' Finals can no longer be chosen; setting rbPrejudging below moves the selection off
            ' finals and raises CheckChanged.
            rbFinals.Enabled = False
            pbFinalsMessage.Image = My.Resources._error

            If frmMain.bIFBBProMode = True Then
                ' Example: 1 gives "1 Score is missing" in Pro mode and "1 Registration is missing
                ' a score" otherwise; 4 gives the plural forms.
                lblFinalsMessage.Text = CStr(iScoresMissingCount) & IIf(iScoresMissingCount = 1, " Score is missing", " Scores are missing")
            Else
                lblFinalsMessage.Text = CStr(iScoresMissingCount) & IIf(iScoresMissingCount = 1, " Registration is missing a score", " Registrations are missing scores")
            End If

            lblFinalsMessage.ForeColor = colErrorColor

            ' Greys every finals-only label and puts the three that can be struck out back to a
            ' regular font, so a later category change starts from a neutral look.
            lblHeadJudgeReport.ForeColor = SystemColors.GrayText
            lblCrossoverConflictReport.ForeColor = SystemColors.GrayText
            lblExpeditorFinalSheet.ForeColor = SystemColors.GrayText
            lblMCSheet.ForeColor = SystemColors.GrayText
            lblMCSheet.Font = New Font(lblMCSheet.Font.FontFamily, lblMCSheet.Font.SizeInPoints, FontStyle.Regular)

            lblOverallScorecards.ForeColor = SystemColors.GrayText
            lblOverallScorecards.Font = New Font(lblOverallScorecards.Font.FontFamily, lblOverallScorecards.Font.SizeInPoints, FontStyle.Regular)
            lblFinalPlacingsWithOveralls.ForeColor = SystemColors.GrayText
            lblFinalPlacingsWithOveralls.Font = New Font(lblFinalPlacingsWithOveralls.Font.FontFamily, lblFinalPlacingsWithOveralls.Font.SizeInPoints, FontStyle.Regular)
            lblNoOverallsSpecified.Visible = False


            rbPrejudging.Checked = True
            Me.Refresh()


        Else
            ' With all scores present finals become selectable, but nothing selects them here; the
            ' user or silent mode has to do that.
            rbFinals.Enabled = True
            pbFinalsMessage.Image = My.Resources.tick

            'Custom text for IFBB Pro
            If frmMain.bIFBBProMode = False Then
                lblFinalsMessage.Text = "All Scores are entered"
            Else
                ' In Pro mode the judging scores can be complete while the final scores are not,
                ' and the message then says only the judging scores are entered.
                If iFinalScoresMissingCount > 0 Then
                    lblFinalsMessage.Text = "All Judging Scores are entered"
                Else
                    lblFinalsMessage.Text = "All Scores are entered"
                End If
            End If

            lblFinalsMessage.ForeColor = colSuccessColor

            lblHeadJudgeReport.ForeColor = SystemColors.ControlText
            lblHeadJudgeReport.Invalidate()

            lblCrossoverConflictReport.ForeColor = SystemColors.ControlText
            lblCrossoverConflictReport.Invalidate()

            lblExpeditorFinalSheet.ForeColor = SystemColors.ControlText
            lblExpeditorFinalSheet.Invalidate()

            lblMCSheet.ForeColor = SystemColors.ControlText
            lblMCSheet.Invalidate()

            lblOverallScorecards.ForeColor = SystemColors.ControlText
            lblOverallScorecards.Invalidate()

            lblFinalPlacingsWithOveralls.ForeColor = SystemColors.ControlText
            lblFinalPlacingsWithOveralls.Invalidate()

            ' Outside Pro mode, placings with overalls are offered only when overall scores exist.
            ' Pro mode always takes this branch and checks final scores and finals classes
            ' instead.
            If bHasOverallScores = True Or frmMain.bIFBBProMode = True Then
                lblFinalPlacingsWithOveralls.Font = New Font(lblFinalPlacingsWithOveralls.Font.FontFamily, lblFinalPlacingsWithOveralls.Font.SizeInPoints, FontStyle.Regular)
                lblFinalPlacingsWithOveralls.ForeColor = SystemColors.ControlText
                lblFinalPlacingsWithOveralls.Invalidate()

                If frmMain.bIFBBProMode = False Then
                    lblNoOverallsSpecified.Visible = False
                Else

                    ' Missing final scores strike out Final Results in red and show the count
                    ' beside it. Example: 2 gives "2 Final Scores missing" and 1 gives "1 Final
                    ' Score missing".
                    If iFinalScoresMissingCount > 0 Then

                        lblNoOverallsSpecified.Text = CStr(iFinalScoresMissingCount) & " Final Score" & IIf(iFinalScoresMissingCount = 1, "", "s") & " missing"
                        lblNoOverallsSpecified.Visible = True
                        lblNoOverallsSpecified.ForeColor = colErrorColor
                        lblNoOverallsSpecified.Invalidate()

                        lblOverallScorecards.Font = New Font(lblOverallScorecards.Font.FontFamily, lblOverallScorecards.Font.SizeInPoints, FontStyle.Strikeout)
                        lblOverallScorecards.ForeColor = colErrorColor
                        lblOverallScorecards.Invalidate()

                    Else
                        lblOverallScorecards.Font = New Font(lblOverallScorecards.Font.FontFamily, lblOverallScorecards.Font.SizeInPoints, FontStyle.Regular)
                        lblOverallScorecards.ForeColor = SystemColors.ControlText
                        lblOverallScorecards.Invalidate()

                        lblNoOverallsSpecified.Visible = False

                    End If

                End If

                'MC Sheet
                If frmMain.bIFBBProMode = True Then
                    ' In Pro mode lblMCSheet carries the Final Scorecards line, and it is struck
                    ' out when no selected class has finals.
                    If bHasFinals = True Then
                        lblMCSheet.Font = New Font(lblOverallScorecards.Font.FontFamily, lblOverallScorecards.Font.SizeInPoints, FontStyle.Regular)
                        lblMCSheet.ForeColor = SystemColors.ControlText
                        lblMCSheet.Invalidate()

                    Else
                        lblMCSheet.Font = New Font(lblOverallScorecards.Font.FontFamily, lblOverallScorecards.Font.SizeInPoints, FontStyle.Strikeout)
                        lblMCSheet.ForeColor = colErrorColor
                        lblMCSheet.Invalidate()

                    End If
                End If


            Else
                ' Outside Pro mode with no overalls, Final Placings is struck out and the note
                ' gets its fixed text back in place of any count shown before.
                lblFinalPlacingsWithOveralls.Font = New Font(lblFinalPlacingsWithOveralls.Font.FontFamily, lblFinalPlacingsWithOveralls.Font.SizeInPoints, FontStyle.Strikeout)
                lblFinalPlacingsWithOveralls.ForeColor = colErrorColor
                lblFinalPlacingsWithOveralls.Invalidate()

                lblNoOverallsSpecified.Text = "No overall winners specified"
                lblNoOverallsSpecified.Visible = True
                lblNoOverallsSpecified.ForeColor = colErrorColor
                lblNoOverallsSpecified.Invalidate()
            End If

        End If

    End Sub

    ''' <summary>
    ''' All four format and phase controls route to CheckChanged, so the Create button and the CSV
    ''' and include-scores options follow every change.
    ''' </summary>
    Private Sub cbPDFFiles_CheckedChanged(sender As Object, e As EventArgs) Handles cbPDFFiles.CheckedChanged
        Call CheckChanged()
    End Sub

    Private Sub cbCSVFiles_CheckedChanged(sender As Object, e As EventArgs) Handles cbCSVFiles.CheckedChanged
        Call CheckChanged()
    End Sub

    Private Sub rbPrejudging_CheckedChanged(sender As Object, e As EventArgs) Handles rbPrejudging.CheckedChanged
        Call CheckChanged()
    End Sub

    Private Sub rbFinals_CheckedChanged(sender As Object, e As EventArgs) Handles rbFinals.CheckedChanged
        Call CheckChanged()
    End Sub

    ''' <summary>
    ''' Create is enabled only when at least one output format and one phase are chosen.
    ''' </summary>
    Private Sub CheckChanged()
        btnCreate.Enabled = False
        If (cbPDFFiles.Checked = True Or cbCSVFiles.Checked = True) And (rbPrejudging.Checked = True Or rbFinals.Checked = True) Then
            btnCreate.Enabled = True
        End If
        ' CSV output is offered only for prejudging. Every phase change clears
        ' frmMain.bIncludeScoresOverride and its checkbox, and the checkbox is shown only for
        ' finals in NPC admin mode outside Pro mode.
        If rbPrejudging.Checked = True Then
            cbCSVFiles.Enabled = True

            'Handle Include Scores option for NPC Event Format and Class
            frmMain.bIncludeScoresOverride = False
            cbIncludeScoresInFinalResults.Checked = False
            cbIncludeScoresInFinalResults.Visible = False

        Else
            ' Clearing CSV raises cbCSVFiles_CheckedChanged, which runs this method again and
            ' recomputes Create. Example: with only CSV ticked, choosing finals first enables
            ' Create, then the nested call finds no format and disables it.
            cbCSVFiles.Checked = False
            cbCSVFiles.Enabled = False

            'Handle Include Scores option for NPC Event Format and Class
            If frmMain.bNPCAdminMode = True Then
                frmMain.bIncludeScoresOverride = False
                cbIncludeScoresInFinalResults.Checked = False
                If frmMain.bIFBBProMode = False Then
                    cbIncludeScoresInFinalResults.Visible = True
                End If
            Else
                frmMain.bIncludeScoresOverride = False
                cbIncludeScoresInFinalResults.Checked = False
                cbIncludeScoresInFinalResults.Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs one document job: it saves the choices, locks the form, may warn about membership
    ''' numbers, calls CreateDocuments and reports, then unlocks. In silent mode Load calls it
    ''' directly with Nothing arguments.
    ''' </summary>
    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        Dim objDictionaryEntry As DictionaryEntry
        Dim i As Integer = 0
        Dim bProceed2 As Boolean = True

        ' A click that arrives through DoEvents while a run is in progress falls through without
        ' starting another.
        If bCreatingDocuments = False Then

            '20200228
            clsSettings.Temp_CreatePDF = cbPDFFiles.Checked
            ' These Temp_ settings are what Load restores the next time the form opens.
            clsSettings.Temp_CreateCSV = cbCSVFiles.Checked
            clsSettings.Temp_Prejudging = rbPrejudging.Checked
            clsSettings.Temp_Finals = rbFinals.Checked

            ' Captured before the controls are locked, so the finals controls are restored to the
            ' state CheckScores left rather than simply enabled.
            Dim bFinalsEnabledAtStart As Boolean = rbFinals.Enabled

            Dim strOutputFolder As String = ""

            ' Repeats the CheckChanged rule, because silent mode reaches this point without the
            ' button.
            If (cbPDFFiles.Checked = True Or cbCSVFiles.Checked = True) And (rbPrejudging.Checked = True Or rbFinals.Checked = True) Then

                Try
                    bCreatingDocuments = True
                    iDocsCreated = 0
                    cbPDFFiles.Enabled = False
                    cbCSVFiles.Enabled = False
                    rbPrejudging.Enabled = False
                    lblCompetitorList.Enabled = False
                    btnCompetitorListOptions.Enabled = False
                    lblCustomFieldsIncluded.Enabled = False
                    lblExpeditorSheet.Enabled = False
                    lblCrossoverReport.Enabled = False
                    lblJudgesScorecards.Enabled = False
                    rbFinals.Enabled = False

                    lblHeadJudgeReport.Enabled = False
                    lblCrossoverConflictReport.Enabled = False
                    lblExpeditorFinalSheet.Enabled = False
                    lblMCSheet.Enabled = False
                    lblOverallScorecards.Enabled = False
                    lblFinalPlacingsWithOveralls.Enabled = False
                    lblNoOverallsSpecified.Enabled = False


                    ' Category boxes are looked up by name, and a failed lookup is ignored so the
                    ' locking continues.
                    For Each objDictionaryEntry In slCategoryList
                        Try
                            gbCategories.Controls("Category" & objDictionaryEntry.Key).Enabled = False
                        Catch ex As Exception

                        End Try
                    Next

                    If bSilentMode = False Then
                        Me.Cursor = Cursors.WaitCursor
                    Else
                        Application.UseWaitCursor = True
                        Cursor.Current = Cursors.WaitCursor
                    End If

                    'Bypassed for IFBB Pro Mode & for NPC in China
                    If bSilentMode = False Then
                        ' The membership check runs only in interactive, non-Pro mode and when the
                        ' ContestCountry setting is not "CHN".
                        If frmMain.bIFBBProMode = False And frmMain.slEventSettings("ContestCountry") <> "CHN" Then
                            i = CheckMembershipNums()
                            If i > 0 Then
                                With New frmMembershipNumWarning
                                    .StartPosition = FormStartPosition.Manual
                                    .Location = New System.Drawing.Point(Me.Location.X + (Me.Width / 2) - (.Width / 2), Me.Location.Y + (Me.Height / 2) - (.Height / 2))
                                    ' Fills the dialog's {X} and {Y} placeholders. Example: i = 1
                                    ' gives "1 Athlete" and "Number"; i = 3 gives "3 Athletes" and
                                    ' "Numbers".
                                    .lblContent.Text = .lblContent.Text.Replace("{X}", CStr(i) & IIf(i = 1, " Athlete", " Athletes")).Replace("{Y}", IIf(i = 1, "Number", "Numbers"))
                                    ' Any answer other than OK cancels the run, and the controls
                                    ' are still unlocked below.
                                    If .ShowDialog <> Windows.Forms.DialogResult.OK Then
                                        bProceed2 = False
                                    End If
                                End With
                            End If


                        End If
                    End If

                    If bProceed2 = True Then
                        Call CreateDocuments()

                        If bSilentMode = False Then
                            Application.UseWaitCursor = False
                            Me.Cursor = Cursors.Default
                            Application.DoEvents()
                        End If

                        ' This folder is opened when the user agrees; silent runs write to
                        ' strOutputFolderOverride instead and never reach the prompt.
                        strOutputFolder = GetOutputPath()

                        If bSilentMode = False Then
                            ' The plural "s" is added only above 1: 1 gives "1 Document created!"
                            ' and 2 gives "2 Documents created!".
                            If MessageBox.Show(CStr(iDocsCreated) & " Document" & IIf(iDocsCreated > 1, "s", "") & " created!" & vbNewLine & vbNewLine & "View Output now?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                                Try
                                    ' A failure to open the folder is ignored.
                                    Process.Start(DesktopOpenInfo(strOutputFolder))
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                    End If

                Catch ex As Exception
                    ' Interactive runs show the error; silent runs store it in bSilentError and
                    ' strSilentError instead of showing it.
                    If bSilentMode = False Then
                        MessageBox.Show("Error Creating Documents: " & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        bSilentError = True
                        strSilentError = ex.Message
                    End If
                Finally

                    If bSilentMode = False Then
                        Cursor.Current = Cursors.Default
                        Application.UseWaitCursor = False
                        Application.DoEvents()
                    End If

                End Try

                ' Unlocking happens whether the job succeeded, failed or was declined at the
                ' membership warning. The finals controls return to bFinalsEnabledAtStart, since
                ' CheckScores is not run again here.
                bCreatingDocuments = False
                cbPDFFiles.Enabled = True
                cbCSVFiles.Enabled = True
                rbPrejudging.Enabled = True
                lblCompetitorList.Enabled = True
                btnCompetitorListOptions.Enabled = True
                '20161023
                lblCustomFieldsIncluded.Enabled = True
                lblExpeditorSheet.Enabled = True

                lblJudgesScorecards.Enabled = True
                lblCrossoverReport.Enabled = True
                rbFinals.Enabled = bFinalsEnabledAtStart

                lblHeadJudgeReport.Enabled = bFinalsEnabledAtStart
                lblCrossoverConflictReport.Enabled = bFinalsEnabledAtStart
                lblExpeditorFinalSheet.Enabled = bFinalsEnabledAtStart
                lblMCSheet.Enabled = bFinalsEnabledAtStart
                lblOverallScorecards.Enabled = bFinalsEnabledAtStart
                lblFinalPlacingsWithOveralls.Enabled = bFinalsEnabledAtStart
                lblNoOverallsSpecified.Enabled = bFinalsEnabledAtStart

                Dim objDictionaryEntry2 As DictionaryEntry
                For Each objDictionaryEntry2 In slCategoryList
                    Try
                        gbCategories.Controls("Category" & objDictionaryEntry2.Key).Enabled = True
                    Catch ex As Exception

                    End Try
                Next
                If bSilentMode = False Then
                    Me.Cursor = Cursors.Default
                    Application.UseWaitCursor = False
                    Application.DoEvents()
                End If

            End If

            If bSilentMode = False Then
                Me.Cursor = Cursors.Default
                Application.UseWaitCursor = False
                Application.DoEvents()
            End If

        End If

        ' A silent run always ends by closing the form, whatever the outcome.
        If bSilentMode = True Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The handler does nothing while bCreatingDocuments is set; otherwise it closes the form.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If bCreatingDocuments = True Then Exit Sub

        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns the checked categories into the class lists createReports needs: colClassList holds
    ''' every ClassCode in report order, slClasses maps each code to its display name, and
    ''' slClassNames groups the codes by ClassGroup.
    ''' </summary>
    Private Sub CreateDocuments()
        Dim bIncludeStartListing As Boolean

        Dim colClassList As New Collection
        Dim mwcmd As New OleDbCommand
        Dim cnReader As OleDb.OleDbDataReader

        Dim slClassNames As New SortedList
        Dim ocbCategoryCheckBox As CheckBox

        Dim strLines() As String
        Dim strLines2() As String

        Dim strCategory As String = ""

        Dim slClasses As New SortedList

        Dim strClassName As String

        bIncludeStartListing = False

        OleDbCheckConnection()

        ' Logs which phase is being made before any query runs.
        If rbFinals.Checked = True Then
            mw_DBLog("CREATE FINALS DOCUMENTS", "", "")
        Else
            mw_DBLog("CREATE PREJUDGING DOCUMENTS", "", "")
        End If

        mwcmd.Connection = frmMain.cnEventFile

        Dim objDictionaryEntry As DictionaryEntry

        ' Checked names are joined one per line in upper case. Any unchecked category sets
        ' bIncludeStartListing, so it is True exactly when the selection is partial.
        For Each objDictionaryEntry In slCategoryList
            ocbCategoryCheckBox = gbCategories.Controls("Category" & Trim(objDictionaryEntry.Key))
            If ocbCategoryCheckBox.Checked = True Then

                If Trim(strCategory) <> "" Then
                    strCategory &= vbNewLine
                End If
                strCategory &= Trim(ocbCategoryCheckBox.Text).ToUpper

            Else
                bIncludeStartListing = True
            End If
        Next

        ' vbNewLine is vbCrLf on Windows, so this split gives back the names just joined.
        strLines = Split(strCategory, vbCrLf)

        For Each sCategory As String In strLines

            ' Class order: for Pro finals over all categories, files whose FileRev text compares
            ' at or above the given revision use ClassOrderPro in silent runs and ClassOrder then
            ' ClassCode otherwise, while older files use ID. Every other case uses ClassOrder then
            ' ClassCode.
            If frmMain.bIFBBProMode = True And rbFinals.Checked = True And bIncludeStartListing = False Then
                If frmMain.slFileInfo("FileRev") >= "24.05.01" Then
                    If bSilentMode = True Then
                        mwcmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & modOleDb.MSAccessSafe(sCategory, True) & "' ORDER BY [ClassOrderPro] ASC"
                    Else
                        mwcmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & modOleDb.MSAccessSafe(sCategory, True) & "' ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
                    End If
                Else
                    mwcmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & modOleDb.MSAccessSafe(sCategory, True) & "' ORDER BY [ID] ASC"
                End If
            Else
                mwcmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & modOleDb.MSAccessSafe(sCategory, True) & "' ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
            End If

            cnReader = mwcmd.ExecuteReader

            While cnReader.Read

                ' Every row is added, so a code that appears in several rows appears several times
                ' here.
                colClassList.Add(cnReader("ClassCode").ToString, Nothing, Nothing, Nothing)

                ' The first row seen for a code sets its display name.
                If slClasses.ContainsKey(Trim(cnReader("ClassCode").ToString)) = False Then

                    ' Masters classes get an age suffix when the second space-separated word of
                    ' ClassInfo is YR in any case. Example: group "MEN'S PHYSIQUE", name "Masters"
                    ' and ClassInfo "(40 yr and over)" give "MEN'S PHYSIQUE - Masters 40+".
                    ' Otherwise the name is the group, " - " and the class name.
                    If Trim(cnReader("ClassName").ToString).ToUpper = "MASTERS" Then
                        strLines2 = Strings.Split(Trim(cnReader("ClassInfo").ToString), " ")

                        If strLines2.Length >= 2 Then
                            If strLines2(1).ToUpper = "YR" Then
                                strClassName = Trim(cnReader("ClassGroup").ToString) & " - " & Trim(cnReader("ClassName").ToString) & " " & Trim(strLines2(0).Replace("(", "")) & "+"
                            Else
                                strClassName = Trim(cnReader("ClassGroup").ToString) & " - " & Trim(cnReader("ClassName").ToString)
                            End If
                        Else
                            strClassName = Trim(cnReader("ClassGroup").ToString) & " - " & Trim(cnReader("ClassName").ToString)
                        End If
                    Else
                        strClassName = Trim(cnReader("ClassGroup").ToString) & " - " & Trim(cnReader("ClassName").ToString)
                    End If

                    slClasses.Add(Trim(cnReader("ClassCode").ToString), strClassName)

                End If

                ' slClassNames is keyed by ClassGroup, and each value is a Collection of codes in
                ' query order with duplicates kept.
                If slClassNames.ContainsKey(Trim(cnReader("ClassGroup").ToString)) = False Then
                    slClassNames.Add(Trim(cnReader("ClassGroup").ToString), New Collection)
                End If
                CType(slClassNames(Trim(cnReader("ClassGroup").ToString)), Collection).Add(Trim(cnReader("ClassCode").ToString), Nothing, Nothing, Nothing)

            End While
            cnReader.Close()

        Next

        Dim strOutputFolder As String = ""

        ' GetOutputPath gives the folder for interactive runs; silent runs pass
        ' strOutputFolderOverride instead.
        strOutputFolder = GetOutputPath()

        ' createReports gets the form, the progress bar, the three class lists, the newline-joined
        ' category text and every option as chosen; btnCreate_Click reads iDocsCreated after it
        ' returns.
        createReports(Me, colClassList, slClasses, strCategory, slClassNames, pbProgress, IIf(bSilentMode = True, strOutputFolderOverride, strOutputFolder), cbPDFFiles.Checked, cbCSVFiles.Checked, rbPrejudging.Checked, rbFinals.Checked, bIncludeStartListing, bSilentMode)

    End Sub


    ''' <summary>
    ''' The dialog is shown modally and gets this form through frmParent.
    ''' </summary>
    Private Sub btnCompetitorListOptions_Click(sender As Object, e As EventArgs) Handles btnCompetitorListOptions.Click
        With New frmCustomFields
            .frmParent = Me
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With

    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into frmMain.bIncludeScoresOverride. Load and CheckChanged also clear
    ''' the flag directly, so both stay in step even when the box was already clear and no event
    ''' fires.
    ''' </summary>
    Private Sub cbIncludeScoresInFinalResults_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeScoresInFinalResults.CheckedChanged
        If cbIncludeScoresInFinalResults.Checked = True Then
            frmMain.bIncludeScoresOverride = True
        Else
            frmMain.bIncludeScoresOverride = False
        End If
    End Sub

End Class
