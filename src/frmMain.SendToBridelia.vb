Imports System.IO
Imports System.Data.OleDb
Imports System.Net
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole submission in order: internet check, connection check, URL parameters,
    ''' temporary folder, JSON and CSV exports, confirmation dialog, silent document generation,
    ''' closing the database, copying and zipping, then two uploads. Each stage runs only if the one
    ''' before it succeeded. Every failure ends in a message box that includes the event file
    ''' location.
    ''' </summary>
    Private Sub SendToBridelia()

        Dim strContestCode As String = ""
        Dim strContestName As String = ""
        Dim strOrganizationCode As String = ""
        Dim strContestCountry As String = ""
        Dim strHeadJudgeName As String = ""
        Dim strHeadJudgeEmail As String = ""
        Dim strStatisticianName As String = ""
        Dim strStatisticianEmail As String = ""
        Dim strServerResponse As String = ""
        Dim bOK As Boolean = False

        Dim strFinalPlacingsPdf As String = ""
        Dim strNPCNewsOnlineJson As String = ""

        Dim strTempFolder As String = ""

        ' Filled from GetTestJudges(True). Only its Count is used, to set the tj flag to "1" or
        ' "0".
        Dim slTestJudgesList As SortedList

        bOK = False

        ' The wait cursor is raised before the DNS lookup because that lookup can block the UI
        ' thread. DoEvents lets the cursor change paint first.
        Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Application.DoEvents()

        bIsSendingData = False

        ' Without a DNS answer nothing is prepared at all; the sub only shows the no-internet
        ' message.
        If HasInternet() = True Then

            ' The connection is checked again here, and the result is judged only by testing
            ' cnEventFile afterwards. A null or non-open connection skips everything silently,
            ' with no message.
            OleDbCheckConnection()

            If cnEventFile Is Nothing = False Then

                If cnEventFile.State = ConnectionState.Open Then

                    bIsSendingData = True

                    mw_DBLog("SEND DATA", "", "")

                    Dim ZipFiles As clsZipFiles

                    Dim strServerSoftwareBuild As String = ""
                    Dim strUsername As String = ""

                    Dim frmNew As frmCreateDocuments

                    Dim strResultsCsv As String = ""

                    strNPCNewsOnlineJson = ""
                    strFinalPlacingsPdf = ""

                    bOK = False

                    strServerSoftwareBuild = ""

                    strContestCode = ""
                    strContestName = ""
                    strUsername = ""
                    strOrganizationCode = ""
                    strContestCountry = ""
                    strHeadJudgeName = ""
                    strHeadJudgeEmail = ""
                    strStatisticianName = ""
                    strStatisticianEmail = ""
                    strServerResponse = ""

                    strResultsCsv = ""

                    strTempFolder = ""

                    slTestJudgesList = New SortedList

                    strServerSoftwareBuild = GetApplicationBuild()

                    strContestCode = slEventSettings.Item("ContestCode")
                    strContestName = slEventSettings.Item("ContestName")

                    strUsername = System.Environment.UserName

                    strOrganizationCode = slEventSettings.Item("OrganizationCode")
                    strContestCountry = slEventSettings.Item("ContestCountry")

                    ' The two values are trimmed and upper-cased before comparing, so "npcw " with
                    ' " usa" also matches. Only that exact code and country pair is rewritten;
                    ' every other pair is sent unchanged.
                    If Trim(strOrganizationCode).ToUpper() = "NPCW" And Trim(strContestCountry).ToUpper() = "USA" Then
                        strOrganizationCode = "NPC"
                    End If

                    ' EscapeDataString percent-encodes each value so it can sit inside the query
                    ' string. For example, "Spring Classic & Expo" becomes
                    ' "Spring%20Classic%20%26%20Expo", so the ampersand does not start a new
                    ' parameter. File names below read ContestName from slEventSettings again
                    ' because this copy is now encoded.
                    strServerSoftwareBuild = System.Uri.EscapeDataString(Trim(strServerSoftwareBuild))
                    strContestCode = System.Uri.EscapeDataString(Trim(strContestCode))
                    strContestName = System.Uri.EscapeDataString(Trim(strContestName))
                    strUsername = System.Uri.EscapeDataString(Trim(strUsername))
                    strOrganizationCode = System.Uri.EscapeDataString(Trim(strOrganizationCode))
                    strContestCountry = System.Uri.EscapeDataString(Trim(strContestCountry))

                    ' Takes the path from the live connection's DataSource. This path is what gets
                    ' copied into the upload folder, and it is what the error messages show.
                    strEventFileSpec = cnEventFile.DataSource

                    ' GetRandomFileName gives a name with no collisions expected, but the loop
                    ' keeps drawing new names until no folder and no file exists at that path.
                    ' Only then is the folder created.
                    strTempFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())

                    Do Until System.IO.Directory.Exists(strTempFolder) = False And System.IO.File.Exists(strTempFolder) = False
                        strTempFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
                    Loop

                    ' Every file written for this submission goes into this one folder, because
                    ' the zip step later packs this folder as its source.
                    System.IO.Directory.CreateDirectory(strTempFolder)

                    slTestJudgesList = GetTestJudges(True)

                    Cursor.Current = Cursors.WaitCursor
                    Application.UseWaitCursor = True
                    Application.DoEvents()

                    ' The JSON export runs first. The CSV is attempted only if it succeeds, so a
                    ' JSON failure and a CSV failure both end at the same "Can't write Results
                    ' data file" message.
                    strNPCNewsOnlineJson = strTempFolder & "\" & slEventSettings.Item("ContestName") & " - NPC News Online Results.json"

                    If ExportNPCNewsOnlineData(True, strNPCNewsOnlineJson) = True Then
                        bOK = True
                    Else
                        bOK = False
                    End If

                    Cursor.Current = Cursors.WaitCursor
                    Application.UseWaitCursor = True
                    Application.DoEvents()

                    If bOK = True Then

                        strResultsCsv = strTempFolder & "\" & slEventSettings.Item("ContestName") & " - Results.csv"

                        If ExportResultsCSV(strResultsCsv, False, True, False) = True Then
                            bOK = True
                        Else
                            bOK = False
                        End If

                    End If

                    Cursor.Current = Cursors.WaitCursor
                    Application.UseWaitCursor = True
                    Application.DoEvents()

                    ' A set bSilentError forces failure even when both exports returned True.
                    ' Otherwise only the PDF file name is chosen, and it depends on bIFBBProMode.
                    If bSilentError = True Then
                        bOK = False
                    Else

                        If bIFBBProMode = False Then
                            strFinalPlacingsPdf = strTempFolder & "\" & slEventSettings.Item("ContestName") & " - Final Placings with Overalls.pdf"
                        Else
                            strFinalPlacingsPdf = strTempFolder & "\" & slEventSettings.Item("ContestName") & " - Final Results.pdf"
                        End If

                    End If

                    ' Everything from here on, including the check dialog, needs both exports to
                    ' have succeeded with no silent error pending.
                    If bOK = True Then

                        Dim slArchivedAthletes As SortedList
                        Dim iArchivedAthletesCount As Integer
                        Dim oraCmd As OleDbCommand
                        Dim oraRdr As OleDbDataReader
                        Dim frmCheck As frmDataSubmitCheck

                        slArchivedAthletes = New SortedList
                        iArchivedAthletesCount = 0

                        ' In pro mode every registration is scanned for classes containing
                        ' "MASTERS", compared after trimming and upper-casing.
                        ' iArchivedAthletesCount counts matching rows, while slArchivedAthletes
                        ' keeps each upper-cased email only once. For example, one athlete in two
                        ' Masters classes gives mac=1 and mrc=2.
                        If bIFBBProMode = True Then

                            oraCmd = New OleDbCommand

                            oraCmd.Connection = cnEventFile
                            oraCmd.CommandText = "SELECT * FROM [MW_Registrations]"
                            oraRdr = oraCmd.ExecuteReader()

                            While oraRdr.Read

                                If Trim(oraRdr.Item("CPA_Class").ToString).ToUpper.Contains("MASTERS") = True Then

                                    ' The key is checked first because SortedList.Add throws on a
                                    ' duplicate key. Emails differing only in case or surrounding
                                    ' spaces count as the same athlete.
                                    If slArchivedAthletes.ContainsKey(Trim(oraRdr.Item("Email_Address").ToString).ToUpper) = False Then
                                        slArchivedAthletes.Add(Trim(oraRdr.Item("Email_Address").ToString).ToUpper, Trim(oraRdr.Item("Email_Address").ToString).ToUpper)
                                    End If

                                    iArchivedAthletesCount = iArchivedAthletesCount + 1

                                End If

                            End While

                            ' The reader is closed before any other command runs on the same
                            ' connection.
                            oraRdr.Close()

                            oraCmd = Nothing
                            oraRdr = Nothing

                        End If

                        frmCheck = New frmDataSubmitCheck

                        ' The cursor goes back to normal before the modal check dialog so the user
                        ' can work with it. Any result other than OK ends the run with no message.
                        Cursor.Current = Cursors.Default
                        Application.UseWaitCursor = False
                        Application.DoEvents()

                        If frmCheck.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                            Cursor.Current = Cursors.WaitCursor
                            Application.UseWaitCursor = True
                            Application.DoEvents()

                            frmNew = New frmCreateDocuments

                            ' The silent-error flag and text are cleared just before document
                            ' generation, so the check after the dialog reflects only this run.
                            bSilentError = False
                            strSilentError = ""

                            With frmNew

                                ' The document form is shown modally but minimized, transparent
                                ' and hidden. Its output is redirected into the temporary folder
                                ' so the generated documents end up in the zip.
                                .StartPosition = FormStartPosition.Manual
                                .WindowState = FormWindowState.Minimized

                                .bSilentMode = True

                                .strOutputFolderOverride = strTempFolder
                                .Opacity = 0
                                .Visible = False

                                .ShowDialog(Me)

                            End With

                            ' A silent error raised during document generation stops the upload.
                            ' The collected strSilentError text is then shown instead.
                            If bSilentError = False Then

                                Cursor.Current = Cursors.WaitCursor
                                Application.UseWaitCursor = True
                                Application.DoEvents()

                                ' The statistician and head judge names and emails come from
                                ' FileSetting and are percent-encoded like the other query values
                                ' before being added to both upload URLs.
                                strStatisticianName = System.Uri.EscapeDataString(Trim(FileSetting("StatisticianName", ChrW(25))))
                                strStatisticianEmail = System.Uri.EscapeDataString(Trim(FileSetting("StatisticianEmail", ChrW(25))))
                                strHeadJudgeName = System.Uri.EscapeDataString(Trim(FileSetting("HeadJudgeName", ChrW(25))))
                                strHeadJudgeEmail = System.Uri.EscapeDataString(Trim(FileSetting("HeadJudgeEmail", ChrW(25))))

                                ' The connection is closed and released before the file copy, so
                                ' the copy is taken from a file the provider no longer holds open.
                                ' The Finally block calls OleDbCheckConnection once this Try ends.
                                cnEventFile.Close()
                                cnEventFile = Nothing

                                Try

                                    strServerResponse = ""

                                    ' File.Copy without overwrite throws if a file of that name
                                    ' already exists. That goes to the Client error branch, as
                                    ' does any copy, zip or network exception in this block.
                                    System.IO.File.Copy(strEventFileSpec, strTempFolder & "\" & System.IO.Path.GetFileName(strEventFileSpec))

                                    ZipFiles = New clsZipFiles

                                    With ZipFiles
                                        .strSourceFolder = strTempFolder
                                        .strDestinationFolder = strTempFolder
                                        .strDestinationFileName = slEventSettings.Item("ContestName") & ".zip"
                                        .ZipFiles()
                                    End With

                                    ' The first upload sends the copied event file with t=EVENT
                                    ' plus the counts. In pro mode it also sends the Masters
                                    ' counts as mac and mrc. The tj flag is "1" when any test
                                    ' judges were returned.
                                    strServerResponse = phpPostFile("https://www.vendor.example/results/results.php" & "?auth=YOUR_AUTH_KEY" & "&r=" & strServerSoftwareBuild & "&o=" & strOrganizationCode & "&l=" & strContestCountry & "&c=" & strContestCode & "&n=" & strContestName & "&sn=" & strStatisticianName & "&se=" & strStatisticianEmail & "&hn=" & strHeadJudgeName & "&he=" & strHeadJudgeEmail & "&ac=" & Trim(iAthleteCount) & IIf(bIFBBProMode = True, "&mac=" & slArchivedAthletes.Count & "&mrc=" & iArchivedAthletesCount, "") & "&rc=" & Trim(iRegistrationsCount) & "&tj=" & IIf(slTestJudgesList.Count > 0, "1", "0") & "&t=EVENT" & "&u=" & strUsername, strTempFolder & "\" & IO.Path.GetFileName(strEventFileSpec))

                                    ' Only the exact reply "MW:OK" counts as success. Any other
                                    ' reply, including one with extra whitespace, goes to the
                                    ' Server error message.
                                    If strServerResponse = "MW:OK" Then

                                        ' The zip is uploaded only after the event file was
                                        ' accepted. This request carries t=ZIP and has no mac or
                                        ' mrc values.
                                        strServerResponse = phpPostFile("https://www.vendor.example/results/results.php" & "?auth=YOUR_AUTH_KEY" & "&r=" & strServerSoftwareBuild & "&o=" & strOrganizationCode & "&l=" & strContestCountry & "&c=" & strContestCode & "&n=" & strContestName & "&sn=" & strStatisticianName & "&se=" & strStatisticianEmail & "&hn=" & strHeadJudgeName & "&he=" & strHeadJudgeEmail & "&ac=" & Trim(iAthleteCount) & "&rc=" & Trim(iRegistrationsCount) & "&tj=" & IIf(slTestJudgesList.Count > 0, "1", "0") & "&t=ZIP" & "&u=" & strUsername, strTempFolder & "\" & slEventSettings.Item("ContestName") & ".zip")

                                        If strServerResponse = "MW:OK" Then

                                            bOK = True

                                            ' Only this fully successful path deletes the
                                            ' temporary folder. Deletion errors are ignored so a
                                            ' locked file cannot turn a successful submission into
                                            ' an error.
                                            Try
                                                System.IO.Directory.Delete(strTempFolder, True)
                                            Catch ex As Exception
                                            End Try

                                            Application.UseWaitCursor = False
                                            Cursor.Current = Cursors.Default
                                            Application.DoEvents()

                                            MessageBox.Show("Data submitted!",
                                                               "Bridelia Statistician",
                                                               MessageBoxButtons.OK,
                                                               MessageBoxIcon.Information)

                                        Else

                                            Application.UseWaitCursor = False
                                            Cursor.Current = Cursors.Default
                                            Application.DoEvents()

                                            ' The "MW:ERROR:" prefix is removed before display.
                                            ' For example, a reply of "MW:ERROR:Unknown contest"
                                            ' is shown as 'Unknown contest'.
                                            MessageBox.Show("Error submitting data:" & ControlChars.NewLine & ControlChars.NewLine & "(Server)" & " '" & strServerResponse.Replace("MW:ERROR:", "") & "'" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "If you continue to receive this message, simply attach the Event File (MWE) to an email, and send to Bridelia at support@vendor.example" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "Event File location:" & ControlChars.NewLine & ControlChars.NewLine & "'" & strEventFileSpec & "'",
                                                               "Bridelia Statistician",
                                                               MessageBoxButtons.OK,
                                                               MessageBoxIcon.Error)

                                        End If

                                    Else

                                        Application.UseWaitCursor = False
                                        Cursor.Current = Cursors.Default
                                        Application.DoEvents()

                                        MessageBox.Show("Error submitting data:" & ControlChars.NewLine & ControlChars.NewLine & "(Server)" & " '" & strServerResponse.Replace("MW:ERROR:", "") & "'" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "If you continue to receive this message, simply attach the Event File (MWE) to an email, and send to Bridelia at support@vendor.example" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "Event File location:" & ControlChars.NewLine & ControlChars.NewLine & "'" & strEventFileSpec & "'",
                                                           "Bridelia Statistician",
                                                           MessageBoxButtons.OK,
                                                           MessageBoxIcon.Error)

                                    End If

                                Catch ex As Exception

                                    Application.UseWaitCursor = False
                                    Cursor.Current = Cursors.Default
                                    Application.DoEvents()

                                    ' Exceptions from copying, zipping or posting all land here
                                    ' and are shown with the exception message, labelled as
                                    ' Client-side.
                                    MessageBox.Show("Error submitting data:" & ControlChars.NewLine & ControlChars.NewLine & "(Client)" & " '" & ex.Message & "'" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "If you continue to receive this message, simply attach the Event File (MWE) to an email, and send to Bridelia at support@vendor.example" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "Event File location:" & ControlChars.NewLine & ControlChars.NewLine & "'" & strEventFileSpec & "'",
                                                           "Bridelia Statistician",
                                                           MessageBoxButtons.OK,
                                                           MessageBoxIcon.Error)

                                Finally

                                    ' The cursor is restored whatever the outcome.
                                    ' OleDbCheckConnection is then called again after cnEventFile
                                    ' was set to Nothing above.
                                    Cursor.Current = Cursors.Default
                                    Me.Cursor = Cursors.Default
                                    Application.UseWaitCursor = False
                                    Application.DoEvents()

                                    OleDbCheckConnection()

                                End Try

                            Else

                                Application.UseWaitCursor = False
                                Cursor.Current = Cursors.Default
                                Application.DoEvents()

                                MessageBox.Show("Error generating results documents:" & ControlChars.NewLine & ControlChars.NewLine & strSilentError & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "If you continue to receive this message, simply attach the Event File (MWE) to an email, and send to Bridelia at support@vendor.example" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "Event File location:" & ControlChars.NewLine & ControlChars.NewLine & "'" & strEventFileSpec & "'",
                                               "Bridelia Statistician",
                                               MessageBoxButtons.OK,
                                               MessageBoxIcon.Error)

                            End If

                        End If

                    Else

                        ' This message covers any failure of the JSON export, the CSV export or a
                        ' pending silent error.
                        Application.UseWaitCursor = False
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()

                        MessageBox.Show("Error submitting data:" & ControlChars.NewLine & ControlChars.NewLine & "Can't write Results data file to local folder" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "If you continue to receive this message, simply attach the Event File (MWE) to an email, and send to Bridelia at support@vendor.example" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "Event File location:" & ControlChars.NewLine & ControlChars.NewLine & "'" & strEventFileSpec & "'",
                                               "Bridelia Statistician",
                                               MessageBoxButtons.OK,
                                               MessageBoxIcon.Error)

                    End If

                    ' The JSON file is removed on every path once the connection was open. The
                    ' Exists check covers both an export that never wrote it and a temporary
                    ' folder that was already deleted, and any delete error is ignored.
                    Try
                        If System.IO.File.Exists(strNPCNewsOnlineJson) = True Then
                            System.IO.File.Delete(strNPCNewsOnlineJson)
                        End If
                    Catch ex As Exception
                    End Try

                    Application.UseWaitCursor = False
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()

                End If

            End If

        Else

            Application.UseWaitCursor = False
            Cursor.Current = Cursors.Default
            Application.DoEvents()

            MessageBox.Show("Error: No internet connection detected!" & ControlChars.NewLine & ControlChars.NewLine & "Please connect to an available network with internet access to send data to Bridelia" & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine & "If you continue to receive this message, simply attach the Event File (MWE) to an email, and send to Bridelia at support@vendor.example" & ControlChars.NewLine & ControlChars.NewLine & "Event File location:" & ControlChars.NewLine & ControlChars.NewLine & "'" & strEventFileSpec & "'",
                                       "Bridelia Statistician",
                                       MessageBoxButtons.OK,
                                       MessageBoxIcon.Error)

        End If

        ' These final resets run on every path, including no internet and no open connection.
        bIsSendingData = False

        Application.UseWaitCursor = False
        Cursor.Current = Cursors.Default

        OleDbCheckConnection()

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' A submission needs zero missing scores. In pro mode it also needs a Yes from the awards
    ''' dialog. Any other answer, or closing that dialog, cancels without a message.
    ''' </summary>
    Private Sub SendToBrideliaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToBrideliaToolStripMenuItem.Click

        Dim iMissingScores As Integer

        ' A result of -1 from CountMissingScores, where even the fallback query failed, is nonzero
        ' and so also blocks sending.
        iMissingScores = CountMissingScores()

        If iMissingScores = 0 Then

            Dim bContinue As Boolean

            bContinue = True

            If bIFBBProMode = True Then

                Dim frmPresented As frmProAwardsPresented

                bContinue = False

                frmPresented = New frmProAwardsPresented

                With frmPresented
                    .StartPosition = FormStartPosition.CenterParent
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                        bContinue = True
                    End If
                End With

            End If

            If bContinue = True Then
                SendToBridelia()
            End If

        Else

            ' The plural form depends on the count: 1 gives "1 Score is missing", and 3 gives "3
            ' Scores are missing".
            MessageBox.Show("Error: " & iMissingScores & " Score" & IIf(iMissingScores <> 1, "s are", " is") & " missing",
                            "Bridelia Statistician",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)

        End If

    End Sub

    ''' <summary>
    ''' Uses the same rules as the menu item handler: a missing-score check, then the pro-mode
    ''' awards confirmation, then SendToBridelia.
    ''' </summary>
    Private Sub btnSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendData.Click

        Dim iMissingScores As Integer

        iMissingScores = CountMissingScores()

        If iMissingScores = 0 Then

            Dim bContinue As Boolean

            bContinue = True

            If bIFBBProMode = True Then

                Dim frmPresented As frmProAwardsPresented

                bContinue = False

                frmPresented = New frmProAwardsPresented

                With frmPresented
                    .StartPosition = FormStartPosition.CenterParent
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                        bContinue = True
                    End If
                End With

            End If

            If bContinue = True Then
                SendToBridelia()
            End If

        Else

            MessageBox.Show("Error: " & iMissingScores & " Score" & IIf(iMissingScores <> 1, "s are", " is") & " missing",
                            "Bridelia Statistician",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)

        End If

    End Sub

    ''' <summary>
    ''' Posts one file to the URL and returns the server's reply as text. Exceptions are not caught
    ''' here, so they reach the caller's Try block.
    ''' </summary>
    Private Function phpPostFile(ByVal strURL As String, ByVal strFileSpec As String) As String

        ' This sets the protocol for the whole process through ServicePointManager, not just for
        ' this request, and must be set before the request is made.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        Dim bytReturn() As Byte
        Dim webClient As clsExtWebClient = New clsExtWebClient
        Dim strReturn As String = ""

        With webClient
            .Timeout = -1
            .AllowWriteStreamBuffering = False
            bytReturn = .UploadFile(strURL, strFileSpec)
            ' The raw reply bytes are decoded as UTF-8 and returned unchanged, so callers compare
            ' them against the exact status strings.
            strReturn = Encoding.UTF8.GetString(bytReturn)
        End With

        Return strReturn

    End Function

    ''' <summary>
    ''' Only tests that a fixed public host name resolves through DNS. Any exception, such as a
    ''' failed lookup or a timeout, returns False. It does not prove that the results server itself
    ''' can be reached.
    ''' </summary>
    Private Function HasInternet() As Boolean

        Dim bReturn As Boolean = False

        Try
            Dim Entry As IPHostEntry = Dns.GetHostEntry("google.com")
            bReturn = True
        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Counts registrations that still need a score. VAL reads leading numeric text, so "12.5"
    ''' counts as scored, while a blank or non-numeric value reads as 0 and counts as missing.
    ''' </summary>
    Private Function CountMissingScores() As Integer

        Dim bOK As Boolean = True
        Dim oraReader As OleDbDataReader = Nothing
        Dim oraCommand As OleDbCommand
        Dim iCounter As Integer = 0

        oraCommand = New OleDbCommand

        OleDbCheckConnection()

        oraCommand.Connection = cnEventFile

        Try

            oraCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE VAL([ValroDex_Score]) = 0"
            oraReader = oraCommand.ExecuteReader()
            While oraReader.Read
                iCounter = iCounter + 1
                bOK = False
            End While

            oraReader.Close()

            ' In pro mode, registrations in the open Men's Bodybuilding class or any Women's
            ' Fitness class also need an overall score. A registration missing both scores is
            ' therefore counted twice. Doubled apostrophes escape the quote inside the SQL
            ' literals.
            If bIFBBProMode = True Then

                oraCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE ([CPA_Class] = 'Men''s Bodybuilding - Open' OR [CPA_Class] LIKE 'Women''s Fitness%') AND VAL([ValroDex_Overall_Score]) = 0"
                oraReader = oraCommand.ExecuteReader()
                While oraReader.Read
                    iCounter = iCounter + 1
                    bOK = False
                End While

                oraReader.Close()

            End If

        Catch ex As Exception

            ' If the filtered query fails, for example because a score column is absent, every
            ' registration counts as missing so sending stays blocked. If even that query fails,
            ' the result is -1.
            Try

                iCounter = 0

                oraCommand.CommandText = "SELECT * FROM [MW_Registrations]"
                oraReader = oraCommand.ExecuteReader()
                While oraReader.Read
                    iCounter = iCounter + 1
                    bOK = False
                End While

                oraReader.Close()

            Catch ex2 As Exception
                iCounter = -1
                bOK = False
            End Try

        End Try

        Return iCounter

    End Function

    ''' <summary>
    ''' Counts registrations whose CPA_Number reads as 0 through VAL, using the same fallback as
    ''' CountMissingScores: every registration counts if the filter fails, and -1 is returned if the
    ''' fallback query fails too.
    ''' </summary>
    Private Function CountMissingMemberNums() As Integer

        Dim bOK As Boolean = True
        Dim oraReader As OleDbDataReader = Nothing
        Dim oraCommand As OleDbCommand
        Dim iCounter As Integer = 0

        oraCommand = New OleDbCommand

        OleDbCheckConnection()

        oraCommand.Connection = cnEventFile

        Try

            oraCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE VAL([CPA_Number]) = 0"
            oraReader = oraCommand.ExecuteReader()
            While oraReader.Read
                iCounter = iCounter + 1
                bOK = False
            End While

            oraReader.Close()

        Catch ex As Exception

            Try

                iCounter = 0

                oraCommand.CommandText = "SELECT * FROM [MW_Registrations]"
                oraReader = oraCommand.ExecuteReader()
                While oraReader.Read
                    iCounter = iCounter + 1
                    bOK = False
                End While

                oraReader.Close()

            Catch ex2 As Exception
                iCounter = -1
                bOK = False
            End Try

        End Try

        Return iCounter

    End Function

    ''' <summary>
    ''' The button and the menu item both call the same LiveSupport routine.
    ''' </summary>
    Private Sub btnLiveSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveSupport.Click
        LiveSupport()
    End Sub

    Private Sub RequestLiveSupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RequestLiveSupportToolStripMenuItem.Click
        LiveSupport()
    End Sub

    ''' <summary>
    ''' A drop is offered only when file data is present and no event file is open. Once
    ''' strEventFileSpec is set, drops are refused.
    ''' </summary>
    Private Sub pnDefaultDisplay_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnDefaultDisplay.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True And Trim(strEventFileSpec) = "" Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    ''' <summary>
    ''' Only the first dropped file is used, and only while no event file is open. A path that does
    ''' not exist is ignored with no message.
    ''' </summary>
    Private Sub pnSidebar_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnSidebar.DragDrop

        Dim DroppedFiles() As String
        Dim strFile As String = ""

        DroppedFiles = e.Data.GetData(DataFormats.FileDrop)

        If DroppedFiles.Length > 0 And Trim(strEventFileSpec) = "" Then

            strFile = DroppedFiles(0)

            If System.IO.File.Exists(strFile) Then

                ' The extension is compared after upper-casing, so ".mwe" and ".MWE" are both
                ' accepted. Any other extension shows an error naming the file.
                If Path.GetExtension(strFile).ToUpper() = ".MWE" Then

                    ' The path is stored in the field before OpenEventFile runs. From then on both
                    ' DragEnter handlers refuse further drops.
                    strEventFileSpec = strFile

                    OpenBrideliaEventFile()

                Else

                    MessageBox.Show("""" & strFile & """" & " is not a Bridelia Event file!", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Uses the same drop rule as the default display panel, so the sidebar and the main panel
    ''' accept the same files.
    ''' </summary>
    Private Sub pnSidebar_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnSidebar.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True And Trim(strEventFileSpec) = "" Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the sidebar drop handler: the first file only, a file that must exist, and a
    ''' case-insensitive .MWE extension check before the file is opened.
    ''' </summary>
    Private Sub pnDefaultDisplay_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnDefaultDisplay.DragDrop

        Dim DroppedFiles() As String
        Dim strFile As String = ""

        DroppedFiles = e.Data.GetData(DataFormats.FileDrop)

        If DroppedFiles.Length > 0 And Trim(strEventFileSpec) = "" Then

            strFile = DroppedFiles(0)

            If System.IO.File.Exists(strFile) Then

                If Path.GetExtension(strFile).ToUpper() = ".MWE" Then

                    strEventFileSpec = strFile

                    OpenBrideliaEventFile()

                Else

                    MessageBox.Show("""" & strFile & """" & " is not a Bridelia Event file!", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            End If

        End If

    End Sub

End Class
