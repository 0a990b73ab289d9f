Imports System.IO
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Builds a tabbed score-entry screen at load time and writes the entered scores back to
''' MW_Registrations on save. Load creates one tab per active category, each with its own
''' auto-scrolling panel. It then reads registrations and stacks one ucScoreClass block per class,
''' or per overall group, down that panel, tracking the next free Y offset for each tab in slPanels.
''' Each block gets a unique Class_n name, recorded with its tab key in colClassBlocks, and
''' btnSave_Click walks that list to pull each block's data and queue one UPDATE per athlete. The
''' public flags bOverallMode and bProFinalMode must be set before the form loads: Load reads them
''' to choose queries, titles and tabs, and save reads them again to pick the target column.
''' </summary>
Public Class frmEnterScores
    ''' <summary>
    ''' Set before the form loads; when True, Load builds overall groups only from classes whose
    ''' prejudging is complete, and save writes the overall score column instead of the prejudging
    ''' one.
    ''' </summary>
    Public bOverallMode As Boolean = False
    ''' <summary>
    ''' When True, only the Men's Bodybuilding tab (if it has Open-class registrations) and the
    ''' Women's Fitness tab are built, each athlete string carries the overall score column, and
    ''' save writes to the overall score column.
    ''' </summary>
    Public bProFinalMode As Boolean = False
    ''' <summary>
    ''' Reset to False at the end of Load and after a successful save; btnDone_Click asks about
    ''' saving only while this is True.
    ''' </summary>
    Public bChangesMade As Boolean = False
    ''' <summary>
    ''' Created in Load rather than by the designer; WithEvents lets objTabs_SelectedIndexChanged
    ''' handle it.
    ''' </summary>
    Public WithEvents objTabs As TabControl
    ''' <summary>
    ''' Column names in MW_Registrations: the prejudging score, the overall score, and the overall
    ''' value carried as the fourth athlete field.
    ''' </summary>
    Private strScoreColName As String = "ValroDex_Score"
    Private strScoreOverallColName As String = "ValroDex_Overall_Score"
    Private strOverallColName As String = "ValroDex_Overall"
    ''' <summary>
    ''' Field separator that joins ID, name, score and overall value in each athlete string;
    ''' btnSave_Click splits the data returned by each block on the same character.
    ''' </summary>
    Private strDelim As String = Chr(25)
    ''' <summary>
    ''' Running counter shared by all tabs, so the block names Class_1, Class_2 and so on are unique
    ''' on the whole form and can be found again at save time.
    ''' </summary>
    Private iClassIndex As Integer = 0
    ''' <summary>
    ''' One-time guard, so the resize and layout resume in Activated run only on the first
    ''' activation.
    ''' </summary>
    Private bIsActivated As Boolean = False
    ''' <summary>
    ''' Holds one "TABKEY|Class_n" entry per block, in creation order; the save walks these to reach
    ''' each block through its tab and then its panel.
    ''' </summary>
    Private colClassBlocks As Collection
    ''' <summary>
    ''' True when GetTestJudges(True) returns any entries; set at the start of Load.
    ''' </summary>
    Public bHasTestJudges As Boolean = False
    Public strFirstScoreTextboxName As String = ""
    Public strLastScoreTextboxName As String = ""
    ''' <summary>
    ''' One-shot flag: when True, the next non-overall save shows no message and resets the flag.
    ''' </summary>
    Public bDisableNotication As Boolean = False

    ' NOTE:  This screen incorporates multiple scorecards, 1 for each class included in this event, all contained within a Tab Control
    ' at runtime, tabs will be created, model in the IFBB Pro file format, 1 showing sub-sections for every class in the event file
    ' there will be 1 panel scroller within each Tab Page
    ' each panel will contain a unique user control for each class needing to have the judges enter their scorecards
    '
    ' the tricky part:  as we create the user control, we need to assign it a unique & perpetual ID so we can later reference it
    ' for save purposes.  so we will use a counter or similar to create a unique ID for each class block and. also, the event file
    ' will need to include definitions to determine how many scorecards each class should include
    '
    ' OVERVIEW WORKFLOW
    ' * determine the first entry for each major Tab page
    ' * loop through the classes table in the active event file and create a scorecard user control for each athlete within the active
    ' class, assigning a unique ID to the class control group so we can retrieve athlete scores during SAVE
    '   keep track of the total height of each user control & store that number into a collection that can be referenced during this
    '   declaration loop
    ' during the SAVE, grab the scores & load into the event file

    Private Sub frmEnterScores_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' ensure that the form is forced to a full height
        If Not bIsActivated Then
            ' Set first, so any later activation skips this block entirely.
            bIsActivated = True
            ' Sets the form to the full working-area height with its top at Y=0; MaximumSize, set
            ' at the end of Load, caps the height at 2000.
            Me.Height = My.Computer.Screen.WorkingArea.Height
            Me.Location = New Point(Me.Location.X, 0)
            Try
                ' Gives focus to the scrolling panel of the selected tab; the empty Catch covers
                ' the case where no tab is selected.
                Me.objTabs.SelectedTab.Controls(objTabs.SelectedTab.Name & "_Panel").Focus()
            Catch ex As Exception
            End Try
            ' Resumes the layout that Load suspended at its start and never resumed, so the form
            ' lays itself out only once it is first activated.
            Me.ResumeLayout()
        End If
    End Sub
    Private Sub frmEnterScores_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

    End Sub
    ''' <summary>
    ''' Builds the whole screen in order: the tabs, then the blocks for the active mode, then (in
    ''' overall mode) the clean-up of stale scores and empty tabs, and finally the score-limit
    ''' label.
    ''' </summary>
    Private Sub frmEnterScores_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim arrTemp() As String
        Dim colKeys As Collection
        Dim drE, drC, drCheckYearTestJudges As OleDbDataReader
        Dim cmE, cmC, cmUpdForOverallScores, cmCheckYearTestJudges As OleDbCommand
        Dim pn As Panel
        Dim uc As ucScoreClass
        Dim slList As SortedList = Nothing
        Dim slClasses, slProFinalClasses, slCurrentTestJudges As SortedList
        Dim sCat, sCode As String
        Dim sPreviousCat As String = ""
        ' Maps each tab key to the Y offset where its next block goes; it starts at 0 and grows by
        ' each block's height, so a value still at 0 at the end means the tab got no block.
        Dim slPanels As New SortedList 'hash tag: h174756
        Dim strCat, strCode As String
        strCat = ""
        strCode = ""
        slCurrentTestJudges = GetTestJudges(True)
        If slCurrentTestJudges.Count > 0 Then bHasTestJudges = True

        Me.SuspendLayout()

        Dim tabPg As TabPage
        Dim tabCtrl As TabControl
        Dim hasTabKey, hasTabKey2 As Boolean

        Dim cnWork As OleDbConnection = Nothing

        ' insure the download table has been created
        AddStatsColumns(cnWork)

        ' Each key must hold the category name in its second '|' field; the entry's value becomes
        ' the tab title.
        slClasses = GetActiveCategories()
        slProFinalClasses = New SortedList
        ' load the tabs with the classes that are found in the MW_Download table

        objTabs = New System.Windows.Forms.TabControl
        ' Multiline button-style tabs sized to fill GroupBox1 with a small margin, and anchored on
        ' all sides so they resize with the form.
        With objTabs
            .Name = "MainTabs"
            .Parent = GroupBox1
            .Location = New Point(5, 17)
            .Width = GroupBox1.Width - 10 '559
            .Height = GroupBox1.Height - 22 '439
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            .Multiline = True
            .SizeMode = TabSizeMode.FillToRight
            .Appearance = TabAppearance.Buttons
        End With
        GroupBox1.Controls.Add(objTabs)


        cmE = New OleDbCommand
        OleDbCheckConnection()
        ' OleDbCheckConnection runs before the shared frmMain.cnEventFile connection is used, here
        ' and again in the save.
        cmE.Connection = frmMain.cnEventFile

        If Not bProFinalMode Then
            For Each de As DictionaryEntry In slClasses
                arrTemp = Split(de.Key, "|")
                If arrTemp.Length >= 2 Then
                    ' Makes the tab key by upper-casing, dropping apostrophes and turning spaces
                    ' into underscores, e.g. "Women's Fitness" becomes WOMENS_FITNESS; class names
                    ' are converted the same way later, so their blocks land on the matching tab.
                    strCat = Trim(arrTemp(1)).ToUpper.Replace("'", "").Replace(" ", "_")
                    ' Starts this tab's stacking offset at 0.
                    If Not slPanels.ContainsKey(strCat) Then slPanels.Add(strCat, 0)
                    CreateTab(objTabs, strCat, de.Value)
                End If
            Next
        Else
            ' special handler for PROFINAL, only showing: 
            ' Men's Bodybuilding - Open
            ' Women's Fitness - *

            hasTabKey = False
            For Each de As DictionaryEntry In slClasses
                ' Women's Fitness is always kept; Men's Bodybuilding is kept only if the query
                ' below finds an Open-class registration.
                If de.Value.ToString.ToUpper = "WOMEN'S FITNESS" Then
                    slProFinalClasses.Add(de.Key, de.Value)
                ElseIf de.Value.ToString.ToUpper = "MEN'S BODYBUILDING" Then

                    ' Only checks whether any row exists; the row contents are never read.
                    cmE.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = 'Men''s Bodybuilding - Open' ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
                    drE = cmE.ExecuteReader
                    While drE.Read
                        hasTabKey = True
                    End While
                    drE.Close()

                    If hasTabKey Then
                        slProFinalClasses.Add(de.Key, de.Value)
                    End If
                End If
            Next

            For Each de As DictionaryEntry In slProFinalClasses
                arrTemp = Split(de.Key, "|")
                ' Second filter on the key's category field, so only these two categories get
                ' tabs.
                If arrTemp.Length >= 2 AndAlso (Trim(arrTemp(1)).ToUpper = "MEN'S BODYBUILDING" Or Trim(arrTemp(1)).ToUpper = "WOMEN'S FITNESS") Then
                    strCat = Trim(arrTemp(1)).ToUpper.Replace("'", "").Replace(" ", "_")
                    If Not slPanels.ContainsKey(strCat) Then slPanels.Add(strCat, 0)
                    CreateTab(objTabs, strCat, de.Value)
                End If
            Next
        End If

        ' add the controls
        ' hide the panel to prevent paint event from executing
        pnContainer.Visible = False
        colClassBlocks = New Collection


        ' Prejudging or pro-final entry: one block per registered class.
        If Not bOverallMode Then

            Me.Text = "Enter Scores"
            If frmMain.bIFBBProMode Then

                If Not bProFinalMode Then
                    Me.Text = "Enter Judging Scores"
                Else
                    Me.Text = "Enter Final Scores"
                End If

            End If

            ' ensure Overall panel is hidden
            GroupBox2.Visible = False
            ' With the note box hidden, GroupBox1 moves up to Y=0 and grows from 542 to 629 high,
            ' taking over the 87 pixels the note used.
            With GroupBox1
                .Location = New Point(7, 0)
                .Size = New Size(605, 629)
            End With

            ' for each CPA_Class & just iterate through the list of athlete numbers & names and each scorecard just gets athlete ID, name & score
            ' (scoring type 1-5 is handled within a clone module)

            If Not bProFinalMode Then
                ' Ordering by ShowSortOrder keeps each class's rows together; the loop starts a
                ' new block whenever CPA_Class changes, so rows of one class that are not adjacent
                ' would become two blocks.
                cmE.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
            Else
                ' Pro final reads only the Open men's class and every Women's Fitness class,
                ' matching the tabs built above.
                cmE.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = 'Men''s Bodybuilding - Open' OR [CPA_Class] LIKE 'Women''s Fitness - %' ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
            End If
            drE = cmE.ExecuteReader
            While drE.Read

                ' Case-insensitive comparison with the previous row's class marks the end of a
                ' class; the first row also passes, because sPreviousCat starts empty and slList
                ' is still Nothing.
                If Trim(drE.Item("CPA_Class").ToString).ToUpper <> sPreviousCat.ToUpper Then
                    ' save off the previous record
                    If slList IsNot Nothing Then
                        ' The category is the part of the class name before " - ", e.g. "Men's
                        ' Bodybuilding - Open" gives MENS_BODYBUILDING; it must match a tab
                        ' created above, or the panel lookup fails.
                        arrTemp = Split(Trim(sPreviousCat).ToUpper, " - ")
                        strCat = Trim(arrTemp(0)).ToUpper.Replace("'", "").Replace(" ", "_")
                        ' Selecting the tab raises objTabs_SelectedIndexChanged, which resets that
                        ' panel's scroll to the top and updates Label2.
                        objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                        pn = objTabs.TabPages.Item(strCat).Controls.Item(strCat & "_Panel")

                        ' create a new instance of the user control
                        uc = New ucScoreClass

                        ' load the user control's relevant properties and add to the panel
                        With uc
                            iClassIndex += 1
                            .Name = "Class_" & iClassIndex
                            ' Records tab key and block name together, because the save looks up
                            ' the block through the tab.
                            colClassBlocks.Add(strCat & "|" & .Name)
                            .strClassIndex = iClassIndex
                            ' sCode still holds the ShowSortOrder of the class that just ended; it
                            ' is replaced only after this block is added.
                            .strClassOrderCode = sCode
                            If bProFinalMode Then .bProFinalMode = True
                            .strClassName = sPreviousCat
                            .slAthletes = slList
                            ' Places the block below the earlier ones, e.g. a first block 300 high
                            ' at Y=0 moves the offset to 310 for the next block.
                            .Location = New Point(0, slPanels.Item(strCat))
                            ' Narrower than the panel by the vertical scroll-bar width plus 5
                            ' pixels, so a scroll bar does not cover the block.
                            .Width = pn.Width - SystemInformation.VerticalScrollBarWidth - 5
                        End With

                        ' with the panel, put the uc inside of it
                        pn.Controls.Add(uc)

                        slPanels.Item(strCat) += uc.Height + 10
                    End If

                    ' Starts a new class: its name, its sort code and an empty athlete list.
                    sPreviousCat = Trim(drE.Item("CPA_Class").ToString)
                    sCode = Trim(drE.Item("ShowSortOrder").ToString)
                    slList = New SortedList

                    If Not bProFinalMode Then

                        ' Keyed by the numeric athlete number, so athletes sort by number; the
                        ' value joins ID, full name, prejudging score and the overall column with
                        ' strDelim.
                        slList.Add(Val(drE.Item("CPA_Athlete_Number").ToString), drE.Item("ID").ToString & strDelim & Trim(Trim(drE.Item("First_Name").ToString) & " " & Trim(drE.Item("Last_Name").ToString)) & strDelim & Trim(drE.Item(strScoreColName).ToString) & strDelim & Trim(drE.Item(strOverallColName).ToString))
                    Else
                        ' In pro final, the fourth field is the overall score column instead of
                        ' the overall column.
                        slList.Add(Val(drE.Item("CPA_Athlete_Number").ToString), drE.Item("ID").ToString & strDelim & Trim(Trim(drE.Item("First_Name").ToString) & " " & Trim(drE.Item("Last_Name").ToString)) & strDelim & Trim(drE.Item(strScoreColName).ToString) & strDelim & Trim(drE.Item(strScoreOverallColName).ToString))
                    End If
                Else
                    ' A duplicate athlete number within one class makes SortedList.Add throw; the
                    ' warning is shown and that athlete is left out of the block.
                    Try

                        If Not bProFinalMode Then
                            slList.Add(Val(drE.Item("CPA_Athlete_Number").ToString), drE.Item("ID").ToString & strDelim & Trim(Trim(drE.Item("First_Name").ToString) & " " & Trim(drE.Item("Last_Name").ToString)) & strDelim & Trim(drE.Item(strScoreColName).ToString) & strDelim & Trim(drE.Item(strOverallColName).ToString))
                        Else
                            slList.Add(Val(drE.Item("CPA_Athlete_Number").ToString), drE.Item("ID").ToString & strDelim & Trim(Trim(drE.Item("First_Name").ToString) & " " & Trim(drE.Item("Last_Name").ToString)) & strDelim & Trim(drE.Item(strScoreColName).ToString) & strDelim & Trim(drE.Item(strScoreOverallColName).ToString))
                        End If
                    Catch ex As Exception
                        MessageBox.Show("Warning: " & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try

                End If
            End While

            drE.Close()

            ' create the scorecard for the previous category
            If slList IsNot Nothing Then
                ' The loop adds a block only when the class changes, so the last class is added
                ' here after the reader ends.
                arrTemp = Split(Trim(sPreviousCat).ToUpper, " - ")
                strCat = Trim(arrTemp(0)).ToUpper.Replace("'", "").Replace(" ", "_")
                objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                pn = objTabs.TabPages.Item(strCat).Controls.Item(strCat & "_Panel")

                ' create a new instance of the user control
                uc = New ucScoreClass

                ' load the user control's relevant properties and add to the panel
                With uc
                    iClassIndex += 1
                    .Name = "Class_" & iClassIndex
                    colClassBlocks.Add(strCat & "|" & .Name)
                    .strClassIndex = iClassIndex
                    .strClassName = sPreviousCat
                    .strClassOrderCode = sCode
                    .slAthletes = slList
                    ' Unlike the in-loop block, the pro-final flag is copied in either case.
                    .bProFinalMode = bProFinalMode
                    .Location = New Point(0, slPanels.Item(strCat))
                    .Width = pn.Width - SystemInformation.VerticalScrollBarWidth - 5
                End With

                ' with the panel, put the uc inside of it
                pn.Controls.Add(uc)
                slPanels.Item(strCat) = CInt(Val(slPanels.Item(strCat))) + uc.Height
            End If

            ' depending on whether we are running in Pro or Pro FInal mode, select the first tab
            If Not bProFinalMode Then
                Try
                    ' Shows the first category's tab; the Catch covers an empty list, where
                    ' GetKey(0) throws.
                    arrTemp = Split(slClasses.GetKey(0), "|")
                    strCat = Trim(arrTemp(1)).ToUpper.Replace("'", "").Replace(" ", "_")
                    objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                Catch ex As Exception

                End Try
            Else
                Try
                    arrTemp = Split(slProFinalClasses.GetKey(0), "|")
                    strCat = Trim(arrTemp(1)).ToUpper.Replace("'", "").Replace(" ", "_")
                    objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                Catch ex As Exception

                End Try
            End If
        Else

            ' OVERALL SCORE ENTRY
            ' ensure Overall panel is visible
            Me.Text = "Enter Overall Scores"
            ' Overall mode shows the note box, and GroupBox1 returns to its designer position and
            ' size below it.
            GroupBox2.Visible = True
            With GroupBox1
                .Location = New Point(7, 87)
                .Size = New Size(605, 542)
            End With

            ' the big difference for the Overall scores is:
            ' 1) only categories with all prejudging scores entered will be eligible
            ' 2) athletes will be margined into groups.  groups are based on the athlete only. so, men & women will be grouped in the same list
            pnNote.BackColor = System.Drawing.ColorTranslator.FromHtml("#99e2ff")

            ' 1) load a list of the categories we need to process.  loop through the others until all address
            Dim colOverallCategories As Collection = New Collection
            Dim slOverallCategories As SortedList = New SortedList
            ' Maps each ID to category plus name for every athlete who qualified for any overall
            ' group; step 3 keeps the overall scores only of these IDs.
            Dim slLoadedAthletes As SortedList = New SortedList

            Dim sCurrentOverallCategoryString As String = ""
            Dim sPreviousOverallCategoryString As String = ""

            ' step 1:  
            ' build a collection of the Overall Classes to process


            Call CalculateOverallScorecardsLists(colOverallCategories, slOverallCategories, False, "")

            ' 2)  assemble the scorecards.  
            For Each sOverallCategory As String In colOverallCategories

                ' for the class block
                sCurrentOverallCategoryString = StrConv(Trim(sOverallCategory.Replace("|", " ")).ToLower, VbStrConv.ProperCase) & " Overall"

                ' The '|'-separated class codes that make up this overall group, as filled in by
                ' CalculateOverallScorecardsLists.
                Dim arrOverallCategories() As String = Split(slOverallCategories.Item(sOverallCategory), "|")
                Dim slOverallAthletes As SortedList = New SortedList
                ' Stays True only if every class code in the group yields a qualifying athlete; a
                ' single failure hides the whole block.
                hasTabKey = True

                arrTemp = Split(Trim(sOverallCategory).ToUpper, "|")
                ' The group's tab comes from the first '|' field of its key, while the title is
                ' the whole key proper-cased with " Overall" appended.
                strCat = Trim(arrTemp(0)).ToUpper.Replace("'", "").Replace(" ", "_")
                For Each sOverallCode As String In arrOverallCategories
                    Try
                        ' Takes the single registration with the lowest prejudging score in this
                        ' class code, because VAL sorts the text scores numerically; the block
                        ' therefore lists one athlete per class code.
                        cmE.CommandText = "SELECT TOP 1 [ID], [First_Name], [Last_Name], [" & strScoreColName & "], [" _
                                & strOverallColName & "], [" & strScoreOverallColName & "], [ShowSortOrder], [CPA_Athlete_Number] FROM [MW_Registrations] WHERE [CPA_Class_Code] = '" _
                                & MSAccessSafe(sOverallCode, True) & "' ORDER BY VAL([ValroDex_Score]) ASC"


                        drE = cmE.ExecuteReader
                        While drE.Read
                            ' only include users with a Prejudging score
                            ' skip if no prejudging score (or current score is greater than 990 - Not Competing or Disqualified)
                            Dim iMaximumScore As Integer = GetScoreBounds(Score.Max)

                            ' Codes containing -FIT- allow three times the maximum, e.g. a maximum
                            ' of 80 becomes 240.
                            If Trim(sOverallCode).ToUpper.Contains("-FIT-") Then iMaximumScore += (iMaximumScore * 2)

                            ' A blank score, or a special code above the limit such as 888 or 999,
                            ' means prejudging for that class is not finished.
                            If Trim(drE.Item("ValroDex_Score").ToString) = "" Or Val(Trim(drE.Item("ValroDex_Score").ToString)) > iMaximumScore Then
                                ' must disable the Overall category for the block
                                hasTabKey = False
                            Else
                                ' The text key "ShowSortOrder|AthleteNumber" orders athletes by
                                ' class sort order and then by number, as text; the value carries
                                ' the overall score and the overall column.
                                slOverallAthletes.Add(Trim(drE.Item("ShowSortOrder").ToString) & "|" & Trim(drE.Item("CPA_Athlete_Number").ToString), drE.Item("ID").ToString & strDelim & Trim(Trim(drE.Item("First_Name").ToString) & " " & Trim(drE.Item("Last_Name").ToString)) & strDelim & Trim(drE.Item(strScoreOverallColName).ToString) & strDelim & Trim(drE.Item(strOverallColName).ToString))

                                ' Records each ID once; an athlete who appears in several groups
                                ' keeps the first category.
                                If Not slLoadedAthletes.ContainsKey(drE.Item("ID").ToString) Then slLoadedAthletes.Add(drE.Item("ID").ToString, Trim(sOverallCategory) & Trim(Trim(drE.Item("First_Name").ToString) & " " & Trim(drE.Item("Last_Name").ToString)))

                            End If

                        End While
                        drE.Close()

                    Catch ex As Exception
                        ' Any query or read error also hides the block.
                        hasTabKey = False
                    End Try
                Next

                ' create the scorecard for the previous category
                If hasTabKey Then
                    ' Selects the group's tab, which again raises SelectedIndexChanged before the
                    ' block is added.
                    objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                    pn = objTabs.TabPages.Item(strCat).Controls.Item(strCat & "_Panel")

                    ' create a new instance of the user control
                    uc = New ucScoreClass

                    ' load the user control's relevant properties and add to the panel
                    With uc
                        iClassIndex += 1
                        .Name = "Class_" & iClassIndex
                        colClassBlocks.Add(strCat & "|" & .Name)
                        .strClassIndex = iClassIndex
                        .strClassName = sCurrentOverallCategoryString
                        ' Marks the block as an overall block.
                        .bOverallMode = True
                        .slAthletes = slOverallAthletes
                        .Location = New Point(0, slPanels.Item(strCat))
                        .Width = pn.Width - SystemInformation.VerticalScrollBarWidth - 5
                    End With

                    ' with the panel, put the uc inside of it
                    pn.Controls.Add(uc)

                    ' Adds the block's height plus a 10-pixel gap to the offset, which also makes
                    ' the offset non-zero so the tab survives the empty-tab removal below.
                    slPanels.Item(strCat) += uc.Height + 10
                End If

            Next

            ' 3) clear the overall registrations of old scores
            ' assemble a list of all ID that now have Overall scores
            ' loop thru all ID & remove Overall if not in the list

            Dim slAllAthletes As SortedList = New SortedList
            ' Collects every registration ID, with duplicates skipped.
            cmE.CommandText = "SELECT [ID] FROM [MW_Registrations] ORDER BY [ID] ASC"
            drE = cmE.ExecuteReader
            While drE.Read
                If Not slAllAthletes.ContainsKey(Trim(drE.Item("ID").ToString)) Then
                    slAllAthletes.Add(Trim(drE.Item("ID").ToString), Trim(drE.Item("ID").ToString))
                End If
            End While
            drE.Close()

            For Each iKey As DictionaryEntry In slAllAthletes
                If Not slLoadedAthletes.ContainsKey(iKey.Key) Then

                    ' Blanks the overall score and the eleven overall judge columns of every
                    ' registration with no athlete in an overall group; this writes to the
                    ' database during Load, before anything is saved.
                    cmE.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Overall_Score] = '', [ValroDex_Overall_Judge1] = '', [ValroDex_Overall_Judge2] = '', [ValroDex_Overall_Judge3] = '', [ValroDex_Overall_Judge4] = '', [ValroDex_Overall_Judge5] = '', [ValroDex_Overall_Judge6] = '', [ValroDex_Overall_Judge7] = '', [ValroDex_Overall_Judge8] = '', [ValroDex_Overall_Judge9] = '', [ValroDex_Overall_Judge10] = '', [ValroDex_Overall_Judge11] = '' "

                    ' Val keeps the ID numeric in the SQL; an error on a row is ignored and the
                    ' loop moves on.
                    cmE.CommandText = cmE.CommandText & "WHERE [ID] = " & Val(iKey.Key)

                    Try
                        cmE.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try

                End If
            Next

            If slList IsNot Nothing Then
                arrTemp = Split(Trim(sPreviousCat).ToUpper, " - ")
                strCat = Trim(arrTemp(0)).ToUpper.Replace("'", "").Replace(" ", "_")
                objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                pn = objTabs.TabPages.Item(strCat).Controls.Item(strCat & "_Panel")

                ' create a new instance of the user control
                uc = New ucScoreClass

                ' load the user control's relevant properties and add to the panel
                With uc
                    iClassIndex += 1
                    .Name = "Class_" & iClassIndex
                    colClassBlocks.Add(strCat & "|" & .Name)
                    .strClassIndex = iClassIndex
                    .strClassName = sPreviousCat
                    .strClassOrderCode = sCode
                    .slAthletes = slList
                    .Location = New Point(0, slPanels.Item(strCat))
                    .Width = pn.Width - SystemInformation.VerticalScrollBarWidth - 5
                End With

                ' with the panel, put the uc inside of it
                pn.Controls.Add(uc)
                slPanels.Item(strCat) = CInt(Val(slPanels.Item(strCat))) + uc.Height
            End If

            ' REMOVE any Tab pages that have no controls
            For Each de As DictionaryEntry In slClasses
                arrTemp = Split(de.Key, "|")
                strCat = Trim(arrTemp(1)).ToUpper.Replace("'", "").Replace(" ", "_")
                ' An offset still at 0 means no overall block was added to this tab.
                If slPanels.Item(strCat) = 0 Then
                    Try
                        objTabs.TabPages.RemoveByKey(strCat)
                    Catch ex As Exception
                    End Try
                End If
            Next

            ' selecting the first overall available tab page to go to 
            Try
                ' Selects the first tab, in slClasses order, that survived the removal.
                For Each de As DictionaryEntry In slClasses
                    arrTemp = Split(de.Key, "|")
                    strCat = Trim(arrTemp(1)).ToUpper.Replace("'", "").Replace(" ", "_")
                    If objTabs.TabPages.ContainsKey(strCat) Then
                        objTabs.SelectedTab = objTabs.TabPages.Item(strCat)
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

        ' RECONFIRM: no changes made to the form as of yet
        bChangesMade = False

        ' determine upper bounds on the scores so I can calculate the Overall rank/points cutoff
        Try
            ' Outside pro mode, the Women's Fitness tab shows three times the maximum, matching
            ' the -FIT- limit, e.g. 80 is shown as 240.
            If Trim(objTabs.SelectedTab.Name).ToUpper = "WOMENS_FITNESS" And Not frmMain.bIFBBProMode Then
                Dim iTemp As Integer = Val(GetScoreBounds(Score.Max))
                Label2.Text = (iTemp + (iTemp * 2)).ToString & " = ""16th Place"""
            Else
                Label2.Text = GetScoreBounds(Score.Max).ToString & " = ""16th Place"""
            End If
        Catch ex As Exception
            ' Fallback when no tab is selected and the Name lookup throws.
            Label2.Text = GetScoreBounds(Score.Max).ToString & " = ""16th Place"""
        End Try

        ' Locks the width at its current value and lets the height grow up to 2000.
        Me.MaximumSize = New Size(Me.Width, 2000)
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Reads every block and writes each athlete's entered score to MW_Registrations; it is also
    ''' called directly, with Nothing arguments, from btnDone_Click.
    ''' </summary>
    Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strSql As String = ""
        Dim arrTemp() As String
        Dim slQueries As New SortedList
        Dim iCount As Integer = 0
        Dim strCat, strCode As String
        Dim uc As ucScoreClass
        Dim pn As Panel
        Dim slScoreData As SortedList
        Dim arrData() As String
        Dim strId As String
        Dim strScore As String
        strCat = ""
        strCode = ""
        Dim cmE As OleDbCommand
        Dim tx As OleDbTransaction = Nothing

        Me.Cursor = Cursors.WaitCursor
        OleDbCheckConnection()

        Try
            ' 1) loop thru all categories, CPA_Class 1st
            For Each strClassBlock As String In colClassBlocks

                arrTemp = Split(Trim(strClassBlock), "|")
                ' Finds the block through its tab, then the tab's _Panel, then Class_n, and reads
                ' getData: the keys are registration IDs, and the first strDelim field of each
                ' value is the entered score.
                slScoreData = CType(objTabs.TabPages(arrTemp(0)).Controls(arrTemp(0) & "_Panel").Controls(arrTemp(1)), ucScoreClass).getData

                For Each de As DictionaryEntry In slScoreData

                    arrData = Split(de.Value, strDelim)
                    strId = de.Key
                    strScore = Trim(arrData(0))

                    If arrData IsNot Nothing Then
                        ' Overall and pro-final saves write the overall score column; prejudging
                        ' saves write the prejudging score column.
                        If bOverallMode Or bProFinalMode Then
                            strSql = "UPDATE [MW_Registrations] SET [" & strScoreOverallColName & "] = '" _
                                & MSAccessSafe(strScore, True) _
                                & "' WHERE [ID] = " & Val(de.Key)
                        Else
                            strSql = "UPDATE [MW_Registrations] SET [" & strScoreColName & "] = '" _
                                & MSAccessSafe(strScore, True) _
                                & "' WHERE [ID] = " & Val(de.Key)
                        End If
                        iCount += 1
                        ' Keyed by a running count so the statements run in the order they were
                        ' built; all are built before any runs, so an error while reading the
                        ' blocks writes nothing.
                        slQueries.Add(iCount, strSql)
                    End If
                Next
            Next

            ' 2) run thru the new save statement
            If slQueries.Count > 0 Then
                Dim cmd As New OleDbCommand
                OleDbCheckConnection()
                cmd.Connection = frmMain.cnEventFile
                tx = frmMain.cnEventFile.BeginTransaction()
                cmd.Transaction = tx
                For Each de As DictionaryEntry In slQueries
                    cmd.CommandText = de.Value
                    ' The statements run one at a time in one transaction; if one fails, the
                    ' Catch below rolls back the earlier updates, shows the error, and
                    ' bChangesMade stays True.
                    cmd.ExecuteNonQuery()
                Next
                tx.Commit()
                tx = Nothing

                If bOverallMode Or bProFinalMode Then
                    ' A log entry is written only when at least one statement ran.
                    mw_DBLog("FILE", "SAVE OVERALL SCORES", "")
                Else
                    mw_DBLog("FILE", "SAVE PREJUDGING SCORES", "")
                End If
            End If

            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()

            ' RECONFIRM: All changes are saved
            bChangesMade = False

            ' Overall mode always confirms; the other modes confirm unless the one-shot flag
            ' suppresses the message.
            If bOverallMode Then
                MessageBox.Show("Overall Scores Saved", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If Not bDisableNotication Then
                    MessageBox.Show("Scores Saved", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    bDisableNotication = False
                End If
            End If
        Catch ex As Exception
            If tx IsNot Nothing Then
                Try
                    tx.Rollback()
                Catch exRollback As Exception
                End Try
            End If
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            MessageBox.Show("Scores were not saved: " & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Handles the Close button, which is also the form's CancelButton, so Esc comes here as well.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If bChangesMade Then
            If MessageBox.Show("Save changes before closing?", "Changes Made", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Saves first, then closes; the form stays open if the save failed, because
                ' bChangesMade is then still True.
                btnSave_Click(Nothing, Nothing)
                System.Windows.Forms.Application.DoEvents()
                If Not bChangesMade Then Me.Close()
            Else
                System.Windows.Forms.Application.DoEvents()
                Me.Close()
            End If
        Else
            System.Windows.Forms.Application.DoEvents()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Repaints a category panel while it scrolls; CreateTab attaches it to each panel.
    ''' </summary>
    Private Sub PanelScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Try
            CType(sender, Panel).Refresh()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds a tab page whose Name is strTabKey, so TabPages(key) lookups work, and fills it with an
    ''' anchored, auto-scrolling panel named key &amp; "_Panel"; Load and the save find blocks
    ''' through these two names.
    ''' </summary>
    Private Sub CreateTab(ByRef objTabControl As TabControl, ByVal strTabKey As String, ByVal strTabTitle As String)
        ' create a new tab page for the tab control specified
        objTabControl.TabPages.Add(strTabKey, strTabTitle)
        Dim pnl As New Panel
        With pnl
            ' This naming pattern is what every lookup of key & "_Panel" depends on.
            .Name = strTabKey & "_Panel"
            .Parent = objTabControl.TabPages(strTabKey)
            objTabControl.TabPages(strTabKey).Controls.Add(pnl)
            .Location = New Point(0, 0)
            .Width = objTabControl.TabPages(strTabKey).Width
            .Height = objTabControl.TabPages(strTabKey).Height
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            .AutoScroll = True
            ' Hooks PanelScroll so the panel repaints while it scrolls.
            AddHandler .Scroll, AddressOf PanelScroll
        End With

    End Sub

    ''' <summary>
    ''' Also fires each time Load selects a tab in code, not only when the user clicks a tab.
    ''' </summary>
    Private Sub objTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles objTabs.SelectedIndexChanged
        ' Mono raises this when CreateTab adds the first tab, before that tab has its panel.
        If Me.objTabs.SelectedTab.Controls.Count = 0 Then Exit Sub
        Me.objTabs.SelectedTab.Controls(objTabs.SelectedTab.Name & "_Panel").Focus()
        ' Returns the newly shown panel to its top, both through AutoScrollPosition and through
        ' the scroll-bar value.
        CType(Me.objTabs.SelectedTab.Controls(objTabs.SelectedTab.Name & "_Panel"), Panel).AutoScrollPosition = New Point(0, 0)
        CType(Me.objTabs.SelectedTab.Controls(objTabs.SelectedTab.Name & "_Panel"), Panel).VerticalScroll.Value = 0

        ' upper bounds for scoring
        ' determine upper bounds on the scores so I can calculate the Overall rank/points cutoff
        If Trim(objTabs.SelectedTab.Name).ToUpper = "WOMENS_FITNESS" And Not frmMain.bIFBBProMode Then
            ' Uses the same three-times limit for Women's Fitness outside pro mode as Load, so the
            ' hint label always matches the current tab.
            Dim iTemp As Integer = Val(GetScoreBounds(Score.Max))
            Label2.Text = (iTemp + (iTemp * 2)).ToString & " = ""16th Place"""
        Else
            Label2.Text = GetScoreBounds(Score.Max).ToString & " = ""16th Place"""
        End If

    End Sub

End Class
