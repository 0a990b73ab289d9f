Partial Module modReports

#Region "Event Setup Reports"

	''' <summary>
	''' Writes one class's block of an announcer (MC) or expeditor finals running sheet into the
	''' shared StringBuilder, and first emits the previous overall group's winners table when the
	''' overall group changes. Module-level state carries over between calls: the running overall
	''' name and winners collection, the seen-competitor and posing-routine lists for each sheet,
	''' and the class counters. Calls must therefore follow running order, with a final call using
	''' bLastClass True, which only flushes the pending overall summary. Each athlete value in
	''' slAthletes is split on strDelim into number, first name, last name, a score field and, at
	''' index 5, a club name. The block pairs a competitor-number list with a reverse-placing list.
	''' </summary>
	Private Sub MCClass(ByRef sbMCReport As System.Text.StringBuilder, strClassName As String, bExpeditorFinals As Boolean, slAthletes As SortedList, bTopOnly As Boolean, bHighlightOveralls As Boolean, slClassAwardsData As SortedList, slClassPosingData As SortedList, Optional bLastClass As Boolean = False)
		Dim i As Integer = 0
		Dim bAthleteHasPosed As Boolean = False
		Dim bDisplayPosingRoutinePlacing As Boolean = True
		Dim bDisplayPlacings As Boolean = True
		Dim strPerformerName As String = ""
		Dim slMCSlideSetup As New SortedList
		Dim slMCSlideAwards As New SortedList
		Dim slMCSlideNonAwards As New SortedList
		Dim slTopOverall As SortedList = Nothing
		Dim strClassIndividualHighlightingSetting As String = ""
		' Trophy and posing-routine cut-offs default to the top 5 when the class has no entry in
		' slClassAwardsData.
		Dim iDisplayTrophyPlacing As Integer = 5
		Dim iDisplayPosingPlacing As Integer = 5
		Dim bDisplayPosingRoutine As Boolean = False
		Dim strMCSheetOverallName As String = ""
		Dim strClassScoringType As String = ""
		Dim strPrevious As String = ""
		Dim iCountAthletes As Integer = 0
		Dim bDisplayTopClass As Boolean = True
		Dim bIsSingleTopBody As Boolean = False
		Dim bDisplayBFoP As Boolean = False
		Dim strPerformerClubName As String = ""
		' Stays True only if every athlete with at least four fields has "888" or "999" in field
		' 3, and also when slAthletes is empty. While True, the class table is skipped, although
		' the overall tracking below still runs.
		Dim bTopTwoAthletesIndividual As Boolean = True
		For Each entAthlete As DictionaryEntry In slAthletes
			Dim strAthleteData As String() = Split(entAthlete.Value, strDelim)
			If strAthleteData.Length >= 4 Then
				If Not Trim(strAthleteData(3)) = "888" And Not Trim(strAthleteData(3)) = "999" Then
					bTopTwoAthletesIndividual = False
					Exit For
				End If
			End If
		Next
		' Collects "CLASSNAME|number" keys for pro-mode competitors inside the posing cut. The
		' table rows later test these keys to choose plain or grey shading.
		slTopOverall = New SortedList
		' Splitting "MEN'S BODYBUILDING - OPEN" on " - " gives the category "MEN'S BODYBUILDING"
		' at index 0 and "OPEN" at index 1. Index 0 keys the seen and posing lists, and index 1
		' becomes the scoring type stored with overall winners.
		Dim strClassData As String() = Split(strClassName, " - ")
		' Both lookups use the trimmed upper-case class name. In pro mode the posing cut comes
		' from its own table, and otherwise it equals the trophy cut.
		If slClassAwardsData.ContainsKey(Trim(strClassName).ToUpper) Then
			iDisplayTrophyPlacing = Val(slClassAwardsData(Trim(strClassName).ToUpper))
			If frmMain.bIFBBProMode Then
				iDisplayPosingPlacing = Val(slClassPosingData(Trim(strClassName).ToUpper))
			Else
				iDisplayPosingPlacing = iDisplayTrophyPlacing
			End If
		End If
		' Women's fitness starts as single-top-body. The reverse-placings side is kept
		' (bDisplayBFoP) only if every athlete's field 3 is exactly three "/"-separated values,
		' all non-zero: "12/15/9" keeps it, while "12/0/9", "27" or an empty field clears it.
		If Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Then
			bIsSingleTopBody = True
			bDisplayBFoP = True
			For Each entAthlete As DictionaryEntry In slAthletes
				Dim strAthleteData As String() = Split(entAthlete.Value, strDelim)
				If Not Trim(strAthleteData(3)) = "" Then
					Dim strPoints As String() = Split(Trim(strAthleteData(3)), "/")
					If strPoints.Length = 3 Then
						Dim strPoint As String
						For Each strPoint In strPoints
							If CInt(Val(strPoint)) = 0 Then
								bDisplayBFoP = False
							End If
						Next strPoint
					Else
						bDisplayBFoP = False
					End If
				Else
					bDisplayBFoP = False
				End If
			Next entAthlete
		End If
		' In pro mode, the men's open also starts as single-top-body. The next block clears the
		' flag for men's open or women's fitness once HasAllProFinalScores reports complete final
		' scores for "MBB" or "FIT".
		If frmMain.bIFBBProMode And Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
			bIsSingleTopBody = True
		End If
		If frmMain.bIFBBProMode Then
			If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
				If HasAllProFinalScores("MBB") Then
					bIsSingleTopBody = False
				End If
			Else
				If Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Then
					If HasAllProFinalScores("FIT") Then
						bIsSingleTopBody = False
					End If
				End If
			End If
		End If
		' Routines are marked when AllAthletesDoRoutines returns "1" or the class is
		' single-top-body. The pro men's open is always excluded.
		If AllAthletesDoRoutines() = "1" Or bIsSingleTopBody Then
			bDisplayPosingRoutine = True
			If frmMain.bIFBBProMode And Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
				bDisplayPosingRoutine = False
			End If
		End If
		' The overall name groups consecutive classes. A class whose overall name differs from the
		' stored one ends the previous group.
		strMCSheetOverallName = GetOverallName(strClassName)
		strClassScoringType = Trim(strClassData(1))

		bDisplayTopClass = True

		' The MC sheet and the expeditor sheet each keep their own previous-overall name and
		' winners collection, so building one sheet does not disturb the other's grouping.
		If Not bExpeditorFinals Then
			If Not Trim(strPreviousOverallClass) = "" Then
				' If the previous overall name has no " - " part, the index 1 lookup throws. The
				' Catch then leaves the summary enabled.
				Try
					strPrevious = GetOverallName(strPreviousOverallClass)
					strPrevious = Trim(Split(Trim(strPrevious), " - ")(1))
					' Summaries are suppressed for true novice, novice or masters groups when the
					' matching Disable...Overalls setting is on. The group is still reset below.
					If DisableTrueNoviceOveralls() And Trim(strPrevious).ToUpper.StartsWith("TRUE NOVICE") Then
						bDisplayTopClass = False
					End If
					If DisableNoviceOveralls() And Trim(strPrevious).ToUpper.StartsWith("NOVICE") Then
						bDisplayTopClass = False
					End If
					If DisableMastersOveralls() And Trim(strPrevious).ToUpper.StartsWith("MASTERS") Then
						bDisplayTopClass = False
					End If
				Catch ex As Exception
					bDisplayTopClass = True
				End Try
			End If
			If Not Trim(strPreviousOverallClass) = "" Then
				' The group is flushed when the overall name changes, or on the last call even if
				' the name matches.
				If Not Trim(strPreviousOverallClass).ToUpper = Trim(strMCSheetOverallName).ToUpper Or bLastClass Then
					'display last top score
					If colOverallsData.Count > 1 Then
						If bDisplayTopClass Then
							With sbMCReport
								.AppendLine(vbTab & vbTab & "<table cellpadding=""0"" cellspacing=""0"" width=""85%"" border=""0"" style=""page-break-inside:avoid;"">")
								.AppendLine(vbTab & vbTab & vbTab & "<tr>")
								.AppendLine(vbTab & vbTab & vbTab & "    <td colspan=""3"">&nbsp;</td>")
								.AppendLine(vbTab & vbTab & vbTab & "</tr>")
								.AppendLine(vbTab & vbTab & vbTab & "<tr>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableTitle"" style=""background-color:#000000;color:#ffffff;"" colspan=""3"">")
								' The title is the previous group's name, trimmed of a trailing
								' "-" and put in proper case, followed by the number of class
								' winners in brackets.
								.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<b>" & StrConv(Trim(Trim(strPreviousOverallClass).TrimEnd("-")), VbStrConv.ProperCase) & " Overall (" & colOverallsData.Count & ")</b>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
								.AppendLine(vbTab & vbTab & vbTab & "</tr>")
								.AppendLine(vbTab & vbTab & vbTab & "<tr>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleLeft"" width=""1%"">")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "#")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleLeft"" style=""width:41%;text-align:left;border-left:0;border-right:1pt solid #000000;"">")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Name")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleRight"" style=""text-align:left;border-left:1pt solid #000000;border-right:1pt solid #000000;"">")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Winner Of")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
								.AppendLine(vbTab & vbTab & vbTab & "</tr>")
								' iCount starts at 1 so the first row gets the top border and odd
								' rows get the light #f7f7f7 shading.
								Dim iCount As Integer = 1
								Dim strTopTwoTrophy As String
								For Each strTopTwoTrophy In colOverallsData
									' Each stored entry is "number<delim>first last<delim>scoring
									' type", as built when a class winner is recorded.
									Dim strOverallData As String() = Split(strTopTwoTrophy, strDelim)
									.AppendLine(vbTab & vbTab & vbTab & "<tr>")
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" width=""1%"" style=""" & IIf(iCount = 1, "border-top:1pt solid #000000;", "") & IIf(Not iCount Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "    " & strOverallData(0))
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-left:0;border-right:1pt solid #000000;" & IIf(iCount = 1, "border-top:1pt solid #000000;", "") & IIf(Not iCount Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "    " & strOverallData(1))
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-left:1pt solid #000000;" & IIf(iCount = 1, "border-top:1pt solid #000000;", "") & IIf(Not iCount Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & strOverallData(2))
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
									.AppendLine(vbTab & vbTab & vbTab & "</tr>")
									iCount += 1
								Next
								.AppendLine(vbTab & vbTab & "</table>")
							End With
						End If
						' After flushing, the group restarts with this class's overall name and
						' winner. Without this reset the next summary would repeat earlier
						' winners.
						strPreviousOverallClass = strMCSheetOverallName
						colOverallsData = New Collection
						' The winner is the slAthletes entry stored under key 1. It is recorded
						' only when it has at least four fields and its field 3 is not "888" or
						' "999".
						Dim strTopData As String() = Split(slAthletes(1), strDelim)
						If strTopData.Length >= 4 Then
							If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
								colOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
							End If
						End If
					Else
						' With one or no winner gathered, no table is drawn, but the group is
						' still restarted from this class.
						strPreviousOverallClass = strMCSheetOverallName
						colOverallsData = New Collection
						Dim strTopData As String() = Split(slAthletes(1), strDelim)
						If strTopData.Length >= 4 Then
							If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
								colOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
							End If
						End If
					End If
				Else
					' Same overall group as the previous class, so only this class's winner is
					' appended to the running collection.
					Dim strTopData As String() = Split(slAthletes(1), strDelim)
					If strTopData.Length >= 4 Then
						If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
							colOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
						End If
					End If
				End If
			Else
				' The very first class on the MC sheet starts the grouping with its own winner.
				strPreviousOverallClass = strMCSheetOverallName
				colOverallsData = New Collection
				Dim strTopData As String() = Split(slAthletes(1), strDelim)
				If strTopData.Length >= 4 Then
					If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
						colOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
					End If
				End If
			End If
		Else
			' The expeditor path repeats the MC grouping logic against its own variables.
			If Not Trim(strExpeditorPreviousOverallClass) = "" Then
				Try
					strPrevious = GetOverallName(strExpeditorPreviousOverallClass)
					strPrevious = Trim(Split(Trim(strPrevious), " - ")(1))
					If DisableTrueNoviceOveralls() And Trim(strPrevious).ToUpper.StartsWith("TRUE NOVICE") Then
						bDisplayTopClass = False
					End If
					If DisableNoviceOveralls() And Trim(strPrevious).ToUpper.StartsWith("NOVICE") Then
						bDisplayTopClass = False
					End If
					If DisableMastersOveralls() And Trim(strPrevious).ToUpper.StartsWith("MASTERS") Then
						bDisplayTopClass = False
					End If
				Catch ex As Exception
					bDisplayTopClass = True
				End Try
			End If
			If Not Trim(strExpeditorPreviousOverallClass) = "" Then
				If Not Trim(strExpeditorPreviousOverallClass).ToUpper = Trim(strMCSheetOverallName).ToUpper Or bLastClass Then
					'display last top score
					If colExpeditorOverallsData.Count > 1 Then
						If bDisplayTopClass Then
							With sbMCReport
								.AppendLine(vbTab & vbTab & "<table cellpadding=""0"" cellspacing=""0"" width=""85%"" border=""0"" style=""page-break-inside:avoid;"">")
								.AppendLine(vbTab & vbTab & vbTab & "<tr>")
								.AppendLine(vbTab & vbTab & vbTab & "    <td colspan=""3"">&nbsp;</td>")
								.AppendLine(vbTab & vbTab & vbTab & "</tr>")
								.AppendLine(vbTab & vbTab & vbTab & "<tr>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableTitle"" style=""background-color:#000000;color:#ffffff;"" colspan=""3"">")
								' The expeditor summary prints only a title band with the winner
								' count. No winner rows are listed.
								.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<b>" & StrConv(Trim(Trim(strExpeditorPreviousOverallClass).TrimEnd("-")), VbStrConv.ProperCase) & " Overall (" & colExpeditorOverallsData.Count & ")</b>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
								.AppendLine(vbTab & vbTab & vbTab & "</tr>")
								.AppendLine(vbTab & vbTab & vbTab & "<tr>")
								.AppendLine(vbTab & vbTab & vbTab & "    <td colspan=""3"">&nbsp;</td>")
								.AppendLine(vbTab & vbTab & vbTab & "</tr>")
								.AppendLine(vbTab & vbTab & "</table>")
							End With
						End If
						' The expeditor grouping restarts the same way as the MC one, so both
						' sheets split overall groups at the same class boundaries.
						strExpeditorPreviousOverallClass = strMCSheetOverallName
						colExpeditorOverallsData = New Collection
						Dim strTopData As String() = Split(slAthletes(1), strDelim)
						If strTopData.Length >= 4 Then
							If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
								colExpeditorOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
							End If
						End If
					Else
						strExpeditorPreviousOverallClass = strMCSheetOverallName
						colExpeditorOverallsData = New Collection
						Dim strTopData As String() = Split(slAthletes(1), strDelim)
						If strTopData.Length >= 4 Then
							If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
								colExpeditorOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
							End If
						End If
					End If
				Else
					Dim strTopData As String() = Split(slAthletes(1), strDelim)
					If strTopData.Length >= 4 Then
						If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
							colExpeditorOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
						End If
					End If
				End If
			Else
				strExpeditorPreviousOverallClass = strMCSheetOverallName
				colExpeditorOverallsData = New Collection
				Dim strTopData As String() = Split(slAthletes(1), strDelim)
				If strTopData.Length >= 4 Then
					If Not Trim(strTopData(3)) = "888" And Not Trim(strTopData(3)) = "999" Then
						colExpeditorOverallsData.Add(strTopData(0) & strDelim & strTopData(1) & " " & strTopData(2) & strDelim & strClassScoringType)
					End If
				End If
			End If
		End If

		' The last-class call and classes whose athletes all carry "888" or "999" stop here, after
		' the overall bookkeeping.
		If Not bLastClass And Not bTopTwoAthletesIndividual Then
			For Each entPerformers As DictionaryEntry In slAthletes
				Dim strAthleteData As String() = Split(entPerformers.Value, strDelim)
				' Athletes with "888" or "999" in field 3 are left out of the count, the markers
				' and both lists.
				If Not (Trim(strAthleteData(3)) = "888" Or Trim(strAthleteData(3)) = "999") Then
					iCountAthletes += 1
					' Posing-routine markers apply only to categories in
					' slPosingRoutineCategories. In pro mode they also need a placing within the
					' posing cut and no earlier routine by this competitor in the category on the
					' current sheet.
					If slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
						bDisplayPosingRoutinePlacing = True
						If frmMain.bIFBBProMode Then
							If Not bExpeditorFinals Then
								If CInt(Val(entPerformers.Key)) > iDisplayPosingPlacing Or slPerformedPosingRoutine.ContainsKey(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0))) Then
									bDisplayPosingRoutinePlacing = False
								End If
							Else
								If CInt(Val(entPerformers.Key)) > iDisplayPosingPlacing Or slPerformedPosingRoutineExpeditorSheet.ContainsKey(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0))) Then
									bDisplayPosingRoutinePlacing = False
								End If
							End If
						End If
					Else
						bDisplayPosingRoutinePlacing = False
					End If
					' In pro mode, placings beyond the posing cut are hidden. For example, with a
					' cut of 5 the competitor placed 6th gets bDisplayPlacings False and is left
					' out of slTopOverall, so the row is shaded grey.
					bDisplayPlacings = True
					If frmMain.bIFBBProMode Then
						If (Not Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" And Not Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") Or Not bIsSingleTopBody) AndAlso CInt(Val(entPerformers.Key)) > iDisplayPosingPlacing Then
							bDisplayPlacings = False
						End If
						If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" AndAlso CInt(Val(entPerformers.Key)) > iDisplayPosingPlacing Then
							bDisplayPlacings = False
						End If
						If bDisplayPlacings Then
							If Not slTopOverall.ContainsKey(Trim(strClassName).ToUpper & "|" & Trim(strAthleteData(0))) Then
								slTopOverall.Add(Trim(strClassName).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassName).ToUpper & "|" & Trim(strAthleteData(0)))
							End If
						End If
					End If
					' A "CATEGORY|number" key already in the sheet's seen list means the
					' competitor appeared in an earlier class of the same category, and the name
					' is wrapped in parentheses. In pro mode, only competitors inside the cut are
					' added, so those outside it still show as new later.
					bAthleteHasPosed = False
					If Not bExpeditorFinals Then
						If slSeenAthletesMCSheet.ContainsKey(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0))) Then
							bAthleteHasPosed = True
						Else
							If frmMain.bIFBBProMode Then
								If bDisplayPlacings Then
									slSeenAthletesMCSheet.Add(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)))
								End If
							Else
								slSeenAthletesMCSheet.Add(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)))
							End If
						End If
					Else
						If slSeenAthletesExpeditorFinalsSheet.ContainsKey(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0))) Then
							bAthleteHasPosed = True
						Else
							If frmMain.bIFBBProMode Then
								If bDisplayPlacings Then
									slSeenAthletesExpeditorFinalsSheet.Add(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)))
								End If
							Else
								slSeenAthletesExpeditorFinalsSheet.Add(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)))
							End If
						End If
					End If
					' Names are built up from here by adding markers. On the MC sheet the trophy
					' goes before the name and the note after it; on the expeditor sheet the note
					' goes before and the trophy after, and an asterisk flags a first appearance.
					strPerformerName = Trim(Trim(strAthleteData(1)) & " " & Trim(strAthleteData(2)))
					' The marker block runs unless the class is single-top-body without a
					' reverse-placings side. In that case the separate branch further down uses
					' simpler note and parenthesis markers.
					If Not bIsSingleTopBody Or bDisplayBFoP Then
						' This applies to routine categories when the competitor is within the
						' trophy cut or every athlete does a routine.
						If (CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Or bDisplayPosingRoutine) And slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
							If Not bExpeditorFinals Then
								' The first routine in the category on this sheet is recorded
								' here, and later classes see the key and take the Else branch. In
								' pro mode it is recorded only within the posing cut.
								If Not slPerformedPosingRoutine.ContainsKey(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0))) Then
									If Not frmMain.bIFBBProMode Or bDisplayPosingRoutinePlacing Then
										slPerformedPosingRoutine.Add(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)))
									End If
									' Within the trophy cut, a competitor gets the trophy. A
									' returning competitor is shown in parentheses, a new one in
									' bold outside pro mode, and a new one plain in pro mode.
									If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
										If bAthleteHasPosed Then
											strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> (" & strPerformerName & ")"
										Else
											If Not frmMain.bIFBBProMode Then
												strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
											Else
												strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> " & strPerformerName
											End If
										End If
									Else
										If Not frmMain.bIFBBProMode And Not bAthleteHasPosed And bDisplayPosingRoutine Then
											strPerformerName = "<b>" & strPerformerName & "</b>"
										End If
									End If
									If Not frmMain.bIFBBProMode Or bDisplayPosingRoutinePlacing Then
										strPerformerName &= " <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
									End If
								Else
									' The routine was already performed in this category, so only
									' returning competitors are decorated. A new competitor's name
									' stays plain here.
									If bAthleteHasPosed Then
										If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
											strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> (" & strPerformerName & ")"
										Else
											strPerformerName = "(" & strPerformerName & ")"
										End If
										If frmMain.bIFBBProMode And bDisplayPosingRoutinePlacing Then
											strPerformerName = strPerformerName & " <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										End If
									End If
								End If
							Else
								' This is the expeditor counterpart of the MC branch above. It
								' uses the expeditor routine list and places the trophy after the
								' name.
								If Not slPerformedPosingRoutineExpeditorSheet.ContainsKey(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0))) Then
									If Not frmMain.bIFBBProMode Or bDisplayPosingRoutinePlacing Then
										slPerformedPosingRoutineExpeditorSheet.Add(Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)), Trim(strClassData(0)).ToUpper & "|" & Trim(strAthleteData(0)))
									End If
									If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
										If bAthleteHasPosed Then
											strPerformerName = "(" & strPerformerName & ") <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										Else
											strPerformerName = "<b>" & strPerformerName & "</b> <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										End If
									End If

									' A competitor performing a routine gets a leading note and
									' the whole name in bold. Otherwise, a new competitor in a
									' non-routine category gets an asterisk.
									If Not frmMain.bIFBBProMode Or bDisplayPosingRoutinePlacing Then
										strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
									Else
										If Not bAthleteHasPosed Then
											If frmMain.bIFBBProMode Then
												If Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
													strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
												End If
											Else
												strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
											End If
										End If
									End If
								Else
									If bAthleteHasPosed Then
										If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
											strPerformerName = "(" & strPerformerName & ") <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										Else
											strPerformerName = "(" & strPerformerName & ")"
										End If
										If frmMain.bIFBBProMode And bDisplayPosingRoutinePlacing Then
											strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
										Else
											If Not bAthleteHasPosed Then
												If frmMain.bIFBBProMode Then
													If Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
														strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
													End If
												Else
													strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
												End If
											End If
										End If
									End If
								End If

							End If
						Else
							' The competitor is outside the routine condition, so markers depend
							' only on whether they were seen before and whether they placed within
							' the trophy cut.
							If bAthleteHasPosed Then
								If Not bExpeditorFinals Then
									If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
										strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> (" & strPerformerName & ")"
									Else
										strPerformerName = "(" & strPerformerName & ")"
									End If
									If frmMain.bIFBBProMode And bDisplayPosingRoutinePlacing Then
										strPerformerName &= " <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
									End If
								Else
									If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
										strPerformerName = "(" & strPerformerName & ") <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
									Else
										strPerformerName = "(" & strPerformerName & ")"
									End If
									If frmMain.bIFBBProMode And bDisplayPosingRoutinePlacing Then
										strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
									End If
								End If
							Else
								' The competitor is new to the category and within the trophy cut.
								If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
									If Not bExpeditorFinals Then
										If bAthleteHasPosed Then
											strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> (" & strPerformerName & ")"
										Else
											If Not frmMain.bIFBBProMode Then
												strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
											Else
												strPerformerName = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> " & strPerformerName
											End If
										End If
										If frmMain.bIFBBProMode And bDisplayPosingRoutinePlacing Then
											strPerformerName &= " <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										End If
									Else
										If bAthleteHasPosed Then
											strPerformerName = "(" & strPerformerName & ") <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										Else
											strPerformerName = "<b>" & strPerformerName & "</b> <img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
										End If
										If frmMain.bIFBBProMode And bDisplayPosingRoutinePlacing Then
											strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
										Else
											If Not bAthleteHasPosed Then
												If frmMain.bIFBBProMode Then
													If Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
														strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
													End If
												Else
													If Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
														strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
													End If
												End If
											End If
										End If
									End If
								Else

									' Pro men's open and women's fitness are outside the trophy
									' cut here. A note appears only for a competitor still owed a
									' routine.
									If frmMain.bIFBBProMode And (Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS")) Then
										If bDisplayPosingRoutinePlacing Then
											If Not bExpeditorFinals Then
												strPerformerName &= " <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
											Else
												If bAthleteHasPosed Then
													strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> (" & strPerformerName & ")"
												Else
													strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
												End If
											End If
										End If
									Else
										' The only marker left for a new competitor outside the
										' trophy cut is the expeditor asterisk for non-routine
										' categories, or MC bold when routines apply or the
										' placing is within the posing cut.
										If Not bAthleteHasPosed Then
											If bExpeditorFinals Then
												If frmMain.bIFBBProMode Then
													If bDisplayPlacings And Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
														strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
													End If
												Else
													If Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
														strPerformerName = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
													End If
												End If
											Else
												If Not frmMain.bIFBBProMode Then
													If bDisplayPosingRoutine Or Not slPosingRoutineCategories.ContainsKey(Trim(strClassData(0)).ToUpper) Then
														strPerformerName = "<b>" & strPerformerName & "</b>"
													Else
														If CInt(Val(entPerformers.Key)) <= iDisplayPosingPlacing Then
															strPerformerName = "<b>" & strPerformerName & "</b>"
														End If
													End If
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					Else
						' Single-top-body without reverse placings: a seen competitor is shown in
						' parentheses, and a new one gets a note. The exception is the pro men's
						' open, where the note is added instead when the table rows are written.
						If Not bExpeditorFinals Then
							If bAthleteHasPosed Then
								strPerformerName = "(" & strPerformerName & ")"
							Else
								If Not frmMain.bIFBBProMode Then
									strPerformerName = "<b>" & strPerformerName & "</b> <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
								Else
									If Not Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
										strPerformerName = strPerformerName & " <img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
									End If
								End If
							End If
						Else
							If bAthleteHasPosed Then
								strPerformerName = "(" & strPerformerName & ")"
							Else
								If frmMain.bIFBBProMode Then
									If Not Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
										strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
									End If
								Else
									strPerformerName = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & strPerformerName & "</b>"
								End If
							End If
						End If
					End If

					' Only the expeditor sheet appends the club from field 5 when it is non-empty.
					If bExpeditorFinals Then
						strPerformerClubName = Trim(strAthleteData(5))
						If Not Trim(strPerformerClubName) = "" Then
							strPerformerName &= " - " & strPerformerClubName
						End If
					End If
					' The three lists are keyed by integer, so they sort numerically. Names go in
					' competitor-number order, with the first entry kept for a repeated number.
					' Awards and non-awards are keyed by placing and split at the trophy cut.
					If Not slMCSlideSetup.ContainsKey(CInt(Val(strAthleteData(0)))) Then
						slMCSlideSetup.Add(CInt(Val(strAthleteData(0))), strPerformerName)
					End If
					If CInt(Val(entPerformers.Key)) <= iDisplayTrophyPlacing Then
						If Not slMCSlideAwards.ContainsKey(CInt(Val(entPerformers.Key))) Then
							slMCSlideAwards.Add(CInt(Val(entPerformers.Key)), StrConv(Trim(strAthleteData(1)), VbStrConv.ProperCase) & " " & StrConv(Trim(strAthleteData(2)), VbStrConv.ProperCase) & strDelim & Trim(strAthleteData(0)))
						End If
					Else
						If Not slMCSlideNonAwards.ContainsKey(CInt(Val(entPerformers.Key))) Then
							slMCSlideNonAwards.Add(CInt(Val(entPerformers.Key)), StrConv(Trim(strAthleteData(1)), VbStrConv.ProperCase) & " " & StrConv(Trim(strAthleteData(2)), VbStrConv.ProperCase) & strDelim & Trim(strAthleteData(0)))
						End If
					End If
				End If
			Next entPerformers
			' page-break-inside:avoid keeps each class table on one printed page where the browser
			' allows it.
			With sbMCReport
				.AppendLine(vbTab & vbTab & "<table cellpadding=""0"" cellspacing=""0"" width=""85%"" border=""0"" style=""page-break-inside:avoid;"">")
				.AppendLine(vbTab & vbTab & vbTab & "<tr>")
				.AppendLine(vbTab & vbTab & vbTab & "    <td colspan=""4"">&nbsp;</td>")
				.AppendLine(vbTab & vbTab & vbTab & "</tr>")
				.AppendLine(vbTab & vbTab & vbTab & "<tr>")

				.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableTitle"" colspan=""4"">")
				' Each sheet numbers its classes with its own module-level counter, so the class
				' numbers run on across calls.
				If Not bExpeditorFinals Then
					iMCSheetClassIndex += 1
					.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<b>#" & iMCSheetClassIndex & ". " & StrConv(Trim(strClassName), VbStrConv.ProperCase) & " (" & iCountAthletes & ")</b>")
				Else
					iExpeditorClassIndex += 1
					.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<b>#" & iExpeditorClassIndex & ". " & StrConv(Trim(strClassName), VbStrConv.ProperCase) & " (" & iCountAthletes & ")</b>")
				End If
				.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
				.AppendLine(vbTab & vbTab & vbTab & "</tr>")
				' Only the MC sheet has the two headed halves: numbers and names on the left,
				' reverse placings on the right.
				If Not bExpeditorFinals Then
					.AppendLine(vbTab & vbTab & vbTab & "<tr>")
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleLeft"" colspan=""2"" width=""50%"" style=""border-bottom:1pt solid #000000;background-color:#bfbfbf;"">")
					.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Competitor # Order")
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
					If Not bIsSingleTopBody Or bDisplayBFoP Then
						.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleRight"" colspan=""2"" width=""50%"" style=""border-left:1pt solid #000000;border-bottom:1pt solid #000000;background-color:#bfbfbf;"">")
						.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Reverse Placings Order")
					Else
						.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleRight"" colspan=""2"" width=""50%"" style=""border-left:0;border-bottom:1pt solid #000000;background-color:#bfbfbf;"">")
						.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
					End If
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
					.AppendLine(vbTab & vbTab & vbTab & "</tr>")
				End If
				.AppendLine(vbTab & vbTab & vbTab & "<tr>")
				.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleLeft"" width=""1%"">")
				.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "#")
				.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
				.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleLeft"" style=""text-align:left;border-left:0;"">")
				.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Name")
				.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
				If Not bExpeditorFinals Then
					If Not bIsSingleTopBody Or bDisplayBFoP Then
						.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleRight"" width=""1%"" style=""border-left:1pt solid #000000;"">")
						.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Placing")
					Else
						.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleRight"" width=""1%"" style=""border-left:0;border-right:0;"">")
						.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
					End If
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableSubTitleRight"" style=""text-align:left;border-left:0;"">")
					If Not bIsSingleTopBody Or bDisplayBFoP Then
						.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "# - Name")
					Else
						.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
					End If
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "</td>")
				End If
				.AppendLine(vbTab & vbTab & vbTab & "</tr>")
				.AppendLine("")
				.AppendLine(vbTab & vbTab & vbTab & "<!-- Competitors -->")
				Dim entCompetitor As DictionaryEntry
				' The left and right halves of a row are independent. Row i shows the i-th
				' competitor by number on the left and the i-th entry of the reverse placing order
				' on the right.
				For Each entCompetitor In slMCSlideSetup
					i += 1
					' In pro mode, competitors outside the posing cut are shaded #bfbfbf. All
					' other rows alternate between #f7f7f7 and white.
					If frmMain.bIFBBProMode Then
						If slTopOverall.ContainsKey(Trim(strClassName).ToUpper & "|" & entCompetitor.Key) Then
							strClassIndividualHighlightingSetting = IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "background-color: #ffffff;")
						Else
							strClassIndividualHighlightingSetting = "background-color: #bfbfbf;"
						End If
					Else
						strClassIndividualHighlightingSetting = IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "background-color: #ffffff;")
					End If
					.AppendLine(vbTab & vbTab & vbTab & "<tr>")
					.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & strClassIndividualHighlightingSetting & """>")
					' When the AthleteNumsFromOne setting is "1", the displayed number comes from
					' GetAthleteNumFromOne and is shown as an integer.
					If Not frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
						.AppendLine("                   " & entCompetitor.Key)
					Else
						.AppendLine("                   " & CInt(Val(GetAthleteNumFromOne(Trim(entCompetitor.Key)))))
					End If
					.AppendLine("               </td>")

					If Not bIsSingleTopBody Or bDisplayBFoP Then
						.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;" & IIf(Not bExpeditorFinals, "border-right:1pt solid #000000;", "") & "border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & strClassIndividualHighlightingSetting & """>")
					Else
						If frmMain.bIFBBProMode And Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
							If slTopOverall.ContainsKey(Trim(strClassName).ToUpper & "|" & entCompetitor.Key) Then
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-right:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & strClassIndividualHighlightingSetting & """>")
							Else
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-right:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";background-color: #bfbfbf;"">")
							End If
						Else
							.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-right:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & strClassIndividualHighlightingSetting & """>")
						End If
					End If
					' In the single-top-body pro men's open, competitors inside the cut get their
					' note here, because the name-building step skipped it for this class.
					If frmMain.bIFBBProMode And bIsSingleTopBody And Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" And slTopOverall.ContainsKey(Trim(strClassName).ToUpper & "|" & entCompetitor.Key) Then
						If bExpeditorFinals Then
							.Append("<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" /> <b>" & entCompetitor.Value & "</b>")
						Else
							.Append(entCompetitor.Value & " " & strMusicNote)
						End If
					Else
						.AppendLine("                   " & entCompetitor.Value)
					End If
					.AppendLine("               </td>")
					If Not bExpeditorFinals Then
						If Not bIsSingleTopBody Or bDisplayBFoP Then
							' The first rows count down to 1 through the trophy cut. With a cut of
							' 5 and 8 competitors, rows 1 to 5 show placings 5 to 1 and rows 6 to
							' 8 show 6 to 8. With only 3 competitors, rows show 3, 2, 1.
							If i <= iDisplayTrophyPlacing Then
								If slMCSlideSetup.Count >= iDisplayTrophyPlacing Then
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""border-left:1pt solid #000000;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									.AppendLine("                   " & iDisplayTrophyPlacing + 1 - i)
								Else
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""border-left:1pt solid #000000;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									.AppendLine("                   " & CStr(slMCSlideSetup.Count + 1) - i)
								End If
							Else
								' Rows past the trophy cut are grey, and the first of them gets a
								' top border to separate them from the award placings. Placing
								' numbers above 15 print as 16.
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""border-left:1pt solid #000000;background-color:#bfbfbf;border-top:" & IIf(i = iDisplayTrophyPlacing + 1, "1pt solid #000000", "0") & ";"">")
								If slMCSlideSetup.Count > iDisplayTrophyPlacing Then
									If i < 16 Then
										.AppendLine("                   " & i)
									Else
										.AppendLine("                   16")
									End If
								Else
									.AppendLine("                   &nbsp;")
								End If
							End If
							.AppendLine("               </td>")
							If i <= iDisplayTrophyPlacing Then
								If slMCSlideSetup.Count >= iDisplayTrophyPlacing Then
									' The award list is read in reverse by placing. With a cut of
									' 5, row 1 shows the athlete keyed 5 and row 5 the athlete
									' keyed 1. Each entry prints as "#number - Name".
									Dim strAthleteData As String() = Split(slMCSlideAwards(iDisplayTrophyPlacing + 1 - i), strDelim)
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									If Not frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
										.AppendLine("                   #" & Trim(strAthleteData(1)) & " - " & Trim(strAthleteData(0)))
									Else
										.AppendLine("                   #" & CInt(Val(GetAthleteNumFromOne(Trim(strAthleteData(1))))) & " - " & Trim(strAthleteData(0)))
									End If
								Else
									' With fewer competitors than the cut, the countdown starts at
									' the competitor count. For 3 competitors, row 1 reads placing
									' 3.
									Dim strAthleteData As String() = Split(slMCSlideAwards(slMCSlideSetup.Count + 1 - i), strDelim)
									.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "") & """>")
									If Not frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
										.AppendLine("                   #" & Trim(strAthleteData(1)) & " - " & Trim(strAthleteData(0)))
									Else
										.AppendLine("                   #" & CInt(Val(GetAthleteNumFromOne(Trim(strAthleteData(1))))) & " - " & Trim(strAthleteData(0)))
									End If
								End If
							Else
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;background-color:#bfbfbf;border-top:" & IIf(i = iDisplayTrophyPlacing + 1, "1pt solid #000000", "0") & ";"">")
								If slMCSlideSetup.Count > iDisplayTrophyPlacing Then
									' Non-award rows read the placing equal to the row number, so
									' they follow directly after the reversed award rows.
									Dim strAthleteData As String() = Split(slMCSlideNonAwards(i), strDelim)
									If Not frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
										.AppendLine("                   #" & Trim(strAthleteData(1)) & " - " & Trim(strAthleteData(0)))
									Else
										.AppendLine("                   #" & CInt(Val(GetAthleteNumFromOne(Trim(strAthleteData(1))))) & " - " & Trim(strAthleteData(0)))
									End If

								Else
									.AppendLine("                   &nbsp;")
								End If
							End If
							.AppendLine("               </td>")
						Else
							' Single-top-body rows leave the placing side blank. In the pro men's
							' open, competitors outside the cut get grey blanks to match their
							' grey number and name cells.
							If frmMain.bIFBBProMode And Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" And Not slTopOverall.ContainsKey(Trim(strClassName).ToUpper & "|" & entCompetitor.Key) Then
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-left:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";background-color: #bfbfbf;"">&nbsp;</td>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-left:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";background-color: #bfbfbf;"">&nbsp;</td>")
							Else
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-left:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "") & """>&nbsp;</td>")
								.AppendLine(vbTab & vbTab & vbTab & vbTab & "<td class=""mw_TableContent"" style=""text-align:left;border-left:0;border-top:" & IIf(i = 1, "1pt solid #000000", "0") & ";" & IIf(Not i Mod 2 = 0, "background-color: #f7f7f7;", "") & """>&nbsp;</td>")
							End If
						End If
					End If
					.AppendLine(vbTab & vbTab & vbTab & "</tr>")
				Next entCompetitor
				.AppendLine(vbTab & vbTab & "</table>")
			End With
		End If
	End Sub

#End Region

End Module
