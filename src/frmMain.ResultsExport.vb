Imports System.IO
Imports ValroDex.clsResults

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Export Results Data"
	'Export Results Data
    Private Function ExportResultsCSV(Optional ByVal strFileSpec As String = "", Optional ByVal bIncludeEmail As Boolean = False, Optional ByVal bSilent As Boolean = False, Optional ByVal bAwardsList As Boolean = False) As Boolean
        ' Writes the contest's results to a UTF-8 CSV file, one block per class in show order.
        ' There are three layouts: full results with scores, placings and the overall and pro-card
        ' award columns; an awards list of placed athletes only; or a test judge report that
        ' compares each test judge's placing with the official one. The export is refused unless
        ' every registration has a score, and in pro mode the open bodybuilding and women's
        ' fitness rows must also have an overall score. In test judge mode the database is updated
        ' before reading: single-entrant classes get a test placing of 1 from every judge, and
        ' blank test placings become 0. Per-athlete values come from clsResults.GetContestResult,
        ' and the function returns True only when the file was written.
        Dim bResult As Boolean = False
        ' One reader variable is reused for every query, so each loop must close it before the
        ' next ExecuteReader on the same connection can run.
        Dim oReader As OleDb.OleDbDataReader = Nothing
        Dim objCmd As OleDb.OleDbCommand
        Dim objResults As New clsResults
        Dim objContestResult As clsResults.ContestResult
        ' Keyed by a running Integer, so classes come out in the order they are first met in
        ' ShowSortOrder; the values are the trimmed class names.
        Dim slClassGroupList As New SortedList
        Dim strClassGroupLast As String = ""
        Dim strResultsSpec As String = ""
        Dim bFileOK As Boolean = True
		Dim iTotalNonPrizeRecords As Integer = 0
		Dim iClassListCount As Integer = 0
        Dim txtSW As StreamWriter
        Dim iClassCount As Integer = 0
        Dim intOverallCount As Integer = 0
        Dim iPrizes As Integer = 0
        Dim strReportData As String = ""
        Dim strPlacing As String
        Dim strTotalScore As String
        Dim strOverallPrize As String
        ' Test judges keyed by the id that forms the TestJudge_<id> column names, with the judge's
        ' name as the value used in the totals rows.
        Dim slJudges As New SortedList
        Dim bTestJudge_Mode As Boolean
        Dim sLine As String = ""
        Dim iJudgeCounter As Integer = 0
        ' Award counts per class, keyed by trimmed upper-case class name; filled only for an
        ' awards list and read only in that layout.
        Dim sClassAwards As SortedList = Nothing
        Dim iMaleClassicOpenDeviation As Integer = 0
        Dim sInc As Double = 0
        Dim t_strOverallPrize As String
        ' Per judge, the sum of absolute placing differences for the class currently being
        ' written; it is replaced with a new list at each class.
        Dim slMaleClassicOpenJudgeDeviationList As SortedList
        ' Per judge, the running sum of per-class evaluation percentages, averaged over all
        ' classes at the end of the report.
        Dim sMaleClassicOpenJudgeEvaluationTotals As SortedList
        Dim dMaleClassicOpenJudgeEvaluationTotal As Double = 0
        Dim s As String
        Dim ds As DateTime

        'Are we exporting Results data from the New Prejudging Database or the Old IFBB Pro Database?
        bTestJudge_Mode = False
        ' The test judge report is offered only in admin mode, never in a silent run, and only
        ' when at least one test judge is returned; otherwise a normal export follows.
        If bNPCAdminMode And Not bSilent Then
            slJudges = GetTestJudges(True)
            If slJudges.Count > 0 Then
                If MessageBox.Show("Export Test Judge Report?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    bTestJudge_Mode = True
                End If
            End If
        End If

        objCmd = New OleDb.OleDbCommand
        OleDbCheckConnection()

        'mw_dblog(act as text, user as text, desctext as text)
        Call mw_DBLog("EXPORT RESULTS", "", "")

        'Do we have all scores entered?
        objCmd.Connection = cnEventFile
        ' Counts registrations whose score is 0, which includes blank or non-numeric scores
        ' because VAL returns 0 for them. If this query fails, every registration is counted
        ' instead, so any rows at all block the export. If that query fails too, the count becomes
        ' -1, which also blocks it.
        Try
            objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE VAL([ValroDex_Score]) = 0"
            oReader = objCmd.ExecuteReader
            While oReader.Read
                iTotalNonPrizeRecords += 1
            End While
            oReader.Close()
        Catch objException As Exception
            Try
                iTotalNonPrizeRecords = 0
                objCmd.CommandText = "SELECT * FROM [MW_Registrations]"
                oReader = objCmd.ExecuteReader
                While oReader.Read
                    iTotalNonPrizeRecords += 1
                End While
                oReader.Close()
            Catch objException2 As Exception
                iTotalNonPrizeRecords = -1
                'Must be pre-2003 Athletics.mdb
            End Try
        End Try
        ' A failure inside either Try can leave the reader open, so it is closed once more here
        ' and any error from closing is ignored.
        If Not oReader Is Nothing Then
            Try
                oReader.Close()
            Catch objException As Exception

            End Try
        End If


        If bTestJudge_Mode Then
            Dim bNewClassic As Boolean = True

            ' Collects the distinct open-division class names in the men's classic physique group
            ' from MW_Classes; a repeated name only sets the flag and is not added twice.
            Dim sNewClassicOpenOnly As New SortedList
            objCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = 'MEN''S CLASSIC PHYSIQUE' AND [ClassName] LIKE 'Open%'"
            oReader = objCmd.ExecuteReader
            While oReader.Read
                If sNewClassicOpenOnly.ContainsKey(Trim(oReader.Item("ClassName").ToString)) Then
                    bNewClassic = True
                Else
                    sNewClassicOpenOnly.Add(Trim(oReader.Item("ClassName").ToString), Trim(oReader.Item("ClassName").ToString))
                End If
            End While
            oReader.Close()

            ' Counts eligible athletes per class code, leaving out rows scored 999 or 888. The
            ' query in the second branch excludes the men's classic physique open classes, which
            ' are counted by division further down.
            Dim sSQL_Classes As String = ""
            Dim sAllClassesLine As New SortedList
            If Not bNewClassic Then
                'Pre-2024 logic
                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE (VAL([ValroDex_Score]) <> 999 AND VAL([ValroDex_Score]) <> 888) ORDER BY [ShowSortOrder] ASC"
            Else
                'Top 3 Only Digital Format Logic
                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] NOT LIKE 'Men''s Classic Physique - Open%' AND (VAL([ValroDex_Score]) <> 999 AND VAL([ValroDex_Score]) <> 888) ORDER BY [ShowSortOrder] ASC"
            End If
            oReader = objCmd.ExecuteReader
            While oReader.Read
                ' First sighting of a class code stores 1; later rows add one to the stored count.
                If Not sAllClassesLine.ContainsKey(oReader.Item("CPA_Class_Code").ToString) Then
                    sAllClassesLine.Add(oReader.Item("CPA_Class_Code").ToString, 1)
                Else
                    sAllClassesLine.Item(oReader.Item("CPA_Class_Code").ToString) = CInt(Val(sAllClassesLine.Item(oReader.Item("CPA_Class_Code").ToString))) + 1
                End If
            End While
            oReader.Close()

            ' Builds an OR list of every class code with exactly one eligible athlete. For
            ' example, code A with 1 athlete and code B with 3 gives only [CPA_Class_Code] = 'A'.
            For Each sidItem As DictionaryEntry In sAllClassesLine
                If sidItem.Value = 1 Then
                    If Not Trim(sSQL_Classes) = "" Then sSQL_Classes &= " OR "
                    sSQL_Classes &= "[CPA_Class_Code] = '" & Trim(MSAccessSafe(sidItem.Key, True)) & "'"
                End If
            Next


            ' Every test judge is credited with placing 1 for the lone athlete in those classes,
            ' so a single-entrant class adds no deviation. The update is skipped when no class
            ' qualifies, which would otherwise leave an empty WHERE clause.
            If Not Trim(sSQL_Classes) = "" Then
                For Each sid_Judge As DictionaryEntry In slJudges
                    objCmd.CommandText = "UPDATE [MW_Registrations] SET [TestJudge_" & Trim(sid_Judge.Key) & "] = '1' WHERE (" & sSQL_Classes & ")"
                    objCmd.ExecuteNonQuery()
                Next
            End If


            'List Classes with count of 1
            If bNewClassic Then
                ' Same single-entrant rule per open division. Rows are matched on the full class
                ' name, built from the group prefix and the division name, so a division named
                ' 'Open A' matches CPA_Class 'Men's Classic Physique - Open A'.
                sAllClassesLine = New SortedList
                For Each sid_MensClassicOpenDivision As DictionaryEntry In sNewClassicOpenOnly
                    objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = 'Men''s Classic Physique - " & Trim(MSAccessSafe(sid_MensClassicOpenDivision.Key, True)) & "' AND (VAL([ValroDex_Score]) <> 999 AND VAL([ValroDex_Score]) <> 888) ORDER BY [ShowSortOrder] ASC"
                    oReader = objCmd.ExecuteReader
                    While oReader.Read
                        If Not sAllClassesLine.ContainsKey(Trim(sid_MensClassicOpenDivision.Key)) Then
                            sAllClassesLine.Add(Trim(sid_MensClassicOpenDivision.Key), 1)
                        Else
                            sAllClassesLine.Item(Trim(sid_MensClassicOpenDivision.Key)) += 1
                        End If
                    End While
                    oReader.Close()
                Next
                ' Only divisions with exactly one eligible athlete get a test placing of 1 from
                ' every judge; divisions with no rows never enter the list.
                For Each sidItem As DictionaryEntry In sAllClassesLine
                    If sidItem.Value = 1 Then
                        For Each sid_Judge As DictionaryEntry In slJudges
                            objCmd.CommandText = "UPDATE [MW_Registrations] SET [TestJudge_" & Trim(sid_Judge.Key) & "] = '1' WHERE ([CPA_Class] = 'Men''s Classic Physique - " & Trim(MSAccessSafe(sidItem.Key, True)) & "' AND (VAL([ValroDex_Score]) <> 999 AND VAL([ValroDex_Score]) <> 888))"
                            objCmd.ExecuteNonQuery()
                        Next
                    End If
                Next
            End If

            ' Any test placing still blank after the updates above is stored as '0' for that
            ' judge.
            For Each sid_Judge As DictionaryEntry In slJudges
                objCmd.CommandText = "UPDATE [MW_Registrations] SET [TestJudge_" & Trim(sid_Judge.Key) & "] = '0' WHERE [TestJudge_" & Trim(sid_Judge.Key) & "] = ''"
                objCmd.ExecuteNonQuery()
            Next

        ElseIf bAwardsList Then
            ' Class award counts are loaded only for the awards list, and only when the test judge
            ' report was not chosen.
            sClassAwards = GetClassAwardsData()
        End If

        'Pro Model Only:
        If bIFBBProMode Then
            ' In pro mode, the missing-score count also includes open bodybuilding and women's
            ' fitness rows whose overall score is 0. On a query error the counter is reset and
            ' replaced by the count of all rows in those classes, or by -1 if that query fails
            ' too.
            Try
                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE VAL([ValroDex_Overall_Score]) = 0 AND ([CPA_Class] = 'Men''s Bodybuilding - Open' OR [CPA_Class] LIKE 'Women''s Fitness%')"
                oReader = objCmd.ExecuteReader
                While oReader.Read
                    iTotalNonPrizeRecords += 1
                End While
                oReader.Close()
            Catch objException As Exception
                Try
                    iTotalNonPrizeRecords = 0
                    objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE ([CPA_Class] = 'Men''s Bodybuilding - Open' OR [CPA_Class] LIKE 'Women''s Fitness%')"
                    oReader = objCmd.ExecuteReader
                    While oReader.Read
                        iTotalNonPrizeRecords += 1
                    End While
                    oReader.Close()
                Catch objException2 As Exception
                    iTotalNonPrizeRecords = -1
                    'Must be pre-2003 Athletics.mdb
                End Try
            End Try
            If Not oReader Is Nothing Then
                Try
                    oReader.Close()
                Catch objException As Exception

                End Try
            End If
        End If


        ' The export proceeds only when the count is exactly 0; a positive count or -1 goes to the
        ' error message at the end.
        If iTotalNonPrizeRecords = 0 Then
            'Get filename
            If Trim(strFileSpec) = "" Then
                Dim oSaveFileDialog As New SaveFileDialog
                Dim strOutputPath As String

                strOutputPath = ""
                With oSaveFileDialog
                    .Filter = "CSV File|*.csv"
                    If bTestJudge_Mode Then
                        .Title = "Test Judge Report"
                    Else
                        If Not bAwardsList Then
                            .Title = "Export Results"
                        Else
                            .Title = "Export Awards List"
                        End If
                    End If
                    ' A configured output folder is used only if it is non-blank and exists;
                    ' otherwise the dialog opens on the desktop.
                    strOutputPath = GetOutputPath()
                    If Not Trim(strOutputPath) = "" And Directory.Exists(strOutputPath) Then
                        .InitialDirectory = strOutputPath
                    Else
                        'Business as Usual
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    End If
                    .OverwritePrompt = True
                    If bTestJudge_Mode Then
                        ' The suggested name is the contest name plus the report type; the
                        ' dialog's filter supplies the .csv extension.
                        .FileName = slEventSettings.Item("ContestName") & " - Test Judge Report"
                    Else
                        If Not bAwardsList Then
                            .FileName = slEventSettings.Item("ContestName") & " - Results"
                        Else
                            .FileName = slEventSettings.Item("ContestName") & " - Awards List"
                        End If
                    End If
                    ' If the user cancels, strResultsSpec stays empty, so nothing is written and
                    ' the function returns False.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        strResultsSpec = .FileName
                    Else
                        'User Canceled
                    End If
                End With
                oSaveFileDialog = Nothing
            Else
                'From script parameter
                strResultsSpec = strFileSpec
            End If

            If Not Trim(strResultsSpec) = "" Then
                ' The existing file is deleted first. If deletion fails, bFileOK blocks all
                ' writing and the result stays False; the error is shown only in a non-silent run.
                If File.Exists(strResultsSpec) Then
                    Try
                        File.Delete(strResultsSpec)
                    Catch objException As Exception
                        bFileOK = False
                        If Not bSilent Then
                            MessageBox.Show("Error Overwriting CSV File: " & vbCrLf & vbCrLf &
                            objException.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                    End Try
                End If

                If bFileOK Then
                    ' Overwrite mode with Encoding.UTF8, which writes a byte-order mark at the
                    ' start of the file.
                    txtSW = New StreamWriter(strResultsSpec, False, System.Text.Encoding.UTF8)

                    s = ""
                    ' If the stored contest date is not exactly yyyy-MM-dd, ds keeps
                    ' DateTime.MinValue and the title shows January 1, 0001.
                    DateTime.TryParseExact(GetContestDate(), "yyyy-MM-dd", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None, ds)
                    ' Title row: the quoted contest name and date in the first field, followed by
                    ' seven empty fields. It is followed by a row of eight empty fields as a
                    ' spacer.
                    txtSW.WriteLine("""" & slEventSettings.Item("ContestName") & " (" & Format(ds, "MMMM d, yyyy") & ")" & """,""""," &
                                """"",""""," &
                                """"",""""," &
                                """""")

                    txtSW.WriteLine("""""," & _
                                """"",""""," & _
                                """"",""""," & _
                                """"",""""")

                    objCmd = New OleDb.OleDbCommand
                    OleDbCheckConnection()

                    objCmd.Connection = cnEventFile

                    ' objResults must share the event connection and pro mode before
                    ' GetContestResult is called for each row below.
                    With objResults
                        .objConn = cnEventFile
                        .bRosterOnly = False
                        .bIFBBProMode = bIFBBProMode
                    End With

                    ' One pass over all registrations in show order builds the class list, adding
                    ' an entry each time the trimmed CPA_Class differs from the previous row's. If
                    ' a class's rows are not contiguous in ShowSortOrder, the class gets a second
                    ' entry and a second block.
                    objCmd.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC"
                    oReader = objCmd.ExecuteReader
                    While oReader.Read
                        If Not Trim(strClassGroupLast) = Trim(oReader.Item("CPA_Class").ToString) Then
                            iClassCount += 1
                            strClassGroupLast = Trim(oReader.Item("CPA_Class").ToString)
                            slClassGroupList.Add(iClassCount, strClassGroupLast)
                        End If
                    End While
                    oReader.Close()

                    ' Both lists start empty before the loop, so the first class writes no totals
                    ' row.
                    slMaleClassicOpenJudgeDeviationList = New SortedList
                    sMaleClassicOpenJudgeEvaluationTotals = New SortedList
                    intOverallCount = 0

                    ' Each entry produces a header row, a column header row, then one row per
                    ' athlete in the class.
                    For Each sidEntry As DictionaryEntry In slClassGroupList
                        If bTestJudge_Mode Then
                            ' Totals for the class just finished are written when the next class
                            ' begins. This works because the deviation list and intOverallCount
                            ' still hold that class's values until they are reset below.
                            If slMaleClassicOpenJudgeDeviationList.Count > 0 Then
                                sLine = """Test Judge Totals"",""""," & _
                                    """"",""""," & _
                                    """"","""""
                                ' The maximum possible deviation for the class's eligible athlete
                                ' count yields the increment used per unit of error; a NaN
                                ' increment is treated as 0.
                                iMaleClassicOpenDeviation = TestJudge_CalculateMaxDeviations(intOverallCount)
                                sInc = TestJudge_CalculateIncrement(iMaleClassicOpenDeviation)
                                If Double.IsNaN(sInc) Then
                                    sInc = 0
                                End If
                                For Each sid_Judge As DictionaryEntry In slJudges
                                    ' The evaluation is 100 minus ceiling(deviation / 2) ×
                                    ' increment × 100, then clamped at 0. For example, a total
                                    ' deviation of 5 with increment 0.1 gives ceiling(2.5) = 3,
                                    ' then 3 × 0.1 = 0.3, so the score is 100 − 30 = 70.
                                    dMaleClassicOpenJudgeEvaluationTotal = (Math.Ceiling(CInt(Val(slMaleClassicOpenJudgeDeviationList.Item(sid_Judge.Key))) / 2) * sInc)
                                    dMaleClassicOpenJudgeEvaluationTotal = (100 - (dMaleClassicOpenJudgeEvaluationTotal * 100))

                                    If Double.IsNaN(dMaleClassicOpenJudgeEvaluationTotal) Then
                                        dMaleClassicOpenJudgeEvaluationTotal = 100
                                    End If
                                    If dMaleClassicOpenJudgeEvaluationTotal < 0 Then
                                        dMaleClassicOpenJudgeEvaluationTotal = 0
                                    End If
                                    ' Each class's evaluation is added to the judge's running
                                    ' total, which feeds the final average.
                                    If sMaleClassicOpenJudgeEvaluationTotals.ContainsKey(sid_Judge.Key) Then
                                        sMaleClassicOpenJudgeEvaluationTotals.Item(sid_Judge.Key) = Val(sMaleClassicOpenJudgeEvaluationTotals.Item(sid_Judge.Key)) + dMaleClassicOpenJudgeEvaluationTotal
                                    Else
                                        sMaleClassicOpenJudgeEvaluationTotals.Add(sid_Judge.Key, dMaleClassicOpenJudgeEvaluationTotal)
                                    End If

                                    ' Each judge fills four columns: an empty separator, the
                                    ' judge's name in proper case, the class's total deviation,
                                    ' and the evaluation rounded to two places.
                                    sLine &= ",""""" & _
                                        ",""" & StrConv(Trim(sid_Judge.Value).ToLower, VbStrConv.ProperCase) & """," & _
                                        """" & CInt(Val(slMaleClassicOpenJudgeDeviationList.Item(sid_Judge.Key))) & """," & _
                                        """" & Math.Round(dMaleClassicOpenJudgeEvaluationTotal, 2) & """"
                                Next
                                txtSW.WriteLine(sLine)
                                txtSW.WriteLine("")
                            End If
                        End If

                        ' Reset after the previous class's totals are written, so the new class
                        ' starts counting from zero.
                        slMaleClassicOpenJudgeDeviationList = New SortedList
                        intOverallCount = 0

                        'Class Group Header Line
                        txtSW.WriteLine("""" & sidEntry.Value & """,""""," & _
                                """"",""""," & _
                                """"",""""," & _
                                """"",""""")

                        'Judge's Number
                        If bTestJudge_Mode Then
                            ' The test judge header repeats four columns per judge, numbered from
                            ' 1 in slJudges key order, so they line up with the per-athlete rows.
                            iJudgeCounter = 0
                            sLine = """#"",""First Name"",""Last Name"",""Country"",""Score"",""Placing"""
                            For Each sid_judge As DictionaryEntry In slJudges
                                iJudgeCounter += 1
                                sLine &= ",""""" & _
                                    ",""Test Judge #" & iJudgeCounter & """" & _
                                    ",""Dev""" & _
                                    ",""Eval"""
                            Next
                            txtSW.WriteLine(sLine)
                        Else
                            ' The results header ends with two unnamed columns that hold the
                            ' overall and pro-card awards; the awards list keeps only the first
                            ' four columns.
                            If Not bAwardsList Then
                                If bIncludeEmail Then
                                    txtSW.WriteLine("""#"",""First Name"",""Last Name"",""Email Address"",""Country"",""Score"",""Placing"","""",""""")
                                Else
                                    txtSW.WriteLine("""#"",""First Name"",""Last Name"",""Country"",""Score"",""Placing"","""",""""")
                                End If
                            Else
                                txtSW.WriteLine("""#"",""First Name"",""Last Name"",""Country""")
                            End If
                        End If

                        iClassListCount = 0

                        ' The awards list is sorted by athlete number. The other layouts sort by
                        ' score, and in pro mode by overall score first, which keeps official
                        ' placings in order. Both awards-list queries are the same.
                        If Not bTestJudge_Mode And bAwardsList Then
                            If bIFBBProMode Then
                                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = '" & MSAccessSafe(Trim(sidEntry.Value), True) & "' ORDER BY VAL([CPA_Athlete_Number]) ASC"
                            Else
                                'Must be sorting IFBB Pro or other
                                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = '" & MSAccessSafe(Trim(sidEntry.Value), True) & "' ORDER BY VAL([CPA_Athlete_Number]) ASC"
                            End If
                        Else
                            If bIFBBProMode Then
                                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = '" & MSAccessSafe(Trim(sidEntry.Value), True) & "' ORDER BY VAL([ValroDex_Overall_Score]) ASC, VAL([ValroDex_Score]) ASC"
                            Else
                                'Must be sorting IFBB Pro or other
                                objCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = '" & MSAccessSafe(Trim(sidEntry.Value), True) & "' ORDER BY VAL([ValroDex_Score]) ASC"
                            End If
                        End If
                        oReader = objCmd.ExecuteReader

                        While oReader.Read()
                            strOverallPrize = ""
                            t_strOverallPrize = ""
                            ' GetContestResult supplies the display score, the placing and the
                            ' award flags for this registration ID. The two award columns are
                            ' filled only when the matching flag is set.
                            objContestResult = objResults.GetContestResult(oReader.Item("ID").ToString, False, "")
                            strTotalScore = objContestResult.strTotalScore
                            strPlacing = objContestResult.strPlacing
                            If objContestResult.bOverall Then
                                strOverallPrize = "OVERALL"
                            End If
                            If objContestResult.bIFBBProCard Then
                                t_strOverallPrize = "IFBB PRO"
                            End If

                            ' Athletes scored 999 or 888 are not counted in the class size used
                            ' for the maximum deviation.
                            If Not Trim(oReader.Item("ValroDex_Score").ToString) = "999" And Not Trim(oReader.Item("ValroDex_Score").ToString) = "888" Then intOverallCount += 1

                            ' Test judge row: the athlete's details, then four columns per judge
                            ' holding that judge's placing and its deviation from the official
                            ' placing.
                            If bTestJudge_Mode Then
                                sLine = """" & oReader.Item("CPA_Athlete_Number").ToString.Replace("""", """""") & """," & _
                                    """" & oReader.Item("First_Name").ToString.Replace("""", """""") & """," & _
                                    """" & oReader.Item("Last_Name").ToString.Replace("""", """""") & """," & _
                                    """" & oReader.Item("Address_Country").ToString.Replace("""", """""") & """," & _
                                    """" & strTotalScore.Replace("""", """""") & """," & _
                                    """" & strPlacing & """"
                                For Each sid_judge As DictionaryEntry In slJudges
                                    iPrizes = 0
                                    ' Deviation is the absolute difference between the official
                                    ' and test placings; official 2 and test 4 gives 2. A
                                    ' non-numeric value reads as 0 through Val.
                                    iPrizes = CInt(Val(strPlacing)) - CInt(Val(oReader.Item("TestJudge_" & sid_judge.Key)))
                                    If iPrizes < 0 Then iPrizes = iPrizes * -1
                                    sLine &= ",""""" & _
                                        ",""" & CInt(Val(oReader.Item("TestJudge_" & sid_judge.Key))) & """," & _
                                        """" & iPrizes & ""","""""
                                    ' The deviation is added to the judge's class total, which is
                                    ' used by the totals row.
                                    If slMaleClassicOpenJudgeDeviationList.ContainsKey(sid_judge.Key) Then
                                        slMaleClassicOpenJudgeDeviationList.Item(sid_judge.Key) = CInt(Val(slMaleClassicOpenJudgeDeviationList.Item(sid_judge.Key))) + iPrizes
                                    Else
                                        slMaleClassicOpenJudgeDeviationList.Add(sid_judge.Key, iPrizes)
                                    End If
                                Next
                                txtSW.WriteLine(sLine)
                            Else
                                'Place in 1-2-3-4-5 Order
                                If Not bAwardsList Then
                                    ' Fields are quoted and embedded double quotes are doubled, so
                                    ' names containing commas or quotes stay in one CSV field.
                                    If bIncludeEmail Then
                                        txtSW.WriteLine("""" & oReader.Item("CPA_Athlete_Number").ToString.Replace("""", """""") & """," & _
                                            """" & oReader.Item("First_Name").ToString.Replace("""", """""") & """," & _
                                            """" & oReader.Item("Last_Name").ToString.Replace("""", """""") & """," & _
                                            """" & oReader.Item("Email_Address").ToString.Replace("""", """""") & """," & _
                                            """" & oReader.Item("Address_Country").ToString.Replace("""", """""") & """," & _
                                            """" & strTotalScore.Replace("""", """""") & """," & _
                                            """" & strPlacing & """," & _
                                            """" & strOverallPrize.Replace("""", """""") & """," & _
                                            """" & t_strOverallPrize.Replace("""", """""") & """")
                                    Else
                                        txtSW.WriteLine("""" & oReader.Item("CPA_Athlete_Number").ToString.Replace("""", """""") & """," & _
                                            """" & oReader.Item("First_Name").ToString.Replace("""", """""") & """," & _
                                                """" & oReader.Item("Last_Name").ToString.Replace("""", """""") & """," & _
                                                """" & oReader.Item("Address_Country").ToString.Replace("""", """""") & """," & _
                                                """" & strTotalScore.Replace("""", """""") & """," & _
                                                """" & strPlacing & """," & _
                                                """" & strOverallPrize.Replace("""", """""") & """," & _
                                                """" & t_strOverallPrize.Replace("""", """""") & """")
                                    End If
                                ElseIf CInt(Val(strPlacing)) > 0 And CInt(Val(strPlacing)) <= CInt(Val(sClassAwards(Trim(sidEntry.Value).ToUpper))) Then
                                    ' The awards list keeps only athletes placed from 1 up to the
                                    ' class's award count, looked up by trimmed upper-case class
                                    ' name. Placing 0 or a non-numeric placing is left out.
                                    txtSW.WriteLine("""" & oReader.Item("CPA_Athlete_Number").ToString.Replace("""", """""") & """," & _
                                        """" & oReader.Item("First_Name").ToString.Replace("""", """""") & """," & _
                                        """" & oReader.Item("Last_Name").ToString.Replace("""", """""") & """," & _
                                        """" & oReader.Item("Address_Country").ToString.Replace("""", """""") & """")
                                End If
                            End If
                        End While
                        oReader.Close()
                        ' Results and awards layouts get a blank line after each class; the test
                        ' judge layout gets its blank lines after each totals row instead.
                        If Not bTestJudge_Mode Then
                            txtSW.WriteLine("")
                        End If
                    Next

                    ' The last class has no following class to trigger its totals, so they are
                    ' written here using the same formula.
                    If bTestJudge_Mode Then
                        If slMaleClassicOpenJudgeDeviationList.Count > 0 Then
                            sLine = """Test Judge Totals"",""""," & _
                                """"",""""," & _
                                """"","""""
                            iMaleClassicOpenDeviation = TestJudge_CalculateMaxDeviations(intOverallCount)
                            sInc = TestJudge_CalculateIncrement(iMaleClassicOpenDeviation)
                            If Double.IsNaN(sInc) Then
                                sInc = 0
                            End If
                            For Each sid_Judge As DictionaryEntry In slJudges
                                dMaleClassicOpenJudgeEvaluationTotal = (Math.Ceiling(CInt(Val(slMaleClassicOpenJudgeDeviationList.Item(sid_Judge.Key))) / 2) * sInc)
                                dMaleClassicOpenJudgeEvaluationTotal = (100 - (dMaleClassicOpenJudgeEvaluationTotal * 100))

                                If Double.IsNaN(dMaleClassicOpenJudgeEvaluationTotal) Then dMaleClassicOpenJudgeEvaluationTotal = 100
                                If dMaleClassicOpenJudgeEvaluationTotal < 0 Then dMaleClassicOpenJudgeEvaluationTotal = 0
                                If sMaleClassicOpenJudgeEvaluationTotals.ContainsKey(sid_Judge.Key) Then
                                    sMaleClassicOpenJudgeEvaluationTotals.Item(sid_Judge.Key) = Val(sMaleClassicOpenJudgeEvaluationTotals.Item(sid_Judge.Key)) + dMaleClassicOpenJudgeEvaluationTotal
                                Else
                                    sMaleClassicOpenJudgeEvaluationTotals.Add(sid_Judge.Key, dMaleClassicOpenJudgeEvaluationTotal)
                                End If

                                sLine &= ",""""" & _
                                    ",""" & StrConv(Trim(sid_Judge.Value).ToLower, VbStrConv.ProperCase) & """," & _
                                    """" & CInt(Val(slMaleClassicOpenJudgeDeviationList.Item(sid_Judge.Key))) & """," & _
                                    """" & Math.Round(dMaleClassicOpenJudgeEvaluationTotal, 2) & """"
                            Next
                            txtSW.WriteLine(sLine)
                            txtSW.WriteLine("")

                        End If
                        ' The final row divides each judge's evaluation sum by the number of class
                        ' blocks and rounds it to two places. Classes that produced no totals
                        ' still count in the divisor, so totals of 70 and 90 over 3 classes give
                        ' 53.33.
                        txtSW.WriteLine("")
                        sLine = """Test Judge Evaluation"",""""," & _
                            """"",""""," & _
                            """"","""""
                        For Each sid_Judge As DictionaryEntry In slJudges
                            dMaleClassicOpenJudgeEvaluationTotal = Math.Round(Val(sMaleClassicOpenJudgeEvaluationTotals.Item(sid_Judge.Key)) / slClassGroupList.Count, 2)
                            sLine &= ",""""" & _
                                    ",""" & StrConv(Trim(sid_Judge.Value).ToLower, VbStrConv.ProperCase) & """," & _
                                    """"",""" & dMaleClassicOpenJudgeEvaluationTotal & """"
                        Next
                        txtSW.WriteLine(sLine)


                    End If

                    ' Closing flushes the writer; only after this is the export marked successful.
                    txtSW.Close()
                    bResult = True
                    ' The success prompt with the offer to open the file appears only for a
                    ' dialog-chosen path in a non-silent run; a path passed in by the caller
                    ' returns without any prompt.
                    If Trim(strFileSpec) = "" Then
                        If Not bSilent Then
                            If MessageBox.Show(IIf(bAwardsList, "Awards List", "Results Data") & " successfully exported to: " & vbCrLf & vbCrLf &
                            "'" & strResultsSpec & "'" & vbCrLf & vbCrLf & "Open file now?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                                Try
                                    Process.Start(DesktopOpenInfo(strResultsSpec))
                                Catch objException As Exception
                                    MessageBox.Show("Error opening File:" & vbCrLf & vbCrLf &
                                    objException.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                End Try
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' The wording depends on pro mode, and the count shown is the blocking counter,
            ' pluralised unless it is exactly 1.
            If Not bSilent Then
                If bIFBBProMode Then
                    MessageBox.Show("Error: All Scores must be entered to export Results data" & vbCrLf & vbCrLf & iTotalNonPrizeRecords & " Score" & IIf(iTotalNonPrizeRecords = 1, " is", "s are") & " missing", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    MessageBox.Show("Error: All prejudging scores must be entered to export Results data" & vbCrLf & vbCrLf & iTotalNonPrizeRecords & " Score" & IIf(iTotalNonPrizeRecords = 1, " is", "s are") & " missing", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
            End If
        End If
        ' True only when the CSV was written and closed; a cancelled dialog, a failed delete or
        ' missing scores all return False.
        Return bResult
    End Function
#End Region

End Class
