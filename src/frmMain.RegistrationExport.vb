Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a target file and removes any existing file at that path. It then reads custom
    ''' field definitions from MW_Settings, writes a header row and writes one row per registration.
    ''' Fixed columns come from MW_Registrations and clsResults; custom-field columns are joined in
    ''' from MW_CustomFields.
    ''' </summary>
    Private Sub ExportRegistrationsToCSV()
        Dim strMessage As String = ""
        Dim bExportOkay As Boolean = True
        Dim strLine As String
        Dim strDeviceKey As String = ""

        OleDbCheckConnection()

        mw_DBLog("EXPORT REGISTRATION DATA", "", "")

        Dim dlgSave As New SaveFileDialog
        With dlgSave
            .Filter = "CSV File|*.csv"
            .Title = "Export Registration Data"
            strDeviceKey = GetOutputPath()

            ' Falls back to the Desktop when the output path is blank or does not exist.
            If Trim(strDeviceKey) <> "" And Directory.Exists(strDeviceKey) Then
                .InitialDirectory = strDeviceKey
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If

            .OverwritePrompt = True
            ' The dialog adds ".csv" from the filter, so a contest named "Spring Open" gets the
            ' suggested file "Spring Open - Registration Data.csv".
            .FileName = slEventSettings("ContestName") & " - Registration Data"

            ' A cancelled dialog leaves strMessage empty, so nothing below runs and no file is
            ' touched.
            If .ShowDialog() = DialogResult.OK Then
                strMessage = .FileName
            End If

        End With

        If Trim(strMessage) <> "" Then
            ' If the delete fails, for example because the file is open in another program,
            ' bExportOkay goes False and the export stops after the error message.
            If File.Exists(strMessage) Then
                'clear file
                Try : File.Delete(strMessage)
                Catch ex As Exception
                    bExportOkay = False
                    MessageBox.Show("Error Overwriting CSV File: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            If bExportOkay = True Then
                ' Encoding.UTF8 writes a byte-order mark. Spreadsheet programs can then read the
                ' fraction characters substituted into choice labels.
                Dim objReader As OleDbDataReader = Nothing
                Dim swr As New StreamWriter(strMessage, False, System.Text.Encoding.UTF8)
                Try

                Dim strEmail As String = ""
                Dim strCPANumber As String = ""
                Dim strClassIndex As String = ""
                Dim strScore As String = ""
                Dim strPlacing As String = ""

                Dim objResults As New clsResults
                ' Holds each distinct class seen so far, trimmed and upper-cased. Only its count
                ' matters, through intClassIndex.
                Dim colClassIndex As New SortedList
                Dim strSQL As String = ""
                Dim intClassIndex As Integer = 0
                Dim strCountry As String = ""

                ' Maps a custom field key to its label. Because a SortedList sorts by key, the
                ' custom columns come out in key order, not in the order they were defined.
                Dim colCustomFieldOrder As New SortedList
                ' Maps the key of a COMBO custom field to a SortedList of choice code to display
                ' text. It is used to turn stored codes into readable values.
                Dim colCustomFieldChoice As New SortedList
                Dim colTables As New SortedList

                Dim objCommand As New OleDbCommand

                Dim strArray() As String
                Dim strLineArray() As String

                OleDbCheckConnection()

                objCommand.Connection = cnEventFile
                objCommand.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = 'CustomFieldsInfo'"
                objReader = objCommand.ExecuteReader


                While objReader.Read
                    If IsDBNull(objReader("ListValue")) = False Then
                        If Trim(objReader("ListValue")) <> "" Then
                            ' Normalises CRLF and lone LF to CR, so the definition text splits
                            ' into lines whatever line endings it was saved with.
                            strArray = Split(Trim(objReader("ListValue").ToString).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr), vbCr) 'split on vbCr

                            For Each strSettingLine As String In strArray
                                ' Blank lines and lines starting with an apostrophe are treated as
                                ' comments and skipped.
                                If Not Trim(strSettingLine) = "" And Not Trim(strSettingLine).StartsWith("'") Then
                                    ' Collapses runs of tabs to one tab, so padding tabs do not
                                    ' create empty columns. For example, "SIZE<tab><tab>Shirt
                                    ' Size<tab>COMBO" becomes three tab-separated parts.
                                    While strSettingLine.Contains(vbTab & vbTab)
                                        strSettingLine = strSettingLine.Replace(vbTab & vbTab, vbTab)
                                    End While

                                    ' Column 0 is the field key, 1 the header label, 2 the type
                                    ' and 4 the choice list for COMBO fields. Lines with fewer
                                    ' than four columns are ignored.
                                    strLineArray = Split(Trim(strSettingLine), vbTab)

                                    If strLineArray.Length >= 4 Then
                                        ' The first definition of a key wins; later lines with the
                                        ' same key are skipped entirely.
                                        If colCustomFieldOrder.ContainsKey(Trim(strLineArray(0))) = False Then
                                            colCustomFieldOrder.Add(Trim(strLineArray(0)), Trim(strLineArray(1)))

                                            If Trim(strLineArray(2)).ToUpper = "COMBO" Then
                                                If strLineArray.Length >= 5 Then
                                                    Dim strChoices As String()
                                                    Dim strOption As String()

                                                    Dim slChoices As New SortedList
                                                    Dim strChoice As String

                                                    ' Choices are comma-separated "code|text" pairs. For
                                                    ' example, "S|Small,M|Medium" gives {S: Small, M:
                                                    ' Medium}, and the three numeric character
                                                    ' references in the text are turned into fraction
                                                    ' characters.
                                                    strChoices = Split(Trim(strLineArray(4)), ",") 'Split options

                                                    For Each strChoice In strChoices
                                                        strOption = Split(Trim(strChoice), "|")

                                                        If strOption.Length >= 2 AndAlso slChoices.ContainsKey(Trim(strOption(0))) = False Then
                                                            slChoices.Add(Trim(strOption(0)), Trim(strOption(1)).Replace("&#189;", "½").Replace("&#188;", "¼").Replace("&#190;", "¾"))
                                                        End If
                                                    Next

                                                    ' Only a COMBO field with at least one parsed choice
                                                    ' gets a lookup. Every other field exports its
                                                    ' stored value as typed.
                                                    If slChoices.Count > 0 Then
                                                        If colCustomFieldChoice.ContainsKey(Trim(strLineArray(0))) = False Then
                                                            colCustomFieldChoice.Add(Trim(strLineArray(0)), slChoices)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End While

                objReader.Close()

                ' The twelve fixed columns, each quoted. Custom-field columns are appended after
                ' them.
                Dim strHeaders As String = """Athlete #"",""Class"",""First Name"",""Last Name"",""Member Number"",""Phone Number"",""Country"",""Age"",""Notes"",""ClassIndex"",""Total Score"",""Placing"""

                If colCustomFieldOrder.Count > 0 Then
                    ' Table names are only fetched when custom fields are defined. Otherwise
                    ' colTables stays empty and the plain query below is used.
                    colTables = GetOleDbTables()

                    For Each entry As DictionaryEntry In colCustomFieldOrder
                        ' Each custom header is the label in parentheses with its quotes doubled,
                        ' so Shirt Size becomes "(Shirt Size)".
                        strHeaders = strHeaders & ",""" &
                            "(" & Trim(entry.Value).Replace("""", """""") & ")" &
                            """"
                    Next
                End If

                swr.WriteLine(strHeaders)

                ' A single clsResults instance is configured once here and reused for every
                ' registration row.
                With objResults
                    .objConn = cnEventFile
                    .bRosterOnly = False
                    .bIFBBProMode = bIFBBProMode
                End With

                objCommand.Connection = cnEventFile

                ' The LEFT OUTER JOIN keeps registrations that have no custom-field row; their
                ' Custom_Fields is DBNull. VAL sorts athlete numbers numerically, so "9" comes
                ' before "10".
                If colCustomFieldOrder.Count > 0 And colTables.ContainsKey("MW_CustomFields") Then
                    objCommand.CommandText = "SELECT * FROM [MW_Registrations] "
                    objCommand.CommandText = objCommand.CommandText & "LEFT OUTER JOIN (SELECT [Email_Address] AS [Email], [Custom_Fields] FROM [MW_CustomFields]) AS [CustomFields] "
                    objCommand.CommandText = objCommand.CommandText & "ON [MW_Registrations].[Email_Address] = [CustomFields].[Email] "
                    objCommand.CommandText = objCommand.CommandText & "ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
                Else
                    objCommand.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
                End If

                objReader = objCommand.ExecuteReader

                Dim resResults As clsResults.ContestResult

                While objReader.Read
                    strEmail = objReader("Email_Address").ToString.Replace("""", """""")

                    If strEmail.Contains("@") = False Then strEmail = ""

                    ' intClassIndex increases only when a new class appears, so a row gets the
                    ' count of distinct classes seen so far. For classes A, A, B the rows get 1,
                    ' 1, 2.
                    If colClassIndex.ContainsKey(Trim(objReader("CPA_Class").ToString).ToUpper) = False Then
                        intClassIndex = intClassIndex + 1
                        colClassIndex.Add(Trim(objReader("CPA_Class").ToString).ToUpper, Trim(objReader("CPA_Class").ToString).ToUpper)
                    End If

                    strClassIndex = intClassIndex.ToString

                    ' If GetContestResult throws, score and placing are left blank for that
                    ' athlete and the row is still written.
                    Try
                        resResults = objResults.GetContestResult(objReader("ID").ToString, True, Trim(objReader("CPA_Class").ToString))
                        strPlacing = resResults.strPlacing
                        strScore = resResults.strTotalScore
                    Catch ex As Exception
                        strPlacing = ""
                        strScore = ""
                    End Try

                    strCountry = Trim(objReader("Address_Country").ToString)

                    'IFBB Pro Mode
                    If bIFBBProMode = True And Trim(strCountry).ToUpper = "UNITED STATES" Then
                        ' In pro mode a "United States" country is replaced by whatever
                        ' ProAthleteCountry returns for the athlete number.
                        strCountry = ProAthleteCountry(Trim(objReader("CPA_Athlete_Number").ToString), False)
                    End If

                    strCPANumber = Trim(objReader("CPA_Athlete_Number").ToString)

                    If slEventSettings("AthleteNumsFromOne") = "1" Then
                        ' Val returns 0 for text that does not start with a number, so such a
                        ' result is written as "0". The Integer is converted back into the String
                        ' variable.
                        strCPANumber = CInt(Val(GetAthleteNumFromOne(Trim(strCPANumber))))
                    End If

                    ' Every field is wrapped in quotes with embedded quotes doubled. Line breaks
                    ' inside notes therefore stay inside one quoted field.
                    strLine = """" &
                        Trim(strCPANumber.Replace("""", """""")) & """,""" &
                        Trim(objReader("CPA_Class").ToString.Replace("""", """""")) & """,""" &
                        Trim(Trim(objReader("First_Name").ToString.Replace("""", """""")) & """,""" &
                        Trim(objReader("Last_Name").ToString.Replace("""", """"""))) & """,""" &
                        objReader("CPA_Number").ToString.Replace("""", """""") & """,""" &
                        objReader("Phone_Number").ToString.Replace("""", """""") & """,""" &
                        strCountry.Replace("""", """""") & """,""" &
                        objReader("DOB").ToString.Replace("""", """""") & """,""" &
                        objReader("Athlete_Notes").ToString.Replace("""", """""") & """,""" &
                        Trim(strClassIndex).Replace("""", """""") & """,""" &
                        Trim(strScore).Replace("""", """""") & """,""" &
                        Trim(strPlacing).Replace("""", """""") & """"

                    ' This condition matches the one that chose the joined query, so Custom_Fields
                    ' is only read when that column exists.
                    If colCustomFieldOrder.Count > 0 And colTables.ContainsKey("MW_CustomFields") Then
                        Dim colVals As New SortedList

                        If IsDBNull(objReader("Custom_Fields")) = False Then
                            ' Stored custom values are "key=value" lines separated by CRLF.
                            strArray = Split(objReader("Custom_Fields").ToString, vbCrLf)

                            For Each strFieldLine As String In strArray
                                strLineArray = Split(Trim(strFieldLine), "=", 2)

                                ' Only the first occurrence of a key in a registration's stored
                                ' text is kept.
                                If strLineArray.Length >= 2 AndAlso colVals.ContainsKey(Trim(strLineArray(0))) = False Then
                                    If colCustomFieldChoice.ContainsKey(Trim(strLineArray(0))) = True Then
                                        ' A COMBO code is replaced by its display text. A code
                                        ' missing from the choice list yields Nothing, which Trim
                                        ' later writes as an empty field.
                                        colVals.Add(Trim(strLineArray(0)), colCustomFieldChoice(Trim(strLineArray(0)))(Trim(strLineArray(1))))
                                    Else
                                        ' Line breaks in free-text values become spaces, so each
                                        ' value stays on one visual line in the CSV.
                                        colVals.Add(Trim(strLineArray(0)), Trim(strLineArray(1)).Replace(vbLf, " ").Replace(vbCr, " "))

                                    End If
                                End If
                            Next
                        End If

                        ' Walking colCustomFieldOrder, not the stored values, keeps each value
                        ' under its header. A field the registration lacks gets an empty quoted
                        ' cell.
                        For Each pEntry As DictionaryEntry In colCustomFieldOrder
                            If colVals.ContainsKey(pEntry.Key) = True Then
                                strLine = strLine & ",""" & Trim(colVals(pEntry.Key)).Replace("""", """""") & """"
                            Else
                                strLine = strLine & ",""" & """"
                            End If
                        Next
                    End If

                    swr.WriteLine(strLine)
                End While

                ' The reader is closed before the writer, and both are closed before the file is
                ' offered for opening.
                objReader.Close()
                swr.Close()
                Finally
                    If objReader IsNot Nothing AndAlso Not objReader.IsClosed Then objReader.Close()
                    swr.Close()
                End Try

                If MessageBox.Show("Registration data successfully exported to: " & vbCrLf & vbCrLf & "'" & strMessage & "'" & vbCrLf & vbCrLf & "Open file now?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    'Open file
                    Try
                        ' Opens the CSV in whatever program Windows associates with the extension.
                        System.Diagnostics.Process.Start(DesktopOpenInfo(strMessage))
                    Catch ex As Exception
                        MessageBox.Show("Error opening File:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a sheet with one block per class of eight or more athletes. Each block has a header
    ''' row naming every test judge by number and five rows of "-" placeholders, and judge names are
    ''' listed at the end. The text is built in a StringBuilder and written in one call. bAskToOpen
    ''' set to False shows only an information notice instead of offering to open the file.
    ''' </summary>
    Private Sub ExportTestJudgeTop5(Optional bAskToOpen As Boolean = True)
        'Export Test Judge Top 5 Sheets
        Dim colJudges As SortedList = GetTestJudges(True)

        ' With no test judges, nothing is written and the user is offered the settings screen
        ' instead.
        If colJudges.Count > 0 Then
            Dim sCSV As New System.Text.StringBuilder
            Dim intTestJudgeCount As Integer = 0
            Dim intAthletesCount As Integer
            ' Counts are keyed "GROUP - NAME" in upper case. Each grid row's key is rebuilt in
            ' that form below.
            Dim colClassCounts As SortedList = GetClassCounts()
            Dim strClassGroup As String = ""
            Dim strClassName As String = ""
            Dim intNumAthletes As Integer = 0

            If gridClasses IsNot Nothing Then
                If gridClasses.Rows.Count > 0 Then
                    Dim strMessage As String = ""
                    Dim bExportOkay As Boolean = True
                    Dim strDeviceKey As String = ""

                    OleDbCheckConnection()

                    mw_DBLog("EXPORT TEST JUDGE TOP 5", "", "")

                    Dim dlgSave As New SaveFileDialog
                    With dlgSave
                        .Filter = "CSV File|*.csv"
                        .Title = "Export Test Judge Top 5 Sheet"

                        ' Initial folder, overwrite prompt and delete-before-write follow the same
                        ' rules as the registration export.
                        strDeviceKey = GetOutputPath()

                        If Trim(strDeviceKey) <> "" And Directory.Exists(strDeviceKey) Then
                            .InitialDirectory = strDeviceKey
                        Else
                            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                        End If

                        .OverwritePrompt = True
                        .FileName = slEventSettings("ContestName") & " - Test Judge Top 5"

                        If .ShowDialog() = DialogResult.OK Then
                            strMessage = .FileName
                        End If
                    End With

                    If Trim(strMessage) <> "" Then
                        If File.Exists(strMessage) Then
                            'clear file
                            Try : File.Delete(strMessage)
                            Catch ex As Exception
                                bExportOkay = False
                                MessageBox.Show("Error Overwriting CSV File: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                        If bExportOkay = True Then
                            Dim swr As New StreamWriter(strMessage, False, System.Text.Encoding.UTF8)

                            ' Title line: the contest name followed by the contest date in
                            ' parentheses, all in one quoted cell.
                            sCSV.AppendLine("""" & slEventSettings("ContestName").replace("""", """""") & " (" & Trim(FormatDateEnglish(Trim(GetContestDate()).ToUpper)).replace("""", """""") & ")" & """")
                            sCSV.appendline("")

                            For Each row As DataGridViewRow In gridClasses.Rows
                                ' The group is proper-cased for display only. For example, "men's
                                ' physique" shows as "Men's Physique", and the lookup key
                                ' re-uppercases it to "MEN'S PHYSIQUE - OPEN".
                                strClassGroup = StrConv(Trim(row.Cells("ClassGroup").Value), VbStrConv.ProperCase)
                                strClassName = Trim(row.Cells("ClassName").Value)
                                ' A class missing from colClassCounts gives Nothing, which
                                ' converts to 0, so that class is skipped.
                                intNumAthletes = colClassCounts(Trim(strClassGroup).ToUpper & " - " & Trim(strClassName).ToUpper)

                                ' Only classes with eight or more competitors get a block. Smaller
                                ' classes produce no rows at all.
                                If intNumAthletes >= 8 Then
                                    sCSV.AppendLine("""" & strClassGroup.replace("""", """""") & " - " & strClassName.replace("""", """""") & " (" & intNumAthletes & " Competitors)" & """")

                                    ' One column per judge, numbered 1 to the judge count. The
                                    ' numbers match the order of names in the footer.
                                    For intAthletesCount = 1 To colJudges.Count
                                        If intAthletesCount > 1 Then sCSV.Append(",")

                                        sCSV.Append("""" & "Test Judge #" & intAthletesCount & " Top 5" & """")
                                    Next

                                    sCSV.Append(vbCrLf)

                                    ' Five placeholder rows, one per top 5 place. Each cell holds
                                    ' "-" for a judge to fill in by hand.
                                    For intPlacing As Integer = 1 To 5
                                        For intAthletesCount = 1 To colJudges.Count
                                            If intAthletesCount > 1 Then sCSV.Append(",")

                                            sCSV.Append("""-""")
                                        Next

                                        sCSV.Append(vbCrLf)
                                    Next

                                    ' Two blank lines separate each class block from the next.
                                    sCSV.AppendLine("")
                                    sCSV.AppendLine("")
                                End If
                            Next

                            intAthletesCount = 0
                            ' The footer lists judge names in colJudges key order, so name n sits
                            ' in column n under "Test Judge #n".
                            For Each entry As DictionaryEntry In colJudges
                                intAthletesCount = intAthletesCount + 1

                                If intAthletesCount > 1 Then sCSV.Append(",")

                                sCSV.Append("""" & entry.Value.Replace("""", """""") & """")
                            Next

                            sCSV.Append(vbCrLf)

                            ' The whole sheet is written in one call before the file is closed.
                            swr.Write(sCSV.ToString)

                            swr.Close()

                            If bAskToOpen = True Then
                                If MessageBox.Show("Test Judge Top 5 Sheet Created at: " & vbCrLf & vbCrLf & "'" & strMessage & "'" & vbCrLf & vbCrLf & "Open file now?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                                    'Open file
                                    Try
                                        System.Diagnostics.Process.Start(DesktopOpenInfo(strMessage))
                                    Catch ex As Exception
                                        MessageBox.Show("Error opening File:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If
                            Else
                                MessageBox.Show("Test Judge Top 5 Sheet Created at: " & vbCrLf & vbCrLf & "'" & strMessage & "'", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Answering Yes opens the settings screen so that test judges can be set up.
            If MessageBox.Show("Error: No Test Judges defined." & vbCrLf & vbCrLf & "You must set up Test Judges on the ""Scoring & Score Calculators"" tab in Bridelia Statistician Settings" & vbCrLf & vbCrLf & "Open Settings now?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                ShowSettings()
            End If
        End If
    End Sub
End Class
