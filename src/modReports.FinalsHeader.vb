Imports System.ComponentModel
Imports System.IO.Path
Imports ValroDex.modCommon
Imports Ionic.Zip

Partial Module modReports
#Region "Scorecards Formatting"
    ''' <summary>
    ''' Appends the closing tags of a scorecard page to the caller's builder. It must run after the
    ''' page content, because it ends the document. Which tags it writes depends on the same
    ''' pro-mode flag that picks the header layout.
    ''' </summary>
    Private Sub ScorecardsFooter(ByRef sbScorecards As System.Text.StringBuilder)
        With sbScorecards
            ' The standard layout leaves a center element open, so only that branch closes it. If
            ' bIFBBProMode changed between writing the header and the footer, the closing tags
            ' would not match the ones that were opened.
            If Not frmMain.bIFBBProMode Then
                'Footer
                .AppendLine("		</center>")
                .AppendLine("	</body>")
                .AppendLine("</html>")
            Else
                'Footer
                .AppendLine("	</body>")
                .AppendLine("</html>")
            End If
        End With
    End Sub
#End Region
#Region "Text-Based Formatting (Finals, Prejudge, Scores Only, No Placings, etc.)"
#Region "List Headers"
    ''' <summary>
    ''' Starts a report page by writing the doctype, the head with its styles, and the opening of
    ''' the body and header table. Everything after the header is left open for the caller to append
    ''' report rows and a footer. One of two layouts is chosen, and the layouts read their show
    ''' details from different places: parameters for the standard one, frmMain.slEventSettings for
    ''' the pro one.
    ''' </summary>
    Private Sub FinalsListHeader(ByRef sbFinalsReport As System.Text.StringBuilder, ByVal strOrgCode As String, ByVal strCountryCode As String, ByVal strShowName As String, ByVal strShowDate As String, ByVal strReportName As String, ByVal strSubTitle As String, Optional ByVal strIncludedCategories As String = "")
        With sbFinalsReport
            ' The standard layout is used outside pro mode, and also in pro mode when the report
            ' is the head judge's report. The name is trimmed and uppercased, so "  Head Judge's
            ' Report " still matches.
            If Not frmMain.bIFBBProMode Or Trim(strReportName).ToUpper = "HEAD JUDGE'S REPORT" Then
                'Header
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html>")
                .AppendLine("	<head>")
                .AppendLine("       <meta charset=""UTF-8"">")
                .AppendLine("		<style>")
                ' Sets a letter-sized page with no margins except a quarter inch at the bottom.
                .AppendLine("			@page{")
                .AppendLine("			    size: 8.5in 11.0in;")
                .AppendLine("			    margin: 0;")
                .AppendLine("			    margin-bottom: 0.25in;")
                .AppendLine("			}")
                .AppendLine("			@media print{")
                .AppendLine("			    html, body{")
                .AppendLine("			    }")
                .AppendLine("			}")
                .AppendLine("			html{")
                .AppendLine("			}")
                .AppendLine("			body{")
                .AppendLine("			    height: 100%;")
                .AppendLine("			    margin: 0;")
                .AppendLine("				font-family: arial, verdana, tahoma;")
                .AppendLine("				letter-spacing: normal;")
                .AppendLine("				font-size: 14pt;")
                .AppendLine("				text-align: center;")
                .AppendLine("				background-color: white;")
                .AppendLine("			}")
                ' Keeps a table row from being split across two printed pages.
                .AppendLine("			tr{")
                .AppendLine("				page-break-inside: avoid !important;")
                .AppendLine("			}")
                ' The mw_ classes below are not referenced anywhere within this header's own
                ' markup.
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
                .AppendLine("")
                .AppendLine("		<!-- Document Header -->")
                ' This center element and the body stay open when the sub returns. The standard
                ' branch of ScorecardsFooter closes a center, then body and html, which matches
                ' this layout.
                .AppendLine("		<center>")
                .AppendLine("		<br /><br />")
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("			<tr>")
                .AppendLine("				<td width=""1%"" valign=""middle"">")
                .AppendLine("					<!-- CPA Logo -->")
                ' The order of the tests decides the logo. The CPA organization code wins over the
                ' country, so "CPA" with "USA" still gives cpa.svg. Only the organization code is
                ' compared without uppercasing, so "cpa" falls through to the country test.
                If Trim(strOrgCode) = "CPA" Then       'Use the CPA logo for CPA contests
                    .AppendLine("					<img src=""./cpa.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                ElseIf Trim(strCountryCode).ToUpper = "USA" Then       'Use the USA logo for NPC USA contests
                    .AppendLine("				<img src=""./npc-usa.png"" style=""width:1.75in;height:auto;"" border=""0"" />")
                Else            'Use the NPC worldwide logo
                    .AppendLine("				<img src=""./npc-worldwide.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
                End If
                .AppendLine("				</td>")
                .AppendLine("				<td valign=""middle"" style=""text-align:center;"">")
                .AppendLine("					<font style=""font-weight:bold;font-size:18pt;"">")
                .AppendLine("						" + Trim(strShowName) + "")
                .AppendLine("					</font>")
                .AppendLine("					<br />")
                ' For the Final Placings report of a CPA event, the uppercased contest location
                ' and " - " go in front of the date, giving for example "TORONTO - " followed by
                ' the formatted date. The organization test reads slEventSettings rather than
                ' strOrgCode. IIf evaluates both of its branches, so the ContestLocation setting
                ' is read even when the prefix is not used.
                .AppendLine("					<b>" & IIf(Trim(strReportName).ToUpper = "FINAL PLACINGS" And frmMain.slEventSettings("OrganizationCode").ToString.ToUpper = "CPA", frmMain.slEventSettings("ContestLocation").ToString.ToUpper + " - ", "") & Trim(FormatDateEnglish(Trim(strShowDate))) & "</b>")
                .AppendLine("					<br /><br />")
                .AppendLine("					<b>" + Trim(strReportName).ToUpper + "</b><br />")
                ' The subtitle line is written only when the subtitle has text left after
                ' trimming.
                If Trim(strSubTitle) <> "" Then      'Sub-category of Pro event
                    .AppendLine("					<br /><font style=""font-weight:bold;font-size:12pt;"">" + Trim(strSubTitle).ToUpper + "</font><br />")
                End If
                .AppendLine("				</td>")
                .AppendLine("				<td width=""1%"" valign=""middle"">")
                .AppendLine("					<!-- IFBB Logo -->")
                .AppendLine("					<img src=""./ifbb.svg?rev=2"" style=""width:1.75in;height:auto;"" border=""0"" />")
                .AppendLine("				</td>")
                .AppendLine("			</tr>")
                ' The optional categories row spans all three columns under the logos. The test
                ' trims the text but the row inserts it untrimmed. The default empty string leaves
                ' the row out.
                If Trim(strIncludedCategories) <> "" Then
                    .AppendLine("           <tr>")
                    .AppendLine("               <td colspan=""3"" style=""text-align:center;font-size:12pt;"">")
                    .AppendLine("               <br />")
                    .AppendLine("               <b>" + strIncludedCategories + "</b>")
                    .AppendLine("               </td>")
                    .AppendLine("           </tr>")
                End If
                ' Only the header table is closed here; the body and center remain open for the
                ' report content.
                .AppendLine("		</table>")
                .AppendLine("")
            Else
                ' The pro layout writes no show name, date or logo from the parameters.
                ' Competition, place and date all come from frmMain.slEventSettings, and the only
                ' logo is the IFBB one.
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html lang=""en"">")
                .AppendLine("	<head>")
                .AppendLine("		<meta charset=""utf-8"">")
                .AppendLine("		<meta http-equiv=""x-ua-compatible"" content=""IE=edge,chrome=1"">")
                .AppendLine("		<meta name=""viewport"" content=""width=device-width, initial-scale=1.0, user-scalable=no, minimum-scale=1.0, maximum-scale=1.0"">")
                .AppendLine("		<style type=""text/css"">")
                ' The two fonts are fetched from Google Fonts when the page is rendered. If they
                ' cannot load, the CSS falls back to the generic sans-serif font.
                .AppendLine("			@import url('https://fonts.googleapis.com/css2?family=Russo+One&display=swap');")
                .AppendLine("			@import url('https://fonts.googleapis.com/css2?family=Montserrat&display=swap');")
                .AppendLine("			body{")
                .AppendLine("				color: #000000;")
                .AppendLine("				font-size: 12pt;")
                .AppendLine("			}")
                .AppendLine("			.docTitle{")
                .AppendLine("				font-family: 'Russo One', sans-serif;")
                .AppendLine("			}")
                .AppendLine("			.docBody{")
                .AppendLine("				font-family: 'Montserrat', sans-serif;")
                .AppendLine("			}")
                .AppendLine("			.highlightRow{")
                .AppendLine("				background-color: #fffece;")
                .AppendLine("			}")
                .AppendLine("			tr{")
                .AppendLine("				page-break-inside: avoid !important;")
                .AppendLine("			}")
                ' For printing, row buttons are hidden, row highlighting is removed and links are
                ' shown as plain text. None of these classes are used in the header itself.
                .AppendLine("			@media print{")
                .AppendLine("				.rowBtns{")
                .AppendLine("					display: none;")
                .AppendLine("				}")
                .AppendLine("				.highlightRow{")
                .AppendLine("					background-color: unset;")
                .AppendLine("				}")
                .AppendLine("				.titleLink{")
                .AppendLine("					color: #ffffff;")
                .AppendLine("					text-decoration: none;")
                .AppendLine("				}")
                .AppendLine("				.contentLink{")
                .AppendLine("					color: #000000;")
                .AppendLine("					text-decoration: none;")
                .AppendLine("				}")
                .AppendLine("			}")
                .AppendLine("		</style>")
                .AppendLine("	</head>")
                .AppendLine("	<body style=""padding:1em;"">")
                .AppendLine("")
                .AppendLine("		<!-- Header -->")
                .AppendLine("		<center>")
                .AppendLine("			<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:100%;"">")
                .AppendLine("				<tr>")
                .AppendLine("					<td colspan=""2"" style=""margin:0;padding:0;"">")
                .AppendLine("						<center>")
                .AppendLine("							<table cellpadding=""0"" cellspacing=""0"" border=""0"">")
                .AppendLine("								<tr>")
                .AppendLine("									<td style=""padding-right:0.15in;"">")
                .AppendLine("										<img src=""ifbb.svg"" border=""0"" style=""width:1.75in;height:auto;"" />")
                .AppendLine("									</td>")
                .AppendLine("									<td class=""docTitle"" style=""font-size:30pt;"">")
                .AppendLine("										Official<br />")
                .AppendLine("										Contest Results")
                .AppendLine("									</td>")
                .AppendLine("								</tr>")
                .AppendLine("							</table>")
                .AppendLine("						</center>")
                .AppendLine("					</td>")
                .AppendLine("				</tr>")
                .AppendLine("				<tr>")
                .AppendLine("					<td colspan=""2"" class=""docBody"" style=""margin:0;padding:0;padding-top:8pt;"">")
                .AppendLine("")
                .AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                .AppendLine("							<tr>")
                .AppendLine("								<td colspan=""2"" style=""padding:4pt;border:1pt solid #000000;border-bottom:0;"">")
                ' The name is uppercased before the replacement, so the case-sensitive Replace
                ' only needs to match the uppercase spelling. For example, "Ifbb Professional
                ' League Classic" becomes "IFBB PRO LEAGUE CLASSIC".
                Dim strShowNameEvent As String = Trim(frmMain.slEventSettings("ContestName").ToString.ToUpper)
                strShowNameEvent = strShowNameEvent.Replace("IFBB PROFESSIONAL LEAGUE", "IFBB PRO LEAGUE")
                .AppendLine("									COMPETITION: &nbsp; <b>" + strShowNameEvent + "</b>")
                .AppendLine("								</td>")
                .AppendLine("							</tr>")
                .AppendLine("							<tr>")
                .AppendLine("								<td width=""50%"" style=""padding:4pt;border:1pt solid #000000;"">")
                Dim strContestLocation As String = ""
                strContestLocation = Trim(frmMain.slEventSettings("ContestLocation"))
                ' A full country name is added only for the USA and CAN codes, compared after
                ' trimming and uppercasing. "Miami" with "usa" becomes "Miami, United States"; any
                ' other code leaves the location unchanged.
                If Trim(frmMain.slEventSettings("ContestCountry")).ToUpper = "USA" Then     'Default country name
                    strContestLocation += ", United States"
                ElseIf Trim(frmMain.slEventSettings("ContestCountry")).ToUpper = "CAN" Then     'Default country name
                    strContestLocation += ", Canada"
                End If
                .AppendLine("									PLACE: &nbsp; <b>" + strContestLocation + "</b>")
                .AppendLine("								</td>")
                .AppendLine("								<td width=""50%"" style=""padding:4pt;border:1pt solid #000000;border-left:0;"">")
                Dim dtReportDate As DateTime
                ' Only a year-month-day value with a four-digit year and two-digit month and day
                ' parses. The return value is not checked. When parsing fails, TryParseExact sets
                ' dtReportDate to DateTime.MinValue, and the page then shows "January 1, 0001".
                DateTime.TryParseExact(Trim(frmMain.slEventSettings("ContestDate")), "yyyy-MM-dd",
                                        System.Globalization.DateTimeFormatInfo.InvariantInfo,
                                        System.Globalization.DateTimeStyles.None, dtReportDate)
                ' Prints the full month name, the day without a leading zero and the four-digit
                ' year.
                .AppendLine("									DATE: &nbsp; <b>" + Format(dtReportDate, "MMMM d, yyyy") + "</b>")
                .AppendLine("								</td>")
                .AppendLine("							</tr>")
                .AppendLine("						</table>")
                .AppendLine("                   </td>")
                .AppendLine("               </tr>")
                .AppendLine("           </table>")
                ' A second full-width table, row and cell are opened here and left open. The
                ' caller's content goes inside this cell, and the caller must close these elements
                ' itself, since the pro branch of ScorecardsFooter closes only body and html.
                .AppendLine("			<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:100%;"">")
                .AppendLine("				<tr>")
                .AppendLine("					<td colspan=""2"" class=""docBody"" style=""margin:0;padding:0;padding-top:8pt;"">")
            End If
        End With
    End Sub
#End Region
#End Region
End Module
