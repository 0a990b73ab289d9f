Partial Module modReports

    ''' <summary>
    ''' Appends one class block between FinalsListHeader and FinalsListFooter: the Head Judge's
    ''' Report when bOverall is False, Final Placings with Overalls (or the Pro Final Results) when
    ''' True. slAthletes is keyed by rank 1..N; each value is the Chr(25)-joined placing record of
    ''' createReports: number, first name, last name, score, overall flag, crossovers, one field per
    ''' judge and, last, the IFBB Pro flag. A score of 999 shows NS and 888 DQ, a blank score no
    ''' place, and ranks from 16 up show 16. In Pro mode the men's open and women's fitness classes
    ''' take judging and finals from dtRegistrations, and a blank finals leaves the place blank.
    ''' Pro Final Results go into the cell the Pro header leaves open, and each class is also added
    ''' to the two results text tables.
    ''' </summary>
    Private Sub FinalsListClass(ByRef sbFinalsReport As System.Text.StringBuilder, ByVal strClassName As String, ByVal slAthletes As SortedList, ByVal bOverall As Boolean, ByVal dtRegistrations As DataTable)

        Dim bProLayout As Boolean = frmMain.bIFBBProMode And bOverall
        Dim bFitness As Boolean = Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS")
        Dim bSplit As Boolean = frmMain.bIFBBProMode And (Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or bFitness)
        ' Judge fields sit between the crossover field (5) and the last field.
        Dim iJudges As Integer = Split(slAthletes.GetByIndex(0), strDelim).Length - 7
        Dim iCols As Integer = IIf(bOverall, IIf(frmMain.bIncludeScoresOverride, 4, 3), 4 + iJudges)
        Dim iCount As Integer = 0
        Dim arrAthlete() As String
        Dim rows() As DataRow
        Dim arrCells() As String
        Dim strNumber As String, strName As String, strScore As String, strJudging As String, strFinals As String, strPlace As String, strStyle As String

        With sbFinalsReport
            If bProLayout Then
                .AppendLine("						<br />")
                .AppendLine("						<table cellpadding=""0"" cellspacing=""0"" width=""100%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("							<tr>")
                .AppendLine("								<td colspan=""7"" class=""docTitle"" style=""padding:4pt;background-color:#dddddd;border:1px solid #000000;font-size:14pt;text-align:center;"">")
                .AppendLine("									" & Trim(strClassName).ToUpper & " (" & slAthletes.Count & ")")
                .AppendLine("								</td>")
                .AppendLine("							</tr>")
                .AppendLine("							<tr>")
                For Each strHead As String In New String() {"No", "NAME", "COUNTRY", "JUDGING", "FINALS", "TOTAL", "PLACE"}
                    .AppendLine("								<td style=""font-size:11pt;background-color:#000000;color:#ffffff;padding:4pt;border:1px solid #000000;font-weight:bold;" & IIf(strHead = "NAME" Or strHead = "COUNTRY", "", "width:1%;text-align:center;") & """>" & strHead & "</td>")
                Next
                .AppendLine("							</tr>")
                ' The results text file gets the same class as a wide and a compact table.
                sbProDesktopTable.AppendLine("<table class=""classResultsDesktop"">")
                sbProDesktopTable.AppendLine("<tbody>")
                sbProDesktopTable.AppendLine("<tr><td class=""className"" colspan=""7"">" & Trim(strClassName).ToUpper & "</td></tr>")
                sbProDesktopTable.AppendLine("<tr><th>No</th><th>Name</th><th>Country</th><th>Judging</th><th>Finals</th><th>Total</th><th>Place</th></tr>")
                sbProMobileTable.AppendLine("<table class=""classResultsMobile"">")
                sbProMobileTable.AppendLine("<tbody>")
                sbProMobileTable.AppendLine("<tr><td class=""className"" colspan=""4"">" & Trim(strClassName).ToUpper & "</td></tr>")
                sbProMobileTable.AppendLine("<tr><th>Place</th><th>No</th><th>Name</th><th>Country</th></tr>")
            Else
                ' The Final Placings call follows the Head Judge's call for the same class, so it
                ' keeps the number that call assigned.
                If bOverall = False Then iHeadJudgeClassIndex += 1
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""85%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("			<tr>")
                .AppendLine("			    <td colspan=""" & iCols & """>&nbsp;</td>")
                .AppendLine("			</tr>")
                .AppendLine("			<tr>")
                .AppendLine("				<td class=""mw_TableTitle"" colspan=""" & iCols & """>")
                .AppendLine("					<b>#" & iHeadJudgeClassIndex & ". " & StrConv(Trim(strClassName), VbStrConv.ProperCase) & " (" & slAthletes.Count & ")</b>")
                .AppendLine("				</td>")
                .AppendLine("			</tr>")
                .AppendLine("			<tr>")
                .AppendLine("				<td class=""mw_TableSubTitleLeft"" width=""1%"">Place</td>")
                .AppendLine("				<td class=""mw_TableSubTitleRight"" width=""1%"">Comp&nbsp;#</td>")
                .AppendLine("				<td class=""mw_TableSubTitleRight"" style=""text-align:left;"">Name</td>")
                If bOverall = False Then
                    For iJudge As Integer = 1 To iJudges
                        .AppendLine("				<td class=""mw_TableSubTitleRight"" width=""1%"">J" & iJudge & "</td>")
                    Next
                End If
                If bOverall = False Or frmMain.bIncludeScoresOverride = True Then
                    .AppendLine("				<td class=""mw_TableSubTitleRight"" width=""1%"">" & IIf(bFitness, "Score/R1/R2", "Score") & "</td>")
                End If
                .AppendLine("			</tr>")
            End If

            .AppendLine("")
            .AppendLine("			<!-- Competitors -->")
            For Each cEntry As DictionaryEntry In slAthletes
                iCount += 1
                arrAthlete = Split(cEntry.Value, strDelim)
                ' Women's fitness scores read "score/R1/R2"; the first part is the score.
                strScore = Trim(Split(arrAthlete(3), "/")(0))
                strJudging = strScore
                strFinals = ""
                If bSplit = True Then
                    rows = dtRegistrations.Select("[CPA_Class] = '" & strClassName.Replace("'", "''") & "' AND [CPA_Athlete_Number] = '" & arrAthlete(0).Replace("'", "''") & "'")
                    If rows.Length > 0 Then
                        strJudging = rows(0)("ValroDex_Score").ToString
                        strFinals = rows(0)("ValroDex_Overall_Score").ToString
                    End If
                End If

                ' Place text follows clsResults: NS/DQ from the judging score, then in split
                ' classes NS/DQ or blank (pending) from the finals score.
                strPlace = IIf(CInt(cEntry.Key) >= 16, "16", CStr(cEntry.Key))
                If strScore = "" Then strPlace = ""
                If strJudging = "999" Then strPlace = "NS"
                If strJudging = "888" Then strPlace = "DQ"
                If bSplit = True And (strFinals = "" Or strFinals = "999" Or strFinals = "888") Then strPlace = IIf(strFinals = "999", "NS", IIf(strFinals = "888", "DQ", ""))

                strNumber = Trim(arrAthlete(0))
                If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then strNumber = CInt(Val(GetAthleteNumFromOne(strNumber)))
                strName = Trim(Trim(arrAthlete(1)) & " " & Trim(arrAthlete(2)))

                If bProLayout Then
                    ' Fitness finals count twice in the total, so they are shown doubled.
                    If bFitness And CInt(Val(strFinals)) > 0 And CInt(Val(strFinals)) < 888 Then strFinals = CStr(2 * CInt(Val(strFinals)))
                    arrCells = New String() {strNumber, strName, ProAthleteCountry(arrAthlete(0), False), _
                                             IIf(strJudging = "999", "NS", IIf(strJudging = "888", "DQ", strJudging)), _
                                             IIf(strFinals = "999", "NS", IIf(strFinals = "888", "DQ", strFinals)), _
                                             IIf(strPlace = "NS" Or strPlace = "DQ" Or strPlace = "", strPlace, strScore), strPlace}
                    .AppendLine("							<tr>")
                    For iCell As Integer = 0 To 6
                        .AppendLine("								<td style=""padding:4pt;border:1px solid #000000;border-top:0;" & IIf(iCell = 0, "text-align:center;font-weight:bold;", IIf(iCell < 3, "border-left:0;letter-spacing:1px;", "border-left:0;text-align:center;")) & """>" & IIf(arrCells(iCell) = "", "&nbsp;", arrCells(iCell)) & "</td>")
                    Next
                    .AppendLine("							</tr>")
                    sbProDesktopTable.AppendLine("<tr><td>" & String.Join("</td><td>", arrCells) & "</td></tr>")
                    sbProMobileTable.AppendLine("<tr><td>" & strPlace & "</td><td>" & arrCells(0) & "</td><td>" & arrCells(1) & "</td><td>" & arrCells(2) & "</td></tr>")
                Else
                    ' First row gets the black top border, odd rows the light grey shading.
                    strStyle = "border-top:" & IIf(iCount = 1, "1pt solid #000000", "0") & ";" & IIf(Not (iCount Mod 2) = 0, "background-color: #f7f7f7;", "")
                    If bOverall = True Then
                        If Trim(arrAthlete(4)) = "1" Then strName = strName & " " & strTrophy & " <b>Overall</b>"
                        If Trim(arrAthlete(arrAthlete.Length - 1)) = "1" Then strName = strName & " <b>IFBB Pro</b>"
                    End If
                    .AppendLine("			<tr>")
                    .AppendLine("				<td class=""mw_TableContent"" style=""" & strStyle & """><b>" & IIf(strPlace = "", "&nbsp;", strPlace) & "</b></td>")
                    .AppendLine("				<td class=""mw_TableContent"" style=""" & strStyle & """>" & strNumber & "</td>")
                    .AppendLine("				<td class=""mw_TableContent"" style=""text-align:left;letter-spacing:1px;" & strStyle & """>" & strName & "</td>")
                    If bOverall = False Then
                        For iJudge As Integer = 6 To arrAthlete.Length - 2
                            .AppendLine("				<td class=""mw_TableContent"" style=""" & strStyle & """>" & IIf(Trim(arrAthlete(iJudge)) = "", "&nbsp;", Trim(arrAthlete(iJudge))) & "</td>")
                        Next
                    End If
                    If bOverall = False Or frmMain.bIncludeScoresOverride = True Then
                        ' NS/DQ from the place or the judging score, otherwise the score field as given.
                        If strPlace = "NS" Or strPlace = "DQ" Then
                            strScore = strPlace
                        Else
                            strScore = IIf(strJudging = "999", "NS", IIf(strJudging = "888", "DQ", Trim(arrAthlete(3))))
                        End If
                        .AppendLine("				<td class=""mw_TableContent"" style=""" & strStyle & """>" & IIf(strScore = "", "&nbsp;", strScore) & "</td>")
                    End If
                    .AppendLine("			</tr>")
                End If
            Next

            If bProLayout Then
                .AppendLine("						</table>")
                sbProDesktopTable.AppendLine("</tbody>")
                sbProDesktopTable.AppendLine("</table>")
                sbProDesktopTable.AppendLine("&nbsp;")
                sbProMobileTable.AppendLine("</tbody>")
                sbProMobileTable.AppendLine("</table>")
                sbProMobileTable.AppendLine("&nbsp;")
            Else
                .AppendLine("		</table>")
            End If
        End With

    End Sub

End Module
