Partial Module modReports
#Region "Competitor List"
    ''' <summary>
    ''' Appends the opening of the report page to the caller's builder and leaves body open for the
    ''' listing that follows. Because the builder is passed ByRef, everything appended here lands
    ''' ahead of whatever the caller writes next. strShowDate must be text that Date.Parse accepts
    ''' under the current culture, or the call stops partway. The module-level
    ''' slCustomFieldsIncluded must be set before the call, since its Count is read outside the Try
    ''' block as well as inside it.
    ''' </summary>
    Private Sub CompetitorListHeader(ByRef sbCompetitorList As System.Text.StringBuilder, ByVal strOrgCode As String, ByVal strCountryCode As String, ByVal strShowName As String, ByVal strShowDate As String, Optional ByVal strIncludedCategories As String = "", Optional ByVal bExpeditorSheet As Boolean = False)
        ' Holds the parsed show date so it can be reformatted for the header, whatever form the
        ' caller's string took.
        Dim dtShowDate As Date

        With sbCompetitorList
            .AppendLine("<!DOCTYPE html>")
            .AppendLine("<html>")

            .AppendLine("	<head>")
            .AppendLine("       <meta charset=""UTF-8"">")
            .AppendLine("		<style>")
            ' Page size is set to letter with no side or top margin; only the bottom keeps a
            ' quarter inch so printed rows do not run to the paper edge.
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
            ' Keeps each table row whole when printing, so a competitor's line is never split
            ' across two pages.
            .AppendLine("			tr{")
            .AppendLine("				page-break-inside: avoid !important;")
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
            .AppendLine("				padding-left: 3pt;")
            .AppendLine("				padding-right: 3pt;")
            .AppendLine("				vertical-align: sub;")
            .AppendLine("			}")
            .AppendLine("		</style>")
            .AppendLine("	</head>")

            .AppendLine("	<body>")
            .AppendLine("")
            ' The expeditor introduction is a separate printed page: its table carries
            ' page-break-after:always, so the regular header below always starts on a fresh page.
            If bExpeditorSheet Then
                ' Give an introduction to the Expeditor Sheet before starting the actual listing(s)
                .AppendLine("		<center>")
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-after:always;"">")
                .AppendLine("           <tr>")
                .AppendLine("               <td valign=""top"">")
                .AppendLine("                   <br />")
                .AppendLine("                   <center><img src=""./bridelia.svg"" style=""width:60%;height:auto;"" border=""0"" /><br /><br /><br />")
                ' The show name is trimmed here and again in the header, so stray spaces in the
                ' stored name never shift the centred title.
                .AppendLine("                   <font style=""font-weight:bold;font-size:18pt;"">" & Trim(strShowName) & "<br />EXPEDITOR SHEET</font></center><br /><br />")

                .AppendLine("<font style=""font-size:12pt;"">")
                .AppendLine("<b>About the Expeditor Sheet:</b>")
                .AppendLine("<br /><br />")
                .AppendLine("This document has been generated by the <b>Bridelia Software System</b>. In the pages that follow, each class of the current event is presented in the order of the show schedule.")
                .AppendLine("<br /><br />")
                .AppendLine("For each class, Athletes are listed in numerical order, just as they are on the Athlete List. The Expeditor Sheet differs from the Athlete list however, in that it contains additional data to the right of Athlete names that provides Expeditors a full picture of each Athlete's schedule for the entire show.")
                .AppendLine("<br /><br />")
                .AppendLine("The information is an abbreviated list of Category and Class codes for the Athlete, <b><u>in the order of the event</u></b>, with the current Class indicated in <b><u>Bold and Underlined</u></b> type. Think of this as a 'Schedule' or a 'Progress Bar' for the Athlete, with the <b><u>Bold/Underlined</u></b> Class being a 'You Are Here' indicator (the current class). Classes to the left of the Current Class have already been on stage; Classes to the right of the Current Class still remain for this Athlete to appear in.")
                .AppendLine("<br /><br />")
                .AppendLine("Armed with this information, Expeditors know what class(es) the Athlete has left to do, even across different Categories, allowing them to keep Athletes close by if they come off stage and have additional Classes to be back on stage for soon.")
                .AppendLine("<br /><br />")
                ' The asterisk image path is relative like the other images, so the image files
                ' must sit beside the generated HTML for the legend to show the symbol.
                .AppendLine("Additionally, Athletes with a large asterisk ""<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"" to the left of their name have not yet been on stage for the current Category, so they have yet to be presented.")
                .AppendLine("<br /><br />")
                .AppendLine("The <b>Categories</b> are abbreviated as follows:<br /><br />")
                ' Display Lookup Table
                .AppendLine("<table cellpadding=""0"" cellspacing=""0"" border=""0"">")
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">MBB:</td><td>Men's Bodybuilding</td></tr>")
                ' In pro mode the legend gains the 212 row here and the wheelchair row below;
                ' otherwise only the base men's categories are listed.
                If My.Forms.frmMain.bIFBBProMode = True Then
                    .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">212:</td><td>Men's 212 Bodybuilding</td></tr>")
                End If
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">MCP:</td><td>Men's Classic Physique</td></tr>")
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">MPD:</td><td>Men's Physique</td></tr>")
                If My.Forms.frmMain.bIFBBProMode = True Then
                    .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">MWC:</td><td>Men's Wheelchair</td></tr>")
                End If
                ' An empty spacer row separates the men's categories above from the women's
                ' categories below.
                .AppendLine("<tr><td colspan=""2"">&nbsp;</td></tr>")

                ' Women's Bodybuilding is listed for every event whose NaturalEvent setting is
                ' anything other than "Y", including a blank setting.
                If My.Forms.frmMain.slEventSettings("NaturalEvent") <> "Y" Then
                    .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">WBB:</td><td>Women's Bodybuilding</td></tr>")
                End If
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">WPD:</td><td>Women's Physique</td></tr>")
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">FIG:</td><td>Women's Figure</td></tr>")
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">WLN:</td><td>Women's Wellness</td></tr>")
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">BIK:</td><td>Women's Bikini</td></tr>")
                .AppendLine("<tr><td width=""1%"" style=""padding-right:2em;font-weight:bold;text-align:right;"">MDL:</td><td>Women's Fit Model</td></tr>")
                .AppendLine("</table>")
                .AppendLine("<br />")
                .AppendLine("We hope that you find this document helpful and welcome any feedback you may have. Please don't hesitate to contact <b>Bridelia</b> at <u><font style=""color:#0000FF;"">support@vendor.example</font></u> if you have any comments.")
                .AppendLine("<br /><br />")
                .AppendLine("Have a fantastic show!")
                .AppendLine("<br /><br />")
                .AppendLine("<b><i>- The Bridelia Team</i></b>")
                .AppendLine("</font>")
                .AppendLine("               </td>")
                .AppendLine("           </tr>")
                .AppendLine("		</table>")
                .AppendLine("		</center>")
            End If

            ' Regular report header, written for both report kinds: the left logo cell, the
            ' centred show details and the right logo cell.
            .AppendLine("		<!-- Document Header -->")
            .AppendLine("		<center>")
            .AppendLine("		<br /><br />")
            .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
            .AppendLine("			<tr>")
            .AppendLine("				<td width=""1%"" valign=""middle"">")
            .AppendLine("					<!-- CPA Logo -->")
            ' The left logo is chosen by the first matching test, with the org code checked before
            ' the country code. For example, org "IFBB " with country "USA" still gets ifbb.svg
            ' because the trimmed org matches first. The org test is an exact trimmed match, while
            ' the country test is upper-cased, so "usa" also selects npc-usa.png. Any other
            ' combination falls through to the worldwide logo.
            If Trim(strOrgCode) = "CPA" Then
                .AppendLine("					<img src=""./cpa.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
            ElseIf Trim(strOrgCode) = "IFBB" Then
                .AppendLine("					<img src=""./ifbb.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
            ElseIf Trim(strCountryCode).ToUpper = "USA" Then
                .AppendLine("				<img src=""./npc-usa.png"" style=""width:1.75in;height:auto;"" border=""0"" />")
            Else
                .AppendLine("				<img src=""./npc-worldwide.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
            End If
            .AppendLine("				</td>")
            .AppendLine("				<td valign=""middle"" style=""text-align:center;"">")
            .AppendLine("					<font style=""font-weight:bold;font-size:18pt;"">")
            .AppendLine("						" & Trim(strShowName) & "")
            .AppendLine("					</font>")
            .AppendLine("					<br />")
            ' The format "MMMM d, yyyy" gives the full month name, the day without a leading zero
            ' and a four-digit year, then ToUpper capitalises the month for the header.
            dtShowDate = Date.Parse(Trim(strShowDate))
            .AppendLine("					<b>" & Trim(Format(dtShowDate, "MMMM d, yyyy").ToUpper) & "</b>")
            .AppendLine("					<br />")
            ' When no category list is passed, an extra line break stands in for it. This happens
            ' even on the expeditor sheet, which never prints the categories.
            If Trim(strIncludedCategories) = "" Then
                .AppendLine("               <br />")
            End If

            If bExpeditorSheet Then
                .AppendLine("					<b>EXPEDITOR SHEET</b><br />")
            Else
                ' Only the regular list prints the included categories. The string is inserted
                ' untrimmed, even though the emptiness test trims it.
                If Trim(strIncludedCategories) <> "" Then
                    .AppendLine("               <font style=""font-size:12pt;""><b>" & strIncludedCategories & "</b></font><br />")
                End If
                ' The title depends only on whether any custom fields are selected. For example, a
                ' Count of 0 gives the schedule title and a Count of 3 gives the bio sheet title.
                .AppendLine("					<b>" & IIf(slCustomFieldsIncluded.Count > 0, "COMPETITOR BIO SHEET", "COMPETITOR LIST & SCHEDULE") & "</b><br />")

                Try
                    If slCustomFieldsIncluded.Count > 0 Then
                        ' The suffix makes the note singular only for exactly one field: a Count
                        ' of 1 prints FIELD, and 2 or more prints FIELDS.
                        .AppendLine("					<b>(CUSTOM FIELD" & IIf(slCustomFieldsIncluded.Count = 1, "", "S") & " INCLUDED FOR MC)</b><br />")
                    End If
                Catch ex As Exception

                End Try
            End If
            .AppendLine("				</td>")
            .AppendLine("				<td width=""1%"" valign=""middle"">")
            .AppendLine("					<!-- IFBB Logo -->")
            ' The right-hand logo cell shows the same image for every org and country code, unlike
            ' the left cell.
            .AppendLine("					<img src=""./ifbb.svg?rev=2"" style=""width:1.75in;height:auto;"" border=""0"" />")
            .AppendLine("				</td>")
            .AppendLine("			</tr>")
            .AppendLine("		</table>")
            .AppendLine("")
            ' This conditional statement was added so that we don't display a table in the expeditor sheet
            If bExpeditorSheet = False And slCustomFieldsIncluded.Count > 0 Then
                .AppendLine("       <table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                .AppendLine("           <thead><td><br /></td></thead>")
                .AppendLine("           <tr><td><center>")
            End If
        End With
    End Sub
#End Region


End Module
