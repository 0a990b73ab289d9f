Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits Form

#Region "NPC News Online Export |  Approach And Walkout Music | Posing Music"
    ''' <summary>
    ''' Writes the results export and returns True only once a file has been written and closed.
    ''' bJSON picks JSON (entries with per-class placings) or CSV (one block per class). A non-blank
    ''' strFileSpec skips both the save dialog and the success message. Cancelling the dialog,
    ''' failing to delete an existing file, or refusing a CSV with missing scores all leave the
    ''' result False.
    ''' </summary>
    Private Function ExportNPCNewsOnlineData(ByVal bJSON As Boolean, Optional ByVal strFileSpec As String = "") As Boolean

        Dim fDialog As SaveFileDialog
        Dim strFileName As String = "", strOutputPath As String
        Dim rsData As OleDbDataReader
        Dim bContinue As Boolean = True
        Dim strCurrentClass As String = "", intCurrentClass As Integer = 0
        Dim strLine As String = ""
        Dim slClasses As New SortedList, intClasses As Integer = 0
        Dim slAthletes As New SortedList
        Dim colPlacers As Collection
        Dim strOverall As String
        Dim strAllAthletes As String = ""
        Dim colNoPlacings As Collection
        Dim strProData As String
        ' Total of missing scores used to gate the export. 0 allows full results; any other value
        ' makes JSON roster-only and refuses CSV. -1 means the counting queries themselves failed.
        Dim intNumMissingValroDexScores As Integer
        'Get Missing ValroDex_Score Count
        Const strAllMissingScoresSQL As String = "SELECT * FROM [MW_Registrations] " &
            "WHERE VAL([ValroDex_Score]) = 0"
        Dim cmd As New OleDbCommand
        ' Starts as False so every early exit reports failure.
        ExportNPCNewsOnlineData = False
        rsData = Nothing
        intNumMissingValroDexScores = 0

        ' Must run before cnEventFile is attached to the command, and again before the export
        ' queries further down.
        OleDbCheckConnection()
        cmd.Connection = cnEventFile
        Try
            'Get Count of All Missing Scores in Table
            cmd.CommandText = strAllMissingScoresSQL
            ' Rows whose ValroDex_Score evaluates to 0 under VAL count as missing, so a blank or
            ' non-numeric score counts the same as an explicit 0.
            rsData = cmd.ExecuteReader()
            While rsData.Read = True
                intNumMissingValroDexScores += 1
            End While
            rsData.Close()
        Catch ex As Exception
            ' If the filtered count throws, every registration is counted as missing. This means
            ' the export is never treated as fully scored after a query failure.
            Try
                intNumMissingValroDexScores = 0
                'Get Count of All Missing Scores in Table
                cmd.CommandText = "SELECT * FROM [MW_Registrations]"
                rsData = cmd.ExecuteReader()
                While rsData.Read = True
                    intNumMissingValroDexScores += 1
                End While
                rsData.Close()
            Catch ex2 As Exception
                ' Both queries failed; the -1 makes the later message read "Scores are missing"
                ' instead of giving a number.
                intNumMissingValroDexScores = -1
            End Try
        End Try
        ' Closes the reader again in case an exception left it open; any error from the extra
        ' Close is swallowed.
        If rsData IsNot Nothing Then
            Try
                rsData.Close()
            Catch ex As Exception

            End Try
        End If
        ' In pro mode, blank overall scores in the listed classes are added on top of the
        ' registration count. The class names in the SQL use doubled apostrophes to escape them.
        If bIFBBProMode = True Then
            Try
                'Get Count of Missing Overall Scores in Table
                cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE VAL([ValroDex_Overall_Score]) = 0 AND " &
                    "([CPA_Class] = 'Men''s Bodybuilding - Open' OR [CPA_Class] LIKE 'Women''s Fitness%')"
                rsData = cmd.ExecuteReader()
                While rsData.Read = True
                    intNumMissingValroDexScores += 1
                End While
                rsData.Close()
            Catch ex As Exception
                Try
                    ' This fallback resets the running total before counting every row in those
                    ' classes. A failure here therefore replaces the earlier registration count
                    ' instead of adding to it.
                    intNumMissingValroDexScores = 0
                    'Get Count of Missing Overall Scores in Table
                    cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE " &
                        "([CPA_Class] = 'Men''s Bodybuilding - Open' OR [CPA_Class] LIKE 'Women''s Fitness%')"
                    rsData = cmd.ExecuteReader()
                    While rsData.Read = True
                        intNumMissingValroDexScores += 1
                    End While
                    rsData.Close()
                Catch ex2 As Exception
                    intNumMissingValroDexScores = -1
                End Try
            End Try
            If rsData IsNot Nothing Then
                Try
                    rsData.Close()
                Catch ex As Exception

                End Try
            End If
        End If
        ' CSV needs zero missing scores, while JSON is always allowed but loses its placings.
        ' Example: 3 missing with bJSON False skips to the error message "3 Scores are missing".
        If intNumMissingValroDexScores = 0 Or bJSON = True Then
            If intNumMissingValroDexScores <> 0 Then
                MessageBox.Show("Please Note: " & IIf(intNumMissingValroDexScores > 0, CType(intNumMissingValroDexScores, String) & " scores ", "Scores ") & "are missing." & vbCrLf & vbCrLf &
                                    "The NPC News Online JSON Export file will be created as an Event Roster only; no Placings or Results will be included.",
                                    "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' With no file spec the user picks a path; cancelling leaves strFileName blank, so
            ' nothing is written and the function returns False.
            If Trim(strFileSpec) = "" Then
                fDialog = New SaveFileDialog
                strOutputPath = ""
                With fDialog
                    If bJSON = True Then
                        .Filter = "JSON File|*.json"
                    Else
                        .Filter = "CSV File|*.csv"
                    End If
                    ' The title and default file name both gain the "(No Placings)" suffix
                    ' whenever the count is non-zero, matching the roster-only output.
                    .Title = "Export NPC News Online Results" & IIf(intNumMissingValroDexScores <> 0, " (No Placings)", "")
                    strOutputPath = GetOutputPath()
                    ' Falls back to the desktop when the configured output path is blank or no
                    ' longer exists.
                    If Trim(strOutputPath) <> "" And Directory.Exists(strOutputPath) = True Then
                        .InitialDirectory = strOutputPath
                    Else
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    End If
                    .OverwritePrompt = True
                    .FileName = slEventSettings("ContestName") & " - NPC News Online Results" & IIf(intNumMissingValroDexScores <> 0, " (No Placings)", "")
                    If .ShowDialog() = DialogResult.OK Then
                        strFileName = .FileName
                    End If
                End With
                fDialog = Nothing
            Else
                'Allows calling tool to specify file spec
                strFileName = strFileSpec
            End If
            If Trim(strFileName) <> "" Then
                ' The existing file is deleted before writing. If the delete fails, bContinue
                ' stops the export and the function still returns False.
                If File.Exists(strFileName) = True Then
                    Try
                        File.Delete(strFileName)
                    Catch ex As Exception
                        bContinue = False
                        MessageBox.Show("Error Overwriting " & IIf(bJSON = True, "JSON", "CSV") & " File: " & vbCrLf & vbCrLf & ex.Message,
                            "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
                If bContinue = True Then
                    'Initialize variables
                    Dim strClassMod As String = ""
                    Dim slOverallData As New SortedList, slProData As New SortedList
                    Dim dtIfbbProCards As Date
                    Dim utf8EncodingNoBOM As UTF8Encoding = Nothing
                    Dim objMWOut As StreamWriter

                    'Get IFBB Pro Scorecards date
                    Date.TryParseExact(GetContestDate(), "yyyy-MM-dd", Globalization.DateTimeFormatInfo.InvariantInfo,
                         Globalization.DateTimeStyles.None, dtIfbbProCards)

                    If bJSON = False Then
                        'Set working file as CSV StreamWriter
                        objMWOut = New StreamWriter(strFileName, False, Encoding.UTF8)
                        ' Title row: contest name and long-form date in the first quoted cell,
                        ' with empty quoted cells filling out the row. The next line writes an
                        ' all-empty spacer row.
                        objMWOut.WriteLine("""" & slEventSettings("ContestName") & " (" & Format(dtIfbbProCards, "MMMM d, yyyy") & ")"",""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """")
                        objMWOut.WriteLine("""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """")

                    Else
                        'Set working file as JSON StreamWriter (no BOM)
                        utf8EncodingNoBOM = New UTF8Encoding(False)
                        objMWOut = New StreamWriter(strFileName, False, utf8EncodingNoBOM)
                    End If

                    'Load Pro Athletes
                    cmd = New OleDbCommand
                    OleDbCheckConnection()
                    cmd.Connection = cnEventFile
                    strOverall = ""
                    strProData = ""

                    'Get Overall Athletes List
                    If bIFBBProMode = False Then
                        Dim strIDs() As String
                        Dim colOverallNoPlacings As New Collection, slProCards As New SortedList
                        Dim strOverallClasses As String = ""
                        Dim strOverallID As String = ""
                        Dim strCatOverallScore As String = ""

                        ' Fills slProCards; each value is a "|"-separated list of CPA_Class_Code
                        ' values that compete together for one overall.
                        CalculateOverallScorecardsLists(colOverallNoPlacings, slProCards, False, "")

                        ' Overall winners are only collected when every score is present. In pro
                        ' mode, or with missing scores, slOverallData stays empty and no CSV row
                        ' is marked OVERALL.
                        If intNumMissingValroDexScores = 0 And bIFBBProMode = False Then
                            For Each de As DictionaryEntry In slProCards
                                strOverallID = ""
                                strCatOverallScore = ""
                                strOverallClasses = ""
                                ' Blank pieces, such as from a trailing "|", are skipped so they
                                ' add no empty class condition to the WHERE clause.
                                strIDs = Split(CType(de.Value, String), "|")
                                If strIDs.Length > 0 Then
                                    For Each strID As String In strIDs
                                        If Trim(strID) <> "" Then
                                            If Trim(strOverallClasses) <> "" Then
                                                strOverallClasses &= " OR "
                                            End If
                                            ' Each code is passed through MSAccessSafe before
                                            ' being embedded in the SQL literal, and the codes are
                                            ' joined with OR.
                                            strOverallClasses &= "[CPA_Class_Code] = '" & MSAccessSafe(Trim(strID), True) & "'"
                                        End If
                                    Next
                                End If
                                If Trim(strOverallClasses) <> "" Then
                                    ' Rows come back ordered by overall score descending, so the
                                    ' loop below ends on the lowest numeric score. Example: scores
                                    ' '3', '2', '1' read in that order leave the ID with '1'.
                                    cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE (" & strOverallClasses & ") AND " &
                                    "[ValroDex_Overall_Score] <> '' " &
                                        "ORDER BY VAL([ValroDex_Overall_Score]) DESC"
                                    rsData = cmd.ExecuteReader()
                                    While rsData.Read = True
                                        strOverallID = rsData("ID").ToString
                                        strCatOverallScore = rsData("ValroDex_Overall_Score").ToString
                                    End While
                                    rsData.Close()
                                End If
                                ' strOverallID is reset for each card group, so a group with no
                                ' scored rows adds nothing. A final score of 999 or 888 is also
                                ' never flagged as overall.
                                If Trim(strOverallID) <> "" And Trim(strCatOverallScore) <> "999" And
                                    Trim(strCatOverallScore) <> "888" Then
                                    'This is a overallers ID 
                                    If slOverallData.ContainsKey(strOverallID) = False Then
                                        slOverallData.Add(strOverallID, strOverallID)
                                    End If
                                End If
                            Next


                            'UPDATE 4/22/2017
                            'Add Ties
                            cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ValroDex_Overall] = '1'"
                            rsData = cmd.ExecuteReader()

                            While rsData.Read = True
                                If slOverallData.ContainsKey(rsData("ID").ToString) = False Then
                                    slOverallData.Add(rsData("ID").ToString, rsData("ID").ToString)
                                End If
                            End While
                            rsData.Close()
                        End If
                    End If

                    'Get All Class Codes
                    cmd.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC"
                    rsData = cmd.ExecuteReader()
                    While rsData.Read = True
                        If Trim(strCurrentClass) <> Trim(rsData("CPA_Class").ToString) Then
                            'New Class
                            intCurrentClass += 1
                            strCurrentClass = Trim(rsData("CPA_Class").ToString)
                            slClasses.Add(intCurrentClass, strCurrentClass)
                        End If
                        ' Athletes with a 999, 888 or Null score are left out of slAthletes, as the
                        ' entries query below leaves them out, and so never appear in the JSON.
                        If rsData("ValroDex_Score").ToString <> "888" And rsData("ValroDex_Score").ToString <> "999" And Not IsDBNull(rsData("ValroDex_Score")) Then
                            ' The key is the numeric athlete number, so entries sort numerically
                            ' (7, 12, 101) rather than as text. Rows sharing a number collapse
                            ' into one entry, and Val turns "12A" into 12.
                            If slAthletes.ContainsKey(CInt(Val(Trim(rsData("CPA_Athlete_Number").ToString)))) = False Then
                                slAthletes.Add(CInt(Val(Trim(rsData("CPA_Athlete_Number").ToString))), Trim(rsData("CPA_Athlete_Number").ToString))
                            End If
                        End If
                    End While
                    rsData.Close()
                    If intNumMissingValroDexScores = 0 Then
                        'Get IFBB Pro Data from Registrations
                        Try
                            cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [MW_IFBB_Pro] = '1'"
                            rsData = cmd.ExecuteReader()
                            While rsData.Read = True
                                If slProData.ContainsKey(rsData("ID").ToString) = False Then
                                    slProData.Add(rsData("ID").ToString, rsData("ID").ToString)
                                End If
                            End While
                            rsData.Close()
                        Catch ex As Exception
                            slProData = New SortedList
                        End Try
                    End If
                    If bJSON = True Then
                        'Write events.json file
                        Dim objResults As New clsResults
                        objResults.objConn = cnEventFile
                        ' Roster-only output is chosen by the same missing-score count that blanks
                        ' the placings further down.
                        If intNumMissingValroDexScores <> 0 Then objResults.bRosterOnly = True Else objResults.bRosterOnly = False
                        objResults.bIFBBProMode = bIFBBProMode
                        objMWOut.WriteLine("{")
                        objMWOut.WriteLine(vbTab & """organization_code"": """ & JSONSafe(slEventSettings("OrganizationCode")) & """,")
                        objMWOut.WriteLine(vbTab & """contest_code"": """ & JSONSafe(slEventSettings("ContestCode")) & """,")
                        objMWOut.WriteLine(vbTab & """contest_name"": """ & JSONSafe(slEventSettings("ContestNameClean")) & """,")
                        objMWOut.WriteLine(vbTab & """contest_startdate"": """ & JSONSafe(slEventSettings("ContestDate")) & """,")
                        objMWOut.WriteLine(vbTab & """contest_enddate"": """ & JSONSafe(slEventSettings("ContestDate")) & """,")
                        objMWOut.WriteLine(vbTab & """contest_promoter"": """ & JSONSafe(slEventSettings("ContestPromoter")) & """,")
                        'Add support for ContestCountry field
                        objMWOut.WriteLine(vbTab & """contest_country"": """ & JSONSafe(slEventSettings("ContestCountry")) & """,")
                        objMWOut.WriteLine(vbTab & """contest_location"": """ & JSONSafe(slEventSettings("ContestLocation")) & """,")
                        ' Only a trimmed "Y" becomes true; any other value, including blank,
                        ' writes false.
                        objMWOut.WriteLine(vbTab & """pro_qualifier"": " & IIf(Trim(slEventSettings("ProQualifier")) = "Y", "true", "false") & ",")
                        objMWOut.WriteLine(vbTab & """pro_show"": " & IIf(Trim(slEventSettings("ProShow")) = "Y", "true", "false") & ",")
                        'begin entries list
                        objMWOut.WriteLine(vbTab & """entries"": [")
                        'begin athlete object
                        Dim dtFirstNameJSON As New DataTable
                        Dim daFirstNameJSON As New OleDbDataAdapter
                        Dim dvFirstNameJSON() As DataRow
                        ' Loads every athlete row except those scored 999 or 888 into memory once.
                        ' Each athlete's rows are then filtered locally instead of being queried
                        ' again.
                        cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE ([ValroDex_Score] <> '999' AND [ValroDex_Score] <> '888')"
                        daFirstNameJSON.SelectCommand = cmd
                        daFirstNameJSON.Fill(dtFirstNameJSON)
                        Dim intFirstNameJSON As Integer = 0
                        Dim intAthleteJSON As Integer = 0
                        For Each deAthleteJSON As DictionaryEntry In slAthletes
                            intFirstNameJSON += 1
                            ' Matches on the text of the integer key and sorts by ShowSortOrder.
                            ' An athlete entered in several classes gets several rows, and each
                            ' row becomes one placing.
                            dvFirstNameJSON = dtFirstNameJSON.Select("[CPA_Athlete_Number] = '" & deAthleteJSON.Key & "'", "[ShowSortOrder] ASC")
                            If dvFirstNameJSON.Length > 0 Then
                                objMWOut.WriteLine(vbTab & vbTab & "{")
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & """athlete"": ")
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
                                If bIFBBProMode = False Then
                                    'NPC format: two-digit alpha code for organization (affiliate)
                                    'Check for the MemberOf column to prevent exceptions
                                    If dtFirstNameJSON.Columns.Contains("MemberOf") Then
                                        Try
                                            objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """member_of"": """ & JSONSafe(dvFirstNameJSON(0).Item("MemberOf").ToString) & """,")
                                        Catch ex As Exception
                                            objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """member_of"": """",")
                                        End Try
                                    Else
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """member_of"": """",")
                                    End If
                                Else
                                    ' Pro mode uses the contest's OrganizationCode for every
                                    ' athlete instead of a per-athlete value.
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """member_of"": """ & JSONSafe(slEventSettings("OrganizationCode")) & """,")
                                End If

                                'IFBB format: full [9-digit] IFBB card number
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """member_id"": """ & JSONSafe(dvFirstNameJSON(0).Item("CPA_Number").ToString) & """,")
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """first_name"": """ & JSONSafe(dvFirstNameJSON(0).Item("First_Name").ToString) & """,")
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """last_name"": """ & JSONSafe(dvFirstNameJSON(0).Item("Last_Name").ToString) & """,")
                                ' Only pro mode with AthleteNumsFromOne set to "1" uses
                                ' GetAthleteNumFromOne; otherwise the numeric key itself is
                                ' written.
                                If bIFBBProMode = True And slEventSettings("AthleteNumsFromOne") = "1" Then
                                    'Use Athlete Num From One Function
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """competitor_number"": """ & JSONSafe(GetAthleteNumFromOne(deAthleteJSON.Key.ToString)) & """")
                                Else
                                    'Get Athlete Number from Key
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """competitor_number"": """ & JSONSafe(deAthleteJSON.Key.ToString) & """")
                                End If
                                ' Closes the athlete object with a comma because the placings
                                ' array always follows.
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & "},")
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & """placings"": [")
                                intAthleteJSON = 0
                                For Each dvJSON As DataRow In dvFirstNameJSON
                                    intAthleteJSON += 1
                                    ' Division, class, placing and the overall and pro-card flags
                                    ' all come from clsResults for this registration ID, not from
                                    ' slOverallData or slProData.
                                    Dim rsClassJSON As clsResults.ContestResult = objResults.GetContestResult(dvJSON("ID").ToString, False, "") ' get infomation for a row for the ID in the datatable as contestresults
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
                                    ' Text is lower-cased before ProperCase so all-capital names
                                    ' are normalised, for example "OPEN BODYBUILDING" becomes
                                    ' "Open Bodybuilding".
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """division"": """ & JSONSafe(StrConv(Trim(rsClassJSON.strCategory).ToLower, VbStrConv.ProperCase)) & """,")
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """class"": """ & JSONSafe(StrConv(Trim(rsClassJSON.strClass).ToLower, VbStrConv.ProperCase)) & """,")
                                    If intNumMissingValroDexScores = 0 Then
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """placement"": """ & JSONSafe(Trim(rsClassJSON.strPlacing)) & """,")
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """overall"": " & IIf(rsClassJSON.bOverall = True, "true", "false") & ",")
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """pro_card"": " & IIf(rsClassJSON.bIFBBProCard = True, "true", "false"))
                                    Else
                                        ' Roster-only placings keep the same keys with empty or
                                        ' false values, so the JSON shape does not change.
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """placement"": """",")
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """overall"": false,")
                                        objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & """pro_card"": false")
                                    End If
                                    ' A comma is written after every placing except the last one
                                    ' in this athlete's rows.
                                    objMWOut.WriteLine(vbTab & vbTab & vbTab & vbTab & "}" & IIf(intAthleteJSON < dvFirstNameJSON.Length, ",", ""))
                                Next
                                objMWOut.WriteLine(vbTab & vbTab & vbTab & "]")
                                ' Entry separators are decided by position in slAthletes, counted
                                ' by intFirstNameJSON.
                                objMWOut.WriteLine(vbTab & vbTab & "}" & IIf(intFirstNameJSON < slAthletes.Count, ",", ""))
                            End If
                        Next
                        objMWOut.WriteLine(vbTab & "]")
                        objMWOut.WriteLine("}")
                    Else
                        'Write events.csv file
                        For Each de As DictionaryEntry In slClasses 'signals a top level loop of the classes which are created to have their result written
                            objMWOut.WriteLine("""" & de.Value & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """")
                            ' Placing, name, OVERALL and IFBB PRO columns sit on the left. The
                            ' right-hand columns list the class again by athlete number.
                            objMWOut.WriteLine("""Placing"",""First Name"",""Last Name"",""" & """,""" & """,""" & """,""Athlete #"",""First Name"",""Last Name""")

                            colPlacers = New Collection
                            strAllAthletes = ""
                            intClasses = 0

                            cmd.CommandText = "SELECT * FROM [MW_Registrations] " &
                            "WHERE [CPA_Class] = '" & MSAccessSafe(Trim(de.Value), True) & "' " &
                            "ORDER BY VAL([ValroDex_Score]) ASC"
                            rsData = cmd.ExecuteReader()
                            While rsData.Read = True
                                intClasses += 1
                                ' A 999 score is written as NS and 888 as DQ, with the overall and
                                ' pro columns left empty.
                                If rsData("ValroDex_Score").ToString = "999" Then
                                    colPlacers.Add("NS|" & Trim(rsData("First_Name").ToString) & "|" & Trim(rsData("Last_Name").ToString) & "||")
                                ElseIf rsData("ValroDex_Score").ToString = "888" Then
                                    colPlacers.Add("DQ|" & Trim(rsData("First_Name").ToString) & "|" & Trim(rsData("Last_Name").ToString) & "||")
                                Else
                                    'Valid Placer
                                    strOverall = ""
                                    If slOverallData.ContainsKey(Trim(rsData("ID").ToString)) = True Then
                                        strOverall = "OVERALL"
                                    End If
                                    strProData = ""
                                    If slProData.ContainsKey(Trim(rsData("ID").ToString)) = True Then
                                        strProData = "IFBB PRO"
                                    End If
                                    ' Positions beyond 15 are all written as 16. Example: the 17th
                                    ' row in score order gets placing "16".
                                    If intClasses <= 15 Then
                                        colPlacers.Add(CType(intClasses, String) & "|" & Trim(rsData("First_Name").ToString) & "|" & Trim(rsData("Last_Name").ToString) & "|" & strOverall & "|" & strProData)
                                    Else
                                        colPlacers.Add("16|" & Trim(rsData("First_Name").ToString) & "|" & Trim(rsData("Last_Name").ToString) & "|" & strOverall & "|" & strProData)
                                    End If
                                End If
                                If Trim(strAllAthletes) <> "" Then strAllAthletes &= ","
                                ' Comma-separated names in score order, written as the first cell
                                ' of the summary row.
                                strAllAthletes &= Trim(Trim(rsData("First_Name").ToString) & " " & Trim(rsData("Last_Name").ToString))
                            End While
                            rsData.Close()

                            colNoPlacings = New Collection
                            strLine = ""
                            ' Same class re-read ordered by athlete number. It feeds the
                            ' right-hand columns and strLine, the name list in number order.
                            cmd.CommandText = "SELECT * FROM [MW_Registrations] " &
                            "WHERE [CPA_Class] = '" & MSAccessSafe(Trim(de.Value), True) & "' " &
                            "ORDER BY VAL([CPA_Athlete_Number]) ASC"
                            rsData = cmd.ExecuteReader()
                            While rsData.Read = True
                                colNoPlacings.Add(Trim(rsData("CPA_Athlete_Number").ToString) & "|" & Trim(rsData("First_Name").ToString) & "|" & Trim(rsData("Last_Name").ToString))
                                If Trim(strLine) <> "" Then strLine &= ","
                                strLine &= Trim(Trim(rsData("First_Name").ToString) & " " & Trim(rsData("Last_Name").ToString))
                            End While
                            rsData.Close()

                            ' The Z-th placer and the Z-th athlete by number share a row. Both
                            ' queries select the same class rows, so the two collections have
                            ' equal counts.
                            For Z As Integer = 1 To colPlacers.Count
                                Dim lineSplits() As String = Split(CType(colPlacers(Z), String), "|")
                                Dim noPlaces() As String = Split(CType(colNoPlacings(Z), String), "|")
                                Dim strNewLine As String
                                ' Every cell has embedded double quotes doubled, which is how CSV
                                ' escapes quotes inside a quoted field.
                                strNewLine = """" & Trim(lineSplits(0)).Replace("""", """""") &
                                    """,""" & Trim(lineSplits(1)).Replace("""", """""") &
                                    """,""" & Trim(lineSplits(2)).Replace("""", """""") &
                                    """,""" & Trim(lineSplits(3)).Replace("""", """""") &
                                    """,""" & Trim(lineSplits(4)).Replace("""", """""") &
                                    """,""" & """,""" & Trim(noPlaces(0)).Replace("""", """""") &
                                    """,""" & Trim(noPlaces(1)).Replace("""", """""") &
                                    """,""" & Trim(noPlaces(2)).Replace("""", """""") &
                                    """"
                                'Update 8/3/2018 for file encoding
                                objMWOut.WriteLine(strNewLine)
                            Next
                            ' The score-order names go in the first cell and the number-order
                            ' names under the Athlete # column.
                            objMWOut.WriteLine("""" & Trim(strAllAthletes).Replace("""", """""") & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & Trim(strLine).Replace("""", """""") & """,""" & """,""" & """")
                            ' These two empty rows separate consecutive class blocks.
                            objMWOut.WriteLine("""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """")
                            objMWOut.WriteLine("""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """,""" & """")
                        Next
                    End If

                    'Close working file CSV or JSON
                    objMWOut.Close()
                    If bJSON = True Then
                        If utf8EncodingNoBOM IsNot Nothing Then utf8EncodingNoBOM = Nothing
                    End If
                    ' Success is reported only after the file is closed.
                    ExportNPCNewsOnlineData = True

                    ' A caller that passed its own file spec gets no message box, only the return
                    ' value.
                    If Trim(strFileSpec) = "" Then
                        'Show messagebox only if not calling custom tool
                        MessageBox.Show("NPC News Online Results data successfully exported to: " & vbCrLf & vbCrLf & "'" & strFileName & "'",
                                "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Else
            ' Reached only for CSV when the missing-score count is non-zero; the message picks
            ' singular or plural wording from the count.
            MessageBox.Show("Error: All prejudging scores must be entered to export Results data" & vbCrLf & vbCrLf & CType(intNumMissingValroDexScores, String) &
                " Score" & IIf(intNumMissingValroDexScores = 1, " is", "s are") & " missing",
                "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

#End Region


End Class
