Imports System.IO

Partial Module modReports

    ''' <summary>
    ''' Builds every requested report in one pass. It loads class codes and registrations into
    ''' memory and writes each document's header into its own StringBuilder. It then walks the
    ''' classes in show order, appending class sections, and appends footers at the end. Finally it
    ''' writes each HTML document to a temp folder and converts it to PDF with an external process,
    ''' while the legacy CSVs are written directly. bPrejudging and bFinals choose the document
    ''' sets, and bPartial limits finals queries and headers to the listed categories.
    ''' strShowClassOrder is ByRef and can be replaced below, so the caller sees the change.
    ''' </summary>
    Public Sub createReports(ByRef frmDialog As frmCreateDocuments, ByRef colClasses As Collection, ByRef slClasses As SortedList, ByRef strShowClassOrder As String, ByRef slClassParentChild As SortedList, ByRef pbProgress As ProgressBar, ByVal strOutputFolder As String, ByVal bCreatePDF As Boolean, ByVal bCreateCSV As Boolean, ByVal bPrejudging As Boolean, ByVal bFinals As Boolean, Optional ByVal bPartial As Boolean = False, Optional ByVal bForceCreateOverall As Boolean = False)

        'Prejudging: Competitor List, Expeditor Sheet, Scorecards, Crossover Report
        'Finals: Head Judge's Report, MC Sheet, Expeditor Finals Sheet, Final Placings, Overall Scorecards, Crossover Conflict Report
        'Legacy CSV: Statisticians Report, Crossovers

        Dim strClass As String = ""                     'Current class being processed
        ' Keys are upper-cased full class names. A class met again later in colClassesOrdered
        ' fails the ContainsKey test at the top of the class loop and is skipped, so each class is
        ' reported once.
        Dim slClassSortedOrder As New SortedList        'Sorted list maintains the sort order of classes so that athletes can be processed class by class
        ' In finals both this list and slNumberSortedOrder are rebuilt for each class and keyed by
        ' 1-based rank (iAthleteCount), so iterating them yields placing order; the two differ
        ' only in which crossover string each entry carries.
        Dim slPlacingsSortedOrder As SortedList = Nothing   'Sorted list maintains order for the Final Placings List
        Dim slNumberSortedOrder As SortedList = Nothing     'Sorted list maintains order for the Expeditor Finals Sheet

        ' These hold the fields of one athlete record as it is split in the legacy crossover loop:
        ' first name, last name, email address (kept in strCompState), CPA number, athlete number
        ' and ShowSortOrder.
        Dim strCompName As String = ""
        Dim strCompName2 As String = ""
        Dim strCompState As String = ""
        Dim strNumber As String = ""
        Dim strAthleteNumber As String = ""
        Dim strShowSortOrder As String = ""

        ' Reset at the start of each class's crossover loop and set after its first athlete row,
        ' so the Statisticians Report writes the class size column only on a class's first line.
        Dim bCrossoversOutput As Boolean = False
        Dim bMultiPartial1 As Boolean = False       'Indicates if the scorecards on page 1 are a partial page
        Dim bMultiPartial1Flip As Boolean = False   'Indicates if the scorecards on page 2 are a partial page
        ' Rows are added only for athletes whose crossover string is not empty; after the class
        ' loop the crossover report groups these rows by Category and Class.
        Dim dtSourceSort As DataTable = Nothing         'Datatable contains the crossover data sorted by class and athlete
        Dim bCrossoverConflict As Boolean = False

        Dim strContestName As String = ""
        Dim strContestNameClean As String = ""
        Dim strOrganizationCode As String = ""
        Dim strContestCountry As String = ""
        Dim strVersionServer As String = ""

        ' Each builder holds one whole HTML document: header first, then one section per class
        ' from the class loop, then a footer. Nothing is written to disk until after the loop, so
        ' every document comes from the same pass over the data.
        Dim sbCompetitorHTML As New System.Text.StringBuilder
        Dim sbExpeditorHTML As New System.Text.StringBuilder
        Dim sbCrossoversHTML As New System.Text.StringBuilder
        Dim sbScorecardsHTML As New System.Text.StringBuilder
        ' Decided during the finals setup below; it gates the Final Placings header and PDF, the
        ' FINALS tag in the contest summary, and in bIFBBProMode the later document count.
        Dim bOverallScorecardOutput As Boolean = False
        Dim sbFinalPlacingsHTML As New System.Text.StringBuilder
        Dim sbMCPoseSheet As New System.Text.StringBuilder
        Dim sbExpeditorFinalsSheet As New System.Text.StringBuilder
        Dim sbFinalPlacingsOveralls As New System.Text.StringBuilder
        Dim sbFinalScorecardsData As New System.Text.StringBuilder
        Dim sbIFBBProFinalPlacings As New System.Text.StringBuilder
        Dim sbHeadJudgeReport As New System.Text.StringBuilder
        ' These two builders are module-level and are reset on every call, so a second run cannot
        ' carry rows from the previous run into the results text file.
        sbProDesktopTable = New System.Text.StringBuilder
        sbProMobileTable = New System.Text.StringBuilder

        ' Scorecards are emitted two classes per ScorecardsClasses call. The first qualifying
        ' class waits in these page 1 variables, and the next fills the Flip variables and
        ' triggers output of both, after which all six are cleared. A class still waiting when the
        ' loop ends is output alone after it.
        Dim strMultiClassPage1 As String = ""           'Class shown on page 1 of the scorecards
        Dim slMultiClasses As SortedList = Nothing      'List of athletes for page 1 of the scorecards
        Dim strMultiClassSuffix1 As String = ""         'Used as a suffix to the class name indicating which page for this class's scorecards
        Dim strMultiClassPage1Flip As String = ""       'Class shown on page 2 of the scorecards
        Dim slMultiClassesFlip As SortedList = Nothing  'List of athletes for page 2 of the scorecards
        Dim strMultiClassSuffix1Flip As String = ""     'Used as a suffix to the class name indicating which page for this class's scorecards

        ' In bIFBBProMode the per-page cap is raised to 5000, so in practice no class splits into
        ' extra scorecard pages; the value is module state and stays raised after this call
        ' returns.
        If frmMain.bIFBBProMode = True Then
            iMaxScorecardEntries = 5000
        End If

        ' The first two collections are passed to CalculateOverallScorecardsLists and are the only
        ' inputs of the overall calculation further down; nothing else in this method adds to
        ' them.
        Dim colOverallClasses As New Collection
        Dim slCompositeClasses As New SortedList
        ' Maps registration ID to itself for each overall winner found by the overall calculation;
        ' finals placings mark those athletes with bPasses. It stays empty in bIFBBProMode, where
        ' that calculation is skipped.
        Dim slCombinedClassOverallMenOpenQualifiers As New SortedList

        Dim iAthleteCount As Integer = 0
        ' iDocCount is built up piecemeal as each document set is decided and only serves as the
        ' progress bar's total, so a miscount changes the bar, not the files produced.
        Dim iDocCount As Integer = 0     'Holds the latest count of the number of documents to be created
        Dim iDocCreateCurrent As Integer = 0     'Holds the number of documents that have actually been created so far

        Dim strContestInfo As String = ""
        Dim iNumClasses As Integer = 5          'NUMBER OF JUDGES (DEFAULT TO 5)
        ' The default of 5 is overwritten at once. Val of non-numeric text gives 0, which leaves
        ' only judge columns 1 to 5, because extra columns are added in pairs at thresholds 7, 9
        ' and 11. For example, "9" gives Judge1 to Judge9.
        iNumClasses = CInt(Val(Trim(GetScoreCalcMode())))

        Dim strPartialSorter As String = ""             'Variable used to hold class order information used to sort partial output of data (can be multiple classes)

        ' Module-level class indexes and the scorecard number restart at zero on every run, so
        ' class and card numbering do not continue from an earlier run.
        iCompetitorListClassIndex = 0
        iExpeditorClassIndex = 0
        iHeadJudgeClassIndex = 0
        iMCSheetClassIndex = 0
        ScorecardNumber = 0

        ' The seen-athlete lists are recreated for the same reason, so an athlete met in a
        ' previous run is not treated as already seen.
        slSeenAthletesMCSheet = New SortedList
        slSeenAthletesExpeditorFinalsSheet = New SortedList
        slSeenAthletesList = New SortedList
        slSeenAthletesExpeditorSheet = New SortedList

        ' The list of posing-routine categories is rebuilt on every run. SortedList.Add throws on
        ' a duplicate key, so each category may appear only once.
        slPosingRoutineCategories = New SortedList
        slPosingRoutineCategories.Add("WOMEN'S FITNESS", "WOMEN'S FITNESS")
        slPosingRoutineCategories.Add("MEN'S BODYBUILDING", "MEN'S BODYBUILDING")
        slPosingRoutineCategories.Add("MEN'S 212 BODYBUILDING", "MEN'S 212 BODYBUILDING")
        slPosingRoutineCategories.Add("MEN'S CLASSIC PHYSIQUE", "MEN'S CLASSIC PHYSIQUE")
        slPosingRoutineCategories.Add("MEN'S WHEELCHAIR", "MEN'S WHEELCHAIR")
        slPosingRoutineCategories.Add("WOMEN'S BODYBUILDING", "WOMEN'S BODYBUILDING")
        slPosingRoutineCategories.Add("WOMEN'S PHYSIQUE", "WOMEN'S PHYSIQUE")

        ' Both performed-routine lists start empty on each run.
        slPerformedPosingRoutine = New SortedList
        slPerformedPosingRoutineExpeditorSheet = New SortedList


        ' In bNPCAdminMode a finals run is always treated as having overall output. In
        ' bIFBBProMode this is later overridden by the missing-overall-score count.
        If frmMain.bNPCAdminMode = True And bFinals = True Then
            bForceCreateOverall = True
        End If

        If bPartial = True Then
            ' For example, "MEN'S PHYSIQUE" & vbCrLf & "WOMEN'S BIKINI" becomes "(MEN'S PHYSIQUE,
            ' WOMEN'S BIKINI)", which labels a partial run in every header. Full runs pass an
            ' empty string, and the blank-order default below is applied only after this.
            strPartialSorter = "(" & strShowClassOrder.Replace(vbCrLf, ", ") & ")"
        End If

        ' The bar is drawn at zero before any work starts. Silent mode never touches the progress
        ' bar anywhere in this method.
        If frmDialog.bSilentMode = False Then
            UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
        End If

        ' One command object on frmMain.cnEventFile serves every query below, and each reader is
        ' closed before the next ExecuteReader on it.
        Dim cmd As New OleDb.OleDbCommand
        Dim row As OleDb.OleDbDataReader = Nothing

        OleDbCheckConnection()
        cmd.Connection = frmMain.cnEventFile

        ' An in-memory copy of MW_Registrations with a fixed schema, so later Select filters and
        ' sorts always find their columns even when the event file lacks some of them. Apart from
        ' the four Int32 score columns, every column holds text.
        Dim dtRegistrations As DataTable = Nothing
        dtRegistrations = New DataTable
        With dtRegistrations.Columns
            .Add("ID")
            .Add("CPA_Number")
            .Add("Last_Name")
            .Add("First_Name")
            .Add("Full_Name")
            .Add("Email_Address")
            .Add("Phone_Number")
            .Add("Address_Street")
            .Add("Address_Street2")
            .Add("Address_City")
            .Add("Address_Province")
            .Add("Address_PostalCode")
            .Add("Address_Country")
            .Add("DOB")
            .Add("CPA_Class")
            .Add("CPA_ClassInfo")
            .Add("CPA_Class_Code")
            .Add("CPA_Athlete_Number")
            .Add("Athlete_Notes")
            .Add("ShowSortOrder")
            .Add("RecordStatus")
            ' The Int32 type makes "[ValroDex_Score] ASC" sort numerically, so 10 comes after 9
            ' rather than after 1.
            .Add("ValroDex_Score", GetType(System.Int32))
            .Add("ValroDex_Overall_Score", GetType(System.Int32))
            .Add("ValroDex_Overall")
            .Add("MW_IFBB_Pro")
            .Add("ValroDex_Judge1")
            .Add("ValroDex_Judge2")
            .Add("ValroDex_Judge3")
            .Add("ValroDex_Judge4")
            .Add("ValroDex_Judge5")
            ' Judge columns beyond five come in pairs, so judge counts of 7, 9 and 11 give exactly
            ' that many columns, while a count of 8 gets only the 7-judge pair. The copy loop and
            ' the judge-info builder use the same thresholds, so these columns exist whenever they
            ' are written.
            If iNumClasses >= 7 Then
                .Add("ValroDex_Judge6")
                .Add("ValroDex_Judge7")
            End If
            If iNumClasses >= 9 Then
                .Add("ValroDex_Judge8")
                .Add("ValroDex_Judge9")
            End If
            If iNumClasses >= 11 Then
                .Add("ValroDex_Judge10")
                .Add("ValroDex_Judge11")
            End If
            ' Overall judge columns exist only in bIFBBProMode and follow the same judge-count
            ' thresholds.
            If frmMain.bIFBBProMode = True Then
                .Add("ValroDex_Overall_Judge1")
                .Add("ValroDex_Overall_Judge2")
                .Add("ValroDex_Overall_Judge3")
                .Add("ValroDex_Overall_Judge4")
                .Add("ValroDex_Overall_Judge5")
                If iNumClasses >= 7 Then
                    .Add("ValroDex_Overall_Judge6")
                    .Add("ValroDex_Overall_Judge7")
                End If
                If iNumClasses >= 9 Then
                    .Add("ValroDex_Overall_Judge8")
                    .Add("ValroDex_Overall_Judge9")
                End If
                If iNumClasses >= 11 Then
                    .Add("ValroDex_Overall_Judge10")
                    .Add("ValroDex_Overall_Judge11")
                End If
            End If
            ' Round 1 and round 2 totals and the round 2 judge columns. These are shown only for
            ' bOverallCalc (women's fitness) classes, where each judge cell and the placing carry
            ' both rounds.
            .Add("ValroDex_Score_R1", GetType(System.Int32))
            .Add("ValroDex_Score_R2", GetType(System.Int32))
            .Add("ValroDex_Judge1_R2")
            .Add("ValroDex_Judge2_R2")
            .Add("ValroDex_Judge3_R2")
            .Add("ValroDex_Judge4_R2")
            .Add("ValroDex_Judge5_R2")
            If iNumClasses >= 7 Then
                .Add("ValroDex_Judge6_R2")
                .Add("ValroDex_Judge7_R2")
            End If
            If iNumClasses >= 9 Then
                .Add("ValroDex_Judge8_R2")
                .Add("ValroDex_Judge9_R2")
            End If
            If iNumClasses >= 11 Then
                .Add("ValroDex_Judge10_R2")
                .Add("ValroDex_Judge11_R2")
            End If
        End With

        ' Maps trimmed class code to its ClassInfo text; it is used only to fill CPA_ClassInfo for
        ' each registration.
        Dim slClassCodes As New SortedList
        slClassCodes = New SortedList

        'Load Class Short Names
        cmd.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
        ' Rows arrive ordered by ClassOrder and then ClassCode, and only the first row for each
        ' trimmed code is kept. Numeric HTML entities for the quarter, half and three-quarter
        ' fractions are replaced with the fraction characters themselves.
        row = cmd.ExecuteReader
        While row.Read
            If slClassCodes.ContainsKey(Trim(row("ClassCode").ToString)) = False Then
                slClassCodes.Add(Trim(row("ClassCode").ToString), Trim(row("ClassInfo").ToString.Replace("&#188;", "¼").Replace("&#189;", "½").Replace("&#190;", "¾")))
            End If
        End While
        row.Close()


        ' Column names of MW_Registrations in the open event file. Every optional column below is
        ' read only if it is present, so event files without score or judge columns still load and
        ' those cells stay DBNull.
        Dim dtColumns As SortedList = GetOleDbColumns("MW_Registrations")

        ' Ordering is by ShowSortOrder, then numerically by athlete number, since VAL makes "10"
        ' follow "9". This is also the insertion order of dtRegistrations.
        cmd.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"

        ' Counted in the read loop below, in bIFBBProMode only. Zero means no athlete in a split
        ' overall class lacks an overall score, which gates overall output and the results text
        ' file.
        Dim iAthletesNeedOverallScore As Integer = 0
        ' Set when any registration belongs to a women's fitness child class, or to men's open,
        ' while that parent is selected in slClassParentChild. In pro finals this enables extra
        ' scorecards and suppresses scorecards for every other class.
        Dim bOverallClassesSplit As Boolean = False

        Dim rowCopy As DataRow

        row = cmd.ExecuteReader
        While row.Read
            ' Each reader row is copied field by field into a new DataRow, so the reader can be
            ' closed and all later filtering and sorting runs in memory.
            rowCopy = dtRegistrations.NewRow

            rowCopy("ID") = row("ID")
            rowCopy("CPA_Number") = row("CPA_Number")
            rowCopy("Last_Name") = Trim(row("Last_Name").ToString)
            rowCopy("First_Name") = Trim(row("First_Name").ToString)
            ' Trimming the joined name means a missing first or last name leaves no stray space:
            ' "" and "Lee" give "Lee".
            rowCopy("Full_Name") = Trim(Trim(row("First_Name").ToString) & " " & Trim(row("Last_Name").ToString))
            rowCopy("Email_Address") = row("Email_Address")
            rowCopy("Phone_Number") = row("Phone_Number")
            rowCopy("Address_Street") = row("Address_Street")
            rowCopy("Address_Street2") = row("Address_Street2")
            rowCopy("Address_City") = row("Address_City")
            rowCopy("Address_Province") = row("Address_Province")
            rowCopy("Address_PostalCode") = row("Address_PostalCode")
            ' Address_Country is optional in the event file and is set to an empty string when the
            ' column is missing.
            If dtColumns.ContainsKey("Address_Country") Then
                rowCopy("Address_Country") = row("Address_Country")
            Else
                rowCopy("Address_Country") = ""
            End If
            rowCopy("DOB") = row("DOB")
            rowCopy("CPA_Class") = row("CPA_Class")
            ' CPA_ClassInfo comes from the MW_Classes lookup by trimmed class code, not from the
            ' registration itself.
            rowCopy("CPA_ClassInfo") = slClassCodes(Trim(row("CPA_Class_Code").ToString))
            rowCopy("CPA_Class_Code") = row("CPA_Class_Code")
            rowCopy("CPA_Athlete_Number") = row("CPA_Athlete_Number")
            rowCopy("Athlete_Notes") = row("Athlete_Notes")
            rowCopy("ShowSortOrder") = row("ShowSortOrder")
            rowCopy("RecordStatus") = row("RecordStatus")

            ' A score is copied only when Val gives a non-zero whole number. "3" is copied, while
            ' "0", blank or non-numeric text leave the cell DBNull. Any conversion or assignment
            ' error, such as a value too large for Int32, is swallowed and also leaves DBNull.
            If dtColumns.ContainsKey("ValroDex_Score") Then
                Try
                    If CInt(Val(row("ValroDex_Score"))) <> 0 Then
                        rowCopy("ValroDex_Score") = row("ValroDex_Score")
                    End If
                Catch ex As Exception
                End Try
            End If

            If dtColumns.ContainsKey("ValroDex_Overall_Score") Then
                Try
                    If CInt(Val(row("ValroDex_Overall_Score"))) <> 0 Then
                        rowCopy("ValroDex_Overall_Score") = row("ValroDex_Overall_Score")
                    End If
                Catch ex As Exception
                End Try
            End If

            ' ValroDex_Overall is kept only when non-zero; the finals code treats the text "1" as a
            ' manual overall cutoff for bPasses.
            If dtColumns.ContainsKey("ValroDex_Overall") Then
                Try
                    If CInt(Val(row("ValroDex_Overall"))) <> 0 Then
                        rowCopy("ValroDex_Overall") = row("ValroDex_Overall")
                    End If
                Catch ex As Exception
                End Try
            End If

            ' MW_IFBB_Pro follows the same rule; a stored "1" later sets bPerformedPosingRoutine
            ' for the athlete.
            If dtColumns.ContainsKey("MW_IFBB_Pro") Then
                Try
                    If CInt(Val(row("MW_IFBB_Pro"))) <> 0 Then
                        rowCopy("MW_IFBB_Pro") = row("MW_IFBB_Pro")
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Judge placings are copied unchanged, blanks included, because the judge-info builder
            ' shows them as text.
            If dtColumns.ContainsKey("ValroDex_Judge1") Then
                rowCopy("ValroDex_Judge1") = row("ValroDex_Judge1")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge2") Then
                rowCopy("ValroDex_Judge2") = row("ValroDex_Judge2")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge3") Then
                rowCopy("ValroDex_Judge3") = row("ValroDex_Judge3")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge4") Then
                rowCopy("ValroDex_Judge4") = row("ValroDex_Judge4")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge5") Then
                rowCopy("ValroDex_Judge5") = row("ValroDex_Judge5")
            End If
            ' The same thresholds as the schema guard these copies, so the target column always
            ' exists when the source column does.
            If iNumClasses >= 7 Then
                If dtColumns.ContainsKey("ValroDex_Judge6") Then
                    rowCopy("ValroDex_Judge6") = row("ValroDex_Judge6")
                End If
                If dtColumns.ContainsKey("ValroDex_Judge7") Then
                    rowCopy("ValroDex_Judge7") = row("ValroDex_Judge7")
                End If
            End If
            If iNumClasses >= 9 Then
                If dtColumns.ContainsKey("ValroDex_Judge8") Then
                    rowCopy("ValroDex_Judge8") = row("ValroDex_Judge8")
                End If
                If dtColumns.ContainsKey("ValroDex_Judge9") Then
                    rowCopy("ValroDex_Judge9") = row("ValroDex_Judge9")
                End If
            End If
            If iNumClasses >= 11 Then
                If dtColumns.ContainsKey("ValroDex_Judge10") Then
                    rowCopy("ValroDex_Judge10") = row("ValroDex_Judge10")
                End If
                If dtColumns.ContainsKey("ValroDex_Judge11") Then
                    rowCopy("ValroDex_Judge11") = row("ValroDex_Judge11")
                End If
            End If
            ' Overall judge columns are copied only in bIFBBProMode, matching the schema, and only
            ' those the event file has.
            If frmMain.bIFBBProMode = True Then
                If dtColumns.ContainsKey("ValroDex_Overall_Judge1") Then
                    rowCopy("ValroDex_Overall_Judge1") = row("ValroDex_Overall_Judge1")
                End If
                If dtColumns.ContainsKey("ValroDex_Overall_Judge2") Then
                    rowCopy("ValroDex_Overall_Judge2") = row("ValroDex_Overall_Judge2")
                End If
                If dtColumns.ContainsKey("ValroDex_Overall_Judge3") Then
                    rowCopy("ValroDex_Overall_Judge3") = row("ValroDex_Overall_Judge3")
                End If
                If dtColumns.ContainsKey("ValroDex_Overall_Judge4") Then
                    rowCopy("ValroDex_Overall_Judge4") = row("ValroDex_Overall_Judge4")
                End If
                If dtColumns.ContainsKey("ValroDex_Overall_Judge5") Then
                    rowCopy("ValroDex_Overall_Judge5") = row("ValroDex_Overall_Judge5")
                End If

                If iNumClasses >= 7 Then
                    If dtColumns.ContainsKey("ValroDex_Overall_Judge6") Then
                        rowCopy("ValroDex_Overall_Judge6") = row("ValroDex_Overall_Judge6")
                    End If
                    If dtColumns.ContainsKey("ValroDex_Overall_Judge7") Then
                        rowCopy("ValroDex_Overall_Judge7") = row("ValroDex_Overall_Judge7")
                    End If
                End If
                If iNumClasses >= 9 Then
                    If dtColumns.ContainsKey("ValroDex_Overall_Judge8") Then
                        rowCopy("ValroDex_Overall_Judge8") = row("ValroDex_Overall_Judge8")
                    End If
                    If dtColumns.ContainsKey("ValroDex_Overall_Judge9") Then
                        rowCopy("ValroDex_Overall_Judge9") = row("ValroDex_Overall_Judge9")
                    End If
                End If
                If iNumClasses >= 11 Then
                    If dtColumns.ContainsKey("ValroDex_Overall_Judge10") Then
                        rowCopy("ValroDex_Overall_Judge10") = row("ValroDex_Overall_Judge10")
                    End If
                    If dtColumns.ContainsKey("ValroDex_Overall_Judge11") Then
                        rowCopy("ValroDex_Overall_Judge11") = row("ValroDex_Overall_Judge11")
                    End If
                End If
            End If

            ' Round totals follow the same non-zero rule as ValroDex_Score.
            If dtColumns.ContainsKey("ValroDex_Score_R1") Then
                Try
                    If CInt(Val(row("ValroDex_Score_R1"))) <> 0 Then
                        rowCopy("ValroDex_Score_R1") = row("ValroDex_Score_R1")
                    End If
                Catch ex As Exception
                End Try
            End If

            If dtColumns.ContainsKey("ValroDex_Score_R2") Then
                Try
                    If CInt(Val(row("ValroDex_Score_R2"))) <> 0 Then
                        rowCopy("ValroDex_Score_R2") = row("ValroDex_Score_R2")
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Round 2 judge placings are copied as text, blanks included, like the round 1 judge
            ' columns.
            If dtColumns.ContainsKey("ValroDex_Judge1_R2") Then
                rowCopy("ValroDex_Judge1_R2") = row("ValroDex_Judge1_R2")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge2_R2") Then
                rowCopy("ValroDex_Judge2_R2") = row("ValroDex_Judge2_R2")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge3_R2") Then
                rowCopy("ValroDex_Judge3_R2") = row("ValroDex_Judge3_R2")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge4_R2") Then
                rowCopy("ValroDex_Judge4_R2") = row("ValroDex_Judge4_R2")
            End If
            If dtColumns.ContainsKey("ValroDex_Judge5_R2") Then
                rowCopy("ValroDex_Judge5_R2") = row("ValroDex_Judge5_R2")
            End If
            If iNumClasses >= 7 Then
                If dtColumns.ContainsKey("ValroDex_Judge6_R2") Then
                    rowCopy("ValroDex_Judge6_R2") = row("ValroDex_Judge6_R2")
                End If
                If dtColumns.ContainsKey("ValroDex_Judge7_R2") Then
                    rowCopy("ValroDex_Judge7_R2") = row("ValroDex_Judge7_R2")
                End If
            End If
            If iNumClasses >= 9 Then
                If dtColumns.ContainsKey("ValroDex_Judge8_R2") Then
                    rowCopy("ValroDex_Judge8_R2") = row("ValroDex_Judge8_R2")
                End If
                If dtColumns.ContainsKey("ValroDex_Judge9_R2") Then
                    rowCopy("ValroDex_Judge9_R2") = row("ValroDex_Judge9_R2")
                End If
            End If
            If iNumClasses >= 11 Then
                If dtColumns.ContainsKey("ValroDex_Judge10_R2") Then
                    rowCopy("ValroDex_Judge10_R2") = row("ValroDex_Judge10_R2")
                End If
                If dtColumns.ContainsKey("ValroDex_Judge11_R2") Then
                    rowCopy("ValroDex_Judge11_R2") = row("ValroDex_Judge11_R2")
                End If
            End If

            If frmMain.bIFBBProMode = True Then
                ' Counts, in bIFBBProMode, registrations in split overall classes whose
                ' ValroDex_Overall_Score is DBNull or blank. A class counts as split when its name
                ' starts with "WOMEN'S FITNESS - " or equals "MEN'S BODYBUILDING - OPEN" and its
                ' parent key is in slClassParentChild. The Try swallows errors, such as the
                ' overall score column missing from the file, so such rows are not counted.
                Try
                    'If the Women's Fitness class is selected for calculations
                    If (Trim(row("CPA_Class").ToString).ToUpper.StartsWith("WOMEN'S FITNESS - ") And slClassParentChild.ContainsKey("WOMEN'S FITNESS")) Or (Trim(row("CPA_Class").ToString).ToUpper = "MEN'S BODYBUILDING - OPEN" And slClassParentChild.ContainsKey("MEN'S BODYBUILDING")) Then
                        bOverallClassesSplit = True

                        'Check for populated ValroDex_Overall_Score
                        If IsDBNull(row("ValroDex_Overall_Score")) = False Then
                            ' A value of only spaces also counts as missing, since Trim turns the
                            ' field into text before comparing.
                            If Trim(row("ValroDex_Overall_Score")) = "" Then
                                iAthletesNeedOverallScore += 1
                            End If
                        Else
                            iAthletesNeedOverallScore += 1
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If


            ' Every registration is kept whatever its RecordStatus; classes are picked out later
            ' through Select.
            dtRegistrations.Rows.Add(rowCopy)
        End While
        row.Close()

        'Load Crossovers
        Dim slCrossovers As New SortedList

        ' Crossover settings are keyed by trimmed ListKey, and the first row for each key wins.
        ' GetCrossoversString receives this list with an athlete's email address to build that
        ' athlete's crossover string.
        cmd.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Crossover'"
        row = cmd.ExecuteReader
        While row.Read
            If slCrossovers.ContainsKey(Trim(row("ListKey").ToString)) = False Then
                slCrossovers.Add(Trim(row("ListKey").ToString), Trim(row("ListValue").ToString))
            End If
        End While
        row.Close()

        ' Contest settings are read once. ContestNameClean, which falls back to ContestName when
        ' blank, goes into headers, while ContestName itself names every output file.
        strContestName = frmMain.slEventSettings.Item("ContestName")
        strContestNameClean = frmMain.slEventSettings.Item("ContestNameClean")
        If Trim(strContestNameClean) = "" Then strContestNameClean = strContestName
        strOrganizationCode = frmMain.slEventSettings.Item("OrganizationCode")
        strContestCountry = frmMain.slEventSettings.Item("ContestCountry")
        ' ServerRev appears only in the header lines of the two legacy CSV files.
        strVersionServer = frmMain.slFileInfo.Item("ServerRev")

        'Contestant List Header Info (Prejudging)
        'Expeditor Sheet Header Info (Prejudging)
        If bCreatePDF = True And bPrejudging = True Then
            ' The same header routine writes both documents; its last argument is False for the
            ' competitor list and True for the expeditor sheet. In bIFBBProMode the two are not
            ' counted here, because iDocCount is set outright later.
            CompetitorListHeader(sbCompetitorHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strPartialSorter, False)
            CompetitorListHeader(sbExpeditorHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strPartialSorter, True)

            If frmMain.bIFBBProMode = False Then
                'Increment iDocCount for PDF documents to be created here
                '1. Competitor Listing
                '2. Expeditor Sheet
                iDocCount += 2
            End If
        End If


        'Final Placings Info (finals)
        If bCreatePDF = True And bFinals = True Then
            ' A partial run scans only registrations whose CPA_Class starts with a listed category
            ' followed by " - ". For example, "MEN'S PHYSIQUE" gives [CPA_CLass] LIKE 'MEN'S
            ' PHYSIQUE - %', with several categories joined by OR. Each name passes through
            ' MSAccessSafe before it goes into the SQL.
            If bPartial = True Then
                Try
                    Dim strClassCheck As String = ""

                    cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE ("
                    For Each strPartialClass As String In Split(Trim(strShowClassOrder), vbCrLf)
                        If Trim(strPartialClass) <> "" Then
                            If Trim(strClassCheck) <> "" Then strClassCheck = strClassCheck & " OR "
                            strClassCheck = strClassCheck & "[CPA_CLass] LIKE '" & MSAccessSafe(Trim(strPartialClass), True) & " - %'"
                        End If
                    Next

                    cmd.CommandText = cmd.CommandText & strClassCheck & ")"
                Catch ex As Exception
                    ' If building the filtered query throws, every registration is scanned
                    ' instead.
                    cmd.CommandText = "SELECT * FROM [MW_Registrations]"
                End Try
            Else
                cmd.CommandText = "SELECT * FROM [MW_Registrations]"
            End If
            row = cmd.ExecuteReader
            While row.Read
                ' The flag becomes true if any scanned row has a non-blank overall score or an
                ' ValroDex_Overall of "1", or whenever bForceCreateOverall is set. Once true it
                ' stays true for the rest of the scan.
                If IsDBNull(row("ValroDex_Overall_Score")) = False AndAlso Trim(row("ValroDex_Overall_Score").ToString) <> "" Then
                    bOverallScorecardOutput = True
                End If
                If bOverallScorecardOutput = False AndAlso IsDBNull(row("ValroDex_Overall")) = False AndAlso Trim(row("ValroDex_Overall").ToString) = "1" Then
                    bOverallScorecardOutput = True
                End If

                If bForceCreateOverall = True Then
                    bOverallScorecardOutput = True
                End If
            End While
            row.Close()

            'Do not create Overall Listings when calculating Men's Open for Women's Fitness OAKS
            If bFinals = True And frmMain.bIFBBProMode = True Then
                ' In bIFBBProMode the scan result and bForceCreateOverall are both replaced:
                ' overall output is on only when no athlete in a split class lacks an overall
                ' score. When no class is split the count stays 0, so output is on.
                If iAthletesNeedOverallScore = 0 Then
                    bOverallScorecardOutput = True
                Else
                    bOverallScorecardOutput = False
                End If
            End If

            'Get the contest information
            strContestInfo = strContestInfo & "CONTEST_CODE=" & frmMain.slEventSettings.Item("ContestCode")
            ' Builds a summary such as "CONTEST_CODE=X, CONTEST_NAME=Y, FINALS, EVENT_FILE=Z".
            ' PREJUDGING appears only when overall output is off and prejudging is also requested.
            strContestInfo = strContestInfo & ", CONTEST_NAME=" & frmMain.slEventSettings.Item("ContestName")
            If bOverallScorecardOutput = True Then
                strContestInfo = strContestInfo & ", FINALS"
            ElseIf bPrejudging = True Then
                strContestInfo = strContestInfo & ", PREJUDGING"
            End If
            strContestInfo = strContestInfo & ", EVENT_FILE=" & Trim(frmMain.strEventFileSpec)
            If frmDialog.bSilentMode = False Then
                ' The summary is sent through clsCallHome.CallHome with "CREATE" only outside
                ' silent mode; silent runs skip the call entirely.
                Dim clsHome As New clsCallHome
                clsHome.frmParent = frmMain
                clsHome.CallHome("CREATE", strContestInfo)
            End If

            ' After this call the two collections feed the overall winner search and the overall
            ' scorecards below.
            CalculateOverallScorecardsLists(colOverallClasses, slCompositeClasses, bPartial, strShowClassOrder)

            'Header information for Scorecards
            Dim strJudgeCount As String = "JUDGE COUNT: " & Trim(GetScoreCalcMode()) & "<br />" &
                "DROP HIGH/LOW: " & IIf(Trim(GetDropHighLow()) = "1", "YES", "NO")


            'Final Placings Info (finals)
            FinalsListHeader(sbFinalPlacingsHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, "HEAD JUDGE'S REPORT", strJudgeCount, strPartialSorter)
            'MC Sheet Header Info (finals)
            MCHeader(sbMCPoseSheet, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, "MC SHEET", False, strPartialSorter)
            'Expeditor Finals Sheet Header Info (finals)
            MCHeader(sbExpeditorFinalsSheet, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, "EXPEDITOR FINALS SHEET", True, strPartialSorter)
            ' Only with overall output does the Final Placings document get a header here. In
            ' bIFBBProMode its PDF is likewise converted only when this flag is set.
            If bOverallScorecardOutput = True Then
                FinalsListHeader(sbFinalPlacingsOveralls, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, "FINAL PLACINGS", "", strPartialSorter)

                ' The location line and head judge block for the results text file are built only
                ' in full bIFBBProMode runs that are silent or in bNPCAdminMode. The same
                ' conditions, plus no missing overall scores, decide later whether that file is
                ' written.
                If frmMain.bIFBBProMode = True And bPartial = False Then
                    If frmDialog.bSilentMode = True Or frmMain.bNPCAdminMode = True Then
                        Dim strLocation As String = Trim(FileSetting("ContestLocation", Chr(25)))

                        ' For USA contests, the last comma-separated part of ContestLocation is
                        ' compared case-insensitively with the values of mw_GetStateAbbr. On a
                        ' match the location is rebuilt from the earlier parts plus that entry's
                        ' key in proper case. For example, parts "A", "B", "C", where "C" matches
                        ' an entry with key K, give "A, B, " followed by K in proper case. Without
                        ' a match the location is kept unchanged.
                        If Trim(FileSetting("ContestCountry", Chr(25))) = "USA" Then
                            Dim strState As String = ""
                            Dim astrLocation() As String = Split(strLocation, ",")

                            For Each kvpState As DictionaryEntry In mw_GetStateAbbr()
                                If Trim(astrLocation(astrLocation.Length - 1)).ToUpper = Trim(kvpState.Value).ToUpper Then
                                    strState = Trim(kvpState.Key)
                                    Exit For
                                End If

                            Next
                            If Trim(strState) <> "" Then
                                strLocation = ""
                                For i As Integer = 0 To astrLocation.Length - 2
                                    If Trim(strLocation) <> "" Then strLocation = strLocation & ", "
                                    strLocation = strLocation & Trim(astrLocation(i))
                                Next
                                strLocation = strLocation & ", " & StrConv(strState, VbStrConv.ProperCase)
                            End If
                        Else
                            ' Other countries keep only the text before the first comma and append
                            ' the country name that mw_GetCountries holds for the ContestCountry
                            ' code. For example, "X, Y" becomes "X, " followed by that name.
                            Dim slCountriesTemp As SortedList = mw_GetCountries()

                            strLocation = Split(strLocation, ",")(0) & ", " & slCountriesTemp(Trim(FileSetting("ContestCountry", Chr(25))))
                        End If

                        ' A leading placeholder part is dropped: "TBA, X" becomes "X".
                        strLocation = strLocation.Replace("TBA, ", "")

                        'Add Contest Name and Dates to Final Placings (IFBB PRO)
                        With sbIFBBProFinalPlacings
                            ' This table is the first part of the results text file. The contest
                            ' name has a fixed organisation prefix stripped, and the date goes
                            ' through FormatDateEnglish after upper-casing.
                            .AppendLine("<table id=""mwContestResultsHeader"">")
                            .AppendLine("<tbody>")
                            .AppendLine("<tr>")
                            .AppendLine("<td style=""text-align: center;"" colspan=""2""><img class=""mwIFBBProLogo"" src=""https://www.ifbbpro.com/wp-content/uploads/2024/05/IFBB_Pro_League_Logo.svg"" /></td>")
                            .AppendLine("</tr>")
                            .AppendLine("<tr>")
                            .AppendLine("<td class=""contestName"" colspan=""2"">" & Trim(strContestName).Replace("IFBB Professional League ", "") & "</td>")
                            .AppendLine("</tr>")
                            .AppendLine("<tr>")
                            .AppendLine("<td class=""contestDetails"">" & Trim(strLocation) & "</td>")
                            .AppendLine("<td class=""contestDetails"">" & Trim(FormatDateEnglish(Trim(GetContestDate).ToUpper)) & "</td>")
                            .AppendLine("</tr>")
                            .AppendLine("</tbody>")
                            .AppendLine("</table>")
                            .AppendLine("&nbsp;")
                        End With

                        'Add Head Judge Footer Info
                        With sbHeadJudgeReport
                            .AppendLine("")
                            .AppendLine("&nbsp;")
                            .AppendLine("<table align=""center"">")
                            .AppendLine("<tbody>")
                            .AppendLine("<tr>")
                            ' Spaces in the head judge name become non-breaking spaces, so the
                            ' name stays on one line in the rendered table.
                            .AppendLine("<td style=""text-align: center;"" colspan=""7""><strong>IFBB Professional League:</strong> " & FileSetting("HeadJudgeName", Chr(25)).replace(" ", "&nbsp;") & "</td>")
                            .AppendLine("</tr>")
                            .AppendLine("</tbody>")
                            .AppendLine("</table>")
                        End With

                    End If
                End If

                ' Outside bIFBBProMode, overall output adds three finals PDFs to the count and its
                ' absence adds two. bIFBBProMode skips both, because its count is set outright
                ' below.
                If frmMain.bIFBBProMode = False Then
                    'Increment iDocCount for the PDF documents to be created here
                    iDocCount += 3
                End If
            Else
                If frmMain.bIFBBProMode = False Then
                    'Increment iDocCount for the PDF documents to be created here
                    iDocCount += 2
                End If
            End If
        End If

        'Scorecard Header Info (prejudging)
        If bCreatePDF = True And bPrejudging = True Then
            ' The prejudging scorecards header opens sbScorecardsHTML, and the class loop then
            ' appends class cards to it.
            ScorecardsHeader(sbScorecardsHTML)
            If frmMain.bIFBBProMode = False Then
                'Increment iDocCount for this single additional PDF document to be created here
                iDocCount += 1
            End If
        End If

        'Scorecard Header Info (finals)
        If bCreatePDF = True And bFinals = True Then
            ' Outside bIFBBProMode, finals also produce the overall scorecards document. Its class
            ' pages come from the overall calculation below rather than from the class loop.
            If frmMain.bIFBBProMode = False Then
                ScorecardsHeader(sbFinalScorecardsData)
                'Increment iDocCount for this single additional PDF document to be created here
                iDocCount += 1
            End If
        End If

        If frmMain.bIFBBProMode = True Then
            ' In bIFBBProMode the count is set outright to 3, or 2 for finals without overall
            ' output, plus 1 for split-class scorecards in a non-silent finals run. Earlier
            ' additions are discarded, but the finals +1 below still applies. Example: pro finals
            ' with overall output, split classes and no silent mode give 3 + 1 + 1 = 5.
            iDocCount = 3

            If bFinals = True And bOverallScorecardOutput = False Then
                iDocCount = 2
            End If

            'Add overall scorecards for men's open (previously read in above "bOverallClassesSplit")
            If bFinals = True And bOverallClassesSplit = True And frmDialog.bSilentMode = False Then
                iDocCount += 1
                ' Split-class finals scorecards reuse sbScorecardsHTML, the builder prejudging
                ' uses, and in finals it is converted under the Final Scorecards name.
                ScorecardsHeader(sbScorecardsHTML)
            End If
        End If


        'Final Placings Info (Finals)
        If bFinals = True Then
            ' Every finals run adds one to the count, in every mode.
            iDocCount += 1
        End If


        'Set up the table that holds the Crossover delimited data
        dtSourceSort = New DataTable
        ' Columns of the crossover staging table. Category and Class come from splitting the full
        ' class name on " - ", and ShowSortOrder orders athletes within a category.
        With dtSourceSort.Columns
            .Add("CompetitorNumber")
            .Add("AthleteName")
            .Add("Category")
            .Add("Class")
            .Add("ShowSortOrder")
        End With

        Dim swList As System.IO.StreamWriter = Nothing 'Legacy CSV Statisticians Report
        If bCreateCSV = True Then
            Try
                ' The path is strOutputFolder with a backslash added if it is missing, followed by
                ' the contest name. An existing file is overwritten (append False) and written as
                ' UTF-8.
                swList = New System.IO.StreamWriter((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Statisticians Report.csv", False, System.Text.Encoding.UTF8)

                swList.WriteLine(Chr(34) & strContestName & " - Statisticians Report" & Chr(34))
                swList.WriteLine(Chr(34) & "Generated: " & Format(Now, "yyyy-MM-dd HH:mm EST") & Chr(34))
                swList.WriteLine(Chr(34) & "Bridelia Version (Statistician: " & GetApplicationBuild() & " / Server: " & strVersionServer & ")" & Chr(34))

                swList.WriteLine("")
                swList.WriteLine(Chr(34) & "Class Name" & Chr(34) & "," & Chr(34) & "Athlete Number" & Chr(34) & "," & Chr(34) & "Athlete Name" & Chr(34) & "," & Chr(34) & "Crossover(s)" & Chr(34) & "," & Chr(34) & "Count" & Chr(34))
                swList.WriteLine("")
                ' Counted only when the file opened. Closing it after the class loop adds the
                ' matching created count.
                iDocCount += 1
            Catch ex As System.Exception
                'An error has occured writing the file
                swList = Nothing
                ' After a failure swList is Nothing, so every later write to this report is
                ' skipped and the run carries on.
                MessageBox.Show("Error creating legacy CSV Statisticians Report:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        'Set up class sort order information
        If Trim(strShowClassOrder) = "" Then
            'Use the default sort order
            strShowClassOrder = "WOMEN'S FITNESS" & vbCrLf & "MEN'S BODYBUILDING" & vbCrLf & "MEN'S 212 BODYBUILDING" & vbCrLf & "MEN'S CLASSIC PHYSIQUE" & vbCrLf & "MEN'S PHYSIQUE" & vbCrLf & "MEN'S WHEELCHAIR" & vbCrLf & "WOMEN'S BODYBUILDING" & vbCrLf & "WOMEN'S PHYSIQUE" & vbCrLf & "WOMEN'S FIGURE" & vbCrLf & "WOMEN'S WELLNESS" & vbCrLf & "WOMEN'S BIKINI" & vbCrLf & "WOMEN'S FIT MODEL"
        End If
        ' Silent full finals runs in bIFBBProMode always use this fixed order, overriding both the
        ' caller's order and the default. Since the parameter is ByRef, the caller sees it too.
        If frmMain.bIFBBProMode = True And bFinals = True And bPartial = False And frmDialog.bSilentMode = True Then
            strShowClassOrder = "MEN'S BODYBUILDING" & vbCrLf & "MEN'S 212 BODYBUILDING" & vbCrLf & "MEN'S CLASSIC PHYSIQUE" & vbCrLf & "MEN'S PHYSIQUE" & vbCrLf & "MEN'S WHEELCHAIR" & vbCrLf & "WOMEN'S BODYBUILDING" & vbCrLf & "WOMEN'S FITNESS" & vbCrLf & "WOMEN'S FIGURE" & vbCrLf & "WOMEN'S BIKINI" & vbCrLf & "WOMEN'S PHYSIQUE" & vbCrLf & "WOMEN'S WELLNESS" & vbCrLf & "WOMEN'S FIT MODEL"
        End If

        Dim colClassesOrdered As Collection
        If Trim(strShowClassOrder) <> "" Then
            colClassesOrdered = New Collection
            ' The split on vbCrLf can leave empty parts or stray CR and LF characters, so each
            ' part has both removed and blank parts are skipped.
            For Each strShortClass As String In strShowClassOrder.Split(vbCrLf)
                If Trim(strShortClass.Replace(vbCr, "").Replace(vbLf, "")) <> "" Then
                    ' Each short name selects, through slClassParentChild keyed in upper case, a
                    ' collection of child class keys that are appended in their stored order.
                    ' Names without an entry add nothing.
                    If slClassParentChild.ContainsKey(Trim(strShortClass.Replace(vbCr, "").Replace(vbLf, "")).ToUpper) Then
                        'Add child classes (if any)
                        For i As Integer = 1 To CType(slClassParentChild(Trim(strShortClass.Replace(vbCr, "").Replace(vbLf, "")).ToUpper), Collection).Count
                            colClassesOrdered.Add(CType(slClassParentChild(Trim(strShortClass.Replace(vbCr, "").Replace(vbLf, "")).ToUpper), Collection).Item(i))
                        Next
                    End If
                End If
            Next

            ' The ordered list is used only if it holds exactly as many entries as colClasses. For
            ' example, 12 selected classes against an order that yields 11 entries falls back to
            ' colClasses and its order.
            If colClassesOrdered.Count <> colClasses.Count Then colClassesOrdered = colClasses
        Else
            colClassesOrdered = colClasses
        End If

        'Calculate Overalls
        If bCreatePDF = True And bFinals = True And frmMain.bIFBBProMode = False Then
            ' Overall winners outside bIFBBProMode. For each overall class, the best-placed
            ' athlete (lowest ValroDex_Score) of every component class is found. Among those, the
            ' one with the lowest non-zero ValroDex_Overall_Score becomes the winner and joins
            ' slCombinedClassOverallMenOpenQualifiers. The component winners also make up that
            ' overall class's scorecard list.
            Dim strPrevOverallClassID As String = ""
            Dim iOverallScore As Integer = 0
            Dim strOverallAthleteID As String = ""
            slCombinedClassOverallMenOpenQualifiers = New SortedList

            If slCompositeClasses.Count > 0 Then
                Dim iFindOverallScore As Integer = 0
                Dim strOverallClassName As String = ""
                Dim slOverallAthletes As SortedList = Nothing
                Dim strPreviousOverallClassID As String = ""
                Dim slPreviousOverallClass As SortedList = Nothing
                Dim strPreviousOverallClassInfo As String = ""
                Dim slPreviousOverallClassAthletes As SortedList = Nothing

                For Each strOverallClassID As String In colOverallClasses

                    ' The best score starts at 999 and only a lower non-zero overall score
                    ' replaces it. The check after the component loop accepts a winner only if
                    ' this starting value changed and an ID was recorded.
                    iOverallScore = 999
                    strOverallAthleteID = ""
                    ' For example, the ID "MEN'S PHYSIQUE" becomes "Men's Physique Overall". Any
                    ' "|" becomes a space before the case change.
                    strOverallClassName = StrConv(Trim(strOverallClassID.Replace("|", " ")).ToLower, VbStrConv.ProperCase) & " Overall"

                    ' slCompositeClasses maps each overall class ID to its component class codes
                    ' joined by "|", so "A|B" gives components A and B.
                    Dim strOverallClassIDs() As String = Split(CStr(slCompositeClasses(strOverallClassID)), "|")
                    slOverallAthletes = New SortedList
                    For Each strComponentClass1 As String In strOverallClassIDs
                        'Set top boundary so as not to pick someone with scores registered in a different calculation mode
                        iFindOverallScore = GetScoreBounds(Score.Max)
                        ' For example, if GetScoreBounds(Score.Max) returns 50, a code containing
                        ' "-FIT-" searches up to 50 + 2 × 50 = 150, and other codes up to 50. Rows
                        ' scored above the bound are never picked as winners.
                        If Trim(strComponentClass1).ToUpper.Contains("-FIT-") Then
                            iFindOverallScore += iFindOverallScore * 2
                        End If

                        Try
                            ' The query returns the lowest ValroDex_Score row of this class code
                            ' within the bound, with VAL comparing the stored text as numbers. The
                            ' code passes through MSAccessSafe before going into the SQL.
                            cmd.CommandText = "SELECT TOP 1 [ID], [ValroDex_Score], [ValroDex_Overall_Score], [ShowSortOrder], [CPA_Athlete_Number] FROM [MW_Registrations] WHERE [CPA_Class_Code] = '" & MSAccessSafe(strComponentClass1, True) & "' AND VAL([ValroDex_Score]) <= " & iFindOverallScore & " ORDER BY VAL([ValroDex_Score]) ASC"
                            row = cmd.ExecuteReader
                            While row.Read
                                ' The scorecard list is keyed by ShowSortOrder, so overall
                                ' scorecards list component winners in show order. A repeated
                                ' ShowSortOrder makes Add throw, and the empty Catch below then
                                ' skips the rest of that component class.
                                slOverallAthletes.Add(Trim(row("ShowSortOrder").ToString), Trim(row("CPA_Athlete_Number").ToString))

                                ' The first row read for a new overall class name seeds the best
                                ' score, but only with a non-zero overall score; later rows
                                ' replace it only with a lower non-zero score. Example: component
                                ' winners with overall scores 0, 2 and 1 end at 1, with that
                                ' athlete's ID.
                                If strOverallClassName <> strPrevOverallClassID Then
                                    strPrevOverallClassID = strOverallClassName
                                    If IsDBNull(row("ValroDex_Overall_Score")) = False Then
                                        If CInt(Val(Trim(row("ValroDex_Overall_Score").ToString))) <> 0 Then
                                            iOverallScore = CInt(Val(Trim(row("ValroDex_Overall_Score").ToString)))
                                            strOverallAthleteID = Trim(row("ID").ToString)
                                        End If
                                    End If
                                ElseIf IsDBNull(row("ValroDex_Overall_Score")) = False AndAlso
                                    CInt(Val(Trim(row("ValroDex_Overall_Score").ToString))) < iOverallScore AndAlso
                                    CInt(Val(Trim(row("ValroDex_Overall_Score").ToString))) <> 0 Then
                                    'This finds the athlete with the best overall placing in this class
                                    iOverallScore = CInt(Val(Trim(row("ValroDex_Overall_Score").ToString)))
                                    strOverallAthleteID = Trim(row("ID").ToString)
                                End If
                            End While
                            row.Close()
                        Catch ex As Exception
                        End Try

                    Next

                    ' Each winner's registration ID is added once; the finals placing loop looks
                    ' athletes up by ID to set bPasses.
                    If Not iOverallScore = 999 And Not Trim(strOverallAthleteID) = "" Then
                        If slCombinedClassOverallMenOpenQualifiers.ContainsKey(Trim(strOverallAthleteID)) = False Then
                            slCombinedClassOverallMenOpenQualifiers.Add(Trim(strOverallAthleteID), Trim(strOverallAthleteID))
                        End If
                    End If

                    ' Overall scorecards also go two classes per call: the first waits in the
                    ' Previous variables, and the next is passed as the second slot, after which
                    ' both are emitted and the variables cleared. Example: three overall classes
                    ' give one call for the first two here and one call for the third after the
                    ' loop.
                    If Trim(strPreviousOverallClassID) <> "" Then
                        strPreviousOverallClassInfo = strOverallClassName
                        slPreviousOverallClassAthletes = slOverallAthletes
                        'Output scorecards for the previous class and this class
                        ScorecardsClasses(sbFinalScorecardsData, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strPreviousOverallClassID, slPreviousOverallClass, "", False, strPreviousOverallClassInfo, slPreviousOverallClassAthletes, "", False, True)
                        strPreviousOverallClassID = ""
                        slPreviousOverallClass = Nothing
                        strPreviousOverallClassInfo = ""
                        slPreviousOverallClassAthletes = Nothing

                    Else
                        strPreviousOverallClassID = strOverallClassName
                        slPreviousOverallClass = slOverallAthletes
                    End If

                Next

                'Output the last class athletes
                If slPreviousOverallClass IsNot Nothing Then
                    ' An odd overall class left waiting is emitted alone, with an empty second
                    ' slot.
                    ScorecardsClasses(sbFinalScorecardsData, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strPreviousOverallClassID, slPreviousOverallClass, "", False, "", Nothing, "", False, True)
                End If

            End If

        End If

        Dim bMultipleClassesComplete As Boolean = False
        Dim bForceMC As Boolean = False
        Dim bOverallCalc As Boolean = False
        Dim strPlacing As String = ""
        Dim bMultiClassPage1 As Boolean = True          'Indicates if this class's scorecards will be output

        Dim rows() As DataRow
        Dim slCompListSortedOrder As SortedList = Nothing   'Sorted list maintains order for the Competitor List
        Dim slMultiClasses2 As SortedList = Nothing     'List of athletes for the additional pages of a class's scorecards
        Dim bPasses As Boolean = False
        Dim bPerformedPosingRoutine As Boolean = False
        Dim strCrossoverString As String = ""
        Dim strCrossoverHalfDeleted As String = ""
        Dim strCompInfo As String = ""                  'Composite string of a single athlete's judge scores
        Dim slClassOverallAwards As SortedList = Nothing
        Dim slClassPosingData As SortedList = Nothing
        Dim arrAthleteInfo() As String
        Dim arrPlacings() As String
        Dim rowSource As DataRow

        'Loop through each class to produce reports for the entire class
        bMultipleClassesComplete = False
        ' The scorecard slot flags and MC and overall state start cleared before the first class.
        bForceMC = False
        bOverallCalc = False
        strPlacing = ""
        bMultiClassPage1 = True
        bMultiPartial1 = False
        bMultiPartial1Flip = False

        ' For each class in order, this builds the competitor list by athlete number and, in
        ' finals, the placings by score. It then feeds the competitor, expeditor, scorecard,
        ' crossover and finals builders before moving to the next class.
        For iClass As Integer = 1 To colClassesOrdered.Count

            ' Marks the last class, which triggers the closing MC sheet calls below.
            If iClass = colClassesOrdered.Count Then
                bMultipleClassesComplete = True
            End If

            ' colClassesOrdered holds keys, and slClasses maps each key to the full class name
            ' that every Select below matches against CPA_Class.
            strClass = slClasses(colClassesOrdered(iClass))

            bOverallCalc = False
            ' bOverallCalc switches women's fitness classes to the two-round layout: judge cells
            ' show "R1/R2" placings, and the placing shows both round totals.
            If Trim(strClass).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                bOverallCalc = True
            End If

            If slClassSortedOrder.ContainsKey(strClass.ToUpper) = False Then

                ' The class is recorded here before its rows are built, so only a repeat later in
                ' the order is skipped.
                slClassSortedOrder.Add(strClass.ToUpper, strClass.ToUpper)

                'Build the rows associated with this class
                rows = dtRegistrations.Select("[CPA_Class] = '" & strClass.Replace("'", "''") & "'", "[Last_Name] ASC, [First_Name] ASC")

                'Add the individuals to the slCompListSortedOrder to hold them in the proper order
                slCompListSortedOrder = New SortedList
                ' Entries are keyed by the athlete number as an integer, so the list iterates in
                ' number order. Val turns a non-numeric number into 0, and of two athletes with
                ' the same number only the first alphabetically is kept.
                For Each rowAthlete As DataRow In rows

                    If slCompListSortedOrder.ContainsKey(CInt(Val(rowAthlete("CPA_Athlete_Number")))) = False Then

                        ' An athlete's crossovers are found through the email address shared by
                        ' registrations in other classes.
                        strCrossoverString = GetCrossoversString(dtRegistrations, Trim(rowAthlete("Email_Address").ToString), strClass, slCrossovers, False)

                        ' The record joins, with Chr(25): first name, last name, email, CPA
                        ' number, athlete number, ShowSortOrder and crossover string. The
                        ' crossover loop splits it back by position.
                        slCompListSortedOrder.Add(CInt(Val(rowAthlete("CPA_Athlete_Number"))), rowAthlete("First_Name").ToString & Chr(25) & rowAthlete("Last_Name").ToString & Chr(25) & rowAthlete("Email_Address").ToString & Chr(25) & rowAthlete("CPA_Number").ToString & Chr(25) & rowAthlete("CPA_Athlete_Number").ToString & Chr(25) & rowAthlete("ShowSortOrder").ToString & Chr(25) & strCrossoverString)
                    End If

                Next

                ' Finals placings for this class; ranks are assigned in sorted order whether or
                ' not scores tie.
                If bFinals = True Then

                    'Do the final placings output
                    'Start with the lowest ValroDex_Score (winner) on down
                    iAthleteCount = 1
                    ' Rows are sorted on the Int32 score, so placing 10 follows placing 9.
                    rows = dtRegistrations.Select("[CPA_Class] = '" & strClass.Replace("'", "''") & "'", "[ValroDex_Score] ASC")
                    slPlacingsSortedOrder = New SortedList
                    slNumberSortedOrder = New SortedList

                    ' In bIFBBProMode, split classes are re-scored in a clone of dtRegistrations.
                    ' dtRegistrations itself keeps the original scores for the crossover placings
                    ' and the other classes.
                    If frmMain.bIFBBProMode = True Then
                        If Trim(strClass).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
                            'Add overall placing to existing placing score
                            Dim dtProMenOverallAdjusted As DataTable = dtRegistrations.Clone

                            ' Both score columns are set to Int32 on the empty clone before
                            ' ImportRow, so the Select below sorts the adjusted totals
                            ' numerically.
                            dtProMenOverallAdjusted.Columns("ValroDex_Score").DataType = GetType(System.Int32)
                            dtProMenOverallAdjusted.Columns("ValroDex_Overall_Score").DataType = GetType(System.Int32)

                            For Each rowCopyProMenOverallAdjusted As DataRow In rows
                                dtProMenOverallAdjusted.ImportRow(rowCopyProMenOverallAdjusted)
                            Next

                            For Each rowProMenOverallAdjusted As DataRow In dtProMenOverallAdjusted.Rows
                                If IsDBNull(rowProMenOverallAdjusted("ValroDex_Score")) = False And IsDBNull(rowProMenOverallAdjusted("ValroDex_Overall_Score")) = False Then
                                    If Trim(rowProMenOverallAdjusted("ValroDex_Score")) <> "" And Trim(rowProMenOverallAdjusted("ValroDex_Overall_Score")) <> "" Then
                                        ' Men's open total is the placing score plus the overall
                                        ' score, so 3 + 2 = 5. Rows missing either value keep
                                        ' their placing score, and ties in the total go to the
                                        ' lower overall score.
                                        rowProMenOverallAdjusted("ValroDex_Score") = (CInt(Val(rowProMenOverallAdjusted("ValroDex_Score"))) + CInt(Val(rowProMenOverallAdjusted("ValroDex_Overall_Score")))).ToString
                                    End If
                                End If
                            Next

                            rows = dtProMenOverallAdjusted.Select("", "[ValroDex_Score] ASC, [ValroDex_Overall_Score] ASC")

                        ElseIf Trim(strClass).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                            'Multiply Women's Fitness overall score by two and add it to the existing placing score
                            Dim dtProWomenFitnessOverallAdjusted As DataTable = dtRegistrations.Clone

                            dtProWomenFitnessOverallAdjusted.Columns("ValroDex_Score").DataType = GetType(System.Int32)
                            dtProWomenFitnessOverallAdjusted.Columns("ValroDex_Overall_Score").DataType = GetType(System.Int32)

                            For Each rowCopyProWomenFitnessOverallAdjusted As DataRow In rows
                                dtProWomenFitnessOverallAdjusted.ImportRow(rowCopyProWomenFitnessOverallAdjusted)
                            Next

                            For Each rowProWomenFitnessOverallAdjusted As DataRow In dtProWomenFitnessOverallAdjusted.Rows
                                If IsDBNull(rowProWomenFitnessOverallAdjusted("ValroDex_Score")) = False And IsDBNull(rowProWomenFitnessOverallAdjusted("ValroDex_Overall_Score")) = False Then
                                    If Trim(rowProWomenFitnessOverallAdjusted("ValroDex_Score")) <> "" And Trim(rowProWomenFitnessOverallAdjusted("ValroDex_Overall_Score")) <> "" Then
                                        ' Women's fitness total is the placing score plus twice
                                        ' the overall score, so 3 + 2 × 2 = 7.
                                        rowProWomenFitnessOverallAdjusted("ValroDex_Score") = (CInt(Val(rowProWomenFitnessOverallAdjusted("ValroDex_Score"))) + 2 * CInt(Val(rowProWomenFitnessOverallAdjusted("ValroDex_Overall_Score")))).ToString
                                    End If
                                End If
                            Next

                            ' The clone holds only this class's rows, so an empty filter selects
                            ' all of them, and strPlacing below shows the adjusted total.
                            rows = dtProWomenFitnessOverallAdjusted.Select("", "[ValroDex_Score] ASC, [ValroDex_Overall_Score] ASC")

                        End If
                    End If

                    For Each rowAthlete As DataRow In rows
                        bPasses = False
                        ' An athlete passes when either the overall calculation picked them or
                        ' ValroDex_Overall holds "1"; the result becomes the "1" or blank pass
                        ' field of each placing record.
                        If slCombinedClassOverallMenOpenQualifiers.ContainsKey(Trim(rowAthlete("ID").ToString)) = True Then
                            'Athlete qualified through the overall calculation
                            bPasses = True
                        ElseIf Trim(rowAthlete("ValroDex_Overall").ToString) = "1" Then
                            'Manual overall cutoff athletes
                            bPasses = True
                        End If

                        ' The posing flag comes only from MW_IFBB_Pro being "1" for this
                        ' registration.
                        bPerformedPosingRoutine = False
                        If Trim(rowAthlete("MW_IFBB_Pro").ToString) = "1" Then
                            bPerformedPosingRoutine = True
                        End If

                        ' Two crossover strings are built for the same athlete. The one built with
                        ' True as the last argument goes only into slNumberSortedOrder, which
                        ' feeds the Expeditor Finals Sheet.
                        strCrossoverString = GetCrossoversString(dtRegistrations, Trim(rowAthlete("Email_Address").ToString), strClass, slCrossovers, False)
                        strCrossoverHalfDeleted = GetCrossoversString(dtRegistrations, Trim(rowAthlete("Email_Address").ToString), strClass, slCrossovers, True)

                        ' strCompInfo holds one field per judge, with a Chr(25) separator before
                        ' every judge after the first so positions stay aligned. Example: five
                        ' judges, judge 2 blank, give the fields "1", "", "2", "3", "4". In
                        ' bOverallCalc classes each field is "R1/R2", with "-" for a missing
                        ' round, as in "3/-".
                        strCompInfo = ""
                        ' Judge1 to Judge5 are always in the schema, so these tests always pass.
                        ' Judges 6 to 11 sit under the same iNumClasses guards that created their
                        ' columns.
                        If dtRegistrations.Columns.Contains("ValroDex_Judge1") Then
                            If bOverallCalc = True Then
                                ' An error reading either round is swallowed, leaving what had
                                ' been appended so far; the next judge still gets its separator.
                                Try
                                    If IsDBNull(rowAthlete("ValroDex_Judge1")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge1").ToString) <> "" Then
                                            strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge1").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "-"
                                    End If

                                    If IsDBNull(rowAthlete("ValroDex_Judge1_R2")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge1_R2").ToString) <> "" Then
                                            strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge1_R2").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "/-"
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf IsDBNull(rowAthlete("ValroDex_Judge1")) = False Then
                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge1").ToString)
                            End If
                        End If
                        If dtRegistrations.Columns.Contains("ValroDex_Judge2") Then
                            strCompInfo = strCompInfo & Chr(25)
                            If bOverallCalc = True Then
                                Try
                                    If IsDBNull(rowAthlete("ValroDex_Judge2")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge2").ToString) <> "" Then
                                            strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge2").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "-"
                                    End If

                                    If IsDBNull(rowAthlete("ValroDex_Judge2_R2")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge2_R2").ToString) <> "" Then
                                            strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge2_R2").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "/-"
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf IsDBNull(rowAthlete("ValroDex_Judge2")) = False Then
                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge2").ToString)
                            End If
                        End If
                        If dtRegistrations.Columns.Contains("ValroDex_Judge3") Then
                            strCompInfo = strCompInfo & Chr(25)
                            If bOverallCalc = True Then
                                Try
                                    If IsDBNull(rowAthlete("ValroDex_Judge3")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge3").ToString) <> "" Then
                                            strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge3").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "-"
                                    End If

                                    If IsDBNull(rowAthlete("ValroDex_Judge3_R2")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge3_R2").ToString) <> "" Then
                                            strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge3_R2").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "/-"
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf IsDBNull(rowAthlete("ValroDex_Judge3")) = False Then
                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge3").ToString)
                            End If
                        End If
                        If dtRegistrations.Columns.Contains("ValroDex_Judge4") Then
                            strCompInfo = strCompInfo & Chr(25)
                            If bOverallCalc = True Then
                                Try
                                    If IsDBNull(rowAthlete("ValroDex_Judge4")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge4").ToString) <> "" Then
                                            strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge4").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "-"
                                    End If

                                    If IsDBNull(rowAthlete("ValroDex_Judge4_R2")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge4_R2").ToString) <> "" Then
                                            strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge4_R2").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "/-"
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf IsDBNull(rowAthlete("ValroDex_Judge4")) = False Then
                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge4").ToString)
                            End If
                        End If
                        If dtRegistrations.Columns.Contains("ValroDex_Judge5") Then
                            strCompInfo = strCompInfo & Chr(25)
                            If bOverallCalc = True Then
                                Try
                                    If IsDBNull(rowAthlete("ValroDex_Judge5")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge5").ToString) <> "" Then
                                            strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge5").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "-"
                                    End If

                                    If IsDBNull(rowAthlete("ValroDex_Judge5_R2")) = False Then
                                        If Trim(rowAthlete("ValroDex_Judge5_R2").ToString) <> "" Then
                                            strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge5_R2").ToString)
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Else
                                        strCompInfo = strCompInfo & "/-"
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf IsDBNull(rowAthlete("ValroDex_Judge5")) = False Then
                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge5").ToString)
                            End If
                        End If
                        If iNumClasses >= 7 Then
                            If dtRegistrations.Columns.Contains("ValroDex_Judge6") Then
                                strCompInfo = strCompInfo & Chr(25)
                                If bOverallCalc = True Then
                                    Try
                                        If IsDBNull(rowAthlete("ValroDex_Judge6")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge6").ToString) <> "" Then
                                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge6").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If

                                        If IsDBNull(rowAthlete("ValroDex_Judge6_R2")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge6_R2").ToString) <> "" Then
                                                strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge6_R2").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "/-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                ElseIf IsDBNull(rowAthlete("ValroDex_Judge6")) = False Then
                                    strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge6").ToString)
                                End If
                            End If
                            If dtRegistrations.Columns.Contains("ValroDex_Judge7") Then
                                strCompInfo = strCompInfo & Chr(25)
                                If bOverallCalc = True Then
                                    Try
                                        If IsDBNull(rowAthlete("ValroDex_Judge7")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge7").ToString) <> "" Then
                                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge7").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If

                                        If IsDBNull(rowAthlete("ValroDex_Judge7_R2")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge7_R2").ToString) <> "" Then
                                                strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge7_R2").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "/-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                ElseIf IsDBNull(rowAthlete("ValroDex_Judge7")) = False Then
                                    strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge7").ToString)
                                End If
                            End If
                        End If

                        If iNumClasses >= 9 Then
                            If dtRegistrations.Columns.Contains("ValroDex_Judge8") Then
                                strCompInfo = strCompInfo & Chr(25)
                                If bOverallCalc = True Then
                                    Try
                                        If IsDBNull(rowAthlete("ValroDex_Judge8")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge8").ToString) <> "" Then
                                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge8").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If

                                        If IsDBNull(rowAthlete("ValroDex_Judge8_R2")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge8_R2").ToString) <> "" Then
                                                strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge8_R2").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "/-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                ElseIf IsDBNull(rowAthlete("ValroDex_Judge8")) = False Then
                                    strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge8").ToString)
                                End If
                            End If

                            If dtRegistrations.Columns.Contains("ValroDex_Judge9") Then
                                strCompInfo = strCompInfo & Chr(25)
                                If bOverallCalc = True Then
                                    Try
                                        If IsDBNull(rowAthlete("ValroDex_Judge9")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge9").ToString) <> "" Then
                                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge9").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If

                                        If IsDBNull(rowAthlete("ValroDex_Judge9_R2")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge9_R2").ToString) <> "" Then
                                                strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge9_R2").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "/-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                ElseIf IsDBNull(rowAthlete("ValroDex_Judge9")) = False Then
                                    strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge9").ToString)
                                End If
                            End If
                        End If

                        If iNumClasses >= 11 Then
                            If dtRegistrations.Columns.Contains("ValroDex_Judge10") Then
                                strCompInfo = strCompInfo & Chr(25)
                                If bOverallCalc = True Then
                                    Try
                                        If IsDBNull(rowAthlete("ValroDex_Judge10")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge10").ToString) <> "" Then
                                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge10").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If

                                        If IsDBNull(rowAthlete("ValroDex_Judge10_R2")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge10_R2").ToString) <> "" Then
                                                strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge10_R2").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "/-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                ElseIf IsDBNull(rowAthlete("ValroDex_Judge10")) = False Then
                                    strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge10").ToString)
                                End If
                            End If

                            If dtRegistrations.Columns.Contains("ValroDex_Judge11") Then
                                strCompInfo = strCompInfo & Chr(25)
                                If bOverallCalc = True Then
                                    Try
                                        If IsDBNull(rowAthlete("ValroDex_Judge11")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge11").ToString) <> "" Then
                                                strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge11").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "-"
                                        End If

                                        If IsDBNull(rowAthlete("ValroDex_Judge11_R2")) = False Then
                                            If Trim(rowAthlete("ValroDex_Judge11_R2").ToString) <> "" Then
                                                strCompInfo = strCompInfo & "/" & Trim(rowAthlete("ValroDex_Judge11_R2").ToString)
                                            Else
                                                strCompInfo = strCompInfo & "/-"
                                            End If
                                        Else
                                            strCompInfo = strCompInfo & "/-"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                ElseIf IsDBNull(rowAthlete("ValroDex_Judge11")) = False Then
                                    strCompInfo = strCompInfo & Trim(rowAthlete("ValroDex_Judge11").ToString)
                                End If
                            End If
                        End If

                        ' The placing is the stored score, or the adjusted total for bIFBBProMode
                        ' split classes; DBNull gives an empty string.
                        strPlacing = rowAthlete("ValroDex_Score").ToString

                        'Modify the Placing column when overall calculations are needed to include the round scores (eliminate drops)
                        If bOverallCalc = True And (Not Trim(strPlacing) = "888" And Not Trim(strPlacing) = "999") Then
                            ' Example: score 5 with round totals 2 and 3 becomes "5/2/3", and a
                            ' missing round shows "-". Placings of 888 or 999 are left as they
                            ' are.
                            Try
                                If IsDBNull(rowAthlete("ValroDex_Score_R1")) = False Then
                                    If Trim(rowAthlete("ValroDex_Score_R1")) <> "" Then
                                        strPlacing = strPlacing & "/" & Trim(rowAthlete("ValroDex_Score_R1").ToString)
                                    Else
                                        strPlacing = strPlacing & "/-"
                                    End If
                                Else
                                    strPlacing = strPlacing & "/-"
                                End If

                                If IsDBNull(rowAthlete("ValroDex_Score_R2")) = False Then
                                    If Trim(rowAthlete("ValroDex_Score_R2")) <> "" Then
                                        strPlacing = strPlacing & "/" & Trim(rowAthlete("ValroDex_Score_R2").ToString)
                                    Else
                                        strPlacing = strPlacing & "/-"
                                    End If
                                Else
                                    strPlacing = strPlacing & "/-"
                                End If
                            Catch ex As Exception
                            End Try
                        End If


                        'Populate the slPlacingsSortedOrder to hold them in the proper order
                        slPlacingsSortedOrder.Add(iAthleteCount, rowAthlete("CPA_Athlete_Number").ToString & Chr(25) & rowAthlete("First_Name").ToString & Chr(25) & rowAthlete("Last_Name").ToString & Chr(25) & strPlacing & Chr(25) & IIf(bPasses = True, "1", "") & Chr(25) & Trim(strCrossoverString) & Chr(25) & Trim(strCompInfo) & Chr(25) & IIf(bPerformedPosingRoutine = True, "1", ""))
                        ' Both entries join, with Chr(25): athlete number, first name, last name,
                        ' placing, pass flag ("1" or blank), crossover string, judge info and
                        ' posing flag ("1" or blank). The two lists differ only in the crossover
                        ' field.
                        slNumberSortedOrder.Add(iAthleteCount, rowAthlete("CPA_Athlete_Number").ToString & Chr(25) & rowAthlete("First_Name").ToString & Chr(25) & rowAthlete("Last_Name").ToString & Chr(25) & strPlacing & Chr(25) & IIf(bPasses = True, "1", "") & Chr(25) & Trim(strCrossoverHalfDeleted) & Chr(25) & Trim(strCompInfo) & Chr(25) & IIf(bPerformedPosingRoutine = True, "1", ""))

                        iAthleteCount += 1

                    Next
                End If


                ' Classes without registrations produce no competitor, scorecard or crossover
                ' rows. The finals block further down still runs for them.
                If slCompListSortedOrder.Count > 0 Then

                    If bCreatePDF = True And bPrejudging = True Then
                        '1. Competitor List
                        '2. Expeditor Sheet
                        CompetitorListClass(sbCompetitorHTML, strClass, slCompListSortedOrder, False, Nothing, Nothing)
                        ' The expeditor variant also receives dtRegistrations and slCrossovers,
                        ' while the competitor list gets Nothing for both.
                        CompetitorListClass(sbExpeditorHTML, strClass, slCompListSortedOrder, True, dtRegistrations, slCrossovers)
                    End If

                    ' Scorecards are made for classes with at least two athletes, or for any class
                    ' with athletes when GetCreateOneScorecard returns "1".
                    If slCompListSortedOrder.Count > 1 Or GetCreateOneScorecard() = "1" Then
                        'Multiple Pages - Page1
                        If Trim(strMultiClassPage1) = "" Or slMultiClasses Is Nothing Then
                            ' The class takes the page 1 slot when that slot is empty.
                            bMultiClassPage1 = True

                            'IF IFBBPRO MODE AND FINALS MODE AND OVERALL CALCULATION MODE AND NOT MEN'S OPEN AND DOES NOT START WITH WOMEN'S FITNESS CLASS
                            If frmMain.bIFBBProMode = True And bFinals = True And bOverallClassesSplit = True And Not Trim(strClass).ToUpper = "MEN'S BODYBUILDING - OPEN" And Not Trim(strClass).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                                'DON'T PRINT SCORECARDS FOR THIS CLASS ON PAGE 1
                                strMultiClassPage1 = ""
                                ' In bIFBBProMode finals with split classes, only men's open and
                                ' women's fitness classes get scorecards; every other class leaves
                                ' the slot empty.
                                strMultiClassSuffix1 = ""
                                slMultiClasses = Nothing
                                bMultiClassPage1 = False
                            End If

                            If bMultiClassPage1 = True Then
                                strMultiClassPage1 = strClass
                                slMultiClasses = slCompListSortedOrder
                                ' Example: 12 athletes with a cap of 5 give "(Page 1 of 3)", since
                                ' Ceiling(12 / 5) = 3. The page 1 list is the whole class list.
                                If slCompListSortedOrder.Count > iMaxScorecardEntries Then
                                    strMultiClassSuffix1 = "(Page 1 of " & Math.Ceiling(slCompListSortedOrder.Count / iMaxScorecardEntries) & ")"

                                    bMultiPartial1 = False
                                Else
                                    strMultiClassSuffix1 = ""
                                    bMultiPartial1 = False
                                End If
                            End If
                        Else
                            'Multiple Pages - Page2
                            bMultiClassPage1 = True
                            'IF IFBBPRO MODE AND FINALS MODE AND OVERALL CALCULATION MODE AND NOT MEN'S OPEN AND DOES NOT START WITH WOMEN'S FITNESS CLASS
                            If frmMain.bIFBBProMode = True And bFinals = True And bOverallClassesSplit = True And Not Trim(strClass).ToUpper = "MEN'S BODYBUILDING - OPEN" And Not Trim(strClass).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                                'DON'T PRINT SCORECARDS FOR THIS CLASS ON PAGE 2
                                strMultiClassPage1Flip = ""
                                ' The same skip rule applies to the second slot.
                                strMultiClassSuffix1Flip = ""
                                slMultiClassesFlip = Nothing
                                bMultiClassPage1 = False
                            End If

                            If bMultiClassPage1 = True Then
                                strMultiClassPage1Flip = strClass
                                slMultiClassesFlip = slCompListSortedOrder
                                ' The second slot gets the same page suffix rule as the first.
                                If slCompListSortedOrder.Count > iMaxScorecardEntries Then
                                    strMultiClassSuffix1Flip = "(Page 1 of " & Math.Ceiling(slCompListSortedOrder.Count / iMaxScorecardEntries) & ")"

                                    bMultiPartial1Flip = False
                                Else
                                    strMultiClassSuffix1Flip = ""
                                    bMultiPartial1Flip = False
                                End If

                                ' The pair is emitted only for prejudging, or for a non-silent
                                ' bIFBBProMode finals run with split classes. Otherwise the slots
                                ' are just cleared, so no class scorecards are written here.
                                If bCreatePDF = True And (bPrejudging = True Or (frmMain.bIFBBProMode = True And bFinals = True And bOverallClassesSplit = True And frmDialog.bSilentMode = False)) Then
                                    ScorecardsClasses(sbScorecardsHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strMultiClassPage1, slMultiClasses, strMultiClassSuffix1, bMultiPartial1, strMultiClassPage1Flip, slMultiClassesFlip, strMultiClassSuffix1Flip, bMultiPartial1Flip, False)
                                End If

                                'Clear page variables so as not to output these scorecards again
                                strMultiClassPage1 = ""
                                ' Clearing all six variables makes the next qualifying class start
                                ' a new pair.
                                slMultiClasses = Nothing
                                strMultiClassSuffix1 = ""
                                strMultiClassPage1Flip = ""
                                slMultiClassesFlip = Nothing
                                strMultiClassSuffix1Flip = ""
                            End If

                        End If

                        'Handle multiple scorecard pages in this code... grab the entries by indexes into a new list for that page
                        If slCompListSortedOrder.Count > iMaxScorecardEntries Then
                            ' Extra pages: 12 athletes with a cap of 5 give pages 2 and 3, whose
                            ' lists start at indexes 5 and 10 and run to the end of the class
                            ' list. Each page fills whichever slot is free, and filling the second
                            ' slot emits the pair.
                            For iPageCount As Integer = 1 To Math.Ceiling(slCompListSortedOrder.Count / iMaxScorecardEntries) - 1
                                slMultiClasses2 = New SortedList
                                For iCompListCount As Integer = iPageCount * iMaxScorecardEntries To slCompListSortedOrder.Count - 1
                                    slMultiClasses2.Add(slCompListSortedOrder.GetKey(iCompListCount), slCompListSortedOrder.GetByIndex(iCompListCount))
                                Next

                                If Trim(strMultiClassPage1) = "" Or slMultiClasses Is Nothing Then
                                    strMultiClassPage1 = strClass
                                    slMultiClasses = slMultiClasses2
                                    ' The page number shown is iPageCount + 1, so the first extra
                                    ' page reads "(Page 2 of 3)".
                                    strMultiClassSuffix1 = "(Page " & iPageCount + 1 & " of " & Math.Ceiling(slCompListSortedOrder.Count / iMaxScorecardEntries) & ")"

                                    bMultiPartial1 = True
                                Else
                                    strMultiClassPage1Flip = strClass
                                    slMultiClassesFlip = slMultiClasses2
                                    strMultiClassSuffix1Flip = "(Page " & iPageCount + 1 & " of " & Math.Ceiling(slCompListSortedOrder.Count / iMaxScorecardEntries) & ")"

                                    bMultiPartial1Flip = True

                                    ' Extra page pairs are emitted only in prejudging.
                                    If bCreatePDF = True And bPrejudging = True Then
                                        ScorecardsClasses(sbScorecardsHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strMultiClassPage1, slMultiClasses, strMultiClassSuffix1, bMultiPartial1, strMultiClassPage1Flip, slMultiClassesFlip, strMultiClassSuffix1Flip, bMultiPartial1Flip, False)
                                    End If

                                    'Clear page variables so as not to output these scorecards again
                                    strMultiClassPage1 = ""
                                    slMultiClasses = Nothing
                                    strMultiClassSuffix1 = ""
                                    strMultiClassPage1Flip = ""
                                    slMultiClassesFlip = Nothing
                                    strMultiClassSuffix1Flip = ""
                                End If
                            Next
                        End If
                    End If

                    'CROSSOVERS LEGACY REPORT
                    bCrossoversOutput = False
                    bCrossoverConflict = False

                    ' The integer keys put athletes in ascending athlete-number order, and de.Key
                    ' is the number written to the CSV.
                    For Each de As DictionaryEntry In slCompListSortedOrder
                        arrAthleteInfo = Split(CStr(de.Value), Chr(25))

                        'The athletes are ordered alphabetically by last name.
                        strCompName = Trim(arrAthleteInfo(0))  'first_name
                        strCompName2 = Trim(arrAthleteInfo(1))   'last_name
                        strCompState = Trim(arrAthleteInfo(2))   'email address
                        strNumber = Trim(arrAthleteInfo(3))  'CPA_number
                        strAthleteNumber = Trim(arrAthleteInfo(4))  'CPA_athlete_number
                        strShowSortOrder = Trim(arrAthleteInfo(5))  'ShowSortOrder

                        'Crossovers are derived from the athlete's email address
                        strCrossoverString = GetCrossoversString(dtRegistrations, strCompState, strClass, slCrossovers, False)

                        ' For example, "MEN'S PHYSIQUE - CLASS A" splits into the category "MEN'S
                        ' PHYSIQUE" and the class "CLASS A", which become Category and Class in
                        ' the staging table.
                        arrPlacings = Split(strClass, " - ")
                        ' Every field is quoted with inner quotes doubled. The fifth column, the
                        ' class size, is added only on the class's first athlete row.
                        If Not swList Is Nothing Then swList.WriteLine(Chr(34) & strClass.ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & de.Key.ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & Trim(strCompName & " " & strCompName2).Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & strCrossoverString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & IIf(bCrossoversOutput = True, "", "," & Chr(34) & slCompListSortedOrder.Count & Chr(34)))

                        ' Only athletes with at least one crossover go into the staging table.
                        If Trim(strCrossoverString) <> "" Then
                            bCrossoverConflict = True

                            rowSource = dtSourceSort.NewRow
                            With rowSource
                                .Item("CompetitorNumber") = strAthleteNumber
                                .Item("AthleteName") = Trim(Trim(strCompName) & " " & Trim(strCompName2))
                                .Item("Category") = Trim(arrPlacings(0))
                                .Item("Class") = Trim(arrPlacings(1))
                                .Item("ShowSortOrder") = strShowSortOrder
                            End With
                            dtSourceSort.Rows.Add(rowSource)
                        End If

                        bCrossoversOutput = True
                    Next

                    ' A blank line separates one class from the next in the Statisticians Report.
                    If Not swList Is Nothing Then swList.WriteLine("")

                End If

                If bFinals = True Then
                    If slPlacingsSortedOrder.Count > 0 And bCreatePDF = True Then
                        ' The head judge placings receive dtRegistrations along with the class
                        ' placings list.
                        FinalsListClass(sbFinalPlacingsHTML, strClass, slPlacingsSortedOrder, False, dtRegistrations)

                        ' Awards and posing data are fetched again for every class and passed to
                        ' both MC sheets.
                        slClassOverallAwards = GetClassAwardsData()
                        slClassPosingData = GetClassPosingData()

                        ' The MC sheet gets the placings list, and the expeditor finals sheet gets
                        ' the number list with the other crossover string; both use the same
                        ' awards and posing data.
                        MCClass(sbMCPoseSheet, strClass, False, slPlacingsSortedOrder, True, False, slClassOverallAwards, slClassPosingData, False)
                        MCClass(sbExpeditorFinalsSheet, strClass, True, slNumberSortedOrder, True, False, slClassOverallAwards, slClassPosingData, False)
                        ' For the last class in the order, the MC calls repeat with True as the
                        ' last argument. bForceMC records that this was done for a men's classic
                        ' physique open class, so the check after the loop does not repeat it.
                        If bMultipleClassesComplete = True Then
                            MCClass(sbMCPoseSheet, strClass, False, slPlacingsSortedOrder, True, False, slClassOverallAwards, slClassPosingData, True)
                            MCClass(sbExpeditorFinalsSheet, strClass, True, slNumberSortedOrder, True, False, slClassOverallAwards, slClassPosingData, True)
                            If strClass.ToUpper.Contains("MEN'S CLASSIC PHYSIQUE") = True And strClass.ToUpper.Contains(" OPEN") = True Then bForceMC = True
                        End If

                        ' Final placings with overalls use the same placings list, with True as
                        ' the fourth argument.
                        If bOverallScorecardOutput = True Then
                            FinalsListClass(sbFinalPlacingsOveralls, strClass, slPlacingsSortedOrder, True, dtRegistrations)
                        End If
                    ElseIf slPlacingsSortedOrder.Count = 0 And bMultipleClassesComplete = True Then
                        ' A last class with no placings still gets the closing MC calls with True,
                        ' using its empty lists.
                        slClassOverallAwards = GetClassAwardsData()
                        slClassPosingData = GetClassPosingData()

                        MCClass(sbMCPoseSheet, strClass, False, slPlacingsSortedOrder, True, False, slClassOverallAwards, slClassPosingData, True)
                        MCClass(sbExpeditorFinalsSheet, strClass, True, slNumberSortedOrder, True, False, slClassOverallAwards, slClassPosingData, True)
                        If strClass.ToUpper.Contains("MEN'S CLASSIC PHYSIQUE") = True And strClass.ToUpper.Contains(" OPEN") = True Then bForceMC = True
                    End If
                End If
            End If
        Next

        ' After the loop strClass holds the last class handled. If that class is men's classic
        ' physique open and neither branch above set bForceMC, the closing MC calls run here with
        ' the last placings lists. This happens, for example, when the last class was a skipped
        ' repeat or bCreatePDF was off.
        If bForceMC = False And bFinals = True And bMultipleClassesComplete = True And (strClass.ToUpper.Contains("MEN'S CLASSIC PHYSIQUE") = True And strClass.ToUpper.Contains(" OPEN") = True) Then
            slClassOverallAwards = GetClassAwardsData()
            slClassPosingData = GetClassPosingData()

            MCClass(sbMCPoseSheet, strClass, False, slPlacingsSortedOrder, True, False, slClassOverallAwards, slClassPosingData, True)
            MCClass(sbExpeditorFinalsSheet, strClass, True, slNumberSortedOrder, True, False, slClassOverallAwards, slClassPosingData, True)
        End If

        'Scorecard Finalize the last class
        If slMultiClasses IsNot Nothing Then
            ' A class still waiting in the page 1 slot is emitted alone, under the same document
            ' conditions as the pairs, with both partial flags cleared first.
            If bCreatePDF = True And (bPrejudging = True Or (frmMain.bIFBBProMode = True And bFinals = True And bOverallClassesSplit = True And frmDialog.bSilentMode = False)) Then
                If slMultiClasses.Count > 1 Or GetCreateOneScorecard() = "1" Then
                    bMultiPartial1 = False
                    bMultiPartial1Flip = False
                    ScorecardsClasses(sbScorecardsHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, strMultiClassPage1, slMultiClasses, strMultiClassSuffix1, bMultiPartial1, "", Nothing, "", bMultiPartial1Flip, False)
                End If
            End If
        End If

        Dim swCrossovers As System.IO.StreamWriter = Nothing 'Legacy CSV Crossovers Report
        If bCreateCSV = True Then
            Try
                ' Same path and overwrite rule as the Statisticians Report; a failure leaves
                ' swCrossovers Nothing, and the report is skipped.
                swCrossovers = New System.IO.StreamWriter((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Crossovers.csv", False, System.Text.Encoding.UTF8)
                swCrossovers.WriteLine(Chr(34) & strContestName & " - Crossovers" & Chr(34))
                swCrossovers.WriteLine(Chr(34) & "Generated: " & Format(Now, "yyyy-MM-dd HH:mm EST") & Chr(34))
                swCrossovers.WriteLine(Chr(34) & "Bridelia Version (Statistician: " & GetApplicationBuild() & " / Server: " & strVersionServer & ")" & Chr(34))

                swCrossovers.WriteLine("")
                swCrossovers.WriteLine(Chr(34) & "Athlete #" & Chr(34) & "," & Chr(34) & "Category" & Chr(34) & "," & Chr(34) & "Class #1" & Chr(34) & "," & Chr(34) & "Placing" & Chr(34) & "," & Chr(34) & "Class #2" & Chr(34) & "," & Chr(34) & "Placing" & Chr(34))
                swCrossovers.WriteLine("")
                iDocCount += 1
            Catch ex As System.Exception
                'An error has occured writing the file
                swCrossovers = Nothing
                MessageBox.Show("Error creating legacy CSV Crossover Report:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        'Crossover Report Header Info
        If bCreatePDF = True Then
            If frmMain.bIFBBProMode = False Then
                ' The header receives bFinals. The same crossovers.html is later converted under
                ' the prejudging name, the finals name, or both.
                CrossoversHeader(sbCrossoversHTML, Trim(strOrganizationCode).ToUpper, Trim(strContestCountry).ToUpper, Trim(strContestNameClean).ToUpper, Trim(GetContestDate).ToUpper, bFinals, strPartialSorter)
                iDocCount += 1
            End If
        End If

        'Close the legacy Statisticians Report
        If swList IsNot Nothing Then
            ' Closing the Statisticians Report counts it as one created document.
            iDocCreateCurrent += 1
            If frmDialog.bSilentMode = False Then
                UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
            End If
            swList.Close()
            swList = Nothing
        End If


        'This is the legacy Crossover.csv output
        'It is converted to PDF in the HTML output for the Crossover Report
        If dtSourceSort IsNot Nothing And frmMain.bIFBBProMode = False Then

            ' The crossover conflict report runs outside bIFBBProMode. Within each category,
            ' crossover athletes are grouped by class, and every pair of classes is tested for
            ' athletes entered in both. Each such athlete becomes a row with both placings.
            ' dtSourceSort always exists at this point, so only the mode decides whether the block
            ' runs.
            Dim athleteNumbers As String()

            'We need to sort the output of the data
            '1. variable defined order
            '2. sort by Category
            '3. sort by CompetitorNumber
            Dim sort1 As Integer = 1000
            Dim sortorder As New SortedList
            ' Category order for the report. In the Else branch keys step by 100 from 1100 by list
            ' position, so iterating the SortedList follows strShowClassOrder; the second listed
            ' category gets 1200.
            If Trim(strShowClassOrder) = "" Then
                With sortorder
                    .Add(1100, "WOMEN'S FITNESS")
                    .Add(1200, "MEN'S BODYBUILDING")
                    .Add(1300, "MEN'S CLASSIC PHYSIQUE")
                    .Add(1400, "MEN'S PHYSIQUE")
                    .Add(1500, "WOMEN'S BODYBUILDING")
                    .Add(1600, "WOMEN'S PHYSIQUE")
                    .Add(1700, "WOMEN'S FIGURE")
                    .Add(1800, "WOMEN'S WELLNESS")
                    .Add(1900, "WOMEN'S BIKINI")
                    .Add(2000, "WOMEN'S FIT MODEL")
                End With
            Else
                For Each strShortClass As String In strShowClassOrder.Split(vbCrLf)
                    If Trim(strShortClass.Replace(vbCr, "").Replace(vbLf, "")) <> "" Then
                        sort1 += 100
                        sortorder.Add(sort1, Trim(strShortClass).Replace(vbCr, "").Replace(vbLf, ""))
                    End If
                Next
            End If

            ' Collects the output rows in final order, with an all-blank row after each class
            ' pair's block.
            Dim dtSourceSort2 As New DataTable
            With dtSourceSort2.Columns
                .Add("AthleteNumber")
                .Add("Category")
                .Add("Class1")
                .Add("Placing1")
                .Add("Class2")
                .Add("Placing2")
            End With

            ' A scratch table with the same columns, cleared and refilled for each class pair.
            Dim dtOutputSort As DataTable = dtSourceSort2.Clone

            Dim dtStackedClasses As DataTable
            Dim dtCombinedStacked As DataTable
            Dim rowCombinedStack As DataRow

            ' Each category is processed on its own, so classes are only ever paired within the
            ' same category.
            For Each deSort As DictionaryEntry In sortorder
                'Put all classes that have crossovers in a stack
                dtStackedClasses = New DataTable
                With dtStackedClasses.Columns
                    .Add("ClassName")
                    .Add("AthleteNumbers")
                End With

                ' This category's crossover athletes in ShowSortOrder; quotes in the category name
                ' are doubled for the Select expression.
                rows = dtSourceSort.Select("[Category] = '" & deSort.Value.ToString.Replace("'", "''") & "'", "[ShowSortOrder] ASC")
                Dim bClassFound As Boolean = False
                Dim rowStack As DataRow
                For Each rowSort As DataRow In rows
                    'Loop though each class that has crossovers and ensure the athletes with that crossover are all listed together
                    bClassFound = False

                    'Run through the stack to see if a class with the current crossover exists in the stack
                    'If it does, add the athlete to the stack entry
                    'If it does not, add a new row with the new class to the stack. Add the athlete to that new entry
                    For Each rowStacked As DataRow In dtStackedClasses.Rows
                        ' The stack holds one row per class, with its athlete numbers as a
                        ' comma-terminated list; athletes 12 and 15 in class A give "12,15,".
                        If Trim(rowStacked("ClassName").ToString) = Trim(rowSort("Class").ToString) Then
                            'The class already has one or more athletes associated with it
                            bClassFound = True
                            rowStacked("AthleteNumbers") = rowStacked("AthleteNumbers").ToString & rowSort("CompetitorNumber").ToString & ","
                        End If
                    Next
                    If bClassFound = False Then
                        'Need to make a new entry
                        rowStack = dtStackedClasses.NewRow
                        rowStack.Item("ClassName") = Trim(rowSort("Class").ToString)
                        rowStack.Item("AthleteNumbers") = Trim(rowSort("CompetitorNumber").ToString) & ","
                        dtStackedClasses.Rows.Add(rowStack)
                    End If
                Next

                dtCombinedStacked = New DataTable
                With dtCombinedStacked.Columns
                    .Add("CombinedClass")
                    .Add("AthleteNumbers")
                End With

                ' Every unordered pair of stacked classes is formed once, so classes A, B and C
                ' give A+B, A+C and B+C. Names are joined by strDelim and the two number lists are
                ' concatenated.
                For i As Integer = 0 To dtStackedClasses.Rows.Count - 1
                    Dim start As Integer = i + 1
                    For j As Integer = start To dtStackedClasses.Rows.Count - 1
                        rowCombinedStack = dtCombinedStacked.NewRow
                        rowCombinedStack.Item("CombinedClass") = dtStackedClasses.Rows(i)("ClassName").ToString & strDelim & dtStackedClasses.Rows(j)("ClassName").ToString
                        rowCombinedStack.Item("AthleteNumbers") = dtStackedClasses.Rows(i)("AthleteNumbers").ToString & dtStackedClasses.Rows(j)("AthleteNumbers").ToString
                        dtCombinedStacked.Rows.Add(rowCombinedStack)
                    Next
                Next

                For Each rowStackRow As DataRow In dtCombinedStacked.Rows

                    ' Counts the athletes found in both classes of this pair.
                    Dim iCount As Integer = 0

                    'Make the list of athlete crossovers into an array
                    athleteNumbers = Split(rowStackRow.Item("AthleteNumbers").ToString, ",")

                    ' A number that occurs twice in the concatenated list is entered in both
                    ' classes. Example: "12,15," plus "15,20," splits into 12, 15, 15, 20 and a
                    ' trailing empty entry, so 15 is found once.
                    dtOutputSort.Rows.Clear()
                    For i As Integer = 0 To athleteNumbers.Length - 1
                        Dim start As Integer = i + 1
                        For j As Integer = start To athleteNumbers.Length - 1
                            If Trim(athleteNumbers(i)) = Trim(athleteNumbers(j)) Then
                                'Found athlete crossover
                                iCount += 1
                                rowCombinedStack = dtOutputSort.NewRow
                                rowCombinedStack.Item("AthleteNumber") = Trim(athleteNumbers(i))
                                rowCombinedStack.Item("Category") = deSort.Value.ToString

                                Dim arrCombined() As String = Split(rowStackRow.Item("CombinedClass").ToString, strDelim)
                                Dim strClass1 As String = Trim(arrCombined(0))
                                Dim strClass2 As String = Trim(arrCombined(1))

                                rowCombinedStack.Item("Class1") = Trim(strClass1)
                                rowCombinedStack.Item("Class2") = Trim(strClass2)

                                ' Placings are looked up by the full class name, rebuilt as
                                ' category + " - " + class, together with the athlete number from
                                ' the list.
                                rowCombinedStack.Item("Placing1") = GetPlacing(dtRegistrations, deSort.Value.ToString & " - " & strClass1, Trim(athleteNumbers(i)), False)
                                rowCombinedStack.Item("Placing2") = GetPlacing(dtRegistrations, deSort.Value.ToString & " - " & strClass2, Trim(athleteNumbers(i)), False)
                                dtOutputSort.Rows.Add(rowCombinedStack)
                            End If
                        Next
                    Next


                    ' A pair is written only when more than one athlete is shared. In the example
                    ' above only 15 is shared, so iCount is 1 and nothing is written. Each written
                    ' block ends with an all-blank row.
                    If iCount > 1 Then
                        For Each rowOutput As DataRow In dtOutputSort.Rows
                            dtSourceSort2.ImportRow(rowOutput)
                        Next
                        rowCombinedStack = dtSourceSort2.NewRow
                        rowCombinedStack.Item("AthleteNumber") = ""
                        rowCombinedStack.Item("Category") = ""
                        rowCombinedStack.Item("Class1") = ""
                        rowCombinedStack.Item("Class2") = ""
                        rowCombinedStack.Item("Placing1") = ""
                        rowCombinedStack.Item("Placing2") = ""
                        dtSourceSort2.Rows.Add(rowCombinedStack)
                    End If

                Next

            Next


            Dim strClass1Complete As String = ""
            Dim strClass2Compare As String = ""
            Dim strClass2Complete As String = ""

            Dim bFirstFullPageLevel2 As Boolean = True

            For Each row2 As DataRow In dtSourceSort2.Rows
                ' Blank separator rows add nothing to the PDF report.
                If Not Trim(row2.Item("AthleteNumber").ToString) = "" Then
                    ' Rows are grouped by category plus both class names in upper case. A change
                    ' of group starts a block with a heading (second argument True), and the third
                    ' argument is False only for the very first block.
                    strClass1Complete = Trim(Trim(row2.Item("Category").ToString).ToUpper & strDelim & Trim(row2.Item("Class1").ToString).ToUpper & strDelim & Trim(row2.Item("Class2").ToString).ToUpper)
                    strClass2Complete = Trim(Trim(row2.Item("AthleteNumber").ToString) & strDelim & Trim(row2.Item("Category").ToString) & strDelim & Trim(row2.Item("Class1").ToString) & strDelim & Trim(row2.Item("Class2").ToString))

                    If Not strClass1Complete = strClass2Compare Then
                        strClass2Compare = strClass1Complete
                        If bCreatePDF = True Then
                            CrossoversBlock(sbCrossoversHTML, True, IIf(bFirstFullPageLevel2 = True, False, True), strClass2Complete & strDelim & row2.Item("Placing1").ToString & strDelim & row2.Item("Placing2").ToString)
                        End If
                        bFirstFullPageLevel2 = False
                    Else
                        If bCreatePDF = True Then
                            CrossoversBlock(sbCrossoversHTML, False, False, strClass2Complete & strDelim & row2.Item("Placing1").ToString & strDelim & row2.Item("Placing2").ToString)
                        End If

                    End If
                End If
                ' Every row goes to the CSV as six quoted fields, separators included, so each
                ' pair's block ends with a line of empty quoted fields.
                If Not swCrossovers Is Nothing Then swCrossovers.WriteLine(Chr(34) & row2.Item("AthleteNumber").ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & row2.Item("Category").ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & row2.Item("Class1").ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & row2.Item("Placing1").ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & row2.Item("Class2").ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & row2.Item("Placing2").ToString.Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34))
            Next

        End If

        'Close the legacy Crossover.csv file if it is still open
        If swCrossovers IsNot Nothing Then
            ' Closing the crossover CSV counts it as created.
            swCrossovers.Close()
            swCrossovers = Nothing
            iDocCreateCurrent += 1
            If frmDialog.bSilentMode = False Then
                UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
            End If
        End If

        'Footers
        If bCreatePDF = True Then
            ' Footers are appended after all class sections, closing each document before it is
            ' written. They depend on the same mode flags as the matching headers.
            If bPrejudging = True Then
                'Competitor list footer
                'Expeditor Sheet Footer
                'Scorecard footer
                CompetitorListFooter(sbCompetitorHTML, False)
                CompetitorListFooter(sbExpeditorHTML, True)
                ScorecardsFooter(sbScorecardsHTML)
            End If
            If frmMain.bIFBBProMode = False Then
                CrossoversFooter(sbCrossoversHTML, bFinals)
            End If
            If bFinals = True Then
                FinalsListFooter(sbFinalPlacingsHTML, False)
                MCFooter(sbMCPoseSheet)
                MCFooter(sbExpeditorFinalsSheet)
                If frmMain.bIFBBProMode = False Then
                    If bOverallScorecardOutput = True Then
                        FinalsListFooter(sbFinalPlacingsOveralls, True)
                    End If
                    ScorecardsFooter(sbFinalScorecardsData)
                Else
                    ' In bIFBBProMode finals the Final Placings footer is written even when
                    ' bOverallScorecardOutput is off, though its PDF is still converted only when
                    ' the flag is set.
                    FinalsListFooter(sbFinalPlacingsOveralls, True)
                    If bOverallClassesSplit = True And frmDialog.bSilentMode = False Then
                        ScorecardsFooter(sbScorecardsHTML)
                    End If
                End If
            End If

            Dim tempPdfDirectory As String = ""
            ' A random name under the temp path is drawn until one does not exist, so each run
            ' writes into a new, empty folder.
            tempPdfDirectory = Path.GetTempPath() + Path.GetRandomFileName()

            While Directory.Exists(tempPdfDirectory)
                tempPdfDirectory = Path.GetTempPath() + Path.GetRandomFileName()
            End While

            'Create a temp folder before writing html files to disk and converting them to PDF
            If Not Directory.Exists(tempPdfDirectory) Then
                Directory.CreateDirectory(tempPdfDirectory)
            End If

            ' The trailing backslash lets file names be appended directly below.
            tempPdfDirectory = tempPdfDirectory & "\"

            Dim data As Byte()
            'Write PDF system files (images) to the temp directory
            data = My.Resources.cpa
            ' Embedded resources are written as image files beside the HTML files in the same temp
            ' folder.
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "cpa.svg", data, False)
            data = My.Resources.npc_usa
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "npc-usa.png", data, False)
            data = My.Resources.npc_worldwide
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "npc-worldwide.svg", data, False)
            data = My.Resources.bridelia2
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "bridelia.svg", data, False)
            data = My.Resources.ifbb
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "ifbb.svg", data, False)
            data = My.Resources.asterisk
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "asterisk.svg", data, False)
            data = My.Resources.musicnote
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "musicnote.svg", data, False)
            data = My.Resources.trophy
            My.Computer.FileSystem.WriteAllBytes(tempPdfDirectory & "trophy.svg", data, False)
            data = Nothing


            'Write html files to disk
            If bPrejudging = True Then
                ' Each builder goes to a fixed file name in the temp folder, and the converter
                ' calls below read exactly these names.
                Dim sw As New System.IO.StreamWriter(tempPdfDirectory & "competitor_list.html", False)
                sw.Write(sbCompetitorHTML.ToString)
                sw.Close()

                Dim sw2 As New System.IO.StreamWriter(tempPdfDirectory & "expeditor_sheet.html", False)
                sw2.Write(sbExpeditorHTML.ToString)
                sw2.Close()

                Dim sw3 As New System.IO.StreamWriter(tempPdfDirectory & "scorecards.html", False)
                sw3.Write(sbScorecardsHTML.ToString)
                sw3.Close()

            ElseIf bFinals = True And frmMain.bIFBBProMode = True And bOverallClassesSplit = True And frmDialog.bSilentMode = False Then

                ' Split-class finals scorecards use the same scorecards.html name as the
                ' prejudging branch.
                Dim sw3 As New System.IO.StreamWriter(tempPdfDirectory & "scorecards.html", False)
                sw3.Write(sbScorecardsHTML.ToString)
                sw3.Close()
            End If

            If frmMain.bIFBBProMode = False Then
                Dim sw4 As New System.IO.StreamWriter(tempPdfDirectory & "crossovers.html", False)
                sw4.Write(sbCrossoversHTML.ToString)
                sw4.Close()
            End If

            If bFinals = True Then
                ' final_placings_overalls.html is written in every finals run, whether or not it
                ' is later converted.
                Dim sw4b As New System.IO.StreamWriter(tempPdfDirectory & "final_placings_overalls.html", False)
                sw4b.Write(sbFinalPlacingsOveralls.ToString)
                sw4b.Close()

                ' Both branches write the same three finals files; overall_scorecards.html is
                ' added only outside bIFBBProMode.
                If frmMain.bIFBBProMode = False Then
                    Dim sw5 As New System.IO.StreamWriter(tempPdfDirectory & "final_placings.html", False)
                    sw5.Write(sbFinalPlacingsHTML.ToString)
                    sw5.Close()

                    Dim sw6 As New System.IO.StreamWriter(tempPdfDirectory & "mc_sheet.html", False)
                    sw6.Write(sbMCPoseSheet.ToString)
                    sw6.Close()

                    Dim sw6b As New System.IO.StreamWriter(tempPdfDirectory & "exp_finals_sheet.html", False)
                    sw6b.Write(sbExpeditorFinalsSheet.ToString)
                    sw6b.Close()

                    Dim sw6c As New System.IO.StreamWriter(tempPdfDirectory & "overall_scorecards.html", False)
                    sw6c.Write(sbFinalScorecardsData.ToString)
                    sw6c.Close()
                Else
                    Dim sw5v2 As New System.IO.StreamWriter(tempPdfDirectory & "final_placings.html", False)
                    sw5v2.Write(sbFinalPlacingsHTML.ToString)
                    sw5v2.Close()

                    Dim sw6v2 As New System.IO.StreamWriter(tempPdfDirectory & "mc_sheet.html", False)
                    sw6v2.Write(sbMCPoseSheet.ToString)
                    sw6v2.Close()

                    Dim sw6bv2 As New System.IO.StreamWriter(tempPdfDirectory & "exp_finals_sheet.html", False)
                    sw6bv2.Write(sbExpeditorFinalsSheet.ToString)
                    sw6bv2.Close()
                End If
            End If

            Dim PDFcreator As String = ""
            PDFcreator = GetChromePath()

            KillLogTransport()

            'bOK is set to false when an existing output file can't be overwritten
            Dim bOK As Boolean = False

            ' Every PDF needs the converter executable at this path. Without it one message is
            ' shown and no PDF is made, but the temp folder is still cleaned up afterwards.
            If File.Exists(PDFcreator) Then

                ' Every document below follows one pattern: build the converter arguments (input
                ' HTML, output PDF), delete any existing output file, and run the converter only
                ' if the delete worked. bOK is set back to True after a skipped document, so one
                ' locked file does not stop the others.
                bOK = True

                Dim bCustomFieldsAvailable As Boolean = False

                'Custom fields turn the competitor list into a bio sheet
                If slCustomFieldsIncluded.Count > 0 Then
                    ' A non-empty slCustomFieldsIncluded changes only the output file name to the
                    ' bio sheet name; the HTML source is the same file.
                    bCustomFieldsAvailable = True
                End If


                If bPrejudging = True Then
                    ' The input and output paths are each wrapped in quotes on the command line,
                    ' so spaces in the folder or contest name keep each path a single argument.
                    Dim pdfProcessCompetitorList As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" """ & tempPdfDirectory & "competitor_list.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & IIf(bCustomFieldsAvailable = True, "Competitor Bio Sheet.pdf", "Competitor List & Schedule.pdf") & """")
                    pdfProcessCompetitorList.WindowStyle = ProcessWindowStyle.Hidden

                    Try
                        If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & IIf(bCustomFieldsAvailable = True, "Competitor Bio Sheet.pdf", "Competitor List & Schedule.pdf")) = True Then
                            File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & IIf(bCustomFieldsAvailable = True, "Competitor Bio Sheet.pdf", "Competitor List & Schedule.pdf"))
                        End If

                    Catch ex As System.Exception
                        bOK = False
                        MessageBox.Show("Error creating Competitor List PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    If bOK = True Then
                        Try
                            Dim pdfproc As Process
                            ' WaitForExit blocks until the converter finishes, so documents are
                            ' made one at a time and the count moves only after each process
                            ' exits. A failure to start shows its message, and the document is not
                            ' counted.
                            pdfproc = Process.Start(pdfProcessCompetitorList)
                            pdfproc.WaitForExit()
                            pdfproc.Dispose()

                            iDocCreateCurrent += 1

                            If frmDialog.bSilentMode = False Then
                                UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                            End If
                        Catch ex As System.Exception
                            MessageBox.Show("Error creating Competitor List PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        bOK = True
                    End If

                    ' The expeditor sheet follows the same delete-then-convert pattern, with its
                    ' own output name.
                    Dim pdfProcessExpeditorSheet As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" --page-offset -1 """ & tempPdfDirectory & "expeditor_sheet.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Expeditor Sheet.pdf""")
                    pdfProcessExpeditorSheet.WindowStyle = ProcessWindowStyle.Hidden

                    Try
                        If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Expeditor Sheet.pdf") = True Then
                            File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Expeditor Sheet.pdf")
                        End If
                    Catch ex As System.Exception
                        bOK = False
                        MessageBox.Show("Error creating Expeditor Sheet PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    If bOK = True Then
                        Try

                            Dim pdfproc As Process
                            pdfproc = Process.Start(pdfProcessExpeditorSheet)
                            pdfproc.WaitForExit()
                            pdfproc.Dispose()

                            iDocCreateCurrent += 1

                            If frmDialog.bSilentMode = False Then
                                UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                            End If
                        Catch ex As System.Exception
                            MessageBox.Show("Error creating Expeditor Sheet PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        bOK = True
                    End If


                    If frmMain.bIFBBProMode = False Then
                        ' Outside bIFBBProMode the crossover report is converted here under the
                        ' prejudging file name.
                        Dim pdfProcessCrossovers As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Landscape --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" """ & tempPdfDirectory & "crossovers.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Crossover Report (Prejudging).pdf""")
                        pdfProcessCrossovers.WindowStyle = ProcessWindowStyle.Hidden

                        Try
                            If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Crossover Report (Prejudging).pdf") = True Then
                                File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Crossover Report (Prejudging).pdf")
                            End If
                        Catch ex As System.Exception
                            bOK = False
                            MessageBox.Show("Error creating Crossover Conflict Report PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try

                        If bOK = True Then
                            Try

                                Dim pdfproc As Process
                                pdfproc = Process.Start(pdfProcessCrossovers)
                                pdfproc.WaitForExit()
                                pdfproc.Dispose()

                                iDocCreateCurrent += 1
                                If frmDialog.bSilentMode = False Then
                                    UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                End If
                            Catch ex As System.Exception
                                MessageBox.Show("Error creating Crossover Conflict Report PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        Else
                            bOK = True
                        End If
                    End If

                    Dim pdfProcessScorecards As ProcessStartInfo
                    ' Scorecards are landscape normally and portrait in bIFBBProMode; the source
                    ' is scorecards.html in both cases.
                    If frmMain.bIFBBProMode = False Then
                        pdfProcessScorecards = New ProcessStartInfo(PDFcreator, "--no-collate --orientation Landscape --page-size Letter --print-media-type --enable-local-file-access """ & tempPdfDirectory & "scorecards.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Scorecards.pdf""")
                    Else
                        pdfProcessScorecards = New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access """ & tempPdfDirectory & "scorecards.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Scorecards.pdf""")
                    End If
                    pdfProcessScorecards.WindowStyle = ProcessWindowStyle.Hidden

                    Try
                        If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Scorecards.pdf") = True Then
                            File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Scorecards.pdf")
                        End If
                    Catch ex As System.Exception
                        bOK = False
                        MessageBox.Show("Error creating Judges Scorecards PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    If bOK = True Then
                        Try
                            Dim pdfproc As Process
                            pdfproc = Process.Start(pdfProcessScorecards)
                            pdfproc.WaitForExit()
                            pdfproc.Dispose()

                            iDocCreateCurrent += 1

                            If frmDialog.bSilentMode = False Then
                                UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                            End If
                        Catch ex As System.Exception
                            MessageBox.Show("Error creating Judges Scorecards PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        bOK = True
                    End If


                End If

                If bFinals = True Then
                    ' The Head Judge's Report, MC Sheet, Expeditor Finals Sheet and finals
                    ' crossover report are made only outside silent mode. The Head Judge's Report
                    ' is converted from final_placings.html.
                    If frmDialog.bSilentMode = False Then
                        Dim pdfProcessFinalResultsData As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" """ & tempPdfDirectory & "final_placings.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Head Judge's Report.pdf""")
                        pdfProcessFinalResultsData.WindowStyle = ProcessWindowStyle.Hidden

                        Try
                            If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Head Judge's Report.pdf") = True Then
                                File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Head Judge's Report.pdf")
                            End If
                        Catch ex As System.Exception
                            bOK = False
                            MessageBox.Show("Error creating Head Judge's Report PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try

                        If bOK = True Then
                            Try

                                Dim pdfproc As Process
                                pdfproc = Process.Start(pdfProcessFinalResultsData)
                                pdfproc.WaitForExit()
                                pdfproc.Dispose()

                                iDocCreateCurrent += 1
                                If frmDialog.bSilentMode = False Then
                                    UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                End If
                            Catch ex As System.Exception
                                MessageBox.Show("Error creating Head Judge's Report PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        Else
                            bOK = True
                        End If


                        Dim pdfProcessMCSheet As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" --page-offset -1 """ & tempPdfDirectory & "mc_sheet.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - MC Sheet.pdf""")
                        pdfProcessMCSheet.WindowStyle = ProcessWindowStyle.Hidden

                        Try
                            If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - MC Sheet.pdf") = True Then
                                File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - MC Sheet.pdf")
                            End If
                        Catch ex As System.Exception
                            bOK = False
                            MessageBox.Show("Error creating MC Sheet PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try

                        If bOK = True Then
                            Try

                                Dim pdfproc As Process
                                pdfproc = Process.Start(pdfProcessMCSheet)
                                pdfproc.WaitForExit()
                                pdfproc.Dispose()

                                iDocCreateCurrent += 1
                                If frmDialog.bSilentMode = False Then
                                    UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                End If
                            Catch ex As System.Exception
                                MessageBox.Show("Error creating MC Sheet PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        Else
                            bOK = True
                        End If

                        Dim pdfProcessExpFinalsSheet As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" --page-offset -1 """ & tempPdfDirectory & "exp_finals_sheet.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Expeditor Finals Sheet.pdf""")
                        pdfProcessExpFinalsSheet.WindowStyle = ProcessWindowStyle.Hidden

                        Try
                            If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Expeditor Finals Sheet.pdf") = True Then
                                File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Expeditor Finals Sheet.pdf")
                            End If
                        Catch ex As System.Exception
                            bOK = False
                            MessageBox.Show("Error creating Expeditor Finals Sheet PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try

                        If bOK = True Then
                            Try

                                Dim pdfproc As Process
                                pdfproc = Process.Start(pdfProcessExpFinalsSheet)
                                pdfproc.WaitForExit()
                                pdfproc.Dispose()

                                iDocCreateCurrent += 1
                                If frmDialog.bSilentMode = False Then
                                    UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                End If
                            Catch ex As System.Exception
                                MessageBox.Show("Error creating Expeditor Finals Sheet PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        Else
                            bOK = True
                        End If

                        If frmMain.bIFBBProMode = False Then
                            ' This is the same crossovers.html under the finals name, so with both
                            ' bPrejudging and bFinals set the report is converted twice.
                            Dim pdfProcessFinalCrossovers As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Landscape --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" """ & tempPdfDirectory & "crossovers.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Crossover Conflict Report (Finals).pdf""")
                            pdfProcessFinalCrossovers.WindowStyle = ProcessWindowStyle.Hidden

                            Try
                                If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Crossover Conflict Report (Finals).pdf") = True Then
                                    File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - " & "Crossover Conflict Report (Finals).pdf")
                                End If
                            Catch ex As System.Exception
                                bOK = False
                                MessageBox.Show("Error creating Crossover Conflict Report PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try

                            If bOK = True Then
                                Try

                                    Dim pdfproc As Process
                                    pdfproc = Process.Start(pdfProcessFinalCrossovers)
                                    pdfproc.WaitForExit()
                                    pdfproc.Dispose()

                                    iDocCreateCurrent += 1
                                    If frmDialog.bSilentMode = False Then
                                        UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                    End If
                                Catch ex As System.Exception
                                    MessageBox.Show("Error creating Crossover Conflict Report PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            Else
                                bOK = True
                            End If
                        End If
                    End If
                    ' The overall placings PDF is named "Final Placings with Overalls" normally
                    ' and "Final Results" in bIFBBProMode; the delete and the error messages
                    ' follow the same split.
                    If bOverallScorecardOutput = True Then
                        Dim pdfProcessFinalResultsDataWithOveralls As ProcessStartInfo
                        If frmMain.bIFBBProMode = False Then
                            pdfProcessFinalResultsDataWithOveralls = New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" """ & tempPdfDirectory & "final_placings_overalls.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Placings with Overalls.pdf""")
                        Else
                            pdfProcessFinalResultsDataWithOveralls = New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access --footer-font-size 9 --footer-center ""Page [page] of [topage]"" """ & tempPdfDirectory & "final_placings_overalls.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Results.pdf""")
                        End If
                        pdfProcessFinalResultsDataWithOveralls.WindowStyle = ProcessWindowStyle.Hidden

                        Try
                            If frmMain.bIFBBProMode = False Then
                                If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Placings with Overalls.pdf") = True Then
                                    File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Placings with Overalls.pdf")
                                End If
                            Else
                                If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Results.pdf") = True Then
                                    File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Results.pdf")
                                End If
                            End If
                        Catch ex As System.Exception
                            bOK = False
                            If frmMain.bIFBBProMode = False Then
                                MessageBox.Show("Error creating Final Placings with Overalls PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Else
                                MessageBox.Show("Error creating Final Results PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End Try

                        If bOK = True Then
                            Try
                                Dim pdfproc As Process
                                pdfproc = Process.Start(pdfProcessFinalResultsDataWithOveralls)
                                pdfproc.WaitForExit()
                                pdfproc.Dispose()

                                iDocCreateCurrent += 1
                                If frmDialog.bSilentMode = False Then
                                    UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                End If
                            Catch ex As System.Exception
                                If frmMain.bIFBBProMode = False Then
                                    MessageBox.Show("Error creating Final Placings with Overalls PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    MessageBox.Show("Error creating Final Results PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            End Try
                        Else
                            bOK = True
                        End If

                    End If


                    If frmMain.bIFBBProMode = False Then
                        'For non-IFBB Pro modes, export overall scorecards
                        If frmDialog.bSilentMode = False Then
                            ' Overall scorecards are converted from overall_scorecards.html,
                            ' outside bIFBBProMode and only when not silent.
                            Dim pdfProcessOverallScorecards As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Landscape --page-size Letter --print-media-type --enable-local-file-access """ & tempPdfDirectory & "overall_scorecards.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Overall Scorecards.pdf""")
                            pdfProcessOverallScorecards.WindowStyle = ProcessWindowStyle.Hidden

                            Try
                                If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Overall Scorecards.pdf") = True Then
                                    File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Overall Scorecards.pdf")
                                End If
                            Catch ex As System.Exception
                                bOK = False
                                MessageBox.Show("Error creating Overall Judges Scorecards PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try

                            If bOK = True Then
                                Try
                                    Dim pdfproc As Process
                                    pdfproc = Process.Start(pdfProcessOverallScorecards)
                                    pdfproc.WaitForExit()
                                    pdfproc.Dispose()

                                    iDocCreateCurrent += 1
                                    If frmDialog.bSilentMode = False Then
                                        UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                    End If
                                Catch ex As System.Exception
                                    MessageBox.Show("Error creating Overall Judges Scorecards PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            Else
                                bOK = True
                            End If
                        End If

                    Else
                        'For IFBB Pro mode, export final scorecards for combined men's open/women's fitness calculations
                        If bOverallClassesSplit = True And frmDialog.bSilentMode = False Then
                            ' In bIFBBProMode the split-class finals scorecards are converted from
                            ' scorecards.html under the Final Scorecards name.
                            Dim pdfProcessFinalScorecards As New ProcessStartInfo(PDFcreator, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access """ & tempPdfDirectory & "scorecards.html"" """ & (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Scorecards.pdf""")
                            pdfProcessFinalScorecards.WindowStyle = ProcessWindowStyle.Hidden

                            Try
                                If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Scorecards.pdf") = True Then
                                    File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - Final Scorecards.pdf")
                                End If
                            Catch ex As System.Exception
                                bOK = False
                                MessageBox.Show("Error creating Final Scorecards PDF: " & vbCrLf & vbCrLf & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try

                            If bOK = True Then
                                Try
                                    Dim pdfproc As Process
                                    pdfproc = Process.Start(pdfProcessFinalScorecards)
                                    pdfproc.WaitForExit()
                                    pdfproc.Dispose()

                                    iDocCreateCurrent += 1
                                    If frmDialog.bSilentMode = False Then
                                        UpdateProgressBar(pbProgress, iDocCount, iDocCreateCurrent)
                                    End If
                                Catch ex As System.Exception
                                    MessageBox.Show("Error creating Final Scorecards PDF: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            Else
                                bOK = True
                            End If

                        End If

                        'Save final text file for IFBB Pro results
                        If frmMain.bIFBBProMode = True And bFinals = True And iAthletesNeedOverallScore = 0 And bPartial = False And (frmDialog.bSilentMode = True Or frmMain.bNPCAdminMode = True) Then
                            ' The results text file joins, in order, the contest header table, the
                            ' desktop table, the mobile table and the head judge block. It is
                            ' written only when no split-class athlete lacks an overall score, the
                            ' run is full, and the run is silent or in bNPCAdminMode. Any failure
                            ' is swallowed, so no message appears.
                            Try
                                If File.Exists((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - IFBB Pro League Results.txt") = True Then
                                    File.Delete((IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - IFBB Pro League Results.txt")
                                End If

                                ' An existing results file was deleted just above, and a new
                                ' StreamWriter with append False creates the file fresh.
                                Dim strOutputFile As String = (IIf(strOutputFolder.EndsWith("\") = True, strOutputFolder, strOutputFolder & "\")).ToString & strContestName & " - IFBB Pro League Results.txt"
                                Dim swList2 As New System.IO.StreamWriter(strOutputFile, False)
                                swList2.Write(sbIFBBProFinalPlacings.ToString)
                                swList2.Write(sbProDesktopTable.ToString)
                                swList2.Write(sbProMobileTable.ToString)
                                swList2.Write(sbHeadJudgeReport.ToString)
                                swList2.Close()
                                swList2 = Nothing
                            Catch ex As System.Exception
                            End Try
                        End If
                    End If
                End If
            Else
                MessageBox.Show("Error creating PDF reports: Cannot find PDF System Files", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' Outside silent mode the temp folder is deleted, unless DEBUG_DOCUMENTS is "1", in
            ' which case its path goes to the clipboard and the folder stays. Silent runs leave
            ' the folder in place, and errors here are swallowed.
            Try
                If frmDialog.bSilentMode = False Then
                    If frmMain.slEventSettings.Item("DEBUG_DOCUMENTS") = "1" Then
                        Clipboard.Clear()
                        Clipboard.SetText(tempPdfDirectory)
                        MessageBox.Show("Temp Path Copied!", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        Directory.Delete(tempPdfDirectory, True)
                    End If
                End If
            Catch ex As System.Exception
            End Try
        End If

        ' The dialog receives the number of documents actually produced, which can be lower than
        ' iDocCount when files were locked or conversions failed.
        frmDialog.iDocsCreated = iDocCreateCurrent

        ' The bar is forced to full, 1 of 1, at the end whatever the counts reached.
        If frmDialog.bSilentMode = False Then
            UpdateProgressBar(pbProgress, 1, 1)
        End If
    End Sub


End Module
