Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub LoadEvent()
        Dim strContestNameArr() As String
        Dim strContestNameClean As String = ""
        Dim strCustomFieldsInfo As String = ""

        Dim cmdTemp As System.Data.OleDb.OleDbCommand
        Dim dr As System.Data.OleDb.OleDbDataReader

        ' Layout stays suspended while labels, visibility and colors change; ResumeLayout at the
        ' end runs on both the valid and invalid branches.
        Me.SuspendLayout()
        Call RemoveAllNulls()

        'CHECK TO SEE IF REQUIRED TABLES ARE THERE:
        Dim slTables As SortedList = GetOleDbTables()
        ' A file counts as an event file only when all three core tables exist; otherwise nothing
        ' is altered and only the error message is shown.
        If slTables.ContainsKey("MW_Classes") And slTables.ContainsKey("MW_Registrations") And slTables.ContainsKey("MW_Settings") Then
            'OK, LOOKS LIKE WE HAVE A VALID EVENT FILE:

            Dim slColumnsREG As SortedList
            cmdTemp = New System.Data.OleDb.OleDbCommand
            ' The connection is checked before it is attached to cmdTemp, which is then reused for
            ' every schema change and query below.
            Call OleDbCheckConnection()
            cmdTemp.Connection = cnEventFile
            slColumnsREG = GetOleDbColumns("MW_Registrations")

            ' Each missing column is added and then set to an empty string, so rows that existed
            ' before the column get '' rather than NULL.
            If Not slColumnsREG.ContainsKey("Processed") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [Processed] VARCHAR(20)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [Processed] = ''"
                cmdTemp.ExecuteNonQuery()
            End If
            If Not slColumnsREG.ContainsKey("Athlete_Notes") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [Athlete_Notes] VARCHAR(255)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [Athlete_Notes] = ''"
                cmdTemp.ExecuteNonQuery()
            End If
            If Not slColumnsREG.ContainsKey("HeightVal") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [HeightVal] VARCHAR(255)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [HeightVal] = ''"
                cmdTemp.ExecuteNonQuery()
            End If
            If Not slColumnsREG.ContainsKey("HeightLocked") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [HeightLocked] VARCHAR(255)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [HeightLocked] = ''"
                cmdTemp.ExecuteNonQuery()
            End If
            If Not slColumnsREG.ContainsKey("ValroDex_Overall") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [ValroDex_Overall] VARCHAR(20)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Overall] = ''"
                cmdTemp.ExecuteNonQuery()
            End If
            If Not slColumnsREG.ContainsKey("MW_IFBB_Pro") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [MW_IFBB_Pro] VARCHAR(20)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET [MW_IFBB_Pro] = ''"
                cmdTemp.ExecuteNonQuery()
            End If


            'Load Event Settings
            cmdTemp.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting'"
            slEventSettings = New SortedList
            dr = cmdTemp.ExecuteReader
            Do While dr.Read
                If Not slEventSettings.ContainsKey(Trim(dr("ListKey"))) Then
                    ' For the contest name a leading numeric word is dropped and the remaining
                    ' words are rejoined with single spaces, so "12 Spring Classic" yields
                    ' ContestNameClean "Spring Classic"; a name without a numeric first word is
                    ' kept whole.
                    If Trim(dr("ListKey").ToString).ToUpper = "CONTESTNAME" Then
                        strContestNameArr = Split(Trim(dr("ListValue").ToString), " ")

                        If IsNumeric(Trim(strContestNameArr(0))) Then
                            For i As Integer = 1 To strContestNameArr.Length - 1
                                If Not Trim(strContestNameClean) = "" Then
                                    strContestNameClean = strContestNameClean & " "
                                End If
                                strContestNameClean = strContestNameClean & Trim(strContestNameArr(i))
                            Next
                        Else
                            strContestNameClean = Trim(dr("ListValue").ToString)
                        End If

                        ' ContestNameClean is stored as an extra key alongside the original
                        ' ContestName row, which is still added unchanged.
                        slEventSettings.Add("ContestNameClean", Trim(strContestNameClean))
                        slEventSettings.Add(Trim(dr("ListKey")), Trim(dr("ListValue")))
                    Else
                        slEventSettings.Add(Trim(dr("ListKey")), Trim(dr("ListValue")))
                    End If
                End If

            Loop
            dr.Close()

            ' The same column list variable is reused for MW_Classes.
            slColumnsREG = GetOleDbColumns("MW_Classes")
            If Not slColumnsREG.ContainsKey("ClassPosing") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Classes] ADD COLUMN [ClassPosing] VARCHAR(20)"
                cmdTemp.ExecuteNonQuery()
                ' New ClassPosing values are '10' for every class when OrganizationCode is IFBB;
                ' otherwise each class copies its own ClassAwards value. A missing
                ' OrganizationCode trims to "" and takes the second path.
                If Trim(slEventSettings("OrganizationCode")).ToUpper = "IFBB" Then
                    cmdTemp.CommandText = "UPDATE [MW_Classes] SET [ClassPosing] = '10'"
                Else
                    cmdTemp.CommandText = "UPDATE [MW_Classes] SET [ClassPosing] = [ClassAwards]"
                End If

                cmdTemp.ExecuteNonQuery()
            End If
            If Not slColumnsREG.ContainsKey("ClassOrderPro") Then
                cmdTemp.CommandText = "ALTER TABLE [MW_Classes] ADD COLUMN [ClassOrderPro] VARCHAR(20)"
                cmdTemp.ExecuteNonQuery()

                cmdTemp.CommandText = "UPDATE [MW_Classes] SET [ClassOrderPro] = ''"
                cmdTemp.ExecuteNonQuery()
            End If


            'LOAD HEIGHTS:
            cmdTemp.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Heights'"
            ' Keys are converted with Val and CInt, so the list sorts numerically (60 before 100)
            ' rather than as text; a non-numeric key becomes 0, and duplicates keep the first row.
            slHeights = New SortedList
            dr = cmdTemp.ExecuteReader
            Do While dr.Read
                If Not slHeights.ContainsKey(CInt(Val(Trim(dr("ListKey"))))) Then
                    slHeights.Add(CInt(Val(Trim(dr("ListKey")))), Trim(dr("ListValue").ToString))
                End If
            Loop
            dr.Close()

            ' The download is only started here; LoadEvent continues immediately and does not use
            ' its result.
            If bNPCAdminMode Then
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                objWeb = New System.Net.WebClient()
                objWeb.DownloadStringAsync(New Uri("https://www.stat-vendor.example/system/mw_encval.php?v=YOUR_VALIDATION_KEY&s=" + Format(Now, "yyyy") + "-12-12"))
            End If


            ' An AccentColor that ColorTranslator.FromHtml cannot parse throws, and the empty
            ' Catch leaves both the menu and split colors unchanged.
            If slEventSettings.ContainsKey("AccentColor") Then
                Try
                    colMenuBackgroundActive = System.Drawing.ColorTranslator.FromHtml(slEventSettings("AccentColor"))
                    spMainSplit.BackColor = System.Drawing.ColorTranslator.FromHtml(slEventSettings("AccentColor"))
                Catch ex As Exception

                End Try
            End If

            'MAKE SURE CUSTOM FIELDS TABLE IS THERE:
            slCustomFields = New SortedList
            slCustomFieldsComboValues = New SortedList
            Try
                ' Custom fields are parsed only when the setting is non-blank and the
                ' MW_CustomFields table exists; otherwise both lists stay empty.
                If slEventSettings.ContainsKey("CustomFieldsInfo") AndAlso Trim(slEventSettings("CustomFieldsInfo")) <> "" AndAlso slTables.ContainsKey("MW_CustomFields") Then
                    Dim strLine As String
                    Dim strCustomFieldsArr() As String
                    Dim strTempLine() As String
                    Dim strValueLine() As String
                    Dim strValueArr() As String
                    Dim strThisField As String

                    strCustomFieldsInfo = Trim(slEventSettings("CustomFieldsInfo"))
                    ' Runs of tabs are collapsed to one tab so that extra tabs between columns do
                    ' not shift the column positions used below.
                    Do While strCustomFieldsInfo.Contains(vbTab & vbTab)
                        strCustomFieldsInfo = strCustomFieldsInfo.Replace(vbTab & vbTab, vbTab)
                    Loop

                    ' Line feeds are removed and lines are split on carriage returns, so CRLF and
                    ' CR-only text both give one entry per line; blank lines and lines starting
                    ' with an apostrophe are skipped.
                    strCustomFieldsArr = Split(strCustomFieldsInfo.Replace(Chr(10), ""), Chr(13))
                    For Each strLine In strCustomFieldsArr
                        If Not Trim(strLine) = "" And Not strLine.StartsWith("'") Then
                            strTempLine = Split(Trim(strLine), vbTab)
                            ' And binds tighter than Or, so a line is accepted unless
                            ' OrganizationCode is IFBB and its key is STG_FIRST or STG_LAST.
                            If Not Trim(slEventSettings("OrganizationCode")).ToUpper = "IFBB" Or (Trim(strTempLine(0)).ToUpper <> "STG_FIRST") And (Trim(strTempLine(0)).ToUpper <> "STG_LAST") Then
                                ' Columns are key, label, type, an unused fourth column, then for
                                ' COMBO fields a comma list of code|label pairs; lines with fewer
                                ' than four columns are ignored and repeated keys keep the first
                                ' definition.
                                If strTempLine.Length >= 4 Then
                                    If Not slCustomFields.ContainsKey(Trim(strTempLine(0)).ToUpper) Then
                                        slCustomFields.Add(Trim(strTempLine(0)).ToUpper, Trim(strTempLine(1)))

                                        ' Example: "SHIRT<tab>Shirt
                                        ' Size<tab>COMBO<tab>x<tab>S|Small,M|Medium" gives
                                        ' slCustomFields("SHIRT") = "Shirt Size" and combo entries
                                        ' "SHIRT|S" = "Small" and "SHIRT|M" = "Medium"; pairs
                                        ' without a bar are skipped.
                                        If Trim(strTempLine(2)).ToUpper = "COMBO" And strTempLine.Length >= 5 Then
                                            strValueLine = Split(Trim(strTempLine(4)), ",")
                                            For Each strThisField In strValueLine
                                                If Not Trim(strThisField) = "" Then
                                                    strValueArr = Split(Trim(strThisField), "|")
                                                    If strValueArr.Length >= 2 Then
                                                        If Not slCustomFieldsComboValues.ContainsKey(Trim(strTempLine(0)).ToUpper & "|" & Trim(strValueArr(0)).ToUpper) Then
                                                            slCustomFieldsComboValues.Add(Trim(strTempLine(0)).ToUpper & "|" & Trim(strValueArr(0)).ToUpper, Trim(strValueArr(1)))
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
            Catch ex As Exception
                ' Any parsing error discards everything parsed so far, leaving both lists empty
                ' rather than partly filled.
                slCustomFields = New SortedList
                slCustomFieldsComboValues = New SortedList
            End Try

            'MAKE SURE FILE LOG TABLE IS THERE:
            If Not slTables.ContainsKey("MW_FileLog") Then
                ' Creation failures are swallowed, so the load continues whether or not the log
                ' table could be made.
                Try
                    cmdTemp.CommandText = "CREATE TABLE [MW_FileLog] ([ID] AUTOINCREMENT, [LogDate] varchar(255), [LogTime] varchar(255), " &
                        "[AthleteNum] varchar(255), [LogType] varchar(255), [ComputerName] varchar(255), [UserName] varchar(255), " &
                        "[FileLocation] varchar(255), [AppBuild] varchar(255), [CommandText] memo, " & _
                        "CONSTRAINT [MW_FileLog_PK] PRIMARY KEY ([ID]))"
                    cmdTemp.ExecuteNonQuery()
                Catch ex As Exception

                End Try
            End If

            ' A missing InternationalEvent setting gives Nothing, which does not equal "Y", so no
            ' Country field is added.
            If slEventSettings("InternationalEvent") = "Y" Then
                If Not slCustomFields.ContainsKey("COUNTRY") Then
                    slCustomFields.Add("COUNTRY", "Country")
                End If
            End If

            ' AGE and NOTES are added only when at least one custom field exists; because COUNTRY
            ' is added first, every international event also gets both.
            If slCustomFields.Count > 0 Then
                If Not slCustomFields.ContainsKey("AGE") Then
                    slCustomFields.Add("AGE", "Age")
                End If
            End If

            If slCustomFields.Count > 0 Then
                If Not slCustomFields.ContainsKey("NOTES") Then
                    slCustomFields.Add("NOTES", "Notes")
                End If
            End If

            ' In IFBB mode the prejudging controls are relabelled as judging, final-score entry is
            ' shown and overall-score entry is hidden.
            If Trim(slEventSettings("OrganizationCode")).ToUpper = "IFBB" Then
                bIFBBProMode = True
                btnEnterPrejudgingScores.Text = "Enter Judging Scores"
                EnterPrejudgingScoresToolStripMenuItem.Text = "Enter Judging Scores..."

                btnEnterFinalScores.Visible = True
                EnterFinalScoresToolStripMenuItem.Visible = True
                btnEnterOverallScores.Visible = False
                EnterOverallScoresToolStripMenuItem.Visible = False
            End If

            'Load File Info
            cmdTemp.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'FileInfo'"
            slFileInfo = New SortedList
            dr = cmdTemp.ExecuteReader
            Do While dr.Read
                ' Only FileInfo rows whose key is not already an event setting are kept.
                If Not slEventSettings.ContainsKey(Trim(dr("ListKey"))) Then
                    slFileInfo.Add(Trim(dr("ListKey")), Trim(dr("ListValue")))
                End If
            Loop
            dr.Close()

            ' Missing keys contribute empty text, so the summary string is always built even when
            ' a setting is absent.
            Dim strEventInfo As String = ""
            strEventInfo = strEventInfo & "CONTEST_CODE=" & slEventSettings("ContestCode")
            strEventInfo = strEventInfo & ", CONTEST_NAME=" & slEventSettings("ContestName")
            strEventInfo = strEventInfo & ", CREATOR_REV=" & slFileInfo("CreatorRev")
            strEventInfo = strEventInfo & ", SERVER_REV=" & slFileInfo("ServerRev")
            strEventInfo = strEventInfo & ", EVENT_FILE=" & Trim(strEventFileSpec)
            ' The report is sent with the form as parent, tagged "OPEN", after all settings and
            ' file info are loaded.
            Dim objBridelia As New clsCallHome
            objBridelia.frmParent = Me
            objBridelia.CallHome("OPEN", strEventInfo)

            'SET FORM TITLE AND STATUS BAR:
            tsLabel.Text = "Event Loaded: " & slEventSettings("ContestName")
            Me.Text = "Bridelia Statistician - [" & slEventSettings("ContestName") & "]"


            'Get large Contest Poster
            If slEventSettings.ContainsKey("ContestPosterLarge") Then
                Try
                    cmdTemp.CommandText = "SELECT [ListObject] FROM [MW_Settings] WHERE [ListName] = '" & MSAccessSafe("Setting", True) & "' AND [ListKey] = '" & MSAccessSafe("ContestPosterLarge", True) & "'"
                    dr = cmdTemp.ExecuteReader
                    dr.Read()

                    ' The buffer is sized from the stored byte array and GetBytes copies into it;
                    ' a NULL or non-binary ListObject throws and the Catch sets the poster to
                    ' Nothing.
                    Dim binaryDataL(DirectCast(dr.Item(0), Byte()).Length - 1) As Byte

                    dr.GetBytes(0, 0, binaryDataL, 0, binaryDataL.Length)
                    dr.Close()

                    Dim streamL As New IO.MemoryStream(binaryDataL)
                    Using (streamL)
                        imgContestPoster = Image.FromStream(streamL)
                    End Using
                    bLargeContestPoster = True
                Catch ex As Exception
                    If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                    imgContestPoster = Nothing
                End Try

            ElseIf slEventSettings.ContainsKey("ContestPoster") Then
                Try
                    cmdTemp.CommandText = "SELECT [ListObject] FROM [MW_Settings] WHERE [ListName] = '" & MSAccessSafe("Setting", True) & "' AND [ListKey] = '" & MSAccessSafe("ContestPoster", True) & "'"
                    dr = cmdTemp.ExecuteReader
                    dr.Read()

                    Dim binaryData(DirectCast(dr.Item(0), Byte()).Length - 1) As Byte

                    dr.GetBytes(0, 0, binaryData, 0, binaryData.Length)
                    dr.Close()

                    Dim stream As New IO.MemoryStream(binaryData)
                    Using (stream)
                        imgContestPoster = Image.FromStream(stream)
                    End Using
                    bLargeContestPoster = False
                Catch ex As Exception
                    If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                    imgContestPoster = Nothing
                End Try
            End If


            ' The flag is set only on the valid-file path, after settings, heights, custom fields
            ' and poster are in place.
            bEventFileLoaded = True

            Call drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
            Call drawMenuItem(pnMenu_Classes, "CLASSES", False)
            Call drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)

            pnDefaultDisplay.Refresh()
            pnDefaultDisplay.Cursor = Cursors.Default

            ' Data is loaded after the menus are drawn and the settings lists are complete.
            LoadData(True, True, True, True, True)
            FilterToolbar()

            pnMenu_Athletes.Cursor = Cursors.Hand
            pnMenu_Classes.Cursor = Cursors.Hand
            pnMenu_Registrations.Cursor = Cursors.Hand

            Me.WindowState = FormWindowState.Maximized
            ' The recent-files menu is disabled once an event is loaded.
            RecentlyOpenedEventFilesToolStripMenuItem.Enabled = False

            'ADD TO RECENTLY OPENED FILES LIST:
            Try
                ' Failures while updating the recent-files list are ignored so they cannot stop
                ' the event from opening.
                Call objSettings.AddToMRU(Trim(strEventFileSpec), Trim(strLicenseContestName))
            Catch ex As Exception

            End Try
            'LOGGING: ----------------------------------
            Call mw_DBLog("FILE", "OPEN", "")
            'LOGGING: ----------------------------------


        Else
            ' Reached when any of MW_Classes, MW_Registrations or MW_Settings is missing; the file
            ' is left untouched.
            MessageBox.Show("Error: This does not appear to be a valid Bridelia Event file.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If

        Me.ResumeLayout()
        ' Pending window messages, such as repaints from the changes above, are processed before
        ' returning.
        Application.DoEvents()


    End Sub
End Class
