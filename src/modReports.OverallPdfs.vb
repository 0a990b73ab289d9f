Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports Ionic.Zip

Partial Module modReports
    ''' <summary>
    ''' Builds the overall-group list as one HTML page, writes it to a fresh temp folder next to the
    ''' logo images it references, runs the browser on it to produce a PDF, opens that PDF, and then
    ''' removes the helper files. An empty slAthletes list does nothing at all: no page, no folder
    ''' and no cursor reset. Rows come out in the SortedList's key order, so the caller's keys
    ''' decide the order of the printed list.
    ''' </summary>
    Public Sub CreateOverallGroupPDF(ByVal strOverallClassName As String, ByVal slAthletes As SortedList, ByVal strClassIndex As String)
        If (slAthletes.Count > 0) Then
            Dim strOrgCode, strCountryCode, strName, strPlace As String
            strOrgCode = ""
            strCountryCode = ""
            strName = ""
            strPlace = ""
            ' If any settings lookup throws, the values read before it are kept and the rest stay
            ' empty. For example, a failure on ContestCountry leaves strName and strPlace as "",
            ' so the page heading prints blank.
            Try
                strOrgCode = frmMain.slEventSettings("OrganizationCode")
                strCountryCode = frmMain.slEventSettings("ContestCountry")
                strName = frmMain.slEventSettings("ContestName")
                strPlace = "OVERALL GROUP"
            Catch ex As Exception
            End Try

            Dim sb_OverallGroupHTML As New StringBuilder
            Dim strTempFileDir, strContestDate, strContestName, a() As String
            Dim strChromePath As String
            strTempFileDir = ""
            strContestName = ""
            strContestName = frmMain.slEventSettings("ContestName")

            strContestDate = ""
            Dim dateContestDate As Date
            ' DateTime.Parse is outside any Try, so a contest date that cannot be parsed ends the
            ' method before any folder or file is created. A date such as 2019-06-15 becomes "June
            ' 15, 2019".
            dateContestDate = DateTime.Parse(Trim(GetContestDate))
            strContestDate = Format(dateContestDate, "MMMM d, yyyy")

            ' Countries are keyed by trimmed ListKey. When a key repeats, only its first row's
            ' value is kept, because the ContainsKey check skips the later ones.
            Dim slCountries As New SortedList
            Dim objReader As OleDbDataReader
            Dim oleCMD As New OleDbCommand

            oleCMD.Connection = frmMain.cnEventFile
            oleCMD.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Countries'"
            ' The reader is closed right after the loop, and it must be, because the same
            ' connection on frmMain is used by other queries.
            objReader = oleCMD.ExecuteReader()
            Do While objReader.Read()
                If Not slCountries.ContainsKey(Trim(objReader("ListKey").ToString())) Then
                    slCountries.Add(Trim(objReader("ListKey").ToString()), Trim(objReader("ListValue").ToString()))
                End If
            Loop
            'Clean up the DataReader
            objReader.Close()

            ' The head holds all styling inline, so the page needs no stylesheet file. Only the
            ' images have to sit beside the HTML.
            With sb_OverallGroupHTML
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html>")
                'HEAD - STYLES, FONTS, ETC...
                .AppendLine("	<head>")
                .AppendLine("       <meta charset=""UTF-8"">")
                .AppendLine("		<style>")
                'STYLE THE PAGE FOR LETTER PAPER, PORTRAIT AND SMALL MARGINS
                .AppendLine("			@page{")
                .AppendLine("			    size: 8.5in 11in;") 'portrait letter paper
                .AppendLine("			    margin: 0in;")
                .AppendLine("			}")
                .AppendLine("			@media print{")
                .AppendLine("			    html, body{")
                .AppendLine("			    }")
                .AppendLine("			}")
                .AppendLine("			html{")
                .AppendLine("			}")
                .AppendLine("			body{")
                .AppendLine("			    height: 100%;")
                .AppendLine("			    margin: 0.25in;")
                .AppendLine("				font-family: arial, verdana, tahoma, arial;")
                .AppendLine("				letter-spacing: 0em;")
                .AppendLine("				font-size: 14pt;")
                .AppendLine("				text-align: center;")
                .AppendLine("				background-color: white;")
                .AppendLine("			}")
                .AppendLine("			.mw_TableTitle{")
                .AppendLine("				background-color: #bfbfbf;")
                .AppendLine("				text-align: center;")
                .AppendLine("				border: 1.5pt solid #000000;")
                .AppendLine("				padding: 2pt;")
                .AppendLine("			}")
                .AppendLine("			.mw_TableSubTitleLeft{")
                .AppendLine("				border: 1pt solid #000000;")
                .AppendLine("				border-top: 0;")
                .AppendLine("				border-bottom: 0;")
                .AppendLine("				text-align: center;")
                .AppendLine("				padding: 2pt;")
                .AppendLine("				padding-left: 5pt;")
                .AppendLine("				padding-right: 5pt;")
                .AppendLine("			}")
                .AppendLine("			.mw_TableSubTitleRight{")
                .AppendLine("				border: 1pt solid #000000;")
                .AppendLine("				border-left: 0;")
                .AppendLine("				border-top: 0;")
                .AppendLine("				border-bottom: 0;")
                .AppendLine("				text-align: center;")
                .AppendLine("				padding: 2pt;")
                .AppendLine("				padding-left: 5pt;")
                .AppendLine("				padding-right: 5pt;")
                .AppendLine("			}")
                .AppendLine("			.mw_TableContent{")
                .AppendLine("				text-align: center;")
                .AppendLine("				padding: 5pt;")
                .AppendLine("				padding-top: 3pt;")
                .AppendLine("				padding-bottom: 3pt;")
                .AppendLine("				vertical-align: sub;")
                .AppendLine("			}")
                .AppendLine("		</style>")
                .AppendLine("	</head>")
                .AppendLine("	<body>")
                'CONTENT
                'DOCUMENT HEADER, LOGOS, ORGANIZATION NAME
                .AppendLine("		<!-- Document Header -->")
                .AppendLine("		<center>")
                .AppendLine("		<br /><br />")
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("			<tr>")
                .AppendLine("				<td width=""1%"" valign=""middle"">")
                .AppendLine("					<!-- CPA Logo -->")
                'Path to Logo File
                If Trim(strOrgCode) = "CPA" Then
                    .AppendLine("					<img src=""./cpa.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                Else
                    'CHECK IF THEY ARE A US CONTEST - NPC
                    If Trim(strCountryCode).ToUpper = "USA" Then
                        .AppendLine("				<img src=""./npc-usa.png"" style=""width:1.75in;height:auto;"" border=""0"" />")
                    Else
                        .AppendLine("				<img src=""./npc-worldwide.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                    End If
                End If
                .AppendLine("				</td>")
                .AppendLine("				<td valign=""middle"" style=""text-align:center;"">")
                .AppendLine("					<font style=""font-weight:bold;font-size:18pt;"">")
                .AppendLine("						" & Trim(strName) & "")
                .AppendLine("					</font>")
                .AppendLine("					<br />")
                ' The date is formatted again here and upper-cased, e.g. "JUNE 15, 2019", rather
                ' than taken from strContestDate.
                .AppendLine("					<b>" & Trim(Format(dateContestDate, "MMMM d, yyyy").ToUpper) & "</b>")
                .AppendLine("					<br /><br />")
                .AppendLine("					<b>" & Trim(strPlace).ToUpper & "</b><br />")
                .AppendLine("				</td>")
                .AppendLine("				<td width=""1%"" valign=""middle"">")
                .AppendLine("					<!-- IFBB Logo -->")
                .AppendLine("					<img src=""./ifbb.svg?rev=2"" style=""width:1.75in;height:auto;"" border=""0"" />")
                .AppendLine("				</td>")
                .AppendLine("			</tr>")
                .AppendLine("		</table>")
                .AppendLine("       <br />")
                .AppendLine("		<center>")
                .AppendLine("		    <table cellpadding=""0"" cellspacing=""0"" width=""80%"" border=""0"">")
                ' Title row text is the index, a dot and the class name, e.g. strClassIndex "3"
                ' gives "#3. " followed by the name. Neither value is escaped, so any HTML
                ' characters in them reach the page as they are.
                .AppendLine("               <tr><td colspan=""4"" class=""mw_TableTitle"" style=""font-weight:bold;background-color:#000000;color:#ffffff;"">#" & strClassIndex & ". " & strOverallClassName & "</td></tr>")
                .AppendLine("               <tr>")
                ' A 1% width makes the browser shrink the column to its content, and &nbsp; keeps
                ' the header from wrapping within that narrow column.
                .AppendLine("                   <td class=""mw_TableSubTitleRight"" style=""border-left: 1pt solid #000000;"" width=""1%"">Comp&nbsp;#</td>")
                .AppendLine("                   <td class=""mw_TableSubTitleRight"" style=""text-align:left;"">Name</td>")
                .AppendLine("                   <td class=""mw_TableSubTitleRight"" style=""text-align:left;"" width=""1%"">Winner&nbsp;Of</td>")
                .AppendLine("               </tr>")
            End With

            Dim deTemp As DictionaryEntry
            Dim iBGBand As Integer

            ' iBGBand counts rows from 1. Row 1 gets the top border that closes off the header,
            ' and odd rows (1, 3, 5, ...) get the light grey band.
            iBGBand = 0
            For Each deTemp In slAthletes
                iBGBand += 1
                ' Each value must split into at least three fields, or reading a(1) and a(2)
                ' throws IndexOutOfRangeException and the report is abandoned. The cells are then
                ' filled in the order a(0), a(2), a(1).
                a = Split(Trim(deTemp.Value), strDelim)
                With sb_OverallGroupHTML
                    .AppendLine("      <tr>")
                    ' The border and shading checks are repeated on every cell of the row, so the
                    ' first-row and odd-row rules have to be kept the same in all three cells.
                    .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(iBGBand = 1, "border-top:1pt solid #000000;", "") & IIf(iBGBand Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                    .AppendLine("              " & Trim(a(0)))
                    .AppendLine("          </td>")

                    .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""text-align:left;" & IIf(iBGBand = 1, "border-top:1pt solid #000000;", "") & IIf(iBGBand Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                    .AppendLine("              " & Trim(a(2)))
                    .AppendLine("          </td>")

                    .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""text-align:left;" & IIf(iBGBand = 1, "border-top:1pt solid #000000;", "") & IIf(iBGBand Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                    ' Spaces in the won-classes text become &nbsp;, so with the 1% column width
                    ' the whole list stays on one line instead of wrapping word by word.
                    .AppendLine("              " & Trim(a(1)).Replace(" ", "&nbsp;"))
                    .AppendLine("          </td>")

                    .AppendLine("      </tr>")
                End With
            Next
            'WRITE THE CLOSING HTML SNIPPET
            With sb_OverallGroupHTML
                ' These closing tags end the table, centring block and document opened in the
                ' header block, so the two blocks must be changed together.
                .AppendLine("   		</table>")
                .AppendLine("		</center>")
                .AppendLine("	</body>")
                .AppendLine("</html>")
            End With

            'WHEN WE GET HERE WE HAVE A FULL HTML PAGE, SO WRITE IT TO A HTML FILE IN THE tmp FOLDER AND THEN EXPORT TO PDF
            strTempFileDir = System.IO.Path.GetTempPath() & System.IO.Path.GetRandomFileName()
            While Directory.Exists(strTempFileDir)
                strTempFileDir = System.IO.Path.GetTempPath() & System.IO.Path.GetRandomFileName()
            End While
            If Not Directory.Exists(strTempFileDir) Then Directory.CreateDirectory(strTempFileDir)
            strTempFileDir += "\"

            ''COPY THE CPA LOGO AND THE NPC LOGO(S) INTO THE TEMP FOLDER
            Dim bytTempImage() As Byte
            ' All resource images are written in one Try. The first failure stops the remaining
            ' writes without a message, and the page then renders without the images that were not
            ' written.
            Try

                bytTempImage = My.Resources.cpa
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "cpa.svg", bytTempImage, False)
                bytTempImage = My.Resources.npc_usa
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "npc-usa.png", bytTempImage, False)
                bytTempImage = My.Resources.npc_worldwide
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "npc-worldwide.svg", bytTempImage, False)
                bytTempImage = My.Resources.bridelia2
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "bridelia.svg", bytTempImage, False)
                bytTempImage = My.Resources.ifbb
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "ifbb.svg", bytTempImage, False)
                bytTempImage = My.Resources.asterisk
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "asterisk.svg", bytTempImage, False)
                bytTempImage = My.Resources.musicnote
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "musicnote.svg", bytTempImage, False)
                bytTempImage = My.Resources.trophy
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "trophy.svg", bytTempImage, False)
                bytTempImage = Nothing
            Catch ex As Exception
            End Try

            'CREATE THE HTML FILE TO ENCODE TO PDF IN CHROME AND SAVE TO THE TEMP DIR
            Dim strSourceHTML As String = strTempFileDir & "overall-group.html"
            Dim strTargetPDF As String = strTempFileDir & "overall-group.pdf"
            Dim htmlStream As StreamWriter
            ' StreamWriter(path, False) overwrites the file and writes UTF-8, which agrees with
            ' the charset declared in the page head.
            htmlStream = New StreamWriter(strSourceHTML, False)
            htmlStream.Write(sb_OverallGroupHTML.ToString)
            htmlStream.Close()
            'EXPORT THE HTML TO PDF USING HEADLESS CHROME
            strChromePath = ""

            ''FIRST GET THE PATH TO CHROME
            strChromePath = GetChromePath()

            'IF CHROME IS INSTALLED THEN GO AHEAD AND WORK ON EXPORTING
            If File.Exists(strChromePath) Then
                Dim blnRender As Boolean = True
                ' Both paths are wrapped in quotes, so a temp path containing spaces still reaches
                ' the browser as two single arguments.
                Dim psiTempStartInfo As New ProcessStartInfo(strChromePath, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access """ & strSourceHTML & """ """ & strTargetPDF & """")
                ' Try to render the PDF
                With psiTempStartInfo
                    .WindowStyle = ProcessWindowStyle.Hidden
                End With
                If blnRender = True Then
                    Dim pdfProcess As Process
                    Try
                        pdfProcess = Process.Start(psiTempStartInfo)
                        ' WaitForExit blocks this thread until the browser exits, so the existence
                        ' check below only runs once rendering is finished. If no PDF was
                        ' produced, nothing opens and no message is shown.
                        pdfProcess.WaitForExit()
                        pdfProcess.Dispose()
                        'If it renders then try to open...if it's open, locked, etc. then display error messages here...
                        Try
                            'Try and open the newly rendered PDF
                            If File.Exists(strTargetPDF) Then
                                ' The PDF path is handed to xdg-open, which opens it in the
                                ' default PDF viewer. Process.Start can return Nothing when an
                                ' existing viewer takes the file, which is why the result is
                                ' checked before Dispose.
                                psiTempStartInfo = DesktopOpenInfo(strTargetPDF)
                                psiTempStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                                pdfProcess = Process.Start(psiTempStartInfo)
                                If pdfProcess IsNot Nothing Then pdfProcess.Dispose()
                            End If
                        Catch ex2 As Exception
                            ' The inner Catch reports failures in opening the PDF. The outer Catch
                            ' reports failures in starting the browser itself. Both show the same
                            ' title text.
                            blnRender = False
                            MessageBox.Show("Error Generating Overall Group Document:" & vbCrLf & vbCrLf & ex2.Message, "Bridelia Statistician", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                        End Try
                    Catch ex As Exception
                        MessageBox.Show("Error Generating Overall Group Document:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    End Try
                End If
                'END OF IF WE LOCATED CHROME
                blnRender = True
            End If
            'CLEAN UP THE TEMP DIR
            Try
                ' File.Delete does not throw for a file that is absent, so images that failed to
                ' be written earlier do not stop this cleanup. The PDF and the temp folder are not
                ' deleted, so the viewer opened above can still read the file.
                System.IO.File.Delete(strTempFileDir & "cpa.svg")
                System.IO.File.Delete(strTempFileDir & "npc-usa.png")
                System.IO.File.Delete(strTempFileDir & "npc-worldwide.svg")
                System.IO.File.Delete(strTempFileDir & "bridelia.svg")
                System.IO.File.Delete(strTempFileDir & "ifbb.svg")
                System.IO.File.Delete(strTempFileDir & "asterisk.svg")
                System.IO.File.Delete(strTempFileDir & "musicnote.svg")
                System.IO.File.Delete(strTempFileDir & "trophy.svg")
            Catch ex As Exception
            End Try
            Try
                System.IO.File.Delete(strSourceHTML)
            Catch ex As Exception
            End Try

            ' The cursor is reset and pending window messages are handled here, at the end of the
            ' method, so the form repaints once the blocking browser run is over.
            Cursor.Current = Cursors.Default
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Builds overall judging scorecards for one class as a single landscape HTML page, then
    ''' renders, opens and cleans up exactly as the overall-group report does. The athlete keys are
    ''' read as "first|second" strings. Only the first occurrence of each trimmed first part is
    ''' kept, with the trimmed second part as its value. A key with no pipe makes strClass(1) throw,
    ''' and the method then stops.
    ''' </summary>
    Public Sub CreateOverallScorecardPDF(ByVal strClassName As String, ByVal slAthletes As SortedList)
        ''FIRST SORT SLATHLETES BY CLASS NAME
        Dim sb_OverallScorecardHTML As New StringBuilder
        Dim slAthletesToProcess As New SortedList
        For Each deTemp As DictionaryEntry In slAthletes
            Dim strClass() As String = Split(deTemp.Key, "|")
            If Not slAthletesToProcess.ContainsKey(Trim(strClass(0))) Then
                slAthletesToProcess.Add(Trim(strClass(0)), Trim(strClass(1)))
            End If
        Next

        ' If the list has no entries after de-duplication, nothing is produced and the cursor is
        ' left as it was.
        If slAthletesToProcess.Count > 0 Then
            'OUTPUT THE PAGE
            'FIRST GET SOME EVENT DETAILS
            Dim strOrgCode, strCountryCode, strName, strPlace As String
            strOrgCode = ""
            strCountryCode = ""
            strName = ""
            strPlace = ""
            ' A failed lookup leaves that value and any later ones empty, and the scorecard
            ' headings are passed those empty strings.
            Try
                strOrgCode = frmMain.slEventSettings("OrganizationCode")
                strCountryCode = frmMain.slEventSettings("ContestCountry")
                strName = frmMain.slEventSettings("ContestName")
            Catch ex As Exception
            End Try

            Dim sb_ScorecardHTML As New StringBuilder
            Dim strTempFileDir, strContestDate, strContestName As String
            Dim strChromePath As String
            strTempFileDir = ""
            strContestName = ""
            strContestName = frmMain.slEventSettings("ContestName")

            strContestDate = ""
            Dim dateContestDate As Date
            dateContestDate = DateTime.Parse(Trim(GetContestDate))
            strContestDate = Format(dateContestDate, "MMMM d, yyyy")

            ' The number of scorecard sets depends on the scoring mode: 2 by default, 3 for "7", 4
            ' for "9" and 5 for "11". Any other mode string keeps 2. For example, mode "9" runs
            ' the loop 4 times, and with the extra call after it the page holds 5 class sections.
            Dim strScoreCalcMode As String = GetScoreCalcMode()
            Dim space As Integer
            space = 2 'OVERALLS - USUALLY GET 2 SPACES
            ' ScorecardsHeader runs first so the page opening is already in the builder before any
            ' class section is added. ScorecardsFooter closes it after the last section.
            ScorecardsHeader(sb_OverallScorecardHTML)
            If strScoreCalcMode = "7" Then space = 3 '3 POINT GETS 3 SPACES
            If strScoreCalcMode = "9" Then space = 4 '5 POINT GETS 4 SPACES
            If strScoreCalcMode = "11" Then space = 5 '5 POINT GETS 5 SPACES
            'GET EACH CLASS ON A PAGE
            For c As Integer = 1 To space
                ' Each pass of the loop appends one identical scorecard set, using the same class
                ' name and de-duplicated athlete list in both class slots.
                ScorecardsClasses(sb_OverallScorecardHTML, strOrgCode, strCountryCode, strName, strContestDate, strClassName, slAthletesToProcess, "", False, strClassName, slAthletesToProcess, "", False, True)
            Next
            ''Get and unisex print each of the extra classes
            ScorecardsClasses(sb_OverallScorecardHTML, strOrgCode, strCountryCode, strName, strContestDate, strClassName, slAthletesToProcess, "", False, "", Nothing, "", False, True)

            ' The footer must come last, after every ScorecardsClasses call, so the page is
            ' complete before it is written to disk.
            ScorecardsFooter(sb_OverallScorecardHTML)

            'WHEN WE GET HERE WE HAVE A FULL HTML PAGE, SO WRITE IT TO A HTML FILE IN THE tmp FOLDER AND THEN EXPORT TO PDF
            strTempFileDir = System.IO.Path.GetTempPath() & System.IO.Path.GetRandomFileName()
            While Directory.Exists(strTempFileDir)
                strTempFileDir = System.IO.Path.GetTempPath() & System.IO.Path.GetRandomFileName()
            End While
            If Not Directory.Exists(strTempFileDir) Then Directory.CreateDirectory(strTempFileDir)
            strTempFileDir += "\"

            ''COPY THE CPA LOGO AND THE NPC LOGO(S) INTO THE TEMP FOLDER
            Dim bytTempImage() As Byte
            ' Every image is written even though this page's content comes from the shared
            ' scorecard helpers, so all of them can reference the images by relative path.
            Try

                bytTempImage = My.Resources.cpa
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "cpa.svg", bytTempImage, False)
                bytTempImage = My.Resources.npc_usa
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "npc-usa.png", bytTempImage, False)
                bytTempImage = My.Resources.npc_worldwide
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "npc-worldwide.svg", bytTempImage, False)
                bytTempImage = My.Resources.bridelia2
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "bridelia.svg", bytTempImage, False)
                bytTempImage = My.Resources.ifbb
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "ifbb.svg", bytTempImage, False)
                bytTempImage = My.Resources.asterisk
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "asterisk.svg", bytTempImage, False)
                bytTempImage = My.Resources.musicnote
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "musicnote.svg", bytTempImage, False)
                bytTempImage = My.Resources.trophy
                My.Computer.FileSystem.WriteAllBytes(strTempFileDir & "trophy.svg", bytTempImage, False)
                bytTempImage = Nothing
            Catch ex As Exception
            End Try

            'CREATE THE HTML FILE TO ENCODE TO PDF IN CHROME AND SAVE TO THE TEMP DIR
            Dim strSourceHTML As String = strTempFileDir & "overall-scorecard.html"
            ' The file names are fixed, but each run writes to its own random folder, so two
            ' reports never overwrite each other's HTML or PDF.
            Dim strTargetPDF As String = strTempFileDir & "overall-scorecard.pdf"
            Dim htmlStream As StreamWriter
            htmlStream = New StreamWriter(strSourceHTML, False)
            htmlStream.Write(sb_OverallScorecardHTML.ToString)
            htmlStream.Close()
            'EXPORT THE HTML TO PDF USING HEADLESS CHROME
            strChromePath = ""

            ''FIRST GET THE PATH TO CHROME
            strChromePath = GetChromePath()

            'IF CHROME IS INSTALLED THEN GO AHEAD AND WORK ON EXPORTING
            If File.Exists(strChromePath) Then
                Dim blnRender As Boolean = True
                ' Unlike the group report, the scorecards are requested in landscape orientation.
                Dim psiTempStartInfo As New ProcessStartInfo(strChromePath, "--no-collate --orientation Landscape --page-size Letter --print-media-type --enable-local-file-access """ & strSourceHTML & """ """ & strTargetPDF & """")
                ' Try to render the PDF
                With psiTempStartInfo
                    .WindowStyle = ProcessWindowStyle.Hidden
                End With
                If blnRender = True Then
                    Dim pdfProcess As Process
                    Try
                        pdfProcess = Process.Start(psiTempStartInfo)
                        ' Blocks until the browser exits. Only then is the PDF's existence checked
                        ' and the file opened.
                        pdfProcess.WaitForExit()
                        pdfProcess.Dispose()
                        'If it renders then try to open...if it's open, locked, etc. then display error messages here...
                        Try
                            'Try and open the newly rendered PDF
                            If File.Exists(strTargetPDF) Then
                                ' The PDF opens through its shell association in a maximized
                                ' window. A Nothing result from Process.Start is skipped before
                                ' Dispose.
                                psiTempStartInfo = DesktopOpenInfo(strTargetPDF)
                                psiTempStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                                pdfProcess = Process.Start(psiTempStartInfo)
                                If pdfProcess IsNot Nothing Then pdfProcess.Dispose()
                            End If
                        Catch ex2 As Exception
                            blnRender = False
                            MessageBox.Show("Error Generating Overall Scorecards:" & vbCrLf & vbCrLf & ex2.Message, "Bridelia Statistician", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                        End Try
                    Catch ex As Exception
                        MessageBox.Show("Error Generating Overall Scorecards:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    End Try
                End If
                'END OF IF WE LOCATED CHROME
                blnRender = True
            End If
            'CLEAN UP THE TEMP DIR
            Try
                ' The images and the HTML are removed, but the PDF and its folder are left in
                ' place for the viewer.
                System.IO.File.Delete(strTempFileDir & "cpa.svg")
                System.IO.File.Delete(strTempFileDir & "npc-usa.png")
                System.IO.File.Delete(strTempFileDir & "npc-worldwide.svg")
                System.IO.File.Delete(strTempFileDir & "bridelia.svg")
                System.IO.File.Delete(strTempFileDir & "ifbb.svg")
                System.IO.File.Delete(strTempFileDir & "asterisk.svg")
                System.IO.File.Delete(strTempFileDir & "musicnote.svg")
                System.IO.File.Delete(strTempFileDir & "trophy.svg")
            Catch ex As Exception
            End Try
            Try
                System.IO.File.Delete(strSourceHTML)
            Catch ex As Exception
            End Try

            ' The cursor is reset only when a page was actually produced, matching the group
            ' report.
            Cursor.Current = Cursors.Default
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Sets the bar to the completed share of documents, as a whole-number percentage. Either count
    ''' at zero or below gives 0. Math.Round rounds halves to even, so 3 of 8 (37.5) shows 38 while
    ''' 1 of 8 (12.5) shows 12.
    ''' </summary>
    Private Sub UpdateProgressBar(ByRef pbProgress As ProgressBar, ByVal iDocumentCount As Integer, ByVal iDocumentsCompleted As Integer)
        Dim dblPercent As Double = 0
        If iDocumentCount > 0 And iDocumentsCompleted > 0 Then
            dblPercent = Math.Round(iDocumentsCompleted / iDocumentCount * 100, 0)
        Else
            dblPercent = 0
        End If
        ' Below 100 the bar is first moved one step past the target and then set back to it, so it
        ' ends on the computed value. At 100 the extra step is skipped, so the temporary value
        ' never passes 100.
        If dblPercent < 100 Then
            pbProgress.Value = CInt(dblPercent + 1)
        End If
        pbProgress.Value = CInt(dblPercent)
        ' Refresh repaints the bar at once, so its new value shows even while long synchronous
        ' work keeps the message loop busy.
        pbProgress.Refresh()
    End Sub
End Module
