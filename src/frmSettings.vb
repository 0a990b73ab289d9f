Imports System.Data.OleDb
''' <summary>
''' Settings dialog for one event. Load reads every stored value into the controls and keeps a few
''' starting values. It builds in-memory tables for test judges, category order and per-category
''' class order. Save then writes only what the controls show, and reloads the main window when a
''' change affects its grids.
''' </summary>
Public Class frmSettings

    ''' <summary>
    ''' Public, so code holding a reference to this form can reach it; the add and edit judge
    ''' dialogs are handed this form as frmParent. Columns are TestJudgeKey and TestJudgeName, and
    ''' btnSave_Click rebuilds the stored judge list from the grid bound to this table.
    ''' </summary>
    Public dtTestJudges As DataTable = Nothing
    ''' <summary>
    ''' Text colour for the browser status label when a path has been picked.
    ''' </summary>
    Dim colSuccessColor As Color = ColorTranslator.FromHtml("#307c32")
    Dim colErrorColor As Color = ColorTranslator.FromHtml("#b41111")
    ''' <summary>
    ''' Save writes the browse path only while this is False, and nothing in this form sets it to
    ''' True.
    ''' </summary>
    Dim bChromeDefault As Boolean = False
    ''' <summary>
    ''' Awards and posing editor control, created at run time in Load and placed on the AWARDS tab;
    ''' Save asks it for only the changed rows.
    ''' </summary>
    Dim objAwardToggles As mw_AwardToggle = Nothing
    ''' <summary>
    ''' Set by MoveRowUp and MoveRowDown. Save rewrites class order codes only when this is True,
    ''' and also uses it to decide whether the main grid is reloaded.
    ''' </summary>
    Dim bScheduleEdited As Boolean = False
    ''' <summary>
    ''' Starting values captured in Load. Save compares them with the final checkbox states to
    ''' decide whether frmMain must reload and whether registration columns need widening.
    ''' </summary>
    Dim bOverallOverrideInitialValue As Boolean = False
    Dim bShowIFBBProInitialValue As Boolean = False
    ''' <summary>
    ''' Stays "" unless the stored unit is I, M or B, so any other stored value always counts as
    ''' changed on save.
    ''' </summary>
    Dim strInitialMeasurementUnit As String = ""

    ''' <summary>
    ''' Category index (1-based, in ClassOrder order) to upper-cased ClassGroup name, filled by
    ''' GetSchedule. The index is the shared key that links this list, slClassOrder,
    ''' slClassOrderTables and the hidden CategoryIndex column.
    ''' </summary>
    Dim slCategoryOrder As SortedList = Nothing
    ''' <summary>
    ''' Category index to the SortedList of grouped class entries that GetGroupedClassOrder returns.
    ''' </summary>
    Dim slClassOrder As SortedList = Nothing
    Dim dtCategoryOrder As DataTable = Nothing
    Dim iCurrentCategoryOrderIndex As Integer = 0
    Dim dtCurrentClassOrderTable As DataTable = Nothing
    ''' <summary>
    ''' Cache of one class-order DataTable per category index. Edits to a category's class rows
    ''' survive switching categories, and Save walks this cache to renumber classes.
    ''' </summary>
    Dim slClassOrderTables As New SortedList
    ''' <summary>
    ''' Tab that was active before the current selection, recorded in TabControl1_Deselected so a
    ''' blocked tab can be bounced back.
    ''' </summary>
    Dim objPreviousTab As TabPage = Nothing

    ''' <summary>
    ''' Fills every control from stored settings and the event database. The schedule tables must be
    ''' built before the award editor is added, because the award editor's height depends on
    ''' group-box positions that are fixed here.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim objCategorySettings As Collection
        Dim objPosingSettings As Collection
        Dim strOutputPath As String = ""
        Dim strScoreCalculator As String
        Dim strCreateOneScorecard As String
        Dim rowAdd As DataRow
        Dim strMeasurementUnit As String
        Dim strAllAthletesDoRoutines As String
        Dim strReportsDateOverride As String, strReportsDate As String

        strScoreCalculator = ""
        strCreateOneScorecard = ""
        strAllAthletesDoRoutines = ""
        strReportsDate = ""
        strReportsDateOverride = ""

        'Output Path
        strOutputPath = GetOutputPath()
        ' A non-empty per-event OutputPath overrides the general path from GetOutputPath and
        ' selects "This Event Only"; otherwise the general path is shown with "All Events".
        If FileSetting("OutputPath", ChrW(25)) <> "" Then
            strOutputPath = FileSetting("OutputPath", ChrW(25))
            rbThisEvent.Checked = True
        Else
            rbAllEvents.Checked = True
        End If
        txtOutputPath.Text = strOutputPath

        'Size group boxes to within GENERAL TabPage
        gbChromePath.Width = GENERAL.Width - 19
        ' Fits the group boxes inside the tab with a margin; with the designer tab width of 661
        ' this gives 642, the designer's own group width.
        gbReportOutput.Width = GENERAL.Width - 19

        'Score Calc Mode
        strScoreCalculator = GetScoreCalcMode()
        ' Only the four exact strings 5, 7, 9 and 11 select a radio button; any other stored mode
        ' leaves all four unchecked, and Save then writes no ScoreCalc value.
        If strScoreCalculator = "5" Then
            rbScoreCalc_5.Checked = True
        ElseIf strScoreCalculator = "7" Then
            rbScoreCalc_7.Checked = True
        ElseIf strScoreCalculator = "9" Then
            rbScoreCalc_9.Checked = True
        ElseIf strScoreCalculator = "11" Then
            rbScoreCalc_11.Checked = True
        End If
        ' Forced on each time the form opens. The checkbox is disabled and hidden, so Save always
        ' writes DropHighLow as "1".
        cbDropHighLow.Checked = True

        'Create One Scorecard
        strCreateOneScorecard = GetCreateOneScorecard()
        If Trim(strCreateOneScorecard) = "1" Then
            cbCreateOneScorecard.Checked = True
        Else
            cbCreateOneScorecard.Checked = False
        End If

        ' Measurement units are offered only in pro mode; otherwise the group is hidden and Save
        ' leaves the stored unit untouched.
        If frmMain.bIFBBProMode Then
            'Measurement System
            strMeasurementUnit = Trim(GetMeasurementSystem()).ToUpper
            If strMeasurementUnit = "I" Then
                strInitialMeasurementUnit = "I"
                rbImperial.Checked = True
            ElseIf strMeasurementUnit = "M" Then
                strInitialMeasurementUnit = "M"
                rbMetric.Checked = True
            ElseIf strMeasurementUnit = "B" Then
                strInitialMeasurementUnit = "B"
                rbBoth.Checked = True
            End If
        Else
            gbMeasurementUnits.Visible = False
        End If


        ' Mono rebinds a grid when its window is created and then drops the columns it did not
        ' generate, so each grid gets its window now, before it is bound.
        For Each dgv As DataGridView In {gridTestJudges, gridCategoryOrder, gridClassOrder}
            Call dgv.Handle.ToInt64()
        Next

        'Test Judges
        Dim objTestJudges As SortedList = GetTestJudges(True)
        Dim objTestJudgeVal As DictionaryEntry
        dtTestJudges = New DataTable()
        dtTestJudges.Columns.Add("TestJudgeKey")
        dtTestJudges.Columns.Add("TestJudgeName")
        For Each objTestJudgeVal In objTestJudges
            Dim drRow As DataRow = dtTestJudges.NewRow()
            drRow("TestJudgeKey") = Trim(objTestJudgeVal.Key)
            drRow("TestJudgeName") = StrConv(Trim(objTestJudgeVal.Value).ToString, VbStrConv.ProperCase)
            dtTestJudges.Rows.Add(drRow)
        Next
        gridTestJudges.DataSource = dtTestJudges
        ' The count in this label is refreshed again only by the remove handler.
        lblTestJudges.Text = "Test Judges (" & dtTestJudges.Rows.Count & "):"
        With gridTestJudges
            .EnableHeadersVisualStyles = True
            .Font = New Font(SystemFonts.MessageBoxFont.FontFamily, 10)
            .RowTemplate.Height = 25
            .DefaultCellStyle.Padding = New Padding(0)
            ' AutoGenerateColumns is set after the DataSource was bound, so the key and name
            ' columns already exist and can be hidden or filled below.
            .AutoGenerateColumns = False
            .BackgroundColor = colGridBackground
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .DefaultCellStyle.SelectionBackColor = colTableRowSelect
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = colTableAlternatingRow
            .RowHeadersVisible = True
            .ColumnHeadersVisible = False
            If .Rows.Count > 0 Then .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders) ' Mono throws on an empty grid
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .BorderStyle = BorderStyle.None
            ' The key stays in the row for edit, remove and save lookups but is never shown.
            .Columns("TestJudgeKey").Visible = False
            .Columns("TestJudgeName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

        ' Colours set again in code after the designer, so the judge group keeps its tint and the
        ' spacer panel above it matches the tab.
        gbTestJudges.BackColor = ColorTranslator.FromHtml("#ffe4c2")
        Panel2.BackColor = Color.FromKnownColor(KnownColor.Control)

        'Size group boxes to within SCORING TabPage
        gbScoreCalculator.Width = SCORING.Width - 19
        gbOneScorecard.Width = SCORING.Width - 19
        gbOverallOverride.Width = SCORING.Width - 19
        ' Width is sized against SCORING, although gbOverallOverride lives on the OVERRIDE tab;
        ' both tabs have the same designer width.
        gbTestJudges.Width = SCORING.Width - 19


        'Load Schedule Data
        If GetSchedule() Then
            'If obtained schedule find OK
            'Category Order
            dtCategoryOrder = New DataTable
            With dtCategoryOrder.Columns
                .Add("CategoryIndex")
                .Add("CategoryName")
            End With
            Dim objCategoryOrderVal As DictionaryEntry
            ' Rows follow the SortedList key order, i.e. the category order found in the database.
            For Each objCategoryOrderVal In slCategoryOrder
                rowAdd = dtCategoryOrder.NewRow()
                rowAdd("CategoryIndex") = objCategoryOrderVal.Key
                rowAdd("CategoryName") = objCategoryOrderVal.Value
                dtCategoryOrder.Rows.Add(rowAdd)

                'Default Class Orders
                LoadClassOrder(CInt(objCategoryOrderVal.Key), True)
            Next
            ' Binding selects a row and raises SelectionChanged, which loads that category into
            ' the class grid.
            gridCategoryOrder.DataSource = dtCategoryOrder
            With gridCategoryOrder
                .EnableHeadersVisualStyles = True
                .Font = New Font(SystemFonts.MessageBoxFont.FontFamily, 10)
                .RowTemplate.Height = 25
                .DefaultCellStyle.Padding = New Padding(0)
                .AutoGenerateColumns = False
                .BackgroundColor = colGridBackground
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .DefaultCellStyle.SelectionBackColor = colTableRowSelect
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .RowsDefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = colTableAlternatingRow
                .RowHeadersVisible = True
                .ColumnHeadersVisible = False
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                .BorderStyle = BorderStyle.None
                .Columns("CategoryIndex").Visible = False
                .Columns("CategoryName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With

        Else
            'If could not obtain schedule remove tabpage
            TabControl1.TabPages.Remove(TabControl1.TabPages("SCHEDULE"))
        End If


        'Award Gridview
        gbAllAthletesDoRoutine.Width = AWARDS.Width - 19
        ' Stacks the routines group directly above the pro card group with a 12 pixel gap, e.g.
        ' 571 - 60 - 60 - 12 = 439 with the designer heights.
        gbAllAthletesDoRoutine.Location = New Point(9, AWARDS.Height - gbAllAthletesDoRoutine.Height - gbIFBBProCard.Height - 12)


        ''Posing & Classes Scores
        strAllAthletesDoRoutines = AllAthletesDoRoutines()
        ' Stored flags are "1" for on; anything else, including blank, reads as off.
        If Trim(strAllAthletesDoRoutines) = "1" Then
            cbAllAthletesDoRoutines.Checked = True
        Else
            cbAllAthletesDoRoutines.Checked = False
        End If


        ''IFBB Pro Card Switches
        If IFBBProCardSwitches() Then
            cbShowIFBBProCardSwitches.Checked = True
            bShowIFBBProInitialValue = True
        Else
            cbShowIFBBProCardSwitches.Checked = False
            bShowIFBBProInitialValue = False
        End If


        'Manual Overall Override
        If OverallOverride() Then
            cbOverallOverride.Checked = True
            bOverallOverrideInitialValue = True
        Else
            cbOverallOverride.Checked = False
            bOverallOverrideInitialValue = False
        End If

        'Disabled True Novice Overalls
        If DisableTrueNoviceOveralls() Then
            cbDisableTrueNoviceOveralls.Checked = True
        Else
            cbDisableTrueNoviceOveralls.Checked = False
        End If

        'Disabled Novice Overalls
        If DisableNoviceOveralls() Then
            cbDisableNoviceOveralls.Checked = True
        Else
            cbDisableNoviceOveralls.Checked = False
        End If

        'Disabled Masters Overalls
        If DisableMastersOveralls() Then
            cbDisableMastersOveralls.Checked = True
        Else
            cbDisableMastersOveralls.Checked = False
        End If


        ''Event Date Override
        strReportsDateOverride = GetReportsDateOverride()
        ' Date shown is the stored override if any, else the event ContestDate; if assigning that
        ' text to the picker throws, today's date is used in the picker's yyyy-MM-dd format.
        If strReportsDateOverride <> "" Then
            dtReportsDateOverride.Text = strReportsDateOverride
        Else
            Try
                dtReportsDateOverride.Text = FileSetting("ContestDate", ChrW(25))
            Catch ex As Exception
                dtReportsDateOverride.Text = Format(Now, "yyyy-MM-dd")
            End Try
        End If


        ''AWARDS AND ROUTINES
        objAwardToggles = New mw_AwardToggle
        ' The award editor is added in code; its height is taken from the group boxes positioned
        ' above.
        AWARDS.Controls.Add(objAwardToggles)
        With objAwardToggles
            .Location = New Point(4, 4)
            .Width = AWARDS.Width - 8
            ' Outside pro mode it stops at the top of the routines group; in pro mode it reaches
            ' the bottom of the pro card group, because both groups are hidden further down.
            If frmMain.bIFBBProMode = False Then
                .Height = gbAllAthletesDoRoutine.Location.Y
            Else
                .Height = gbIFBBProCard.Location.Y + gbIFBBProCard.Height
            End If
            .Anchor = (AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom)
            .bIFBBProMode = frmMain.bIFBBProMode
        End With
        ' Each item is "GROUP|ClassName|value", with awards always read and posing read only in
        ' pro mode; colPosing is Nothing outside pro mode.
        objCategorySettings = GetAwardsClasses()
        objPosingSettings = Nothing
        If frmMain.bIFBBProMode Then
            objPosingSettings = GetPosingClasses()
        End If

        objAwardToggles.colClasses = objCategorySettings
        objAwardToggles.colPosing = objPosingSettings
        ' Must run after colClasses and colPosing are assigned, since they feed the editor's rows.
        objAwardToggles.InitializeAwards()

        ' In pro mode the override settings are not offered, and Save skips writing them.
        If frmMain.bIFBBProMode = True Then
            'remove "OVERRIDE" Tab
            TabControl1.TabPages.RemoveByKey("OVERRIDE")
            gbAllAthletesDoRoutine.Visible = False
            gbIFBBProCard.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick the browser executable. The filter accepts only files named chrome.exe,
    ''' and the path is saved later only if the file exists.
    ''' </summary>
    Private Sub btnBrowseChrome_Click(sender As Object, e As EventArgs) Handles btnBrowseChrome.Click

        Dim foldSelect As New OpenFileDialog()
        With foldSelect
            .Filter = "chrome.exe|chrome.exe"
            .Title = "Locate Google Chrome"
            If .ShowDialog = DialogResult.OK Then
                ' InitialDirectory is assigned only after the dialog has already closed.
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                txtBrowseChrome.Text = .FileName
                pbChromeMessage.Image = My.Resources.Resources.tick
                lblChromeMessage.ForeColor = colSuccessColor
                lblChromeMessage.Text = "Google Chrome found at user defined path"
            End If
        End With
        foldSelect = Nothing

    End Sub

    ''' <summary>
    ''' Picks the documents folder; the choice is only shown here and stored by Save according to
    ''' the All Events or This Event radio buttons.
    ''' </summary>
    Private Sub btnBrowseOutputPath_Click(sender As Object, e As EventArgs) Handles btnBrowseOutputPath.Click

        Dim foldSelect As New FolderBrowserDialog()
        With foldSelect
            .RootFolder = Environment.SpecialFolder.Desktop
            .Description = "Specify default Documents output folder"
            .ShowNewFolderButton = True

            If .ShowDialog() = DialogResult.OK Then
                txtOutputPath.Text = .SelectedPath
            End If

        End With
        foldSelect = Nothing

    End Sub

    ''' <summary>
    ''' Opens the browser download page in the default handler.
    ''' </summary>
    Private Sub btnDownloadChrome_Click(sender As Object, e As EventArgs) Handles btnDownloadChrome.Click
        Process.Start("https://www.google.com/chrome")
    End Sub

    ''' <summary>
    ''' Writes every setting from the controls, in order: browser path, output path, units, test
    ''' judges, scoring flags, schedule order, awards, posing, then the general settings file. It
    ''' then refreshes frmMain where needed and closes. Database errors show a message but do not
    ''' stop the later steps.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim cmdNew As OleDbCommand = Nothing
        Dim slDataSave As SortedList
        Dim iCounter As Integer, iCounter2 As Integer
        Dim dtTempDataTable As DataTable
        Dim slClassOrderByScore As SortedList = New SortedList
        Dim intSortOrder As Integer
        Dim vFld As DictionaryEntry
        Dim vRow As DataRow
        Dim vGridRow As DataGridViewRow
        Dim strChanges As String
        Dim vClass As DictionaryEntry
        Dim objTestJudges As SortedList
        Dim arrClasses As String()
        Dim vSet As DictionaryEntry


        ' Wait cursor plus DoEvents so the cursor changes before the long database work starts.
        Cursor = Cursors.WaitCursor
        Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()


        ' A path that no longer exists is silently skipped.
        If bChromeDefault = False And Trim(txtBrowseChrome.Text) <> "" Then
            If IO.File.Exists(txtBrowseChrome.Text) Then
                'Save Chrome Path
                frmMain.objSettings.AddOrUpdateSetting(clsSettings.SettingKey_ChromePath, Trim(txtBrowseChrome.Text))
            End If
        End If


        ' An empty box clears only the per-event override, and only with This Event checked; with
        ' All Events checked and an empty box nothing is written.
        If Trim(txtOutputPath.Text) = "" Then
            If rbThisEvent.Checked Then
                FileSetting("OutputPath", "")
                frmMain.slEventSettings("OutputPath") = ""
            End If
        Else
            ' A folder that does not exist writes nothing. Otherwise This Event stores the path in
            ' the event file, while All Events clears the event override and stores the path as
            ' the general default.
            If IO.Directory.Exists(txtOutputPath.Text) Then
                If rbThisEvent.Checked Then
                    'Save to Event File
                    FileSetting("OutputPath", Trim(txtOutputPath.Text))
                    frmMain.slEventSettings("OutputPath") = Trim(txtOutputPath.Text)
                Else
                    'Save to Default
                    FileSetting("OutputPath", "")
                    frmMain.slEventSettings("OutputPath") = ""
                    frmMain.objSettings.AddOrUpdateSetting(clsSettings.SettingKey_DefaultOutputPath, Trim(txtOutputPath.Text))
                End If
            End If
        End If


        'Measurement System
        If frmMain.bIFBBProMode Then

            If rbImperial.Checked Then
                frmMain.slEventSettings("MeasurementUnit") = "I"
                FileSetting("MeasurementUnit", "I")
            ElseIf rbMetric.Checked Then
                frmMain.slEventSettings("MeasurementUnit") = "M"
                FileSetting("MeasurementUnit", "M")
            ElseIf rbBoth.Checked Then
                frmMain.slEventSettings("MeasurementUnit") = "B"
                FileSetting("MeasurementUnit", "B")
            End If
            ' The value just written is read back and compared with the value from Load. If the
            ' unit differs, frmMain reloads so measurements are redrawn in the new unit.
            If FileSetting("MeasurementUnit", ChrW(25)) <> strInitialMeasurementUnit Then
                frmMain.SuspendLayout()
                frmMain.LoadData(True, True, False, False, True)
                frmMain.ResumeLayout()
            End If

        End If


        'Test Judges
        objTestJudges = New SortedList
        ' The stored list is rebuilt entirely from the grid, so any judges removed in the grid are
        ' gone; a repeated key keeps its first row.
        For Each vGridRow In gridTestJudges.Rows
            If Not objTestJudges.ContainsKey(Trim(vGridRow.Cells("TestJudgeKey").Value)) Then
                objTestJudges.Add(Trim(vGridRow.Cells("TestJudgeKey").Value), Trim(vGridRow.Cells("TestJudgeName").Value))
            End If
        Next
        SetTestJudges(objTestJudges, True)


        'Scoring Calculator and Checkboxes
        If rbScoreCalc_5.Checked Then
            FileSetting("ScoreCalc", "5")
        ElseIf rbScoreCalc_7.Checked Then
            FileSetting("ScoreCalc", "7")
        ElseIf rbScoreCalc_9.Checked Then
            FileSetting("ScoreCalc", "9")
        ElseIf rbScoreCalc_11.Checked Then
            FileSetting("ScoreCalc", "11")
        End If
        ' Written for every scoring mode even though the checkbox cannot be changed.
        If cbDropHighLow.Checked Then
            FileSetting("DropHighLow", "1") 'remains setting to not break other functions
        Else
            FileSetting("DropHighLow", "0")
        End If
        If cbCreateOneScorecard.Checked Then
            FileSetting("CreateOneScorecard", "1")
        Else
            FileSetting("CreateOneScorecard", "0")
        End If

        ' These flags and the date override are written only outside pro mode, matching the
        ' OVERRIDE tab and groups that Load removes or hides in pro mode.
        If frmMain.bIFBBProMode = False Then
            If cbOverallOverride.Checked Then
                FileSetting("OverallOverride", "1")
            Else
                FileSetting("OverallOverride", "0")
            End If
            If cbAllAthletesDoRoutines.Checked Then
                FileSetting("AllAthletesDoRoutines", "1")
            Else
                FileSetting("AllAthletesDoRoutines", "0")
            End If
            If cbDisableTrueNoviceOveralls.Checked Then
                FileSetting("DisableTrueNoviceOveralls", "1")
            Else
                FileSetting("DisableTrueNoviceOveralls", "0")
            End If
            If cbDisableNoviceOveralls.Checked Then
                FileSetting("DisableNoviceOveralls", "1")
            Else
                FileSetting("DisableNoviceOveralls", "0")
            End If
            If cbDisableMastersOveralls.Checked Then
                FileSetting("DisableMastersOveralls", "1")
            Else
                FileSetting("DisableMastersOveralls", "0")
            End If
            If cbShowIFBBProCardSwitches.Checked Then
                FileSetting("IFBBProSwitches", "1")
            Else
                FileSetting("IFBBProSwitches", "0")
            End If
            ' Always written outside pro mode, so a date is stored even when the user only
            ' accepted the fallback shown in Load. The date comes from Value: on Mono the picker's
            ' Text reads "" until its tab has been shown.
            FileSetting("ReportsDateOverride", Format(dtReportsDateOverride.Value, "yyyy-MM-dd"))
        End If


        'Edit Schedule
        'Version update 2022 - when new categories are created within the schedule program
        'produces an index starting at the execution time
        'need to reset index if edited to produce like for like output
        If bScheduleEdited Then
            Dim slCategoryOrderNew As New SortedList
            dtTempDataTable = DirectCast(gridCategoryOrder.DataSource, DataTable)
            Dim strOldCode As String = ""
            Dim strNewCode As String = ""
            Dim slCategoryClasses As New SortedList
            Dim strOldName As String = ""
            Dim slClassCounter As New SortedList
            ' Grid order becomes the new category position. Row 0 maps to key 1 and code "01"; row
            ' 11 maps to key 12 and code "12".
            For intSortOrder = 0 To dtTempDataTable.Rows.Count - 1
                slClassOrderByScore.Add((intSortOrder + 1), dtTempDataTable.Rows(intSortOrder).Item("CategoryName").ToString)
                slCategoryOrderNew.Add(dtTempDataTable.Rows(intSortOrder).Item("CategoryName").ToString, IIf((intSortOrder + 1) < 10, ("0" + CStr(intSortOrder + 1)).ToString, (intSortOrder + 1).ToString))
            Next
            ' Appends the standard category names missing from the grid after the existing keys.
            ' The list therefore holds every standard category for the ShowClassOrder text built
            ' below.
            minCategoryList(slClassOrderByScore)
            Dim slExistingData As SortedList = getCurrentClassOrder()
            Dim slNamesByMCP As SortedList = getMCP_ClassNames()
            ' Walks the cached class tables. vSet.Key is the category index, which slCategoryOrder
            ' turns into a name and slCategoryOrderNew turns into the new two-digit position.
            For Each vSet In slClassOrderTables
                ' The counter is increased before each use, so the first class of a category gets
                ' NN "01". For example, a category moved to the second row gives "02-01", "02-02",
                ' and so on.
                iCounter = 0
                dtTempDataTable = CType(vSet.Value, DataTable)
                For Each vRow In dtTempDataTable.Rows
                    arrClasses = Split(vRow("ClassCodeList").ToString, ",")
                    ' A row whose ClassCodeList holds several codes (a grouped row from
                    ' GetGroupedClassOrder) assigns a code to each class code in it.
                    If arrClasses.Length > 1 Then
                        For iCounter2 = 1 To arrClasses.Length
                            ' In this category, codes that share a class name reuse the counter
                            ' first given to that name, so those classes receive the same order
                            ' code. A code missing from slNamesByMCP gives an empty name, and all
                            ' such codes share one counter.
                            If Trim(slCategoryOrder(vSet.Key).ToString).ToUpper = "MEN'S CLASSIC PHYSIQUE" Then
                                strOldName = Trim(slNamesByMCP(arrClasses(iCounter2 - 1))).ToUpper
                                If slClassCounter.ContainsKey(strOldName) Then
                                    iCounter = CInt(slClassCounter(strOldName))
                                Else
                                    iCounter += 1
                                    slClassCounter.Add(strOldName, iCounter)
                                End If
                            Else
                                iCounter += 1
                            End If
                            strNewCode = slCategoryOrderNew(slCategoryOrder(vSet.Key)) & "-" & IIf(iCounter < 10, ("0" + CStr(iCounter)).ToString, iCounter.ToString)
                            strOldCode = getOldSortOrderCode(arrClasses(iCounter2 - 1))
                            ' If a class code appears again, it keeps the first code assigned to
                            ' it.
                            If Not slCategoryClasses.ContainsKey(arrClasses(iCounter2 - 1).ToString) Then
                                slCategoryClasses.Add(arrClasses(iCounter2 - 1).ToString, strNewCode)
                            End If
                        Next
                    Else
                        iCounter += 1
                        strNewCode = slCategoryOrderNew(slCategoryOrder(vSet.Key)) & "-" & IIf(iCounter < 10, ("0" + CStr(iCounter)).ToString, iCounter.ToString)
                        strOldCode = getOldSortOrderCode(vRow("ClassCodeList").ToString)
                        If Not slCategoryClasses.ContainsKey(vRow("ClassCodeList").ToString) Then
                            slCategoryClasses.Add(vRow("ClassCodeList").ToString, strNewCode)
                        End If
                    End If
                Next
            Next

            If slCategoryClasses.Count > 0 Then
                strChanges = ""
                cmdNew = New OleDbCommand
                ' All updates run on the shared event connection held by frmMain.
                cmdNew.Connection = frmMain.cnEventFile
                For Each vFld In slClassOrderByScore
                    ' ShowClassOrder is every category name, including the appended standard ones,
                    ' in key order, each followed by a line break.
                    strChanges = strChanges & vFld.Value & vbCrLf
                Next
                Try
                    For Each vClass In slCategoryClasses
                        ' Parameters are positional in OLE DB, so they must be added in the same
                        ' order as the question marks; the names are only labels.
                        cmdNew.CommandText = "UPDATE [MW_Classes] SET [ClassOrder] = ? WHERE [ClassCode] = ?"
                        cmdNew.Parameters.Clear()
                        cmdNew.Parameters.AddWithValue("@ClassOrder", CStr(vClass.Value))
                        cmdNew.Parameters.AddWithValue("@ClassCode", CStr(vClass.Key))
                        cmdNew.ExecuteNonQuery()
                        ' Registrations carry their own copy of the order code, matched on
                        ' CPA_Class_Code, and are kept in step with MW_Classes here.
                        cmdNew.CommandText = "UPDATE [MW_Registrations] SET [ShowSortOrder] = ? WHERE [CPA_Class_Code] = ?"
                        cmdNew.Parameters.Clear()
                        cmdNew.Parameters.AddWithValue("@ShowSortOrder", CStr(vClass.Value))
                        cmdNew.Parameters.AddWithValue("@ClassCode", CStr(vClass.Key))
                        cmdNew.ExecuteNonQuery()
                        ' The same ShowClassOrder text is written on every pass of the loop and
                        ' copied into frmMain's in-memory settings.
                        cmdNew.CommandText = "UPDATE [MW_Settings] SET [ListValue] = ? WHERE [ListName] = 'Setting' AND [ListKey] = 'ShowClassOrder'"
                        cmdNew.Parameters.Clear()
                        cmdNew.Parameters.AddWithValue("@ListValue", strChanges)
                        cmdNew.ExecuteNonQuery()
                        frmMain.slEventSettings("ShowClassOrder") = strChanges
                    Next
                    mw_DBLog("FILE", "EDIT CLASS SCHEDULE", "")
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    MessageBox.Show("Error saving Event Schedule:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If


        'Load / Save Class Award Amendments
        slDataSave = objAwardToggles.GetChangedAwardData()
        If slDataSave.Count > 0 Then
            cmdNew = New OleDbCommand
            cmdNew.Connection = frmMain.cnEventFile
            Try
                For Each vClass In slDataSave
                    arrClasses = Split(Trim(vClass.Key), "|")
                    cmdNew.CommandText = "UPDATE [MW_Classes] SET [ClassAwards] = ? WHERE [ClassGroup] = ? AND [ClassName] = ?"
                    cmdNew.Parameters.Clear()
                    cmdNew.Parameters.AddWithValue("@ClassAwards", Trim(vClass.Value))
                    ' The group is upper-cased to match how GetAwardsClasses built the key; the
                    ' class name is matched as trimmed text.
                    cmdNew.Parameters.AddWithValue("@ClassGroup", Trim(arrClasses(0)).ToUpper)
                    cmdNew.Parameters.AddWithValue("@ClassName", Trim(arrClasses(1)))
                    cmdNew.ExecuteNonQuery()
                    ' One log entry is written per updated class.
                    mw_DBLog("FILE", "EDIT AWARDS DATA", "")
                Next
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                MessageBox.Show("Error saving Class Awards:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            cmdNew = Nothing
        End If


        'Load / Save Class Posing Amendments
        If frmMain.bIFBBProMode Then
            ' Posing data is saved only in pro mode, the only mode in which GetPosingClasses
            ' filled the editor.
            slDataSave = objAwardToggles.GetChangedPosingData()
            If slDataSave.Count > 0 Then
                cmdNew = New OleDbCommand
                cmdNew.Connection = frmMain.cnEventFile
                Try
                    For Each vClass In slDataSave
                        arrClasses = Split(Trim(vClass.Key), "|")
                        cmdNew.CommandText = "UPDATE [MW_Classes] SET [ClassPosing] = ? WHERE [ClassGroup] = ? AND [ClassName] = ?"
                        cmdNew.Parameters.Clear()
                        cmdNew.Parameters.AddWithValue("@ClassPosing", Trim(vClass.Value))
                        cmdNew.Parameters.AddWithValue("@ClassGroup", Trim(arrClasses(0)).ToUpper)
                        cmdNew.Parameters.AddWithValue("@ClassName", Trim(arrClasses(1)))
                        cmdNew.ExecuteNonQuery()
                        ' The posing update logs and reports its errors with the same text as the
                        ' awards update.
                        mw_DBLog("FILE", "EDIT AWARDS DATA", "")
                    Next
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    MessageBox.Show("Error saving Class Awards:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                cmdNew = Nothing
            End If
        End If


        'Finally save Settings
        Try
            ' Any exception from saving the general settings is shown, and the dialog still
            ' closes.
            frmMain.objSettings.SaveSettings()
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            MessageBox.Show("Error saving Settings:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The main data is reloaded when the schedule order changed or either override switch
        ' flipped, since these change what frmMain's grid shows.
        If bScheduleEdited Or
                bOverallOverrideInitialValue <> cbOverallOverride.Checked Or
                bShowIFBBProInitialValue <> cbShowIFBBProCardSwitches.Checked Then
            'Reload data grid
            frmMain.SuspendLayout()
            frmMain.LoadData(False, True, True, False, True)
            frmMain.ResumeLayout()

        End If

        If frmMain.strActiveMenuItemKey = "REGISTRATIONS" Then
            Dim bAdjustOverallsCol As Boolean = False
            Dim bAdjustShowOrderCol As Boolean = False
            ' Columns are widened only when a switch was turned on by this save; turning one off
            ' never triggers it.
            If cbOverallOverride.Checked And bOverallOverrideInitialValue <> cbOverallOverride.Checked Then
                bAdjustOverallsCol = True
            End If
            If cbShowIFBBProCardSwitches.Checked And bShowIFBBProInitialValue <> cbShowIFBBProCardSwitches.Checked Then
                bAdjustShowOrderCol = True
            End If
            If bAdjustOverallsCol Or bAdjustShowOrderCol Then
                Dim g As Drawing.Graphics = frmMain.gridRegistrations.CreateGraphics
                ' Each visible column gets a fixed width of the larger of its current width and
                ' its header text measured in fntColHdr, so the header text fits. Example: a 40
                ' pixel column whose header measures 57.3 becomes 57.
                For Each objCol As DataGridViewColumn In frmMain.gridRegistrations.Columns
                    If objCol.Visible Then
                        Dim iWidth As Integer = objCol.Width
                        objCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        If iWidth < g.MeasureString(objCol.HeaderCell.Value.ToString, fntColHdr).Width Then
                            iWidth = CInt(g.MeasureString(objCol.HeaderCell.Value.ToString, fntColHdr).Width)
                        End If
                        objCol.Width = iWidth
                    End If
                Next
                ' The Graphics object made by CreateGraphics is disposed here.
                g.Dispose()
                g = Nothing
            End If
        End If


        Cursor.Current = Cursors.Default
        Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        ' Closing here follows every save step; there is no early return, so errors shown above
        ' still end with the dialog closed.
        Me.Close()

    End Sub

    Private Sub TabControl1_Deselected(sender As Object, e As TabControlEventArgs) Handles TabControl1.Deselected
        ' Raised before SelectedIndexChanged, so the tab being left is known when the new
        ' selection is checked.
        objPreviousTab = e.TabPage
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

        ' Moves focus into the award editor when its tab opens; any exception from Focus is
        ' ignored.
        If Trim(TabControl1.SelectedTab.Name).ToUpper = "AWARDS" Then
            If Not objAwardToggles Is Nothing Then
                Try
                    objAwardToggles.Focus()
                Catch ex As Exception
                End Try
            End If
        End If

        ' In pro mode the OVERRIDE tab cannot stay selected; selection returns to the tab that was
        ' left. Load already removes that tab in this mode.
        If frmMain.bIFBBProMode Then
            If Trim(TabControl1.SelectedTab.Name).ToUpper = "OVERRIDE" Then
                'no action 
                TabControl1.SelectedTab = objPreviousTab
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lists each distinct trimmed class once, in ClassOrder order, as "UPPER
    ''' GROUP|ClassName|ClassAwards". A repeated group and name keeps its first row. Returns an
    ''' empty collection when there is no connection or the read fails.
    ''' </summary>
    Private Function GetAwardsClasses() As Collection

        Dim dtrClassData As OleDbDataReader = Nothing
        Dim colData As New Collection
        Dim slCheckList As SortedList
        Dim strClass As String
        Dim cmdSel As OleDbCommand
        Dim strClassGroup As String

        slCheckList = New SortedList
        strClass = ""

        If frmMain.cnEventFile IsNot Nothing Then
            Try
                cmdSel = New OleDbCommand
                cmdSel.Connection = frmMain.cnEventFile
                cmdSel.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC"
                dtrClassData = cmdSel.ExecuteReader

                Do While dtrClassData.Read
                    strClassGroup = Trim(dtrClassData("ClassGroup").ToString).ToUpper
                    strClass = strClassGroup + "|" + Trim(dtrClassData("ClassName").ToString)
                    If Not slCheckList.ContainsKey(CStr(strClass)) Then
                        slCheckList.Add(CStr(strClass), CStr(strClass))
                        colData.Add(CStr(strClass & "|" & dtrClassData("ClassAwards").ToString))
                    End If
                Loop
                dtrClassData.Close()
            Catch ex As Exception
                ' On a read error everything gathered so far is discarded rather than returned
                ' partially.
                colData = New Collection
            End Try
        End If

        GetAwardsClasses = colData

    End Function

    ''' <summary>
    ''' Same walk as GetAwardsClasses, but the third field is ClassPosing; the two must build
    ''' identical keys for the editor to pair them with the saved rows.
    ''' </summary>
    Private Function GetPosingClasses() As Collection

        Dim dtrClassData As OleDbDataReader = Nothing
        Dim colData As New Collection
        Dim slCheckList As SortedList
        Dim strClass As String
        Dim cmdSel As OleDbCommand
        Dim strClassGroup As String

        slCheckList = New SortedList
        strClass = ""

        If frmMain.cnEventFile IsNot Nothing Then
            Try
                cmdSel = New OleDbCommand
                cmdSel.Connection = frmMain.cnEventFile
                cmdSel.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC"
                dtrClassData = cmdSel.ExecuteReader

                Do While dtrClassData.Read
                    strClassGroup = Trim(dtrClassData("ClassGroup").ToString).ToUpper
                    strClass = strClassGroup + "|" + Trim(dtrClassData("ClassName").ToString)
                    If Not slCheckList.ContainsKey(CStr(strClass)) Then
                        slCheckList.Add(CStr(strClass), CStr(strClass))
                        colData.Add(CStr(strClass & "|" & dtrClassData("ClassPosing").ToString))
                    End If
                Loop
                dtrClassData.Close()
            Catch ex As Exception
                colData = New Collection
            End Try
        End If

        GetPosingClasses = colData

    End Function

    ''' <summary>
    ''' Reads the classes in ClassOrder order and splits them into categories. A new category starts
    ''' whenever the trimmed, upper-cased ClassGroup differs from the previous row. Returns False
    ''' with both lists emptied if anything fails, which makes Load drop the schedule tab.
    ''' </summary>
    Private Function GetSchedule() As Boolean

        Dim blnResult As Boolean = True
        Dim dtrClassOrder As OleDbDataReader
        Dim slTempClassOrder As SortedList = Nothing
        Dim iClassCounter As Integer = 0
        Dim strSaveCategory As String = ""
        Dim iCategoryIndex As Integer = 0
        Dim sCmd As OleDbCommand = New OleDbCommand

        slClassOrder = New SortedList
        slCategoryOrder = New SortedList

        Try

            ' Called before the reader is opened on frmMain.cnEventFile.
            OleDbCheckConnection()

            sCmd.Connection = frmMain.cnEventFile
            sCmd.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC"
            dtrClassOrder = sCmd.ExecuteReader
            Do While dtrClassOrder.Read
                ' Rows with a null ClassGroup are skipped and do not break the current category.
                If Not IsDBNull(dtrClassOrder("ClassGroup")) Then

                    'New Category
                    If Trim(dtrClassOrder("ClassGroup").ToString).ToUpper <> Trim(strSaveCategory).ToUpper Then

                        'Save previous category classes
                        If Not slTempClassOrder Is Nothing Then
                            ' The category just finished is grouped and stored under its index
                            ' before the new category begins.
                            slClassOrder.Add(iCategoryIndex, GetGroupedClassOrder(strSaveCategory, iCategoryIndex, slTempClassOrder))
                        End If

                        'New Category Index
                        strSaveCategory = Trim(dtrClassOrder("ClassGroup").ToString).ToUpper
                        iCategoryIndex += 1
                        slCategoryOrder.Add(iCategoryIndex, Trim(dtrClassOrder("ClassGroup").ToString).ToUpper)

                        'Create new temp class order list
                        slTempClassOrder = New SortedList
                        iClassCounter = 1
                        ' Raw class entry "ClassOrder|ClassCode|ClassName"; GetGroupedClassOrder
                        ' relies on positions 1 and 2 of this format.
                        slTempClassOrder.Add(iClassCounter, Trim(dtrClassOrder("ClassOrder").ToString) & "|" & Trim(dtrClassOrder("ClassCode").ToString) & "|" & Trim(dtrClassOrder("ClassName").ToString))

                    Else

                        'Add to temp class order list
                        iClassCounter += 1
                        slTempClassOrder.Add(iClassCounter, Trim(dtrClassOrder("ClassOrder").ToString) & "|" & Trim(dtrClassOrder("ClassCode").ToString) & "|" & Trim(dtrClassOrder("ClassName").ToString))

                    End If

                End If
            Loop
            ' The loop stores a category only when the next one starts, so the last category is
            ' stored here.
            If Not slTempClassOrder Is Nothing Then
                slClassOrder.Add(iCategoryIndex, GetGroupedClassOrder(strSaveCategory, iCategoryIndex, slTempClassOrder))
            End If
            dtrClassOrder.Close()
            dtrClassOrder = Nothing
            sCmd = Nothing

        Catch ex As Exception
            blnResult = False
            slClassOrder = New SortedList
            slCategoryOrder = New SortedList
            MessageBox.Show("Error reading Event Schedule" & vbCrLf & vbCrLf & "Scheduling editing features will be disabled", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        GetSchedule = blnResult

    End Function

    ''' <summary>
    ''' Merges consecutive classes that share the same GetOverallName result into one entry
    ''' "CC-NN|code1,code2|OverallName". A blank overall name counts as "Open". For example,
    ''' category 3 with classes C1 and C2 (Open) then C3 (Masters) gives "03-01|C1,C2|Open" and
    ''' "03-02|C3|Masters".
    ''' </summary>
    Private Function GetGroupedClassOrder(ByVal strCategory As String, ByVal iCategoryIndex As Integer, ByVal slRawClassOrder As SortedList) As SortedList

        Dim objRawClassOrderValue As DictionaryEntry
        Dim arrClassDataValue As String()
        Dim slditPairs As SortedList = New SortedList
        Dim strOldDitPairName As String = ""
        Dim strOverallName As String = ""
        Dim strThisDitPairName As String = ""
        Dim strComboClass As String = ""
        Dim iOverallOrderIndex As Integer = 0

        'For every Class
        For Each objRawClassOrderValue In slRawClassOrder
            arrClassDataValue = Split(CType(objRawClassOrderValue.Value, String), "|")
            ' Overwritten on the next line; only GetOverallName's result is used for grouping.
            strThisDitPairName = arrClassDataValue(2)

            'Get Current Class DitPairName
            strThisDitPairName = GetOverallName(CStr(arrClassDataValue(2)))
            If Trim(strThisDitPairName) = "" Then
                strThisDitPairName = "Open"
            End If

            ' Both branches apply the same rule: a group closes when the overall name differs from
            ' the previous class's, case-insensitively.
            If Trim(strCategory).ToUpper.EndsWith("BODYBUILDING") Then
                'Prior to v2015.4.04.0, group any BODYBUILDING "MEN'S BODYBUILDING" or "WOMEN'S BODYBUILDING"
                'together in 1 combo
                If Trim(strOldDitPairName) <> "" And Not Trim(strThisDitPairName).ToUpper = Trim(strOldDitPairName).ToUpper Then

                    'If new class in order is of a new OveraallName then save last class group
                    iOverallOrderIndex += 1
                    ' IIf pads indexes below 10 with a leading zero, so index 3 becomes "03" and
                    ' 12 stays "12".
                    slditPairs.Add(iOverallOrderIndex, IIf(iCategoryIndex < 10, "0" & iCategoryIndex, iCategoryIndex) & "-" & IIf(iOverallOrderIndex < 10, "0" & iOverallOrderIndex, iOverallOrderIndex) & "|" & Trim(strComboClass) & "|" & Trim(strOldDitPairName))
                    strComboClass = ""

                End If

            Else
                'From v2015.04.04.0, group "MEN'S CLASSIC PHYSIQUE" as well
                '(This in accordance with ISSA / IFBB group classifications)
                If Trim(strOldDitPairName) <> "" And Not Trim(strThisDitPairName).ToUpper = Trim(strOldDitPairName).ToUpper Then

                    'If new class in order is of a new OveraallName then save last class group
                    iOverallOrderIndex += 1
                    slditPairs.Add(iOverallOrderIndex, IIf(iCategoryIndex < 10, "0" & iCategoryIndex, iCategoryIndex) & "-" & IIf(iOverallOrderIndex < 10, "0" & iOverallOrderIndex, iOverallOrderIndex) & "|" & Trim(strComboClass) & "|" & Trim(strOldDitPairName))
                    strComboClass = ""

                End If

            End If

            ' Updated after the comparison, so the next class is compared with this one and the
            ' flushed group is labelled with its own name.
            strOldDitPairName = strThisDitPairName


            If Trim(strComboClass) <> "" Then
                strComboClass += ","
            End If
            ' Joins the class codes of the current group with commas; LoadClassOrder stores this
            ' list in the hidden ClassCodeList column.
            strComboClass += Trim(arrClassDataValue(1))

        Next

        ' The final group is still pending after the loop and is added here; an empty category
        ' adds nothing.
        If Trim(strComboClass) <> "" Then
            iOverallOrderIndex += 1
            slditPairs.Add(iOverallOrderIndex, IIf(iCategoryIndex < 10, "0" & iCategoryIndex, iCategoryIndex) & "-" & IIf(iOverallOrderIndex < 10, "0" & iOverallOrderIndex, iOverallOrderIndex) & "|" & Trim(strComboClass) & "|" & Trim(strOldDitPairName))
        End If

        GetGroupedClassOrder = slditPairs

    End Function

    ''' <summary>
    ''' Closes without writing anything; all edits live only in this form's tables and controls.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        MyBase.Close()
    End Sub

    ''' <summary>
    ''' Replaces the row header with the 1-based row position, so the numbers follow the current
    ''' order after rows are moved.
    ''' </summary>
    Private Sub gridCategoryOrder_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gridCategoryOrder.CellPainting
        If e.ColumnIndex = -1 And e.RowIndex > -1 Then
            e.PaintBackground(e.CellBounds, True)
            TextRenderer.DrawText(e.Graphics, String.Format("{0}", e.RowIndex + 1), e.CellStyle.Font, e.CellBounds, Color.Black)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected category's class table. Rebinding clears earlier grid state, but the
    ''' cached table keeps earlier moves. Exceptions are ignored.
    ''' </summary>
    Private Sub gridCategoryOrder_SelectionChanged(sender As Object, e As EventArgs) Handles gridCategoryOrder.SelectionChanged
        If gridCategoryOrder.SelectedRows.Count > 0 Then
            Try
                LoadClassOrder(CInt(gridCategoryOrder.SelectedRows(0).Cells("CategoryIndex").Value), False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Gets a category's class table from slClassOrderTables, building it from slClassOrder on
    ''' first use. With bDataOnly it only fills the cache; otherwise it also binds the table to the
    ''' class grid and selects the first row.
    ''' </summary>
    Private Sub LoadClassOrder(iCategoryIndex As Integer, Optional bDataOnly As Boolean = False)

        Dim dtClassData As DataTable
        Dim rowAdd As DataRow
        Dim objClassOrderValue As DictionaryEntry
        Dim arrClassOrderValueData() As String

        ' Reusing the cached table keeps earlier moves when the user returns to a category.
        If slClassOrderTables.ContainsKey(iCategoryIndex) Then
            dtClassData = CType(slClassOrderTables(iCategoryIndex), DataTable)
        Else
            dtClassData = New DataTable
            With dtClassData.Columns
                .Add("ClassIndex")
                .Add("ClassCodeList")
                .Add("ClassName")
            End With
            For Each objClassOrderValue In CType(slClassOrder(iCategoryIndex), SortedList)
                rowAdd = dtClassData.NewRow()
                rowAdd("ClassIndex") = objClassOrderValue.Key
                arrClassOrderValueData = Split(CType(objClassOrderValue.Value, String), "|")
                ' Holds the comma-separated codes of a grouped entry; Save splits it again to give
                ' each code an order.
                rowAdd("ClassCodeList") = Trim(arrClassOrderValueData(1))
                rowAdd("ClassName") = Trim(arrClassOrderValueData(2))
                If Trim(rowAdd("ClassIndex").ToString) <> "" Then
                    dtClassData.Rows.Add(rowAdd)
                End If
            Next
            slClassOrderTables.Add(iCategoryIndex, dtClassData)
        End If

        If Not bDataOnly Then
            ' Unbinding before clearing rows is needed because rows of a bound grid cannot be
            ' cleared directly.
            gridClassOrder.DataSource = Nothing
            gridClassOrder.Rows.Clear()
            ' Mono drops a grid's columns when it is bound again with AutoGenerateColumns off.
            gridClassOrder.AutoGenerateColumns = True
            gridClassOrder.DataSource = dtClassData
            ' Heading shows the category in proper case, e.g. "MEN'S PHYSIQUE" becomes "Men's
            ' Physique".
            lblClassOrder.Text = "Class Order (" & StrConv(slCategoryOrder(iCategoryIndex).ToString.ToLower, VbStrConv.ProperCase) & "):"
            With gridClassOrder
                .EnableHeadersVisualStyles = True
                .Font = New Font(SystemFonts.MessageBoxFont.FontFamily, 10)
                .RowTemplate.Height = 25
                .DefaultCellStyle.Padding = New Padding(0)
                .AutoGenerateColumns = False
                .BackgroundColor = colGridBackground
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .DefaultCellStyle.SelectionBackColor = colTableRowSelect
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .RowsDefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = colTableAlternatingRow
                .RowHeadersVisible = True
                .ColumnHeadersVisible = False
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                .BorderStyle = BorderStyle.None
                .Columns("ClassIndex").Visible = False
                .Columns("ClassCodeList").Visible = False
                .Columns("ClassName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                If .Rows.Count > 0 Then
                    ' Selecting row 0 gives the up and down buttons a row to act on straight away.
                    .Rows(0).Selected = True
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same row-number header painting as the category grid.
    ''' </summary>
    Private Sub gridClassOrder_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gridClassOrder.CellPainting

        If e.ColumnIndex = -1 And e.RowIndex > -1 Then
            e.PaintBackground(e.CellBounds, True)
            TextRenderer.DrawText(e.Graphics, String.Format("{0}", e.RowIndex + 1), e.CellStyle.Font, e.CellBounds, Color.Black)
            e.Handled = True
        End If

    End Sub

    Private Sub btnCategoryUp_Click(sender As Object, e As EventArgs) Handles btnCategoryUp.Click
        MoveRowUp(gridCategoryOrder, "CategoryName")
    End Sub

    Private Sub btnCategoryDown_Click(sender As Object, e As EventArgs) Handles btnCategoryDown.Click
        MoveRowDown(gridCategoryOrder, "CategoryName")
    End Sub

    Private Sub btnClassUp_Click(sender As Object, e As EventArgs) Handles btnClassUp.Click
        MoveRowUp(gridClassOrder, "ClassName")
    End Sub

    Private Sub btnClassDown_Click(sender As Object, e As EventArgs) Handles btnClassDown.Click
        MoveRowDown(gridClassOrder, "ClassName")
    End Sub

    ''' <summary>
    ''' Moves the selected row one place up in the bound DataTable and keeps it selected. It copies
    ''' each column into a new row, removes the original and inserts the copy at index - 1. Marks
    ''' the schedule as edited so Save renumbers.
    ''' </summary>
    Private Sub MoveRowUp(ByRef objGrid As DataGridView, ByVal strNameColumn As String)

        Dim drNew As DataRow
        Dim iSelectedRow As Integer = -1
        Dim iCounter As Integer
        Dim dtTempDataTable As DataTable

        Try
            dtTempDataTable = CType(objGrid.DataSource, DataTable)
            If objGrid.SelectedRows.Count > 0 Then
                iSelectedRow = objGrid.SelectedRows(0).Index
            End If

            ' No selection (-1) or the top row (0) leaves the table unchanged.
            If iSelectedRow > 0 Then
                drNew = dtTempDataTable.NewRow
                For iCounter = 0 To dtTempDataTable.Columns.Count - 1
                    drNew(iCounter) = dtTempDataTable.Rows(iSelectedRow).Item(iCounter)
                Next
                dtTempDataTable.Rows.RemoveAt(iSelectedRow)
                dtTempDataTable.Rows.InsertAt(drNew, (iSelectedRow - 1))
                bScheduleEdited = True
                objGrid.Rows((iSelectedRow - 1)).Selected = True
                ' Setting CurrentCell keeps the moved row focused, so repeated clicks keep moving
                ' the same row.
                objGrid.CurrentCell = objGrid.Rows((iSelectedRow - 1)).Cells(strNameColumn)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of MoveRowUp that moves the selected row one place down.
    ''' </summary>
    Private Sub MoveRowDown(ByRef objGrid As DataGridView, ByVal strNameColumn As String)

        Dim drNew As DataRow
        Dim iSelectedRow As Integer = -1
        Dim iCounter As Integer
        Dim dtTempDataTable As DataTable

        Try
            dtTempDataTable = CType(objGrid.DataSource, DataTable)
            If objGrid.SelectedRows.Count > 0 Then
                iSelectedRow = objGrid.SelectedRows(0).Index
            End If
            ' Index is compared with the last row, so the bottom row does not move; exceptions are
            ' swallowed as in MoveRowUp.
            If iSelectedRow < objGrid.Rows.Count - 1 Then
                drNew = dtTempDataTable.NewRow
                For iCounter = 0 To dtTempDataTable.Columns.Count - 1
                    drNew(iCounter) = dtTempDataTable.Rows(iSelectedRow).Item(iCounter)
                Next
                dtTempDataTable.Rows.RemoveAt(iSelectedRow)
                dtTempDataTable.Rows.InsertAt(drNew, (iSelectedRow + 1))
                bScheduleEdited = True
                objGrid.Rows((iSelectedRow + 1)).Selected = True
                objGrid.CurrentCell = objGrid.Rows((iSelectedRow + 1)).Cells(strNameColumn)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the ClassOrder of the last matching row for the class code, or "" when no row
    ''' matches or the value is null.
    ''' </summary>
    Private Function getOldSortOrderCode(ByVal strClassCode As String) As String

        Dim cmdSel As OleDbCommand
        Dim dtrSortOrder As OleDbDataReader
        Dim strSortOrder As String

        strSortOrder = ""
        cmdSel = New OleDbCommand
        cmdSel.Connection = frmMain.cnEventFile
        ' Positional parameter, bound to the single question mark.
        cmdSel.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassCode] = ?"
        cmdSel.Parameters.AddWithValue("@ClassCode", strClassCode)
        dtrSortOrder = cmdSel.ExecuteReader
        Do While dtrSortOrder.Read
            If Not IsDBNull(dtrSortOrder("ClassOrder")) Then
                strSortOrder = dtrSortOrder("ClassOrder").ToString
            End If
        Loop
        dtrSortOrder.Close()
        dtrSortOrder = Nothing
        cmdSel = Nothing

        getOldSortOrderCode = strSortOrder

    End Function

    ''' <summary>
    ''' Builds a map from ClassCode to ClassOrder over all classes; a duplicate ClassCode makes
    ''' SortedList.Add throw.
    ''' </summary>
    Private Function getCurrentClassOrder() As SortedList

        Dim cmdSel As OleDbCommand
        Dim dtrSortOrder As OleDbDataReader
        Dim slClassOrder As SortedList = New SortedList

        cmdSel = New OleDbCommand
        cmdSel.Connection = frmMain.cnEventFile
        cmdSel.CommandText = "SELECT * FROM [MW_Classes]"
        dtrSortOrder = cmdSel.ExecuteReader
        Do While dtrSortOrder.Read
            slClassOrder.Add(dtrSortOrder("ClassCode").ToString, dtrSortOrder("ClassOrder").ToString)
        Loop
        dtrSortOrder.Close()
        dtrSortOrder = Nothing
        cmdSel = Nothing

        getCurrentClassOrder = slClassOrder

    End Function

    ''' <summary>
    ''' Maps each class code in that category to its class name; rows with a null name are skipped,
    ''' and a duplicate code makes Add throw.
    ''' </summary>
    Private Function getMCP_ClassNames() As SortedList

        Dim dtrClassNames As OleDbDataReader
        Dim cmdSel As OleDbCommand
        Dim slClassNamesByMCP_Code As SortedList = New SortedList

        cmdSel = New OleDbCommand
        OleDbCheckConnection()
        cmdSel.Connection = frmMain.cnEventFile
        ' The doubled quote escapes the apostrophe inside the SQL literal.
        cmdSel.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = 'MEN''S CLASSIC PHYSIQUE'"
        dtrClassNames = cmdSel.ExecuteReader
        Do While dtrClassNames.Read
            If Not IsDBNull(dtrClassNames("ClassName")) Then
                slClassNamesByMCP_Code.Add(dtrClassNames("ClassCode").ToString, dtrClassNames("ClassName").ToString)
            End If
        Loop
        dtrClassNames.Close()
        dtrClassNames = Nothing
        cmdSel = Nothing

        getMCP_ClassNames = slClassNamesByMCP_Code

    End Function

    ''' <summary>
    ''' Appends each standard category name not already in the list, after the current highest
    ''' count. For example, three names keyed 1 to 3, none of them standard, gain twelve more keyed
    ''' 4 to 15. Names are matched trimmed and upper-cased.
    ''' </summary>
    Private Sub minCategoryList(ByRef slCategoryOrder As SortedList)

        Dim vCategory As DictionaryEntry
        Dim strCategory As String
        ' Starting from Count assumes the existing keys run 1..Count, as they do in btnSave_Click;
        ' otherwise an Add could hit an existing key and throw.
        Dim iCategoryCounter As Integer = slCategoryOrder.Count
        Dim bMens_Bodybuilding As Boolean = False
        Dim bMens_212 As Boolean = False
        Dim bMens_ClassicPhysique As Boolean = False
        Dim bMens_Physique As Boolean = False
        Dim bMens_Wheelchair As Boolean = False
        Dim bWomens_Fitness As Boolean = False
        Dim bWomens_Bodybuilding As Boolean = False
        Dim bWomens_Physique As Boolean = False
        Dim bWomens_Figure As Boolean = False
        Dim bWomens_Wellness As Boolean = False
        Dim bWomens_Bikini As Boolean = False
        Dim bWomens_FitModel As Boolean = False

        For Each vCategory In slCategoryOrder
            strCategory = Trim(vCategory.Value).ToUpper
            If strCategory = "MEN'S BODYBUILDING" Then
                bMens_Bodybuilding = True
            ElseIf strCategory = "MEN'S 212 BODYBUILDING" Then
                bMens_212 = True
            ElseIf strCategory = "MEN'S CLASSIC PHYSIQUE" Then
                bMens_ClassicPhysique = True
            ElseIf strCategory = "MEN'S PHYSIQUE" Then
                bMens_Physique = True
            ElseIf strCategory = "MEN'S WHEELCHAIR" Then
                bMens_Wheelchair = True
            ElseIf strCategory = "WOMEN'S FITNESS" Then
                bWomens_Fitness = True
            ElseIf strCategory = "WOMEN'S BODYBUILDING" Then
                bWomens_Bodybuilding = True
            ElseIf strCategory = "WOMEN'S PHYSIQUE" Then
                bWomens_Physique = True
            ElseIf strCategory = "WOMEN'S FIGURE" Then
                bWomens_Figure = True
            ElseIf strCategory = "WOMEN'S WELLNESS" Then
                bWomens_Wellness = True
            ElseIf strCategory = "WOMEN'S BIKINI" Then
                bWomens_Bikini = True
            ElseIf strCategory = "WOMEN'S FIT MODEL" Then
                bWomens_FitModel = True
            End If
        Next

        If bMens_Bodybuilding = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "MEN'S BODYBUILDING")
        End If
        If bMens_212 = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "MEN'S 212 BODYBUILDING")
        End If
        If bMens_ClassicPhysique = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "MEN'S CLASSIC PHYSIQUE")
        End If
        If bMens_Physique = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "MEN'S PHYSIQUE")
        End If
        If bMens_Wheelchair = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "MEN'S WHEELCHAIR")
        End If
        If bWomens_Fitness = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S FITNESS")
        End If
        If bWomens_Bodybuilding = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S BODYBUILDING")
        End If
        If bWomens_Physique = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S PHYSIQUE")
        End If
        If bWomens_Figure = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S FIGURE")
        End If
        If bWomens_Wellness = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S WELLNESS")
        End If
        If bWomens_Bikini = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S BIKINI")
        End If
        If bWomens_FitModel = False Then
            iCategoryCounter += 1
            slCategoryOrder.Add(iCategoryCounter, "WOMEN'S FIT MODEL")
        End If

    End Sub


    ''' <summary>
    ''' Moves focus back into the award editor's panel after the box is ticked; any exception is
    ''' ignored.
    ''' </summary>
    Private Sub cbAllAthletesDoRoutines_CheckedChanged(sender As Object, e As EventArgs) Handles cbAllAthletesDoRoutines.CheckedChanged
        Try
            objAwardToggles.pnMain.Focus()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same focus move for the pro card switches checkbox.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles cbShowIFBBProCardSwitches.CheckedChanged
        Try
            objAwardToggles.pnMain.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        OpenDocumentation("section-4")
    End Sub

    ''' <summary>
    ''' Opens the judge dialog in add mode as a modal child.
    ''' </summary>
    Private Sub btnAddTestJudge_Click(sender As Object, e As EventArgs) Handles btnAddTestJudge.Click
        Dim newAddJudge As frmAddTestJudge = New frmAddTestJudge
        With newAddJudge
            .frmParent = Me
            .bEditMode = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
    End Sub

    ''' <summary>
    ''' After the user confirms, removes the selected judge from dtTestJudges by key, so the grid
    ''' updates. The stored list changes only when Save rebuilds it from the grid.
    ''' </summary>
    Private Sub btnRemoveTestJudge_Click(sender As Object, e As EventArgs) Handles btnRemoveTestJudge.Click

        Try
            If gridTestJudges.Rows.Count > 0 Then
                If gridTestJudges.SelectedRows.Count = 1 Then
                    Dim strJudgeKey As String = ""
                    Dim strJudgeName As String = ""
                    strJudgeName = Trim(gridTestJudges.SelectedRows(0).Cells("TestJudgeName").Value)
                    If MessageBox.Show("Remove Test Judge '" & strJudgeName & "'?" & vbCrLf & vbCrLf & "Any existing score data for this Test Judge will be deleted", "Bridelia Statistician", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                        strJudgeKey = Trim(gridTestJudges.SelectedRows(0).Cells("TestJudgeKey").Value)
                        ' Scans backward and stops at the first key match, so only one row is
                        ' removed even if keys repeat.
                        For intCounter As Integer = dtTestJudges.Rows.Count - 1 To 0 Step -1
                            If Trim(dtTestJudges.Rows(intCounter).Item("TestJudgeKey")) = Trim(strJudgeKey) Then
                                dtTestJudges.Rows.RemoveAt(intCounter)
                                Exit For
                            End If
                        Next
                        lblTestJudges.Text = "Test Judges (" & dtTestJudges.Rows.Count & "):"
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Double-click reuses the edit handler, which acts on the selected row and ignores the null
    ''' arguments.
    ''' </summary>
    Private Sub gridTestJudges_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridTestJudges.CellDoubleClick
        btnEditTestJudge_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same row-number header painting as the schedule grids.
    ''' </summary>
    Private Sub gridTestJudges_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gridTestJudges.CellPainting
        If e.ColumnIndex = -1 And e.RowIndex > -1 Then
            e.PaintBackground(e.CellBounds, True)
            TextRenderer.DrawText(e.Graphics, String.Format("{0}", e.RowIndex + 1), e.CellStyle.Font, e.CellBounds, Color.Black)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the judge dialog in edit mode, pre-filled with the selected row's key and name, and
    ''' relabels its title and save button. Requires exactly one selected row; any exception is
    ''' ignored.
    ''' </summary>
    Private Sub btnEditTestJudge_Click(sender As Object, e As EventArgs) Handles btnEditTestJudge.Click

        Try
            If gridTestJudges.Rows.Count > 0 Then
                If gridTestJudges.SelectedRows.Count = 1 Then
                    Dim editAddJudge As frmAddTestJudge = New frmAddTestJudge
                    With editAddJudge
                        .frmParent = Me
                        .bEditMode = True
                        .strEditJudgeKey = Trim(gridTestJudges.SelectedRows(0).Cells("TestJudgeKey").Value)
                        .txtJudgeName.Text = Trim(gridTestJudges.SelectedRows(0).Cells("TestJudgeName").Value)
                        .StartPosition = FormStartPosition.CenterParent
                        .Text = "Edit Test Judge"
                        .btnSave.Text = "&Edit Test Judge"
                        .FormBorderStyle = FormBorderStyle.FixedSingle
                        .ShowDialog(Me)
                    End With
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Exactly one selected row enables Edit and Remove, and an empty grid disables both. Rows
    ''' without a selection leave the buttons as they were.
    ''' </summary>
    Private Sub gridTestJudges_SelectionChanged(sender As Object, e As EventArgs) Handles gridTestJudges.SelectionChanged
        Try
            If gridTestJudges.Rows.Count > 0 Then
                If gridTestJudges.SelectedRows.Count = 1 Then
                    btnEditTestJudge.Enabled = True
                    btnRemoveTestJudge.Enabled = True
                End If
            Else
                btnEditTestJudge.Enabled = False
                btnRemoveTestJudge.Enabled = False
            End If
        Catch ex As Exception
            btnEditTestJudge.Enabled = False
            btnRemoveTestJudge.Enabled = False
        End Try

    End Sub
End Class
