Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Text
Imports ValroDex.modCommon
Imports ValroDex.modOleDb

Partial Module modReports
    'Reports main module
    
    'Music note to be added to routine's entries

    ''' <summary>
    ''' Appends the closing part of a sheet started by MCHeader and picks one of three endings.
    ''' Outside frmMain.bIFBBProMode it writes the generated-by table and closes the document. In
    ''' Pro mode with bOverall False it writes no footer and only closes center, body and html. In
    ''' Pro mode with bOverall True it writes the head-judge box and also closes an enclosing cell,
    ''' row and table, which must already be open in the builder or the markup is left unbalanced.
    ''' </summary>
    Private Sub FinalsListFooter(ByRef sbFinalsReport As StringBuilder, Optional bOverall As Boolean = False)

        Dim strTemp As String
        With sbFinalsReport

        ' The test is true unless both flags are set. For example, bIFBBProMode True with bOverall
        ' False still lands here, so only the Pro-mode overall case reaches the head-judge branch.
        If frmMain.bIFBBProMode = False Or bOverall = False Then

            'Set the Footer
            If frmMain.bIFBBProMode = False Then
                .AppendLine("       <br />")
                .AppendLine("       <br />")
                ' page-break-inside:avoid keeps the footer table from splitting across a printed
                ' page.
                .AppendLine("       <table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("           <tr>")
                .AppendLine("               <td width=""1%"" valign=""middle"" style=""text-align:left;"">")
                .AppendLine("                   <font style=""font-size:8pt;color:#444444;"">Generated&nbsp;by</font>")
                .AppendLine("               </td>")
                .AppendLine("               <td valign=""middle"" style=""text-align:left;padding-left:4pt;padding-top:4pt;"">")
                .AppendLine("                  <img src=""./bridelia.svg"" style=""width:1.5in;height:auto;"" border=""0"" />")
                .AppendLine("               </td>")
                .AppendLine("               <td valign=""middle"" style=""text-align:right;"">")
                .AppendLine("                   <font style=""font-size:8pt;color:#444444;"">www.vendor.example")
                .AppendLine("               </td>")
                .AppendLine("           </tr>")
                .AppendLine("       </table>")
            End If
            
            ' Closes the center element that MCHeader opens at the top of the body, then the body
            ' and html elements, so this must run exactly once after MCHeader on the same builder.
            .AppendLine("		</center>")
            .AppendLine("	</body>")
            .AppendLine("</html>")

        Else

            'IFBB Pro mode info
            strTemp = FileSetting("HeadJudgeName", ChrW(25))
            If Trim(strTemp) <> "" Then
                .AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                .AppendLine("							<tr>")
                .AppendLine("								<td style=""padding:4pt;border:1pt solid #000000;"">")
                ' The name is trimmed before it is written, so leading or trailing spaces in the
                ' setting do not reach the sheet.
                .AppendLine("									IFBB PROFESSIONAL LEAGUE: " & Trim(strTemp))
                .AppendLine("							    </td>")
                .AppendLine("							</tr>")
                .AppendLine("						</table>")
            End If
            
            ' These three tags end a cell, row and table that this method never opens, so the
            ' builder must already be inside such a table when this branch runs.
            .AppendLine("					</td>")
            .AppendLine("				</tr>")
            .AppendLine("			</table>")
            ' These are the same closing tags as in the other branch, so both endings balance
            ' MCHeader's center, body and html.
            .AppendLine("		</center>")
            .AppendLine("	</body>")
            .AppendLine("</html>")

        End If
        
        End With

    End Sub

    ''' <summary>
    ''' Starts a sheet in sbFinalsReport. It writes the DOCTYPE, the head and print styles, and a
    ''' cover page of reading instructions that differs for MC and expeditor sheets. It then writes
    ''' a title table with the organization logo, show name, formatted show date, report name and an
    ''' optional categories row. Body and center are left open for the class tables and
    ''' FinalsListFooter, and the module-level overall state is reset for the sheet type being
    ''' built.
    ''' </summary>
    Private Sub MCHeader(ByRef sbFinalsReport As StringBuilder, ByVal strOrgCode As String, ByVal strCountryCode As String, ByVal strShowName As String, ByVal strShowDate As String, ByVal strReportName As String, ByVal bExpeditorFinals As Boolean, Optional ByVal strIncludedCategories As String = "")
        
        ' AllAthletesDoRoutines is compared as a string, so only an exact "1" sets this flag; any
        ' other value, including blank, keeps the top-group wording in the routine paragraphs.
        Dim bAllAthletesDoRoutines As Boolean = False
        If AllAthletesDoRoutines() = "1" Then
            bAllAthletesDoRoutines = True
        End If
        
        With sbFinalsReport

        ' Text already in sbFinalsReport is kept and ends up ahead of the DOCTYPE, so the builder
        ' is expected to be empty here.
        .AppendLine( "<!DOCTYPE html>")
        .AppendLine( "<html>")
        .AppendLine( "	<head>")
        .AppendLine( "       <meta charset=""UTF-8"">")
        .AppendLine( "		<style>")
        ' Pages print at 8.5 by 11 inches with no margins except a quarter inch at the bottom.
        .AppendLine( "			@page{")
        .AppendLine( "			    size: 8.5in 11.0in;")
        .AppendLine( "			    margin: 0;")
        .AppendLine( "			    margin-bottom: 0.25in;")
        .AppendLine( "			}")
        .AppendLine( "			@media print{")
        .AppendLine( "			    html, body{")
        .AppendLine( "			    }")
        .AppendLine( "			}")
        .AppendLine( "			html{")
        .AppendLine( "			}")
        .AppendLine( "			body{")
        .AppendLine( "			    height: 100%;")
        .AppendLine( "			    margin: 0;")
        .AppendLine( "				font-family: arial, verdana, tahoma;")
        .AppendLine( "				letter-spacing: normal;")
        .AppendLine( "				font-size: 14pt;")
        .AppendLine( "				text-align: center;")
        .AppendLine( "				background-color: white;")
        .AppendLine( "			}")
        ' This rule applies to every row of every table on the sheet, so no athlete row is split
        ' between printed pages.
        .AppendLine( "			tr{")
        .AppendLine( "				page-break-inside: avoid !important;")
        .AppendLine( "			}")
        ' The mw_ classes are defined for table markup appended after this header; nothing in this
        ' method uses them.
        .AppendLine( "			.mw_TableTitle{")
        .AppendLine( "				background-color: #bfbfbf;")
        .AppendLine( "				text-align: center;")
        .AppendLine( "				border: 1.5pt solid #000000;")
        .AppendLine( "				padding: 2pt;")
        .AppendLine( "			}")
        .AppendLine( "			.mw_TableSubTitleLeft{")
        .AppendLine( "				border: 1pt solid #000000;")
        .AppendLine( "				border-top: 0;")
        .AppendLine( "				border-bottom: 0;")
        .AppendLine( "				text-align: center;")
        .AppendLine( "				padding: 2pt;")
        .AppendLine( "				padding-left: 5pt;")
        .AppendLine( "				padding-right: 5pt;")
        .AppendLine( "			}")
        .AppendLine( "			.mw_TableSubTitleRight{")
        .AppendLine( "				border: 1pt solid #000000;")
        .AppendLine( "				border-left: 0;")
        .AppendLine( "				border-top: 0;")
        .AppendLine( "				border-bottom: 0;")
        .AppendLine( "				text-align: center;")
        .AppendLine( "				padding: 2pt;")
        .AppendLine( "				padding-left: 5pt;")
        .AppendLine( "				padding-right: 5pt;")
        .AppendLine( "			}")
        .AppendLine( "			.mw_TableContent{")
        .AppendLine( "				text-align: center;")
        .AppendLine( "				padding: 5pt;")
        .AppendLine( "				padding-top: 3pt;")
        .AppendLine( "				padding-bottom: 3pt;")
        .AppendLine( "				vertical-align: sub;")
        .AppendLine( "			}")
        .AppendLine( "		</style>")
        .AppendLine( "	</head>")
        .AppendLine( "	<body>")
        .AppendLine( "")
        .AppendLine( "		<!-- Document Header -->")
        ' This center element stays open past the end of the method and is closed by
        ' FinalsListFooter.
        .AppendLine( "		<center>")
        ' page-break-after:always puts the instruction cover on its own page, so the title table
        ' and the classes start on the next page.
        .AppendLine( "		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-after:always;"">")
        .AppendLine( "           <tr>")
        .AppendLine( "               <td valign=""top"">")
        .AppendLine( "                   <br />")
        ' The inner center opened here is closed by the title line of whichever branch runs below,
        ' so both branches must keep that closing tag.
        .AppendLine( "                   <center><img src=""./bridelia.svg"" style=""width:60%;height:auto;"" border=""0"" /><br /><br /><br />")

        'What's our report?
        If bExpeditorFinals = False Then
            'INSTRUCTIONS/EXPLAINATION FOR MC's
            .AppendLine( "                   <font style=""font-weight:bold;font-size:18pt;"">" & Trim(strShowName) & "<br />MC SHEET</font></center><br /><br />")
            ' On the MC sheet the instructions describe a two-sided table for each class: badge
            ' order on the left and award order on the right.
            .AppendLine( "<font style=""font-size:12pt;"">")
            .AppendLine( "<b>About the MC Sheet:</b>")
            .AppendLine( "<br /><br />")
            .AppendLine( "This document has been generated by the <b>Bridelia Software System</b> specifically for MC's of <b>IFBB Professional League</b>, <b>National Physique Committee (NPC)</b>, <b>NPC Worldwide</b>, and <b>Canadian Physique Alliance (CPA)</b> bodybuilding events. In the pages that follow, each class of the current event is presented in the order of the show schedule, including the results of the score calculations (therefore <b>no athletes should see this sheet!</b>).")
            .AppendLine( "<br /><br />")
            .AppendLine( "For each class, there is a table split into a left and right side:")
            .AppendLine( "<br /><br /><br />")
            .AppendLine( "<b><u>LEFT SIDE</u></b><br />")
            ' In Pro mode the paragraph adds the dark-background rule for athletes outside the top
            ' group; otherwise it mentions only the trophy placed before the name.
            .AppendLine( "On the left side, all athletes are listed in numeric order by Athlete button/badge number. This is intended to be used to call out athletes for presentations at the finals portion of the show. " & IIf(frmMain.bIFBBProMode, "Athletes outside of the top group (per the 'Awards & Routines' settings Statistician's set for the event) will have a dark background, as they will not be presented/posed at Finals. Athletes who are being awarded will have a trophy <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> before their name.", "Athletes who are being awarded (per the 'Awards & Routines' settings Statistician's set for the event) will have a trophy <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> before their name."))
            .AppendLine( "<br /><br />")
            ' When bAllAthletesDoRoutines is True, the top-group clause is dropped, so the text
            ' says that every athlete first on stage in a category gets the music note.
            .AppendLine( "In the case of categories that have posing routines (Fitness, Bodybuilding, Women's Physique, Classic Physique), if this is the first time an athlete is on stage in the given category, " & IIf(bAllAthletesDoRoutines, "", "and they are in the top group, ") & "there will be a music note " & strMusicNote & " next to their name. This indicates that the athlete will be performing a posing routine. Subsequent classes within the same category will not show the music note (routines only need to be performed once per category).")
            .AppendLine( "<br /><br />")
            .AppendLine( "Also, depending on the size of the show, categories such as Men's Physique, Figure Wellness and Bikini may only present Athletes once, regardless of how many classes they are competing in. In an effort to help expedite the show, when an Athletes' name is enclosed by <b>(parentheses)</b>, this indicates that the Athlete has already presented in the given category. Therefore, if the Athletes are only presenting once, you only need to present the Athletes whose names are <i>not</i> enclosed in (parentheses).")
            .AppendLine( "<br /><br />")
            .AppendLine( "<br />")
            .AppendLine( "<b><u>RIGHT SIDE</u></b><br />")
            .AppendLine( "On the right side, the athletes in the class receiving awards are listed in reverse order (from 6th/5th/3rd place to 1st place). This is intended to be used for award presentations, where the athletes are called from 6th/5th/3rd place to 1st place.")
            .AppendLine( "<br /><br /><br />")
            .AppendLine( "We hope that you find this document helpful and welcome any feedback you may have. Please don't hesitate to contact <b>Bridelia</b> at <u><font style=""color:#0000FF;"">support@vendor.example</font></u> if you have any comments.")
            .AppendLine( "<br /><br />")
            .AppendLine( "Have a fantastic show!")
            .AppendLine( "<br /><br />")
            .AppendLine( "<b><i>- The Bridelia Team</i></b>")
            .AppendLine( "</font>")
        Else
            'INSTRUCTIONS/EXPLAINATION FOR EXPEDITORS
            .AppendLine( "                   <font style=""font-weight:bold;font-size:18pt;"">" & Trim(strShowName) & "<br />EXPEDITOR FINALS SHEET</font></center><br /><br />")
            ' The expeditor sheet has one list per class in badge order, with bold names, music
            ' notes and asterisks marking first appearances.
            .AppendLine( "<font style=""font-size:12pt;"">")
            .AppendLine( "<b>About the Expeditor Finals Sheet:</b>")
            .AppendLine( "<br /><br />")
            .AppendLine( "This document has been generated by the <b>Bridelia Software System</b> specifically for Expeditor's of <b>IFBB Professional League</b>, <b>National Physique Committee (NPC)</b>, <b>NPC Worldwide</b>, and <b>Canadian Physique Alliance (CPA)</b> bodybuilding events. In the pages that follow, each class of the current event is presented in the order of the show schedule, including indication of which Athletes are in the top group (per the 'Awards & Routines' settings Statistician's set for the event).")
            .AppendLine( "<br /><br />")
            .AppendLine( "For each class, all athletes are listed in numeric order by Athlete button/badge number. This is intended to be used to call out athletes for presentations at the finals portion of the show.")
            .AppendLine( "<br /><br />")
            ' This uses the same bAllAthletesDoRoutines switch as the MC text to include or drop
            ' the top-group clause.
            .AppendLine( "In the case of categories that have posing routines (Fitness, Bodybuilding, Women's Physique, Classic Physique), if this is the first time an athlete is on stage in the given category, " & IIf(bAllAthletesDoRoutines, "", "and they are in the top group, ") & "their name will be <b>bold</b> and there will be a music note " & strMusicNote & " before it. This indicates that the athlete will be performing a posing routine. Subsequent classes within the same category will not show the music note or name in <b>bold</b> (routines only need to be performed once per category).")
            .AppendLine( "<br /><br />")
            .AppendLine( "For categories that do not have custom posing routines (Men's Physique, Figure, Wellness & Bikini), if this is the first time an athlete is on stage in the given category, there will be an asterisk <img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> before their name, and their name will appear in <b>bold</b>. This indicates that the athlete will be presented. Subsequent classes within the same category will not show the asterisk.")
            .AppendLine( "<br /><br />")
            ' Unlike the MC text, this paragraph places the trophy after the name; in Pro mode it
            ' also adds the dark-background rule.
            .AppendLine( IIf(frmMain.bIFBBProMode, "Athletes outside of the top group (per the 'Awards & Routines' settings Statistician's set for the event) will have a dark background, as they will not be presented/posed at Finals. Athletes who are being awarded will have a trophy <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> after their name.", "Athletes who are being awarded (per the 'Awards & Routines' settings Statistician's set for the event) will have a trophy <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> after their name."))
            .AppendLine( "<br /><br /><br />")
            .AppendLine( "We hope that you find this document helpful and welcome any feedback you may have. Please don't hesitate to contact <b>Bridelia</b> at <u><font style=""color:#0000FF;"">support@vendor.example</font></u> if you have any comments.")
            .AppendLine( "<br /><br />")
            .AppendLine( "Have a fantastic show!")
            .AppendLine( "<br /><br />")
            .AppendLine( "<b><i>- The Bridelia Team</i></b>")
            .AppendLine( "</font>")
        End If

        .AppendLine( "               </td>")
        .AppendLine( "           </tr>")
        .AppendLine( "		</table>")

        .AppendLine( "		<br /><br />")
        ' Page breaks are avoided inside the title table, so the logos, name, date and report name
        ' print together.
        .AppendLine( "		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
        .AppendLine( "			<tr>")
        .AppendLine( "				<td width=""1%"" valign=""middle"">")
        .AppendLine( "					<!-- CPA Logo -->")
        ' The organization code is trimmed but compared case-sensitively, so a lower-case code
        ' fails this test and falls through to the country check. The country code is upper-cased,
        ' so " usa " becomes "USA" and picks the PNG logo, while any other country gets the
        ' worldwide logo.
        If Trim(strOrgCode) = "CPA" Then
            .AppendLine( "					<img src=""./cpa.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
        Else
            If Trim(strCountryCode).ToUpper = "USA" Then
                .AppendLine( "				<img src=""./npc-usa.png"" style=""width:1.75in;height:auto;"" border=""0"" />")
            Else
                .AppendLine( "				<img src=""./npc-worldwide.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
            End If
        End If
        .AppendLine( "				</td>")
        .AppendLine( "				<td valign=""middle"" style=""text-align:center;"">")
        .AppendLine( "					<font style=""font-weight:bold;font-size:18pt;"">")
        .AppendLine( "						" & Trim(strShowName) & "")
        .AppendLine( "					</font>")
        .AppendLine( "					<br />")
        ' Date.Parse uses the current culture and throws on text it cannot read, which stops the
        ' header partway. A parsed date prints as the full month name, the day without a leading
        ' zero and a four-digit year, all upper-cased.
        Dim dDate As Date = Date.Parse(Trim(strShowDate))
        .AppendLine( "					<b>" & Trim(Format(dDate, "MMMM d, yyyy").ToUpper) & "</b>")
        .AppendLine( "					<br /><br />")
        ' The report name is trimmed and upper-cased, so the caller's casing does not matter.
        .AppendLine( "					<b>" & Trim(strReportName).ToUpper & "</b><br />")
        .AppendLine( "				</td>")
        .AppendLine( "				<td width=""1%"" valign=""middle"">")
        .AppendLine( "					<!-- IFBB Logo -->")
        ' The right-hand logo is the same for every organization and country.
        .AppendLine( "					<img src=""./ifbb.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
        .AppendLine( "				</td>")
        .AppendLine( "			</tr>")
        ' The categories row is added only when the trimmed text is not blank. The text itself is
        ' appended untrimmed and unchanged, in a cell spanning all three columns.
        If Trim(strIncludedCategories) <> "" Then
            .AppendLine( "           <tr>")
            .AppendLine( "               <td colspan=""3"" style=""text-align:center;font-size:12pt;"">")
            .AppendLine( "               <br />")
            .AppendLine( "               <b>" & strIncludedCategories & "</b>")
            .AppendLine( "               </td>")
            .AppendLine( "           </tr>")
        End If
        .AppendLine( "		</table>")
        .AppendLine( "")


        End With

        ' Starting a sheet clears the overall state for that sheet type only: an expeditor header
        ' resets the expeditor fields and an MC header resets the MC fields. The header must
        ' therefore be written before any rows that read them.
        If bExpeditorFinals = True Then
            strExpeditorPreviousOverallClass = ""
            colExpeditorOverallsData = New Collection
        Else
            strPreviousOverallClass = ""
            colOverallsData = New Collection
        End If

    End Sub

End Module
