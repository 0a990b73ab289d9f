Option Strict Off
Option Explicit On

Imports System.Text

Partial Module modReports

    '================================================================================================================
    ' Creates Classes Scorecards
    '================================================================================================================
    Private Sub ScorecardsClasses(ByRef sbScorecards As StringBuilder, ByVal strOrgCode As String,
        ByVal strCountryCode As String, ByVal strShowName As String, ByVal strShowDate As String,
        ByVal strClassLeft As String, ByVal slClassLeft As SortedList, ByVal strLeftNote As String, ByVal bLeftIsOverflow As Boolean,
        ByVal strClassRight As String, ByVal slClassRight As SortedList, ByVal strRightNote As String, ByVal bRightIsOverflow As Boolean,
        Optional ByVal bOverall As Boolean = False)

        ' Working variables for both layouts. iCompCounter walks the 15 printed rows of an amateur
        ' card. x and iClassCounter are reused by the pro branch to number the 25-row chunks and
        ' to count entries into the chunk being built. y does the same job as iClassCounter for
        ' the right-hand class's blank-row padding. strCompNumLeft and strCompNumRight are reset
        ' on every row, so a row that has no competitor prints a non-breaking space rather than a
        ' value left over from the row before.
        Dim iCompCounter As Integer
        Dim strCompNumLeft As String = ""
        Dim strCompNumRight As String = ""
        Dim aNames() As String
        Dim strCountry As String = ""
        Dim bShowX As Boolean = False
        Dim bShowV As Boolean = False
        Dim dShowDate As DateTime
        Dim aComps As SortedList
        Dim slEntry As DictionaryEntry
        Dim aClass As SortedList
        Dim slCompClass As DictionaryEntry
        Dim x As Integer
        Dim iClassCounter As Integer
        Dim slEntryRight As DictionaryEntry
        Dim slCompClassRight As DictionaryEntry
        Dim y As Integer
        Dim strShowNameTrim As String

        ' sbScorecardsGen refers to the same StringBuilder the caller passed in, not a copy. Every
        ' AppendLine below goes straight into the caller's output, and the text is already in that
        ' shared builder when this method returns.
        Dim sbScorecardsGen As StringBuilder = sbScorecards

        ' The display name starts as the full show name and is shortened only if it begins with
        ' one of the prefixes tested below. A name with none of those prefixes is printed
        ' unchanged.
        strShowNameTrim = strShowName
        ' The R1/R2 split placing columns appear only on ordinary class cards, never on overall
        ' cards. The test is a case-insensitive prefix match on the trimmed class name. For
        ' example, " Women's Fitness Open" sets bShowX, while "Fitness" or "Masters Women's
        ' Fitness" does not. Each side is decided separately, so a single page can have a split
        ' left card next to a plain right card.
        If bOverall = False Then

            If Trim(strClassLeft).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                bShowX = True
            End If

            If Trim(strClassRight).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                bShowV = True
            End If

        End If

        ' The longer "NPC WORLDWIDE " prefix must be tested before "NPC ", because "NPC " would
        ' also match it and would leave "Worldwide" at the front of the name. For example, "NPC
        ' Worldwide Championships" removes 14 characters and becomes "Championships", and "CPA
        ' Provincials" removes 4 and becomes "Provincials". The Substring offsets match the prefix
        ' lengths, 4 and 14, including the trailing space.
        If Trim(strShowNameTrim).ToUpper.StartsWith("CPA ") Then
            strShowNameTrim = Trim(strShowNameTrim.Substring(4, strShowNameTrim.Length - 4))
        ElseIf Trim(strShowNameTrim).ToUpper.StartsWith("NPC WORLDWIDE ") Then
            strShowNameTrim = Trim(strShowNameTrim.Substring(14, strShowNameTrim.Length - 14))
        ElseIf Trim(strShowNameTrim).ToUpper.StartsWith("NPC ") Then
            strShowNameTrim = Trim(strShowNameTrim.Substring(4, strShowNameTrim.Length - 4))
        ElseIf Trim(strShowNameTrim).ToUpper.StartsWith("IFBB ") Then
            ' An IFBB show name is not shortened. It is replaced outright by the ContestName event
            ' setting in upper case, with the long league name reduced to "IFBB PRO LEAGUE".
            ' Whatever text follows "IFBB " in strShowName is therefore ignored.
            strShowNameTrim = frmMain.slEventSettings("ContestName").ToString.ToUpper.Replace("IFBB PROFESSIONAL LEAGUE", "IFBB PRO LEAGUE")
        End If

        ' DateTime.Parse reads the trimmed text using the current culture and throws if it cannot
        ' parse it. A date it cannot read therefore ends the call before any HTML for this page
        ' has been appended.
        dShowDate = DateTime.Parse(Trim(strShowDate))

        ' Amateur federations get one wide table per printed page that holds two 15-row cards side
        ' by side. Pro mode instead prints one full-page official scorecard per chunk of up to 25
        ' athletes, for each class passed in.
        If frmMain.bIFBBProMode = False Then

            ' The outer table forces a page break after itself and asks the printer not to split
            ' it. Each call in this mode therefore fills exactly one sheet with the left card, a
            ' spacer, a dashed cut line and the right card.
            sbScorecardsGen.AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""95%"" border=""0"" style=""page-break-inside:avoid;page-break-after:always;"">")
            sbScorecardsGen.AppendLine("			<tr>")
            sbScorecardsGen.AppendLine("			    <td>&nbsp;</td>")
            sbScorecardsGen.AppendLine("			</tr>")
            sbScorecardsGen.AppendLine("			<tr>")
            sbScorecardsGen.AppendLine("				<td width=""41%"" valign=""top"">")
            sbScorecardsGen.AppendLine("					<!-- Left Scorecard -->")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					<!-- Header -->")
            sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("							<td width=""1%"" valign=""middle"">")
            sbScorecardsGen.AppendLine("								<!-- CPA Logo -->")
            ' The logo depends on the organisation code first and the country second. Only "CPA"
            ' gets the CPA logo. Any other code shows the USA NPC logo when the country is "USA",
            ' and the worldwide NPC logo otherwise. The organisation comparison is trimmed but
            ' case-sensitive, unlike the country comparison.
            If Trim(strOrgCode) = "CPA" Then
                sbScorecardsGen.AppendLine("								<img src=""./cpa.svg"" style=""width:1.25in;height:auto;"" border=""0"" />")
            Else
                If Trim(strCountryCode).ToUpper = "USA" Then
                    sbScorecardsGen.AppendLine("					        <img src=""./npc-usa.png"" style=""width:1.25in;height:auto;"" border=""0"" />")
                Else
                    sbScorecardsGen.AppendLine("					        <img src=""./npc-worldwide.svg"" style=""width:1.25in;height:auto;"" border=""0"" />")
                End If
            End If
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_HeaderRight"">")
            sbScorecardsGen.AppendLine("								Judge&nbsp;#:&nbsp;_____________")
            sbScorecardsGen.AppendLine("								<br /><br />")
            sbScorecardsGen.AppendLine("								<font style=""font-size:15pt;font-weight:bold;"">")
            ' The printed federation title follows the organisation code. "NPCW" falls back to the
            ' national committee title when the country is USA, so the title matches the USA logo
            ' chosen above. Any code not listed, including an empty one, prints the pro league
            ' title.
            Select Case Trim(strOrgCode)
                Case "CPA"
                    sbScorecardsGen.AppendLine("									CANADIAN PHYSIQUE ALLIANCE<br />")
                Case "NPC"
                    sbScorecardsGen.AppendLine("									NATIONAL PHYSIQUE COMMITTEE<br />")
                Case "NPCW"
                    If Trim(strCountryCode).ToUpper = "USA" Then
                        sbScorecardsGen.AppendLine("									NATIONAL PHYSIQUE COMMITTEE<br />")
                    Else
                        sbScorecardsGen.AppendLine("									NPC WORLDWIDE<br />")
                    End If
                Case Else
                    sbScorecardsGen.AppendLine("									IFBB PROFESSIONAL LEAGUE<br />")
            End Select
            ' Overall cards add the word OVERALL to the title, giving "JUDGE'S OVERALL SCORECARD".
            ' All other cards read "JUDGE'S SCORECARD".
            sbScorecardsGen.AppendLine("									JUDGE'S " & IIf(bOverall, "OVERALL ", "") & "SCORECARD")
            sbScorecardsGen.AppendLine("								</font>")
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("                       <tr>")
            sbScorecardsGen.AppendLine("                           <td colspan=""2"">")
            sbScorecardsGen.AppendLine("                               <table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("		            				<tr>")
            sbScorecardsGen.AppendLine("		            					<td width=""1%"" height=""50"" class=""mw_SubHeaderLeft"" valign=""bottom"">")
            sbScorecardsGen.AppendLine("		            						Class:")
            sbScorecardsGen.AppendLine("		            					</td>")
            sbScorecardsGen.AppendLine("		            					<td class=""mw_SubHeaderRight"" style=""padding-left:3pt;font-size:15pt;"" valign=""bottom"">")
            ' The class name is printed trimmed and in upper case without any length limit, so a
            ' long class name wraps inside the 41% column rather than being cut.
            sbScorecardsGen.AppendLine("		            						<b>" & Trim(strClassLeft).ToUpper & "</b>")
            sbScorecardsGen.AppendLine("		            					</td>")
            sbScorecardsGen.AppendLine("		            				</tr>")
            sbScorecardsGen.AppendLine("		            				<tr>")
            sbScorecardsGen.AppendLine("	            						<td width=""1%"" class=""mw_SubHeaderLeft"" valign=""bottom"">")
            sbScorecardsGen.AppendLine("	            							Competition:")
            sbScorecardsGen.AppendLine("		            					</td>")
            sbScorecardsGen.AppendLine("	            						<td class=""mw_SubHeaderRight"" style=""padding-left:3pt;"" valign=""bottom"">")
            ' Show names longer than 40 characters are cut to 37 characters plus an ellipsis,
            ' which is exactly 40. For example, a 52-character name prints as its first 37
            ' characters followed by "...". Names of 40 characters or fewer print whole.
            If Trim(strShowNameTrim).Length > 40 Then
                sbScorecardsGen.AppendLine("	               							<b>" & Trim(strShowNameTrim).Substring(0, 37) & "...</b>")
            Else
                sbScorecardsGen.AppendLine("	               							<b>" & Trim(strShowNameTrim) & "</b>")
            End If
            sbScorecardsGen.AppendLine("		            					</td>")
            sbScorecardsGen.AppendLine("					            	</tr>")
            sbScorecardsGen.AppendLine("                               </table>")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("                       </tr>")
            sbScorecardsGen.AppendLine("					</table>")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					<!-- Scoring Table -->")
            sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("						<!-- Title Row -->")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            sbScorecardsGen.AppendLine("								Comp&nbsp;#")
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            ' The score grid has two competitor/placing column pairs. When the class is women's
            ' fitness, each placing header becomes a nested two-cell table labelled R1 and R2, so
            ' the judge can place two rounds for the same competitor.
            If bShowX Then
                sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                sbScorecardsGen.AppendLine("						<tr><td width=""50%"">R1</td><td width=""50%"">R2</td></tr>")
                sbScorecardsGen.AppendLine("					</table>")
            Else
                sbScorecardsGen.AppendLine("								Placing")
            End If
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            sbScorecardsGen.AppendLine("								Comp&nbsp;#")
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            If bShowX Then
                sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                sbScorecardsGen.AppendLine("						<tr><td width=""50%"">R1</td><td width=""50%"">R2</td></tr>")
                sbScorecardsGen.AppendLine("					</table>")
            Else
                sbScorecardsGen.AppendLine("								Placing")
            End If
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("")

            ' Exactly 15 rows are always drawn, whether or not there are competitors to fill them.
            ' In class mode the two column pairs together hold up to 30 competitors. Any
            ' competitors after the 30th never appear on this card, so the caller must split
            ' larger classes before calling.
            For iCompCounter = 0 To 14

                strCompNumLeft = "&nbsp;"
                strCompNumRight = "&nbsp;"

                ' In class mode, row r shows the r-th key in the left pair and the key at index r
                ' + 15 in the right pair, so the first 15 competitors run down the left and the
                ' next 15 down the right. For example, with 22 competitors, rows 0 to 14 show keys
                ' 0 to 14 on the left, rows 0 to 6 show keys 15 to 21 on the right, and rows 7 to
                ' 14 leave the right pair blank. Keys appear in the SortedList's sort order.
                If slClassLeft.Count >= (iCompCounter + 1) Then
                    If bOverall = False Then
                        strCompNumLeft = slClassLeft.GetKey(iCompCounter)
                        If slClassLeft.Count >= (iCompCounter + 1 + 15) Then
                            strCompNumRight = slClassLeft.GetKey(iCompCounter + 1 + 14)
                        End If
                    Else
                        ' In overall mode the printed number is the entry's value, not its key,
                        ' and the right pair is left blank. An overall card therefore lists at
                        ' most 15 entries, one per row, down the left column only.
                        strCompNumLeft = slClassLeft.GetByIndex(iCompCounter)
                        strCompNumRight = ""
                    End If
                End If

                sbScorecardsGen.AppendLine("						<!-- Athlete Row -->")
                sbScorecardsGen.AppendLine("						<tr>")
                ' The heavy left and right borders outline each competitor/placing pair. Adding a
                ' bottom border only on the last row (index 14) closes the grid without doubling
                ' the lines between rows.
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-right:0;border-left:2px solid #000000;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                sbScorecardsGen.AppendLine("								" & Trim(strCompNumLeft) & "")
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-right:2px solid #000000;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                ' The placing cell is left blank for handwriting. For women's fitness it is split
                ' into two equal cells with a thin divider, so it lines up with the R1/R2 header
                ' above.
                If bShowX Then
                    sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                    sbScorecardsGen.AppendLine("						<tr><td width=""50%"">&nbsp;</td><td width=""50%"" style=""border-left:1px solid #000000;"">&nbsp;</td></tr>")
                    sbScorecardsGen.AppendLine("					</table>")
                Else
                    sbScorecardsGen.AppendLine("								&nbsp;")
                End If
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-left: 2px solid #000000;border-right:0;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                sbScorecardsGen.AppendLine("								" & Trim(strCompNumRight) & "")
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-right:2px solid #000000;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                If bShowX Then
                    sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                    sbScorecardsGen.AppendLine("						<tr><td width=""50%"">&nbsp;</td><td width=""50%"" style=""border-left:1px solid #000000;"">&nbsp;</td></tr>")
                    sbScorecardsGen.AppendLine("					</table>")
                Else
                    sbScorecardsGen.AppendLine("								&nbsp;")
                End If
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("						</tr>")
            Next iCompCounter

            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					</table>")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					<!-- Footer Info -->")
            sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("                           <td colspan=""2"">")
            sbScorecardsGen.AppendLine("                               <table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("                                   <tr>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" style=""padding-top:10pt;font-size:11pt;text-align:right;border-bottom:1px solid #ffffff;"">INITIALS:</td>")
            sbScorecardsGen.AppendLine("							            <td width=""20%"" style=""padding-top:10pt;font-size:15pt;font-weight:bold;text-align:center;border-bottom:1px solid #000000;"">")
            sbScorecardsGen.AppendLine("								            &nbsp;")
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("							            <td width=""10%"">&nbsp;</td>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" style=""padding-top:10pt;font-size:11pt;text-align:right;border-bottom:1px solid #ffffff;"">ATHLETE&nbsp;COUNT:</td>")
            sbScorecardsGen.AppendLine("							            <td width=""15%"" style=""padding-top:10pt;font-size:15pt;font-weight:bold;text-align:center;border-bottom:1px solid #000000;"">")
            ' The athlete count is the full number of entries in the left list, even when that
            ' exceeds the 30 spaces the grid can show.
            If Not slClassLeft Is Nothing Then
                sbScorecardsGen.AppendLine("								            <b>" & slClassLeft.Count & "</b>")
            Else
                sbScorecardsGen.AppendLine("								            &nbsp;")
            End If
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("							            <td width=""10%"">&nbsp;</td>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" style=""padding-top:10pt;font-size:11pt;text-align:right;border-bottom:1px solid #ffffff;"">SCORECARD&nbsp;#:</td>")
            sbScorecardsGen.AppendLine("							            <td width=""15%"" style=""padding-top:10pt;font-size:15pt;font-weight:bold;text-align:center;border-bottom:1px solid #000000;"">")
            ' ScorecardNumber is a counter outside this method, so it keeps rising across calls. A
            ' normal card increments it before printing. An overflow card, marked by
            ' bLeftIsOverflow, reuses the current value and so prints the same number as the card
            ' printed just before it. For example, if the counter is 7, a normal left card prints
            ' 8, and an overflow right card on the same page also prints 8.
            If Not slClassLeft Is Nothing Then
                If bLeftIsOverflow = False Then
                    ScorecardNumber += 1
                End If
                sbScorecardsGen.AppendLine("								            <b>" & ScorecardNumber & "</b>")
            Else
                sbScorecardsGen.AppendLine("								            &nbsp;")
            End If
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("                                   </tr>")
            sbScorecardsGen.AppendLine("                               </table>")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("							<td style=""padding-top:15pt;text-align:left;font-size:13pt;"">")
            ' The left note is inserted as given, without trimming or HTML encoding, so any markup
            ' in it is rendered.
            sbScorecardsGen.AppendLine("                               <b>" & strLeftNote & "</b>")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("							<td style=""padding-top:15pt;text-align:right;"">")
            sbScorecardsGen.AppendLine("							    <img src=""./bridelia.svg"" style=""height:15pt;width:auto;"" border=""0"" />")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("					</table>")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("				</td>")
            ' Two 4% spacer columns separate the cards. The second one carries a light dashed left
            ' border that serves as a cutting guide down the middle of the sheet.
            sbScorecardsGen.AppendLine("				<td width=""4%"">")
            sbScorecardsGen.AppendLine("				    &nbsp;")
            sbScorecardsGen.AppendLine("				</td>")
            sbScorecardsGen.AppendLine("				<td width=""4%"" style=""border-left:1px dashed #c6c6c6;"">")
            sbScorecardsGen.AppendLine("				    &nbsp;")
            sbScorecardsGen.AppendLine("				</td>")
            sbScorecardsGen.AppendLine("				<td width=""41%"" valign=""top"">")
            sbScorecardsGen.AppendLine("					<!-- Right Scorecard -->")
            sbScorecardsGen.AppendLine("					<!-- Header -->")
            sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("							<td width=""1%"" valign=""middle"">")
            sbScorecardsGen.AppendLine("								<!-- CPA Logo -->")
            ' The right card repeats the left card's header logic using the same organisation
            ' code, country and trimmed show name, so both halves of a sheet always carry the same
            ' logo, federation title and competition.
            If Trim(strOrgCode) = "CPA" Then
                sbScorecardsGen.AppendLine("								<img src=""./cpa.svg"" style=""width:1.25in;height:auto;"" border=""0"" />")
            Else
                If Trim(strCountryCode).ToUpper = "USA" Then
                    sbScorecardsGen.AppendLine("					        <img src=""./npc-usa.png"" style=""width:1.25in;height:auto;"" border=""0"" />")
                Else
                    sbScorecardsGen.AppendLine("					        <img src=""./npc-worldwide.svg"" style=""width:1.25in;height:auto;"" border=""0"" />")
                End If
            End If
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_HeaderRight"">")
            sbScorecardsGen.AppendLine("								Judge&nbsp;#:&nbsp;_____________")
            sbScorecardsGen.AppendLine("								<br /><br />")
            sbScorecardsGen.AppendLine("								<font style=""font-size:15pt;font-weight:bold;"">")
            Select Case Trim(strOrgCode)
                Case "CPA"
                    sbScorecardsGen.AppendLine("									CANADIAN PHYSIQUE ALLIANCE<br />")
                Case "NPC"
                    sbScorecardsGen.AppendLine("									NATIONAL PHYSIQUE COMMITTEE<br />")
                Case "NPCW"
                    If Trim(strCountryCode).ToUpper = "USA" Then
                        sbScorecardsGen.AppendLine("									NATIONAL PHYSIQUE COMMITTEE<br />")
                    Else
                        sbScorecardsGen.AppendLine("									NPC WORLDWIDE<br />")
                    End If
                Case Else
                    sbScorecardsGen.AppendLine("									IFBB PROFESSIONAL LEAGUE<br />")
            End Select
            sbScorecardsGen.AppendLine("									JUDGE'S " & IIf(bOverall, "OVERALL ", "") & "SCORECARD")
            sbScorecardsGen.AppendLine("								</font>")
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("                       <tr>")
            sbScorecardsGen.AppendLine("                           <td colspan=""2"">")
            sbScorecardsGen.AppendLine("                               <table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("						            <tr>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" height=""50"" class=""mw_SubHeaderLeft"" valign=""bottom"">")
            sbScorecardsGen.AppendLine("								            Class:")
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("							            <td class=""mw_SubHeaderRight"" style=""padding-left:3pt;font-size:15pt;"" valign=""bottom"">")
            ' Only the class name differs from the left header. The right card shows
            ' strClassRight, and its women's fitness layout is controlled by bShowV rather than
            ' bShowX.
            sbScorecardsGen.AppendLine("								            <b>" & Trim(strClassRight).ToUpper & "</b>")
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("						            </tr>")
            sbScorecardsGen.AppendLine("						            <tr>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" class=""mw_SubHeaderLeft"" valign=""bottom"">")
            sbScorecardsGen.AppendLine("								            Competition:")
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("							            <td class=""mw_SubHeaderRight"" style=""padding-left:3pt;"" valign=""bottom"">")
            If Trim(strShowNameTrim).Length > 40 Then
                sbScorecardsGen.AppendLine("	               							<b>" & Trim(strShowNameTrim).Substring(0, 37) & "...</b>")
            Else
                sbScorecardsGen.AppendLine("	               							<b>" & Trim(strShowNameTrim) & "</b>")
            End If
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("						            </tr>")
            sbScorecardsGen.AppendLine("                               </table>")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("					</table>")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					<!-- Scoring Table -->")
            sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("						<!-- Title Row -->")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            sbScorecardsGen.AppendLine("								Comp&nbsp;#")
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            ' bShowV is tested here instead of bShowX, so the right card's R1/R2 split depends
            ' only on the right class name.
            If bShowV Then
                sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                sbScorecardsGen.AppendLine("						<tr><td width=""50%"">R1</td><td width=""50%"">R2</td></tr>")
                sbScorecardsGen.AppendLine("					</table>")
            Else
                sbScorecardsGen.AppendLine("								Placing")
            End If
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            sbScorecardsGen.AppendLine("								Comp&nbsp;#")
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("							<td class=""mw_ScoreTitle"">")
            If bShowV Then
                sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                sbScorecardsGen.AppendLine("						<tr><td width=""50%"">R1</td><td width=""50%"">R2</td></tr>")
                sbScorecardsGen.AppendLine("					</table>")
            Else
                sbScorecardsGen.AppendLine("								Placing")
            End If
            sbScorecardsGen.AppendLine("							</td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("")

            ' This follows the same 15-row, two-pair fill rule as the left card, but reads from
            ' slClassRight. A right list that is Nothing produces 15 empty rows, which gives a
            ' blank card for pages that have only one class.
            For iCompCounter = 0 To 14

                strCompNumLeft = "&nbsp;"
                strCompNumRight = "&nbsp;"

                ' The Nothing check matters here because callers can leave the right side empty.
                ' When that happens every row keeps its non-breaking-space placeholders, so the
                ' grid is still drawn in full.
                If Not slClassRight Is Nothing Then
                    If slClassRight.Count >= (iCompCounter + 1) Then
                        If bOverall = False Then
                            strCompNumLeft = slClassRight.GetKey(iCompCounter)
                            If slClassRight.Count >= (iCompCounter + 1 + 15) Then
                                strCompNumRight = slClassRight.GetKey(iCompCounter + 1 + 14)
                            End If
                        Else
                            strCompNumLeft = slClassRight.GetByIndex(iCompCounter)
                            strCompNumRight = ""
                        End If
                    End If
                End If

                sbScorecardsGen.AppendLine("						<!-- Athlete Row -->")
                sbScorecardsGen.AppendLine("						<tr>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-right:0;border-left:2px solid #000000;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                sbScorecardsGen.AppendLine("								" & Trim(strCompNumLeft) & "")
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-right:2px solid #000000;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                If bShowV Then
                    sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                    sbScorecardsGen.AppendLine("						<tr><td width=""50%"">&nbsp;</td><td width=""50%"" style=""border-left:1px solid #000000;"">&nbsp;</td></tr>")
                    sbScorecardsGen.AppendLine("					</table>")
                Else
                    sbScorecardsGen.AppendLine("								&nbsp;")
                End If
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-left: 2px solid #000000;border-right:0;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                sbScorecardsGen.AppendLine("								" & Trim(strCompNumRight) & "")
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("							<td class=""mw_ScoreAthlete"" style=""border-right:2px solid #000000;" & IIf(iCompCounter = 14, "border-bottom:2px solid #000000;", "") & """>")
                If bShowV Then
                    sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                    sbScorecardsGen.AppendLine("						<tr><td width=""50%"">&nbsp;</td><td width=""50%"" style=""border-left:1px solid #000000;"">&nbsp;</td></tr>")
                    sbScorecardsGen.AppendLine("					</table>")
                Else
                    sbScorecardsGen.AppendLine("								&nbsp;")
                End If
                sbScorecardsGen.AppendLine("							</td>")
                sbScorecardsGen.AppendLine("						</tr>")
            Next iCompCounter

            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					</table>")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("					<!-- Footer Info -->")
            sbScorecardsGen.AppendLine("					<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("						<tr>")
            sbScorecardsGen.AppendLine("                           <td colspan=""2"">")
            sbScorecardsGen.AppendLine("                               <table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
            sbScorecardsGen.AppendLine("                                   <tr>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" style=""padding-top:10pt;font-size:11pt;text-align:right;border-bottom:1px solid #ffffff;"">INITIALS:</td>")
            sbScorecardsGen.AppendLine("							            <td width=""20%"" style=""padding-top:10pt;font-size:15pt;font-weight:bold;text-align:center;border-bottom:1px solid #000000;"">")
            sbScorecardsGen.AppendLine("								            &nbsp;")
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("							            <td width=""10%"">&nbsp;</td>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" style=""padding-top:10pt;font-size:11pt;text-align:right;border-bottom:1px solid #ffffff;"">ATHLETE&nbsp;COUNT:</td>")
            sbScorecardsGen.AppendLine("							            <td width=""15%"" style=""padding-top:10pt;font-size:15pt;font-weight:bold;text-align:center;border-bottom:1px solid #000000;"">")
            ' An absent right class leaves both the athlete count and the scorecard number blank.
            If Not slClassRight Is Nothing Then
                sbScorecardsGen.AppendLine("								            <b>" & slClassRight.Count & "</b>")
            Else
                sbScorecardsGen.AppendLine("								            &nbsp;")
            End If
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("							            <td width=""10%"">&nbsp;</td>")
            sbScorecardsGen.AppendLine("							            <td width=""1%"" style=""padding-top:10pt;font-size:11pt;text-align:right;border-bottom:1px solid #ffffff;"">SCORECARD&nbsp;#:</td>")
            sbScorecardsGen.AppendLine("							            <td width=""15%"" style=""padding-top:10pt;font-size:15pt;font-weight:bold;text-align:center;border-bottom:1px solid #000000;"">")
            ' The counter is incremented only when a right list exists and is not an overflow
            ' card. The left card has already incremented it, so a normal pair of cards on one
            ' sheet receives consecutive numbers, with the left card lower.
            If Not slClassRight Is Nothing Then
                If bRightIsOverflow = False Then
                    ScorecardNumber += 1
                End If
                sbScorecardsGen.AppendLine("								            <b>" & ScorecardNumber & "</b>")
            Else
                sbScorecardsGen.AppendLine("								            &nbsp;")
            End If
            sbScorecardsGen.AppendLine("							            </td>")
            sbScorecardsGen.AppendLine("						            </tr>")
            sbScorecardsGen.AppendLine("					            </table>")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("						</tr>")
            sbScorecardsGen.AppendLine("                       <tr>")
            sbScorecardsGen.AppendLine("						    <td style=""padding-top:10pt;text-align:left;font-size:13pt;"">")
            ' The right note is inserted raw, like the left note. The vertical padding is 10pt
            ' here against 15pt on the left card, so the two footers can sit at slightly different
            ' heights.
            sbScorecardsGen.AppendLine("                               <b>" & strRightNote & "</b>")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("                           <td style=""padding-top:10pt;text-align:right;"">")
            sbScorecardsGen.AppendLine("                               <img src=""./bridelia.svg"" style=""height:15pt;width:auto;"" border=""0"" />")
            sbScorecardsGen.AppendLine("                           </td>")
            sbScorecardsGen.AppendLine("                       </tr>")
            sbScorecardsGen.AppendLine("                   </table>")
            sbScorecardsGen.AppendLine("")
            sbScorecardsGen.AppendLine("				</td>")
            sbScorecardsGen.AppendLine("			</tr>")
            sbScorecardsGen.AppendLine("		</table>")

        Else
            ' IFBB ------------------------------------------------------------------------------

            strCompNumLeft = ""
            ' Pro mode builds aComps, an integer-keyed SortedList in which each value is a
            ' SortedList of up to 25 competitors. Because the keys are the integers 1, 2, 3 and so
            ' on, enumerating aComps returns the chunks in order.
            strCountry = ""
            aComps = New SortedList
            aClass = New SortedList
            x = 0
            iClassCounter = 0

            ' Only classes with more than 25 entries are split. The entries are copied in sort
            ' order into chunks of exactly 25, and each full chunk is stored under the next value
            ' of x. For example, 60 competitors give chunks 1 and 2 of 25 each, and the remaining
            ' 10 are handled by the remainder check below.
            If slClassLeft.Count > 25 Then

                For Each slEntry In slClassLeft
                    iClassCounter += 1
                    aClass.Add(slEntry.Key, slEntry.Value)
                    If iClassCounter = 25 Then
                        x += 1
                        aComps.Add(x, aClass)
                        aClass = New SortedList
                        iClassCounter = 0
                    End If
                Next

                ' After the loop, aClass holds whatever did not fill a chunk. It is added as the
                ' last chunk only if it is not empty. For example, exactly 50 competitors give two
                ' full chunks and no empty third page.
                If aClass.Count > 0 Then
                    x += 1
                    aComps.Add(x, aClass)
                End If

            Else
                ' A class of 25 or fewer is not copied. The caller's own list becomes the single
                ' chunk, so exactly 25 competitors fill one page with no blank rows.
                x += 1
                aComps.Add(x, slClassLeft)
            End If

            ' iScorecardIndex is a counter outside this method that counts classes, not pages.
            ' Every chunk of this class shares the same number. x is reset so it can count pages
            ' within the class.
            iScorecardIndex += 1
            x = 0

            ' Each chunk becomes one full-page official scorecard. Every page repeats the logo,
            ' title, competition and class heading, so each page still stands alone once
            ' separated.
            For Each slCompClass In aComps

                x += 1

                sbScorecardsGen.AppendLine("		<!-- Scorecard Left -->")
                sbScorecardsGen.AppendLine("		<center>")
                ' A page break is inserted before every page except the very first of the whole
                ' run, which is the first chunk of scorecard 1. Later classes, and later chunks of
                ' any class, always start on a new sheet.
                sbScorecardsGen.AppendLine("			<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:100%;page-break-inside:avoid;" & IIf(iScorecardIndex > 1 Or x > 1, "page-break-before:always;", "") & """>")
                sbScorecardsGen.AppendLine("				<tr>")
                sbScorecardsGen.AppendLine("					<td colspan=""2"" style=""margin:0;padding:0;"">")
                sbScorecardsGen.AppendLine("						<center>")
                sbScorecardsGen.AppendLine("							<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:100%;"">")
                sbScorecardsGen.AppendLine("								<tr>")
                sbScorecardsGen.AppendLine("									<td style=""width:5%;"">&nbsp;</td>")
                sbScorecardsGen.AppendLine("									<td style=""width:40%;padding-right:5pt;text-align:right;"">")
                sbScorecardsGen.AppendLine("										<img src=""ifbb.svg"" border=""0"" style=""width:1.5in;height:auto;"" />")
                sbScorecardsGen.AppendLine("									</td>")
                sbScorecardsGen.AppendLine("									<td class=""docTitle"" style=""text-align:left;width:40%;font-size:30pt;font-weight:bold;line-height:29pt;padding-left:5pt;"">")
                sbScorecardsGen.AppendLine("										Official<br />")
                sbScorecardsGen.AppendLine("										Scorecard")
                sbScorecardsGen.AppendLine("									</td>")
                ' The scorecard number is shown as "#n". A class split across several pages adds
                ' "(x of m)", so 60 competitors under scorecard 4 print "#4 (1 of 3)", "#4 (2 of
                ' 3)" and "#4 (3 of 3)". A single-page class shows only "#4".
                sbScorecardsGen.AppendLine("									<td style=""width:10%;font-family:tahoma,arial,verdana,sans-serif;font-size:22pt;font-weight:bold;text-align:right;vertical-align:top;"">#" & iScorecardIndex & IIf(aComps.Count > 1, "<br /><font style=""font-size:14pt;"">(" & x & " of " & aComps.Count & ")</font>", "") & "</td>")
                sbScorecardsGen.AppendLine("								</tr>")
                sbScorecardsGen.AppendLine("							</table>")
                sbScorecardsGen.AppendLine("						</center>")
                sbScorecardsGen.AppendLine("					</td>")
                sbScorecardsGen.AppendLine("				</tr>")
                sbScorecardsGen.AppendLine("				<tr>")
                sbScorecardsGen.AppendLine("					<td colspan=""2"" class=""docBody"" style=""margin:0;padding:0;padding-top:15pt;"">")
                sbScorecardsGen.AppendLine("")
                sbScorecardsGen.AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                sbScorecardsGen.AppendLine("							<tr>")
                sbScorecardsGen.AppendLine("								<td colspan=""2"" style=""font-size:14pt;padding:6pt;border:1pt solid #000000;"">")
                ' Unlike the amateur cards, the pro competition line prints the adjusted show name
                ' in full, without the 40-character cut.
                sbScorecardsGen.AppendLine("									COMPETITION: <b>" & strShowNameTrim & "</b>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("							</tr>")
                ' The place and date row is written inside an HTML comment, so it reaches the
                ' output but does not appear on the printed page. The two event settings are still
                ' read to build it.
                sbScorecardsGen.AppendLine("							<!--")
                sbScorecardsGen.AppendLine("							<tr>")
                sbScorecardsGen.AppendLine("								<td width=""50%"" style=""font-size:12pt;padding:4pt;border:1pt solid #000000;"">")
                sbScorecardsGen.AppendLine("									PLACE: <b>" & frmMain.slEventSettings.Item("ContestLocation") & "</b>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td width=""50%"" style=""font-size:12pt;padding:4pt;border:1pt solid #000000;border-left:0;"">")
                sbScorecardsGen.AppendLine("									DATE: <b>" & frmMain.slEventSettings.Item("ContestDate") & "</b>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("							</tr>")
                sbScorecardsGen.AppendLine("							-->")
                sbScorecardsGen.AppendLine("						</table>")
                sbScorecardsGen.AppendLine("						<br />")
                sbScorecardsGen.AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"" style=""page-break-inside:avoid;"">")
                sbScorecardsGen.AppendLine("							<tr>")
                sbScorecardsGen.AppendLine("								<td colspan=""7"" style=""padding:4pt;background-color:#dddddd;font-weight:bold;border:1px solid #000000;font-size:14pt;"">")
                sbScorecardsGen.AppendLine("									<center>")
                ' The heading count is the size of the whole class, not of this chunk. Every page
                ' of a 60-athlete class therefore reads "(60)", even the last page, which lists
                ' only 10 athletes.
                sbScorecardsGen.AppendLine("										" & strClassLeft.ToUpper & " (" & slClassLeft.Count & ")")
                sbScorecardsGen.AppendLine("									</center>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("							</tr>")
                sbScorecardsGen.AppendLine("							<tr>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:1%;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;"">")
                sbScorecardsGen.AppendLine("									<center>")
                sbScorecardsGen.AppendLine("										No")
                sbScorecardsGen.AppendLine("									</center>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;"">")
                sbScorecardsGen.AppendLine("									NAME")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:2in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;"">")
                sbScorecardsGen.AppendLine("									<nobr>COUNTRY</nobr>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                sbScorecardsGen.AppendLine("									JUDGING")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                sbScorecardsGen.AppendLine("									FINALS")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                sbScorecardsGen.AppendLine("									TOTAL")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                sbScorecardsGen.AppendLine("									PLACE")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("							</tr>")

                ' Each entry's key is the competitor number, and its value holds the name fields
                ' separated by Chr(25). Rows appear in the chunk's key order.
                For Each slEntry In slCompClass.Value
                    strCompNumLeft = slEntry.Key.ToString
                    ' The country is looked up with the original key before any renumbering
                    ' happens below. Swapping these steps would pass the displayed number instead
                    ' of the stored one.
                    strCountry = ProAthleteCountry(strCompNumLeft, True)
                    ' The first two Chr(25)-separated fields are joined with a single space and
                    ' trimmed, so an empty first field does not leave a leading space. Any fields
                    ' after the second are not printed.
                    aNames = Split(slEntry.Value, Chr(25))
                    ' When the AthleteNumsFromOne setting is exactly the string "1", the printed
                    ' number is replaced by the value GetAthleteNumFromOne returns for the stored
                    ' key. Any other setting value prints the stored key as it is.
                    If frmMain.slEventSettings.Item("AthleteNumsFromOne") = "1" Then
                        strCompNumLeft = GetAthleteNumFromOne(strCompNumLeft)
                    End If
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-top:0;text-align:center;font-weight:bold;"">")
                    sbScorecardsGen.AppendLine("									" & strCompNumLeft)
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;letter-spacing:1px;"">")
                    sbScorecardsGen.AppendLine("									" & Trim(Trim(aNames(0) & " " & Trim(aNames(1)))))
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;letter-spacing:1px;"">")
                    sbScorecardsGen.AppendLine("									" & strCountry)
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                Next slEntry

                ' Add blank rows to stretch to 25 rows
                For iClassCounter = 1 To (25 - CType(slCompClass.Value, SortedList).Count)
                    ' The padding keeps every page the same height. A chunk of 10 adds 15 empty
                    ' rows, and a full chunk of 25 adds none because the loop range runs from 1 to
                    ' 0. Each padding row has the same seven bordered cells as a competitor row,
                    ' so the grid lines continue unbroken.
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-top:0;text-align:center;font-weight:bold;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                Next

                ' The signature block has two ruled lines: a wide one on the left and a 2-inch one
                ' on the right, with a 1-inch gap between them. Beneath them sit the small
                ' captions "IFBB PROFESSIONAL LEAGUE" and "DATE". The table avoids page breaks so
                ' the block stays together.
                sbScorecardsGen.AppendLine("						</table>")
                sbScorecardsGen.AppendLine("						<br />")
                sbScorecardsGen.AppendLine("						<br />")
                sbScorecardsGen.AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"" style=""page-break-inside:avoid;"">")
                sbScorecardsGen.AppendLine("							<tr>")
                sbScorecardsGen.AppendLine("								<td style=""padding:4pt;font-weight:bold;border-bottom:1pt solid #000000;font-size:9pt;"">")
                sbScorecardsGen.AppendLine("									&nbsp;")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""width:1in;padding:4pt;font-weight:bold;border:0;font-size:9pt;"">")
                sbScorecardsGen.AppendLine("									&nbsp;")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""width:2in;padding:4pt;font-weight:bold;border-bottom:1pt solid #000000;font-size:9pt;"">")
                sbScorecardsGen.AppendLine("									&nbsp;")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("							</tr>")
                sbScorecardsGen.AppendLine("							<tr>")
                sbScorecardsGen.AppendLine("								<td style=""padding:4pt;font-weight:bold;font-size:14pt;font-weight:bold;"">")
                ' The league caption is the same text for every pro page, whatever the
                ' organisation code. It is set as superscript so it sits close under its line.
                sbScorecardsGen.AppendLine("									<sup>IFBB PROFESSIONAL LEAGUE</sup>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""width:0.75in;padding:4pt;font-weight:bold;border:0;font-size:9pt;"">")
                sbScorecardsGen.AppendLine("									&nbsp;")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("								<td style=""width:2in;padding:4pt;font-weight:bold;font-size:14pt;"">")
                sbScorecardsGen.AppendLine("									<sup>DATE</sup>")
                sbScorecardsGen.AppendLine("								</td>")
                sbScorecardsGen.AppendLine("							</tr>")
                sbScorecardsGen.AppendLine("						</table>")
                sbScorecardsGen.AppendLine("					</td>")
                sbScorecardsGen.AppendLine("				</tr>")
                sbScorecardsGen.AppendLine("			</table>")
                sbScorecardsGen.AppendLine("		</center>")

            Next slCompClass

            ' -------------------------------------------------------------------------

            If Not slClassRight Is Nothing Then

                ' The right class follows the same chunking and paging as the left one, but only
                ' when a list was supplied. The chunk list and counters are rebuilt from scratch
                ' so that no chunks from the left class carry over.
                aComps = New SortedList
                aClass = New SortedList
                x = 0
                iClassCounter = 0

                ' This uses the same rule of more than 25 entries to split, with chunks of 25 in
                ' sort order. For example, 26 competitors give a page of 25 and a page of 1, and
                ' the second page is padded with 24 blank rows.
                If slClassRight.Count > 25 Then

                    For Each slEntry In slClassRight
                        iClassCounter += 1
                        aClass.Add(slEntry.Key, slEntry.Value)
                        If iClassCounter = 25 Then
                            x += 1
                            aComps.Add(x, aClass)
                            aClass = New SortedList
                            iClassCounter = 0
                        End If
                    Next

                    If aClass.Count > 0 Then
                        x += 1
                        aComps.Add(x, aClass)
                    End If

                Else
                    x += 1
                    aComps.Add(x, slClassRight)
                End If

                ' The right class gets its own scorecard number, one higher than the left class's.
                ' Its pages then count (x of m) from 1 again.
                iScorecardIndex += 1
                x = 0

                For Each slCompClassRight In aComps

                    x += 1

                    sbScorecardsGen.AppendLine("		<!-- Scorecard Left -->")
                    sbScorecardsGen.AppendLine("		<center>")
                    ' iScorecardIndex is at least 2 here, since the left class has already
                    ' incremented it. Every right-class page therefore starts on a new sheet.
                    sbScorecardsGen.AppendLine("			<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:100%;page-break-inside:avoid;" & IIf(iScorecardIndex > 1 Or x > 1, "page-break-before:always;", "") & """>")
                    sbScorecardsGen.AppendLine("				<tr>")
                    sbScorecardsGen.AppendLine("					<td colspan=""2"" style=""margin:0;padding:0;"">")
                    sbScorecardsGen.AppendLine("						<center>")
                    sbScorecardsGen.AppendLine("							<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:100%;"">")
                    sbScorecardsGen.AppendLine("								<tr>")
                    sbScorecardsGen.AppendLine("									<td style=""width:5%;"">&nbsp;</td>")
                    sbScorecardsGen.AppendLine("									<td style=""width:40%;padding-right:5pt;text-align:right;"">")
                    sbScorecardsGen.AppendLine("										<img src=""ifbb.svg"" border=""0"" style=""width:1.5in;height:auto;"" />")
                    sbScorecardsGen.AppendLine("									</td>")
                    sbScorecardsGen.AppendLine("									<td class=""docTitle"" style=""text-align:left;width:40%;font-size:30pt;font-weight:bold;line-height:29pt;padding-left:5pt;"">")
                    sbScorecardsGen.AppendLine("										Official<br />")
                    sbScorecardsGen.AppendLine("										Scorecard")
                    sbScorecardsGen.AppendLine("									</td>")
                    sbScorecardsGen.AppendLine("									<td style=""width:10%;font-family:tahoma,arial,verdana,sans-serif;font-size:22pt;font-weight:bold;text-align:right;vertical-align:top;"">#" & iScorecardIndex & IIf(aComps.Count > 1, "<br /><font style=""font-size:14pt;"">(" & x & " of " & aComps.Count & ")</font>", "") & "</td>")
                    sbScorecardsGen.AppendLine("								</tr>")
                    sbScorecardsGen.AppendLine("							</table>")
                    sbScorecardsGen.AppendLine("						</center>")
                    sbScorecardsGen.AppendLine("					</td>")
                    sbScorecardsGen.AppendLine("				</tr>")
                    sbScorecardsGen.AppendLine("				<tr>")
                    sbScorecardsGen.AppendLine("					<td colspan=""2"" class=""docBody"" style=""margin:0;padding:0;padding-top:15pt;"">")
                    sbScorecardsGen.AppendLine("")
                    sbScorecardsGen.AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"">")
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td colspan=""2"" style=""font-size:14pt;padding:6pt;border:1pt solid #000000;"">")
                    sbScorecardsGen.AppendLine("									COMPETITION: <b>" & strShowNameTrim & "</b>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                    sbScorecardsGen.AppendLine("							<!--")
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td width=""50%"" style=""font-size:12pt;padding:4pt;border:1pt solid #000000;"">")
                    sbScorecardsGen.AppendLine("									PLACE: <b>" & frmMain.slEventSettings.Item("ContestLocation") & "</b>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td width=""50%"" style=""font-size:12pt;padding:4pt;border:1pt solid #000000;border-left:0;"">")
                    sbScorecardsGen.AppendLine("									DATE: <b>" & frmMain.slEventSettings.Item("ContestDate") & "</b>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                    sbScorecardsGen.AppendLine("							-->")
                    sbScorecardsGen.AppendLine("						</table>")
                    sbScorecardsGen.AppendLine("						<br />")
                    sbScorecardsGen.AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"" style=""page-break-inside:avoid;"">")
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td colspan=""7"" style=""padding:4pt;background-color:#dddddd;font-weight:bold;border:1px solid #000000;font-size:14pt;"">")
                    sbScorecardsGen.AppendLine("									<center>")
                    ' As on the left, the heading shows the right class name in upper case with
                    ' its full athlete count, repeated on every one of its pages.
                    sbScorecardsGen.AppendLine("										" & strClassRight.ToUpper & " (" & slClassRight.Count & ")")
                    sbScorecardsGen.AppendLine("									</center>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:1%;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;"">")
                    sbScorecardsGen.AppendLine("									<center>")
                    sbScorecardsGen.AppendLine("										No")
                    sbScorecardsGen.AppendLine("									</center>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;"">")
                    sbScorecardsGen.AppendLine("									NAME")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:2in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;"">")
                    sbScorecardsGen.AppendLine("									<nobr>COUNTRY</nobr>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                    sbScorecardsGen.AppendLine("									JUDGING")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                    sbScorecardsGen.AppendLine("									FINALS")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                    sbScorecardsGen.AppendLine("									TOTAL")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""font-size:11pt;width:0.75in;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;text-align:center;"">")
                    sbScorecardsGen.AppendLine("									PLACE")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")

                    ' Right-class rows are built exactly like left-class rows: the country is
                    ' looked up from the stored key, the names are split on Chr(25), and the
                    ' number is optionally renumbered for display after the country lookup.
                    For Each slEntryRight In slCompClassRight.Value
                        strCompNumLeft = slEntryRight.Key.ToString
                        ' The country lookup again uses the key before GetAthleteNumFromOne can
                        ' replace strCompNumLeft. The variable named for the left side is reused
                        ' to hold the right-class number.
                        strCountry = ProAthleteCountry(strCompNumLeft, True)
                        aNames = Split(slEntryRight.Value, Chr(25))
                        If frmMain.slEventSettings.Item("AthleteNumsFromOne") = "1" Then
                            strCompNumLeft = GetAthleteNumFromOne(strCompNumLeft)
                        End If
                        sbScorecardsGen.AppendLine("							<tr>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-top:0;text-align:center;font-weight:bold;"">")
                        sbScorecardsGen.AppendLine("									" & strCompNumLeft)
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;letter-spacing:1px;"">")
                        sbScorecardsGen.AppendLine("									" & Trim(Trim(aNames(0) & " " & Trim(aNames(1)))))
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;letter-spacing:1px;"">")
                        sbScorecardsGen.AppendLine("									" & strCountry)
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("							</tr>")
                    Next slEntryRight

                    ' Add blank rows to stretch to 25 rows
                    For y = 1 To (25 - CType(slCompClassRight.Value, SortedList).Count)
                        ' y counts the padding rows here, up to 25 minus the chunk size. A chunk
                        ' of 1 gets 24 blank seven-cell rows.
                        sbScorecardsGen.AppendLine("							<tr>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-top:0;text-align:center;font-weight:bold;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-left:0;border-top:0;"">")
                        sbScorecardsGen.AppendLine("									&nbsp;")
                        sbScorecardsGen.AppendLine("								</td>")
                        sbScorecardsGen.AppendLine("							</tr>")
                    Next

                    ' This closes the right class's grid and adds the same two-line signature and
                    ' date block used on left-class pages.
                    sbScorecardsGen.AppendLine("						</table>")
                    sbScorecardsGen.AppendLine("						<br />")
                    sbScorecardsGen.AppendLine("						<br />")
                    sbScorecardsGen.AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"" style=""page-break-inside:avoid;"">")
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;font-weight:bold;border-bottom:1pt solid #000000;font-size:9pt;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""width:1in;padding:4pt;font-weight:bold;border:0;font-size:9pt;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""width:2in;padding:4pt;font-weight:bold;border-bottom:1pt solid #000000;font-size:9pt;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                    sbScorecardsGen.AppendLine("							<tr>")
                    sbScorecardsGen.AppendLine("								<td style=""padding:4pt;font-weight:bold;font-size:14pt;font-weight:bold;"">")
                    sbScorecardsGen.AppendLine("									<sup>IFBB PROFESSIONAL LEAGUE</sup>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""width:0.75in;padding:4pt;font-weight:bold;border:0;font-size:9pt;"">")
                    sbScorecardsGen.AppendLine("									&nbsp;")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("								<td style=""width:2in;padding:4pt;font-weight:bold;font-size:14pt;"">")
                    sbScorecardsGen.AppendLine("									<sup>DATE</sup>")
                    sbScorecardsGen.AppendLine("								</td>")
                    sbScorecardsGen.AppendLine("							</tr>")
                    sbScorecardsGen.AppendLine("						</table>")
                    sbScorecardsGen.AppendLine("					</td>")
                    sbScorecardsGen.AppendLine("				</tr>")
                    sbScorecardsGen.AppendLine("			</table>")
                    sbScorecardsGen.AppendLine("		</center>")

                Next slCompClassRight

            End If

        End If

        ' Clearing the local variable releases only this method's reference. The caller's
        ' sbScorecards still points to the same builder and keeps everything appended above.
        sbScorecardsGen = Nothing

    End Sub
End Module
