Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports System.IO
Imports Ionic.Zip
Imports System.Text

Partial Module modReports
    ''' <summary>
    ''' Builds a class results report as an HTML string, converts it to a PDF with an external
    ''' browser executable, opens that PDF in the system's associated viewer, and deletes the
    ''' temporary inputs. Event settings and the contest date fill the page header, and the
    ''' organization code picks both the header logo and the table layout: seven columns for one
    ''' code, four for all others. The HTML refers to its images by relative paths, so the logo
    ''' resources must be written into the same temporary folder before the browser converts the
    ''' page. The steps run in a fixed order on the calling thread: build the HTML, create the
    ''' folder, write the images and HTML, convert and wait, display, then clean up. An empty
    ''' placings table skips all of it, including the cursor reset at the end.
    ''' </summary>
    Public Sub CreateClassResultsPDF(ByVal strClassName As String, ByRef dtPlacings As DataTable)
        ' With zero rows no folder, file or process is created and the cursor is left unchanged.
        If dtPlacings.Rows.Count > 0 Then
            'Load production settings
            Dim strContestOrganization As String = ""
            Dim strContestCountry As String = ""
            Dim strContestName As String = ""
            Dim strReportTitle As String = ""
            ' The lookups run in order, so if one throws, it and every later value stay empty; an
            ' empty organization code gives the four-column layout, and an empty title leaves a
            ' blank line under the date.
            Try
                strContestOrganization = frmMain.slEventSettings("OrganizationCode")
                strContestCountry = frmMain.slEventSettings("ContestCountry")
                strContestName = frmMain.slEventSettings("ContestName")
                strReportTitle = "CLASS RESULTS"
            Catch ex As Exception

            End Try

            'Variable declaration
            Dim strReportHTML As New StringBuilder
            Dim strTempFolderPath As String = ""
            Dim strFileLocationHTML As String, strFileLocationPDF As String
            Dim strContestTitle As String = ""
            ' This lookup sits outside the Try above, so an exception here leaves the sub before
            ' any file is written.
            strContestTitle = frmMain.slEventSettings("ContestName")
            Dim strContestDate As String = ""
            Dim strContestDateRaw As Date

            'Load in the contest date
            strContestDateRaw = Date.Parse(Trim(GetContestDate()))
            strContestDate = Format(strContestDateRaw, "MMMM d, yyyy")

            Dim slCountries As New SortedList
            Dim cmdCountries As New OleDbCommand
            Dim drCountries As OleDbDataReader

            'Load in the available countries into a sorted list
            cmdCountries.Connection = frmMain.cnEventFile
            ' Rows are keyed on trimmed ListKey with trimmed ListValue as the value; ExecuteReader
            ' needs frmMain.cnEventFile to be open already.
            cmdCountries.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Countries'"
            drCountries = cmdCountries.ExecuteReader()
            Do While drCountries.Read
                ' When a key appears more than once, only the first row's value is kept; later
                ' duplicates are skipped instead of making Add throw.
                If slCountries.ContainsKey(Trim(drCountries.Item("ListKey").ToString)) = False Then
                    slCountries.Add(Trim(drCountries.Item("ListKey").ToString), Trim(drCountries.Item("ListValue").ToString))
                End If
            Loop
            drCountries.Close()

            'Open tag
            With strReportHTML
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html>")
                .AppendLine("	<head>")
                .AppendLine("       <meta charset=""UTF-8"">")
                .AppendLine("		<style>")
                ' The page margin is zero, so the 0.25in body margin provides all the whitespace
                ' around the Letter-sized page.
                .AppendLine("			@page{")
                .AppendLine("			    size: 8.5in 11in;")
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
                ' The left subtitle cell has left and right borders, and each right cell has only
                ' a right border, so neighbouring header cells share one 1pt line instead of
                ' drawing a double one.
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
                ' Content cells have no border of their own; the first data row adds a top border
                ' inline, which closes the subtitle row because that row has no bottom border.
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

                'Document header
                .AppendLine("		<!-- Document Header -->")
                .AppendLine("		<center>")
                .AppendLine("		<br /><br />")
                ' A three-cell header: the 1%-wide outer cells shrink to the 1.75in logos and the
                ' middle cell takes the rest for the centered titles.
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("			<tr>")
                .AppendLine("				<td width=""1%"" valign=""middle"">")
                .AppendLine("					<!-- CPA Logo -->")
                ' Checks run in order: the organization code first, then the trimmed country
                ' compared in upper case, so an empty code with country " usa " gets npc-usa.png,
                ' and anything else gets the worldwide logo.
                If Trim(strContestOrganization) = "CPA" Then
                    .AppendLine("					<img src=""./cpa.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                ElseIf Trim(strContestOrganization) = "IFBB" Then
                    .AppendLine("				<img src=""./ifbb.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                ElseIf Trim(strContestCountry).ToUpper = "USA" Then
                    .AppendLine("				<img src=""./npc-usa.png"" style=""width:1.75in;height:auto;"" border=""0"" />")
                Else
                    .AppendLine("				<img src=""./npc-worldwide.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                End If
                .AppendLine("				</td>")
                .AppendLine("				<td valign=""middle"" style=""text-align:center;"">")
                .AppendLine("					<font style=""font-weight:bold;font-size:18pt;"">")
                .AppendLine("						" & Trim(strContestName) & "")
                .AppendLine("					</font>")
                .AppendLine("					<br />")
                ' The same format is applied and then upper-cased, so the month name is printed in
                ' capitals.
                .AppendLine("					<b>" & Trim(Format(strContestDateRaw, "MMMM d, yyyy").ToUpper) & "</b>")
                .AppendLine("					<br /><br />")
                .AppendLine("					<b>" & Trim(strReportTitle).ToUpper & "</b><br />")
                .AppendLine("				</td>")
                .AppendLine("				<td width=""1%"" valign=""middle"">")
                .AppendLine("					<!-- IFBB Logo -->")
                ' The right cell shows this logo no matter which organization is set, so under
                ' that organization code the same logo appears on both sides.
                .AppendLine("					<img src=""./ifbb.svg?rev=2"" style=""width:1.75in;height:auto;"" border=""0"" />")
                .AppendLine("				</td>")
                .AppendLine("			</tr>")
                .AppendLine("		</table>")
                .AppendLine("		<center>")

                'Open the report table
                .AppendLine("		    <table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""margin-top:10pt;"">")

                'Header row
                .AppendLine("               <tr><td colspan=""" & IIf(Trim(strContestOrganization) = "IFBB", "7", "4") & """ class=""mw_TableTitle"" style=""font-weight:bold;"">" & strClassName & " (" & dtPlacings.Rows.Count & ")</td></tr>")
                .AppendLine("               <tr>")
                ' The header cells here must stay in the same order as the body cells written in
                ' each branch of the loop.
                If Trim(strContestOrganization) <> "IFBB" Then
                    .AppendLine("                   <td class=""mw_TableSubTitleLeft"" width=""1%"">Placing</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" width=""1%"">Competitor&nbsp;#</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"">Name</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" width=""1%"">Score</td>")
                Else
                    .AppendLine("                   <td class=""mw_TableSubTitleLeft"" width=""1%"">No</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" style=""text-align:left;"">Name</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" style=""text-align:left;"">Country</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" width=""1%"">Judging</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" width=""1%"">Finals</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" width=""1%"">Total</td>")
                    .AppendLine("                   <td class=""mw_TableSubTitleRight"" width=""1%"">Place</td>")
                End If
                .AppendLine("               </tr>")
            End With

            'Iterate through each placing
            Dim intCounter As Integer = 0
            For Each drPlacing As DataRow In dtPlacings.Rows
                intCounter += 1

                'Write out each cell
                With strReportHTML
                    If Trim(strContestOrganization) <> "IFBB" Then
                        .AppendLine("      <tr>")
                        ' Row 1 gets "border-top:1pt solid #000000;background-color: #f7f7f7;",
                        ' row 2 an empty style and row 3 the shading only, giving alternating
                        ' stripes that start shaded.
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        ' The DataRow indexer throws ArgumentException if a named column is
                        ' missing from dtPlacings; a DBNull value prints as an empty string.
                        .AppendLine("              " & drPlacing("Placing").ToString)
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        .AppendLine("              " & drPlacing("Athlete Number").ToString)
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        .AppendLine("              " & drPlacing("Athlete Name").ToString)
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        .AppendLine("              " & drPlacing("Score").ToString)
                        .AppendLine("          </td>")
                        .AppendLine("      </tr>")
                    Else
                        .AppendLine("      <tr>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        .AppendLine("              <b>" & drPlacing("Athlete Number").ToString & "</b>")
                        .AppendLine("          </td>")
                        ' The left alignment is appended after the optional border and shading, so
                        ' on row 2 the style attribute is only
                        ' "text-align:left;letter-spacing:1px;".
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & "text-align:left;letter-spacing:1px;"">")
                        .AppendLine("              " & drPlacing("Athlete Name").ToString)
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & "text-align:left;letter-spacing:1px;"">")
                        ' The country is looked up from the Athlete Number Original column, passed
                        ' as the raw field object, while the number shown in the first column
                        ' comes from Athlete Number.
                        .AppendLine("              " & ProAthleteCountry(drPlacing("Athlete Number Original"), False))
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        ' A value counts as pending if it equals "(PENDING)" after trimming and
                        ' upper-casing, so " (pending) " turns red; the printed text keeps its
                        ' original case and spacing.
                        .AppendLine("             " & IIf(Trim(drPlacing("R1").ToString).ToUpper = "(PENDING)", "<font style=""color:red;"">" & drPlacing("R1").ToString & "</font>", drPlacing("R1").ToString))
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        .AppendLine("              " & IIf(Trim(drPlacing("R2").ToString).ToUpper = "(PENDING)", "<font style=""color:red;"">" & drPlacing("R2").ToString & "</font>", drPlacing("R2").ToString))
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        ' EndsWith runs on the untrimmed score, so "12*" is printed bold but "12*
                        ' " with a trailing space is not.
                        .AppendLine("              " & IIf(drPlacing("Score").ToString.EndsWith("*"), "<b>" & drPlacing("Score").ToString & "</b>", drPlacing("Score").ToString))
                        .AppendLine("          </td>")
                        .AppendLine("          <td valign=""top"" class=""mw_TableContent"" style=""" & IIf(intCounter = 1, "border-top:1pt solid #000000;", "") & IIf(intCounter Mod 2 <> 0, "background-color: #f7f7f7;", "") & """>")
                        .AppendLine("              " & drPlacing("Placing").ToString)
                        .AppendLine("          </td>")
                        .AppendLine("      </tr>")
                    End If
                End With
            Next

            'Close out the table
            With strReportHTML
                ' Closes the placings table and the page; the finished StringBuilder holds the
                ' whole document and is written out in one call below.
                .AppendLine("   		</table>")
                .AppendLine("		</center>")
                .AppendLine("	</body>")
                .AppendLine("</html>")
            End With

            'Create a temporary directory
            strTempFolderPath = Path.GetTempPath() + Path.GetRandomFileName
            While (Directory.Exists(strTempFolderPath))
                strTempFolderPath = Path.GetTempPath() + Path.GetRandomFileName
            End While
            If Not Directory.Exists(strTempFolderPath) Then
                Directory.CreateDirectory(strTempFolderPath)
            End If
            ' The trailing backslash lets every later path be built by plain concatenation of a
            ' file name.
            strTempFolderPath += "\"

            'Copy files into the temp directory
            Dim btResourceFile As Byte()
            ' The images must sit next to the HTML because the page loads them through "./" paths;
            ' the first write that fails skips all later writes without any message, and those
            ' images then appear missing in the PDF.
            Try
                'CPA Logo
                btResourceFile = My.Resources.cpa
                ' Passing False for append means an existing file of the same name is overwritten.
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "cpa.svg", btResourceFile, False)

                'NPC logos
                btResourceFile = My.Resources.npc_usa
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "npc-usa.png", btResourceFile, False)
                btResourceFile = My.Resources.npc_worldwide
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "npc-worldwide.svg", btResourceFile, False)

                'Bridelia logo
                btResourceFile = My.Resources.bridelia2
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "bridelia.svg", btResourceFile, False)

                'IFBB logo
                btResourceFile = My.Resources.ifbb
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "ifbb.svg", btResourceFile, False)

                'Artwork logos
                btResourceFile = My.Resources.asterisk
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "asterisk.svg", btResourceFile, False)
                btResourceFile = My.Resources.musicnote
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "musicnote.svg", btResourceFile, False)
                btResourceFile = My.Resources.trophy
                My.Computer.FileSystem.WriteAllBytes(strTempFolderPath & "trophy.svg", btResourceFile, False)

                'Cleanup
                btResourceFile = Nothing
            Catch ex As Exception

            End Try

            'Dump out the html file at the temp directory
            strFileLocationHTML = strTempFolderPath + "class-results.html"
            strFileLocationPDF = strTempFolderPath + "class-results.pdf"

            ' StreamWriter writes UTF-8 by default, which agrees with the charset declared in the
            ' page head; False replaces any existing file.
            Dim writer As New System.IO.StreamWriter(strFileLocationHTML, False)
            writer.Write(strReportHTML.ToString)
            writer.Close()

            'Dump out the PDF file using chrome
            Dim strChromeFile As String = ""
            strChromeFile = GetChromePath()
            ' If the returned path is not an existing file, no PDF is made and no message is
            ' shown, but the cleanup below still runs.
            If File.Exists(strChromeFile) Then
                Dim booSuccess As Boolean = True
                ' Both paths are wrapped in double quotes, so a temp path containing spaces still
                ' reaches the converter as two single arguments, HTML source first and PDF target
                ' last.
                Dim processChromeInfo As New ProcessStartInfo(strChromeFile, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access " & """" & strFileLocationHTML & """ """ & strFileLocationPDF & """")
                processChromeInfo.WindowStyle = ProcessWindowStyle.Hidden

                'Run chrome and convert the html to a PDF file
                If booSuccess Then
                    Try
                        Dim processChrome As Process = Process.Start(processChromeInfo)
                        ' Blocks the UI thread until the converter exits, so the PDF check below
                        ' runs only after the converter has finished writing the file.
                        processChrome.WaitForExit()
                        processChrome.Dispose()

                        'Display the PDF
                        Try
                            ' If the converter produced no PDF, nothing is opened and no message
                            ' appears.
                            If File.Exists(strFileLocationPDF) Then
                                'Open the PDF file for printing/display
                                processChromeInfo = DesktopOpenInfo(strFileLocationPDF)
                                processChromeInfo.WindowStyle = ProcessWindowStyle.Maximized
                                processChrome = Process.Start(processChromeInfo)

                                'Release the viewer process handle
                                If processChrome IsNot Nothing Then processChrome.Dispose()
                            End If
                        Catch ex As Exception
                            booSuccess = False
                            MessageBox.Show("Error Generating Class Results Document:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Catch ex As Exception
                        ' This outer handler catches failures to start or wait for the converter;
                        ' the inner one catches failures while opening the viewer, and both show
                        ' the same message.
                        MessageBox.Show("Error Generating Class Results Document:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
                booSuccess = True
            End If

            'Cleanup the files that were copied in the temp directory
            Try
                ' File.Delete does nothing for a file that does not exist, so images never written
                ' cause no error here; the first delete that throws skips the remaining ones.
                File.Delete(strTempFolderPath + "cpa.svg")
                File.Delete(strTempFolderPath + "npc-usa.png")
                File.Delete(strTempFolderPath + "npc-worldwide.svg")
                File.Delete(strTempFolderPath + "bridelia.svg")
                File.Delete(strTempFolderPath + "ifbb.svg")
                File.Delete(strTempFolderPath + "asterisk.svg")
                File.Delete(strTempFolderPath + "musicnote.svg")
                File.Delete(strTempFolderPath + "trophy.svg")
            Catch ex As Exception

            End Try
            Try
                ' Kept in a separate Try so the HTML is removed even when an image delete failed;
                ' the PDF and the folder are not deleted here, so the viewer can still read the
                ' PDF.
                File.Delete(strFileLocationHTML)
            Catch ex As Exception

            End Try

            'Default the cursor back to normal
            Cursor.Current = Cursors.Default
            ' DoEvents processes pending window messages so the restored cursor shows before
            ' control returns to the caller.
            Application.DoEvents()
        End If
    End Sub
End Module
