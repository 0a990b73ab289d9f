Imports System.Text
Imports ValroDex.modCommon
Imports ValroDex.modConstants
Imports ValroDex.modDatabase
Imports ValroDex.modExports
Imports ValroDex.modFinalsTrackSheets
Imports ValroDex.modLabels
Imports ValroDex.modNativeIO
Imports ValroDex.modPrejudging
Imports System.Linq
Imports System.Collections.Generic
Imports Ionic.Zip

Partial Module modReports

    ''' <summary>
    ''' Appends one class table to sbCompetitorList: a title row, a column header row, then one row
    ''' per entry in slAthletes. bExpeditorSheet switches between the competitor list and expeditor
    ''' sheet styles. dtRegistrations and slCrossoverAbbr are only read on the expeditor path, where
    ''' they are passed to GetCrossoversString.
    ''' </summary>
    Private Sub CompetitorListClass(ByRef sbCompetitorList As StringBuilder, _
                                   ByVal strClassName As String, _
                                   ByVal slAthletes As SortedList, _
                                   Optional ByVal bExpeditorSheet As Boolean = False, _
                                   Optional ByRef dtRegistrations As DataTable = Nothing, _
                                   Optional ByVal slCrossoverAbbr As SortedList = Nothing)

        Dim bSeen As Boolean = False
        Dim iCount As Integer = 0
        Dim slProfile As SortedList
        ' Width of the blank spacer row: three columns on the competitor list, two on the
        ' expeditor sheet.
        Dim iColSpan As Integer = 3
        If bExpeditorSheet = True Then iColSpan = 2
        ' Category part of the class name, used for repeat detection; e.g. "Bikini - Open" gives
        ' arrClass(0) = "Bikini", so every "Bikini - ..." class shares one set of seen keys.
        Dim arrClass() As String = Split(strClassName, " - ")
        Dim arrAthlete() As String
        Dim cEntry As DictionaryEntry
        Dim cField As DictionaryEntry
        Dim strClass As String = ""
        Dim strCrossoversString As String = ""

        With sbCompetitorList
            ' With custom fields included, the competitor list uses a wider 90% table preceded by
            ' two line breaks; every other case uses 80%.
            If bExpeditorSheet = False And slCustomFieldsIncluded.Count > 0 Then
                .AppendLine("       <br /><br />")
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
            Else
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""80%"" border=""0"" style=""page-break-inside:avoid;"">")
            End If

            ' The spacer row is only written when no custom fields are shown, which keeps the
            ' layout with custom fields tighter.
            If slCustomFieldsIncluded.Count = 0 Then
                .AppendLine("			<tr>")
                .AppendLine("			    <td colspan=""" & iColSpan & """>&nbsp;</td>")
                .AppendLine("			</tr>")
            End If
            .AppendLine("			<tr>")

            ' Three columns (number, name, country) exist only in IFBB Pro mode on the competitor
            ' list with no custom fields; every other layout has two, so the title spans
            ' accordingly.
            .AppendLine("				<td class=""mw_TableTitle"" colspan=""" & IIf(slCustomFieldsIncluded.Count = 0 And frmMain.bIFBBProMode = True And Not bExpeditorSheet = True, "3", "2") & """>")
            If bExpeditorSheet = True Then

                iExpeditorClassIndex += 1

                ' Heading like "#2. Bikini - Open (4)": trimmed, proper-cased class name plus the
                ' athlete count in slAthletes.
                .AppendLine("					<b>#" & iExpeditorClassIndex & ". " & StrConv(Trim(strClassName), VbStrConv.ProperCase) & " (" & slAthletes.Count & ")</b>")
            Else
                iCompetitorListClassIndex += 1

                .AppendLine("					<b>#" & iCompetitorListClassIndex & ". " & StrConv(Trim(strClassName), VbStrConv.ProperCase) & " (" & slAthletes.Count & ")</b>")

            End If
            .AppendLine("				</td>")
            .AppendLine("			</tr>")
            ' The expeditor sheet always gets its own header row; "Classes" appears in the label
            ' only outside Pro mode, matching the crossover text added to each name below.
            If bExpeditorSheet = True Then

                .AppendLine("			<tr>")
                .AppendLine("				<td class=""mw_TableSubTitleLeft"" style=""letter-spacing:1px;"" width=""1%"">")
                .AppendLine("					Comp&nbsp;#")
                .AppendLine("				</td>")
                .AppendLine("				<td class=""mw_TableSubTitleRight"" style=""text-align:left;padding-left:4pt;letter-spacing:1px;"">")
                If frmMain.bIFBBProMode = False Then
                    .AppendLine("					Name / Classes")
                Else
                    .AppendLine("					Name")
                End If
                .AppendLine("				</td>")
                .AppendLine("			</tr>")
            Else
                ' The competitor list prints a column header row only in the simple layout; with
                ' custom fields each athlete block carries its own labels instead.
                If slCustomFieldsIncluded.Count = 0 Then
                    .AppendLine("			<tr>")
                    .AppendLine("				<td class=""mw_TableSubTitleLeft"" width=""1%"" style=""letter-spacing:1px;"">")
                    ' In this branch bExpeditorSheet is always False, so only Pro mode decides
                    ' between the short and long label.
                    If frmMain.bIFBBProMode = True And Not bExpeditorSheet = True Then
                        .AppendLine("					Comp.&nbsp;#")
                    Else
                        .AppendLine("					Competitor&nbsp;#")
                    End If


                    .AppendLine("				</td>")
                    .AppendLine("				<td class=""mw_TableSubTitleRight"" style=""text-align:left;padding-left:4pt;letter-spacing:1px;"">")
                    .AppendLine("					Name")
                    .AppendLine("				</td>")

                    If frmMain.bIFBBProMode = True And Not bExpeditorSheet = True Then

                        .AppendLine("				<td class=""mw_TableSubTitleRight"" style=""text-align:left;padding-left:4pt;letter-spacing:1px;"">")
                        .AppendLine("					Country")
                        .AppendLine("				</td>")

                    End If
                    .AppendLine("			</tr>")
                End If
            End If

            'prints competitors
            .AppendLine("")

            .AppendLine("			<!-- Competitors -->")
            ' Rows follow the enumeration order of slAthletes, a SortedList, so competitors appear
            ' in ascending key order.
            For Each cEntry In slAthletes
                iCount += 1
                If bExpeditorSheet = False And slCustomFieldsIncluded.Count > 0 Then

                    .AppendLine("			<tr style=""page-break-inside:avoid;"">")
                    ' Row styling: odd rows (1, 3, 5...) get the light grey background, and every
                    ' row after the first gets a grey top border to separate the taller profile
                    ' blocks.
                    .AppendLine("				<td width=""5%"" class=""mw_TableContent"" valign=""middle"" style=""font-size:15pt;padding-right:5pt;border-top:" & IIf(iCount > 1, "1pt solid #585858", "0") & ";" & IIf(Not (iCount Mod 2) = 0, "background-color: #f7f7f7;", "") & """>")

                    If frmMain.bIFBBProMode = True Then
                        ' In Pro mode, when the event setting AthleteNumsFromOne is "1", the
                        ' number printed is the value from GetAthleteNumFromOne for the key rather
                        ' than the key itself.
                        .AppendLine("					<b>" & IIf(frmMain.slEventSettings("AthleteNumsFromOne") = "1", GetAthleteNumFromOne(cEntry.Key), cEntry.Key) & "</b>")
                    Else
                        .AppendLine("					<b>" & cEntry.Key & "</b>")
                    End If
                    .AppendLine("				</td>")
                    .AppendLine("				<td class=""mw_TableContent"" style=""text-align:left;padding-left:4pt;border-top:" & IIf(iCount > 1, "1pt solid #585858", "0") & ";" & IIf(Not (iCount Mod 2) = 0, "background-color: #f7f7f7;", "") & """>")
                Else
                    .AppendLine("			<tr>")
                    ' In this layout only the first row gets a black top border under the header;
                    ' striping still shades odd rows.
                    .AppendLine("				<td class=""mw_TableContent"" style=""border-top:" & IIf(iCount = 1, "1pt solid #000000", "0") & ";" & IIf(Not (iCount Mod 2) = 0, "background-color: #f7f7f7;", "") & """>")
                    If frmMain.bIFBBProMode = True Then
                        .AppendLine("					<b>" & IIf(frmMain.slEventSettings("AthleteNumsFromOne") = "1", GetAthleteNumFromOne(cEntry.Key), cEntry.Key) & "</b>")
                    Else
                        .AppendLine("					" & cEntry.Key)
                    End If
                    .AppendLine("				</td>")
                    .AppendLine("				<td class=""mw_TableContent"" style=""text-align:left;padding-left:4pt;border-top:" & IIf(iCount = 1, "1pt solid #000000", "0") & ";" & IIf(Not (iCount Mod 2) = 0, "background-color: #f7f7f7;", "") & "letter-spacing:1px;"">")
                End If


                arrAthlete = Split(cEntry.Value, strDelim)
                bSeen = False

                ' First appearance check per document: with class "Bikini - Open" and athlete
                ' field 4 = "17" the key is "BIKINI|17". When the same athlete is then listed
                ' under "Bikini - Masters", the key already exists and bSeen is True.
                If bExpeditorSheet = True Then
                    If slSeenAthletesExpeditorSheet.ContainsKey(Trim(arrClass(0)).ToUpper & "|" & Trim(arrAthlete(4))) = True Then
                        bSeen = True
                    Else
                        slSeenAthletesExpeditorSheet.Add(Trim(arrClass(0)).ToUpper & "|" & Trim(arrAthlete(4)), Trim(arrClass(0)).ToUpper & "|" & Trim(arrAthlete(4)))
                    End If
                Else
                    If slSeenAthletesList.ContainsKey(Trim(arrClass(0)).ToUpper & "|" & Trim(arrAthlete(4))) = True Then
                        bSeen = True
                    Else
                        slSeenAthletesList.Add(Trim(arrClass(0)).ToUpper & "|" & Trim(arrAthlete(4)), Trim(arrClass(0)).ToUpper & "|" & Trim(arrAthlete(4)))
                    End If
                End If


                ' Printed text from fields 0 and 1, each trimmed and joined by a space; the outer
                ' Trim drops the stray space when either field is empty.
                strClass = Trim(Trim(Trim(arrAthlete(0)) & " " & Trim(arrAthlete(1))))

                ' On the competitor list a repeat appearance in the same category is wrapped in
                ' parentheses, e.g. "(Jane Doe)".
                If bSeen = True And bExpeditorSheet = False Then strClass = "(" & strClass & ")"

                If bExpeditorSheet = False Then
                    If slCustomFieldsIncluded.Count > 0 Then

                        slProfile = New SortedList
                        ' Custom profile values for this athlete, looked up by field 2 and read
                        ' below by each included field's key.
                        slProfile = GetCustomValues(Trim(arrAthlete(2)))

                        .AppendLine("                   <table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"" style=""margin-top:2pt;"">")
                        .AppendLine("                       <tr>")

                        ' The "Athlete:" label and the custom field rows appear only on the first
                        ' appearance; repeats show just the bracketed name.
                        If bSeen = False Then
                            .AppendLine("                           <td width=""1%"" valign=""top"" style=""text-align:right;"">")
                            .AppendLine("                               <b>Athlete:</b>")
                            .AppendLine("                           </td>")
                        End If
                        .AppendLine("                           <td valign=""top"" style=""text-align:left;padding-left:5pt;"">")

                        .AppendLine("                               <b>" & strClass & "</b>")
                        .AppendLine("                           </td>")
                        .AppendLine("                       </tr>")

                        If bSeen = False Then

                            ' One label/value row per included custom field; spaces in the label
                            ' become non-breaking so labels stay on one line in the narrow 1%
                            ' column.
                            For Each cField In slCustomFieldsIncluded

                                ' An exception while writing a field row is swallowed, so the loop
                                ' moves on to the next field and the block may be left with a
                                ' partly written row.
                                Try

                                    .AppendLine("               <tr>")
                                    .AppendLine("                   <td width=""1%"" valign=""top"" style=""text-align:right;"">")
                                    .AppendLine("                   <b><nobr>" & cField.Value.ToString.Replace(" ", "&nbsp;") & ":</nobr></b>")
                                    .AppendLine("                   </td>")
                                    .AppendLine("                   <td valign=""top"" style=""text-align:left;padding-left:5pt;"">")
                                    ' The non-generic SortedList indexer returns Nothing for a
                                    ' missing key, which concatenates as an empty value cell.
                                    .AppendLine("                   " & slProfile(cField.Key))
                                    .AppendLine("                   </td>")
                                    .AppendLine("               </tr>")

                                Catch ex As Exception


                                End Try

                            Next

                        End If

                        .AppendLine("                   </table>")

                    Else
                        .AppendLine("					" & strClass)
                    End If
                Else
                    strCrossoversString = ""
                    ' Crossover text for the expeditor row, built by GetCrossoversString from the
                    ' lowercased field 2, this class name and the abbreviation list.
                    strCrossoversString = GetCrossoversString(dtRegistrations, Trim(arrAthlete(2)).ToLower, strClassName, slCrossoverAbbr, True)
                    ' The asterisk image marks an athlete's first appearance in the category on
                    ' the expeditor sheet; crossovers are appended after " - " only when the text
                    ' is not blank, e.g. "Jane Doe - BK, FIG".
                    .AppendLine("					" & IIf(bSeen = True, "", "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> ") & strClass & IIf(Not Trim(strCrossoversString) = "", " - " & Trim(strCrossoversString), "") & "")
                End If
                .AppendLine("				</td>")
                ' Country cell only in the three-column layout (Pro mode competitor list without
                ' custom fields), matching the header condition above.
                If slCustomFieldsIncluded.Count = 0 And frmMain.bIFBBProMode = True And bExpeditorSheet = False Then
                    .AppendLine("			    <td width=""35%"" class=""mw_TableContent"" style=""text-align:left;padding-left:4pt;border-top:" & IIf(iCount = 1, "1pt solid #000000", "0") & ";" & IIf(Not (iCount Mod 2) = 0, "background-color: #f7f7f7;", "") & "letter-spacing:1px;"">")
                    .AppendLine("				    " & ProAthleteCountry(cEntry.Key, True))
                    .AppendLine("				</td>")
                End If
                .AppendLine("			</tr>")
            Next

            .AppendLine("		</table>")
        End With

    End Sub

    ''' <summary>
    ''' Closes the document opened for the competitor list or expeditor sheet. The extra closing
    ''' tags use the same condition that selects the custom-field layout in CompetitorListClass, so
    ''' both must change together or the tags will not pair up.
    ''' </summary>
    Private Sub CompetitorListFooter(ByRef sbCompetitorList As StringBuilder, Optional ByVal bExpeditorSheet As Boolean = False)
        With sbCompetitorList
            If bExpeditorSheet = False And slCustomFieldsIncluded.Count > 0 Then
                .AppendLine("       </center></td></tr></table>")
                .AppendLine("       </table>")
            End If
            .AppendLine("		</center>")
            .AppendLine("	</body>")
            .AppendLine("</html>")
        End With
    End Sub


    '' **************************************
    '' ** CROSSOVER REPORTS                 **
    '' **************************************
    Private Sub CrossoversHeader(ByRef sbCrossovers As StringBuilder, ByVal strOrgCode As String, ByVal strCountryCode As String, ByVal strShowName As String, ByVal strShowDate As String, ByVal bFinals As Boolean, Optional ByVal strIncludedCategories As String = "")

        ' Clears crossover grouping state so each report starts empty.
        slCrossoversGroups = New SortedList

        With sbCrossovers
            .AppendLine("<!DOCTYPE html>")
            .AppendLine("<html>")
            .AppendLine("	<head>")
            .AppendLine("       <meta charset=""UTF-8"">")
            .AppendLine("		<style>")
            .AppendLine("			@page{")
            ' Landscape US Letter (11 by 8.5 inches) with no margins except a quarter inch at the
            ' bottom.
            .AppendLine("			    size: 11.0in 8.5in;")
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
            ' Keeps each table row whole on one printed page.
            .AppendLine("			tr{")
            .AppendLine("				page-break-inside: avoid !important;")
            .AppendLine("			}")
            .AppendLine("			.mw_TableTitle{")
            .AppendLine("				background-color: #d9d9d9;")
            .AppendLine("				text-align: center;")
            .AppendLine("				border: 1px solid #000000;")
            .AppendLine("				border-right: 0;")
            .AppendLine("				padding: 2pt;")
            .AppendLine("				font-weight: bold;")
            .AppendLine("			}")
            .AppendLine("			.mw_TableContent{")
            .AppendLine("				text-align: center;")
            .AppendLine("				padding: 5pt;")
            .AppendLine("				padding-top: 3pt;")
            .AppendLine("				padding-bottom: 3pt;")
            .AppendLine("				border: 1px solid #000000;")
            .AppendLine("				border-right: 0;")
            .AppendLine("				border-top: 0;")
            .AppendLine("				vertical-align: sub;")
            .AppendLine("			}")
            .AppendLine("		</style>")
            .AppendLine("	</head>")
            .AppendLine("	<body>")
            .AppendLine("")
            .AppendLine("		<!-- Document Header -->")
            .AppendLine("		<center>")
            .AppendLine("		<br /><br />")
            .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
            .AppendLine("			<tr>")
            .AppendLine("				<td width=""1%"" valign=""middle"">")
            .AppendLine("					<!-- CPA Logo -->")

            ' Left logo: org code "CPA" (exact case, after trimming) wins; otherwise a country
            ' code of "USA" (any case) picks the USA image, and anything else gets the worldwide
            ' one.
            If Trim(strOrgCode) = "CPA" Then
                .AppendLine("					<img src=""./cpa.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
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
            ' Parsed with DateTime.Parse under the current culture, so text that cannot be parsed
            ' raises a FormatException; the result prints as the full upper-case month name, day
            ' and four-digit year.
            Dim dtmDate As DateTime = DateTime.Parse(Trim(strShowDate))
            .AppendLine("					<b>" & Trim(Format(dtmDate, "MMMM d, yyyy").ToUpper) & "</b>")
            .AppendLine("					<br /><br />")
            ' bFinals selects the conflict report title; both variants share the rest of the
            ' header.
            If bFinals = True Then
                .AppendLine("					<b>CROSSOVER CONFLICT REPORT</b><br />")
            Else
                .AppendLine("					<b>CROSSOVER REPORT</b><br />")
            End If
            .AppendLine("				</td>")
            .AppendLine("				<td width=""1%"" valign=""middle"">")
            .AppendLine("					<!-- IFBB Logo -->")
            .AppendLine("					<img src=""./ifbb.svg"" style=""width:1.75in;height:auto;"" border=""0"" />")
            .AppendLine("				</td>")
            .AppendLine("			</tr>")

            ' An optional row across all three columns lists the included categories; blank or
            ' whitespace input leaves it out.
            If Trim(strIncludedCategories) <> "" Then
                .AppendLine("           <tr>")
                .AppendLine("               <td colspan=""3"" style=""text-align:center;font-size:12pt;"">")
                .AppendLine("               <br />")
                .AppendLine("               <b>" & strIncludedCategories & "</b>")
                .AppendLine("               </td>")
                .AppendLine("           </tr>")
            End If

            .AppendLine("		</table>")
            .AppendLine("		<!-- End Document Header -->")
            .AppendLine("")
        End With

    End Sub

End Module
