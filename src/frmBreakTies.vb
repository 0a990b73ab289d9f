Public Class frmBreakTies
    ''' <summary>
    ''' Declared without a type, so this is Object and Load reaches its objJudgesScores panel by
    ''' late binding. Cancel and Accept instead cast it to one of the scorecard forms according to
    ''' the score mode, so the caller must pass the form type that matches that mode.
    ''' </summary>
    Public frmParent = Nothing
    ''' <summary>
    ''' Must be set before the form loads, because Load iterates it directly. Only the keys are
    ''' used: each key is the name prefix of a competitor's controls on the parent sheet, so key "3"
    ''' reads "3_Num", "3_Name", "3_Judge1" and "3_Score". Rows are built in the list's key order.
    ''' </summary>
    Public slTieDetails As SortedList = Nothing
    ''' <summary>
    ''' Shared with the caller and written only by Accept. The key is the row Index string and the
    ''' value is the adjusted integer score. It must be assigned before Accept is clicked.
    ''' </summary>
    Public slCalcScores As SortedList
    ''' <summary>
    ''' Also written only by Accept, recording each adjusted Index as both key and value. A row
    ''' adjusted in an earlier pass is not added a second time.
    ''' </summary>
    Public slAdjustments As SortedList
    ''' <summary>
    ''' Replaced in Load. The value 5 matters only as the base case, where just judges 1 to 5 exist.
    ''' </summary>
    Private iScoreCalcMode As Integer = 5

    Private Sub frmBreakTies_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Val reads only the leading number and gives 0 for empty text. Any mode below 7 therefore
        ' gets five judge columns, 7 or 8 gets seven, 9 or 10 gets nine, and 11 or more gets
        ' eleven.
        iScoreCalcMode = CType(Val(GetScoreCalcMode()), Integer)

		Dim bTieNotPlaces As Boolean = False
		Dim bNotValidTie As Boolean = False

        Dim dtTotals As New DataTable
        Dim slPlaces As New SortedList
        With dtTotals.Columns
            .Add("Index")
            .Add("Comp")
            .Add("CompDisplay")
            .Add("Name")
            .Add("Judge_1")
            .Add("Judge_2")
            .Add("Judge_3")
            .Add("Judge_4")
            .Add("Judge_5")
            ' The judge columns are added conditionally. Every later use of Judge_6 to Judge_11
            ' must test the same thresholds, otherwise the row or column lookup fails for a column
            ' that was never created.
            If iScoreCalcMode >= 7 Then .Add("Judge_6")
            If iScoreCalcMode >= 7 Then .Add("Judge_7")
            If iScoreCalcMode >= 9 Then .Add("Judge_8")
            If iScoreCalcMode >= 9 Then .Add("Judge_9")
            If iScoreCalcMode >= 11 Then .Add("Judge_10")
            If iScoreCalcMode >= 11 Then .Add("Judge_11")

            .Add("Score")
            .Add("Relative")
            .Add("Adjustment")
        End With

        ' Builds one table row per tied competitor by copying the parent sheet's controls. Index
        ' keeps the control prefix so that Accept can find that competitor's score box again.
        For Each de As DictionaryEntry In slTieDetails

            Dim objRow As DataRow

            objRow = dtTotals.NewRow
            objRow("Index") = de.Key.ToString

            ' When this setting is "1", the label's Tag supplies the Comp number used for matching
            ' while its Text is only shown. Otherwise the displayed text is also the matching key.
            ' Rows are matched by Comp from here on, so two rows with the same Comp would receive
            ' each other's annotations.
            If frmMain.slEventSettings.Item("AthleteNumsFromOne") = "1" Then
                objRow("Comp") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Num"), Label).Tag
                objRow("CompDisplay") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Num"), Label).Text
            Else
                objRow("Comp") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Num"), Label).Text
                objRow("CompDisplay") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Num"), Label).Text
            End If
            objRow("Name") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Name"), Label).Text
            objRow("Judge_1") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge1"), TextBox).Text
            objRow("Judge_2") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge2"), TextBox).Text
            objRow("Judge_3") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge3"), TextBox).Text
            objRow("Judge_4") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge4"), TextBox).Text
            objRow("Judge_5") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge5"), TextBox).Text

            If iScoreCalcMode >= 7 Then objRow("Judge_6") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge6"), TextBox).Text
            If iScoreCalcMode >= 7 Then objRow("Judge_7") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge7"), TextBox).Text
            If iScoreCalcMode >= 9 Then objRow("Judge_8") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge8"), TextBox).Text
            If iScoreCalcMode >= 9 Then objRow("Judge_9") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge9"), TextBox).Text
            If iScoreCalcMode >= 11 Then objRow("Judge_10") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge10"), TextBox).Text
            If iScoreCalcMode >= 11 Then objRow("Judge_11") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Judge11"), TextBox).Text

            ' The score is copied as text for display only. Accept rereads the live value from the
            ' parent, because this cell later gets the rank sum appended.
            objRow("Score") = CType(frmParent.objJudgesScores.Controls(de.Key & "_Score"), TextBox).Text
            objRow("Relative") = ""
            objRow("Adjustment") = ""

            dtTotals.Rows.Add(objRow)

        Next

        ' Each variable declared "As New" in this list gets its own instance. Lists for judges
        ' beyond the current mode simply stay empty.
        Dim j1Sort, j2Sort, j3Sort, j4Sort, j5Sort, j6Sort, j7Sort, j8Sort, j9Sort, j10Sort, j11Sort As New SortedList
        Dim finalAKeys, slA, slB As New SortedList

        ' Each list maps one judge's value to a Comp number. SortedList.Add throws when a key
        ' repeats, and any exception here marks the tie as not breakable. For example, two tied
        ' competitors given the same value by one judge, or two blank entries that Val turns into
        ' 0, end up in the second notification.
        Try
            For Each drow As DataRow In dtTotals.Rows
                ' SortedList keeps keys in ascending order, so later iteration visits the
                ' competitors from the lowest value this judge gave to the highest.
                j1Sort.Add(CType(Val(drow("Judge_1").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                j2Sort.Add(CType(Val(drow("Judge_2").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                j3Sort.Add(CType(Val(drow("Judge_3").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                j4Sort.Add(CType(Val(drow("Judge_4").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                j5Sort.Add(CType(Val(drow("Judge_5").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                If iScoreCalcMode >= 7 Then
                    j6Sort.Add(CType(Val(drow("Judge_6").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                    j7Sort.Add(CType(Val(drow("Judge_7").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                End If
                If iScoreCalcMode >= 9 Then
                    j8Sort.Add(CType(Val(drow("Judge_8").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                    j9Sort.Add(CType(Val(drow("Judge_9").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                End If
                If iScoreCalcMode >= 11 Then
                    j10Sort.Add(CType(Val(drow("Judge_10").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                    j11Sort.Add(CType(Val(drow("Judge_11").ToString), Integer), CType(Val(drow("Comp").ToString), Integer))
                End If
            Next
        Catch ex As Exception
            bNotValidTie = True
        End Try
		
		If bNotValidTie = False Then

			' Running counter of the position within the current judge's ordering. It must be
			' reset to 0 before each judge's pass so that every judge ranks the tied group from 1
			' again.
			Dim i As Integer = 0

			finalAKeys = New SortedList

			' Ranks the tied competitors for judge 1, with rank 1 for the lowest value. Each rank
			' is added to the competitor's running total in both finalAKeys and slPlaces. Both are
			' keyed by the integer Comp, so they always hold the same sums; the first is used for
			' the repeat-tie check and the second for ordering and display.
			For Each j1a As DictionaryEntry In j1Sort
				i += 1

				If finalAKeys.ContainsKey(j1a.Value) Then
					finalAKeys.Item(j1a.Value) = (CType(Val(finalAKeys.Item(j1a.Value)), Integer) + i)
				Else
					finalAKeys.Add(j1a.Value, i)
				End If
				' Appends the rank to the shown cell, so a judge value of 3 that ranks first shows
				' as "3 (1)". Cells are found by comparing Comp values.
				For Each drow2 As DataRow In dtTotals.Rows
					If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j1a.Value), Integer) Then
						drow2.Item("Judge_1") = drow2.Item("Judge_1") & " (" & i & ")"
					End If
				Next
				' The first judge creates the entry and later judges add to it. The total is the
				' sum of the ranks from all judges.
				If Not slPlaces.ContainsKey(CType(Val(j1a.Value), Integer)) Then
					slPlaces.Add(CType(Val(j1a.Value), Integer), i)
				Else
					slPlaces.Item(CType(Val(j1a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j1a.Value), Integer))), Integer) + i
				End If
			Next

			' Same ranking pass for judge 2, starting again from rank 1.
			i = 0
			For Each j2a As DictionaryEntry In j2Sort
				i += 1
				If finalAKeys.ContainsKey(j2a.Value) Then
					finalAKeys.Item(j2a.Value) = (CType(Val(finalAKeys.Item(j2a.Value)), Integer) + i)
				Else
					finalAKeys.Add(j2a.Value, i)
				End If
				For Each drow2 As DataRow In dtTotals.Rows
					If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j2a.Value), Integer) Then
						drow2.Item("Judge_2") = drow2.Item("Judge_2") & " (" & i & ")"
					End If
				Next
				If Not slPlaces.ContainsKey(CType(Val(j2a.Value), Integer)) Then
					slPlaces.Add(CType(Val(j2a.Value), Integer), i)
				Else
					slPlaces.Item(CType(Val(j2a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j2a.Value), Integer))), Integer) + i
				End If
			Next

			i = 0
			For Each j3a As DictionaryEntry In j3Sort
				i += 1
				If finalAKeys.ContainsKey(j3a.Value) Then
					finalAKeys.Item(j3a.Value) = (CType(Val(finalAKeys.Item(j3a.Value)), Integer) + i)
				Else
					finalAKeys.Add(j3a.Value, i)
				End If
				For Each drow2 As DataRow In dtTotals.Rows
					If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j3a.Value), Integer) Then
						drow2.Item("Judge_3") = drow2.Item("Judge_3") & " (" & i & ")"
					End If
				Next
				If Not slPlaces.ContainsKey(CType(Val(j3a.Value), Integer)) Then
					slPlaces.Add(CType(Val(j3a.Value), Integer), i)
				Else
					slPlaces.Item(CType(Val(j3a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j3a.Value), Integer))), Integer) + i
				End If
			Next

			i = 0
			For Each j4a As DictionaryEntry In j4Sort
				i += 1
				If finalAKeys.ContainsKey(j4a.Value) Then
					finalAKeys.Item(j4a.Value) = (CType(Val(finalAKeys.Item(j4a.Value)), Integer) + i)
				Else
					finalAKeys.Add(j4a.Value, i)
				End If
				For Each drow2 As DataRow In dtTotals.Rows
					If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j4a.Value), Integer) Then
						drow2.Item("Judge_4") = drow2.Item("Judge_4") & " (" & i & ")"
					End If
				Next
				If Not slPlaces.ContainsKey(CType(Val(j4a.Value), Integer)) Then
					slPlaces.Add(CType(Val(j4a.Value), Integer), i)
				Else
					slPlaces.Item(CType(Val(j4a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j4a.Value), Integer))), Integer) + i
				End If
			Next

			i = 0
			For Each j5a As DictionaryEntry In j5Sort
				i += 1
				If finalAKeys.ContainsKey(j5a.Value) Then
					finalAKeys.Item(j5a.Value) = (CType(Val(finalAKeys.Item(j5a.Value)), Integer) + i)
				Else
					finalAKeys.Add(j5a.Value, i)
				End If
				For Each drow2 As DataRow In dtTotals.Rows
					If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j5a.Value), Integer) Then
						drow2.Item("Judge_5") = drow2.Item("Judge_5") & " (" & i & ")"
					End If
				Next
				If Not slPlaces.ContainsKey(CType(Val(j5a.Value), Integer)) Then
					slPlaces.Add(CType(Val(j5a.Value), Integer), i)
				Else
					slPlaces.Item(CType(Val(j5a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j5a.Value), Integer))), Integer) + i
				End If
			Next

			' Passes for judges 6 and 7 run only in modes where those columns and lists were
			' filled. The 9 and 11 thresholds below follow the same rule.
			If iScoreCalcMode >= 7 Then
				i = 0
				For Each j6a As DictionaryEntry In j6Sort
					i += 1
					If finalAKeys.ContainsKey(j6a.Value) Then
						finalAKeys.Item(j6a.Value) = (CType(Val(finalAKeys.Item(j6a.Value)), Integer) + i)
					Else
						finalAKeys.Add(j6a.Value, i)
					End If
					For Each drow2 As DataRow In dtTotals.Rows
						If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j6a.Value), Integer) Then
							drow2.Item("Judge_6") = drow2.Item("Judge_6") & " (" & i & ")"
						End If
					Next
					If Not slPlaces.ContainsKey(CType(Val(j6a.Value), Integer)) Then
						slPlaces.Add(CType(Val(j6a.Value), Integer), i)
					Else
						slPlaces.Item(CType(Val(j6a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j6a.Value), Integer))), Integer) + i
					End If
				Next

				i = 0
				For Each j7a As DictionaryEntry In j7Sort
					i += 1
					If finalAKeys.ContainsKey(j7a.Value) Then
						finalAKeys.Item(j7a.Value) = (CType(Val(finalAKeys.Item(j7a.Value)), Integer) + i)
					Else
						finalAKeys.Add(j7a.Value, i)
					End If
					For Each drow2 As DataRow In dtTotals.Rows
						If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j7a.Value), Integer) Then
							drow2.Item("Judge_7") = drow2.Item("Judge_7") & " (" & i & ")"
						End If
					Next
					If Not slPlaces.ContainsKey(CType(Val(j7a.Value), Integer)) Then
						slPlaces.Add(CType(Val(j7a.Value), Integer), i)
					Else
						slPlaces.Item(CType(Val(j7a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j7a.Value), Integer))), Integer) + i
					End If
				Next
			End If

			If iScoreCalcMode >= 9 Then
				i = 0
				For Each j8a As DictionaryEntry In j8Sort
					i += 1
					If finalAKeys.ContainsKey(j8a.Value) Then
						finalAKeys.Item(j8a.Value) = (CType(Val(finalAKeys.Item(j8a.Value)), Integer) + i)
					Else
						finalAKeys.Add(j8a.Value, i)
					End If
					For Each drow2 As DataRow In dtTotals.Rows
						If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j8a.Value), Integer) Then
							drow2.Item("Judge_8") = drow2.Item("Judge_8") & " (" & i & ")"
						End If
					Next
					If Not slPlaces.ContainsKey(CType(Val(j8a.Value), Integer)) Then
						slPlaces.Add(CType(Val(j8a.Value), Integer), i)
					Else
						slPlaces.Item(CType(Val(j8a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j8a.Value), Integer))), Integer) + i
					End If
				Next

				i = 0
				For Each j9a As DictionaryEntry In j9Sort
					i += 1
					If finalAKeys.ContainsKey(j9a.Value) Then
						finalAKeys.Item(j9a.Value) = (CType(Val(finalAKeys.Item(j9a.Value)), Integer) + i)
					Else
						finalAKeys.Add(j9a.Value, i)
					End If
					For Each drow2 As DataRow In dtTotals.Rows
						If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j9a.Value), Integer) Then
							drow2.Item("Judge_9") = drow2.Item("Judge_9") & " (" & i & ")"
						End If
					Next
					If Not slPlaces.ContainsKey(CType(Val(j9a.Value), Integer)) Then
						slPlaces.Add(CType(Val(j9a.Value), Integer), i)
					Else
						slPlaces.Item(CType(Val(j9a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j9a.Value), Integer))), Integer) + i
					End If
				Next
			End If

			If iScoreCalcMode >= 11 Then
				i = 0
				For Each j10a As DictionaryEntry In j10Sort
					i += 1
					If finalAKeys.ContainsKey(j10a.Value) Then
						finalAKeys.Item(j10a.Value) = (CType(Val(finalAKeys.Item(j10a.Value)), Integer) + i)
					Else
						finalAKeys.Add(j10a.Value, i)
					End If
					For Each drow2 As DataRow In dtTotals.Rows
						If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j10a.Value), Integer) Then
							drow2.Item("Judge_10") = drow2.Item("Judge_10") & " (" & i & ")"
						End If
					Next
					If Not slPlaces.ContainsKey(CType(Val(j10a.Value), Integer)) Then
						slPlaces.Add(CType(Val(j10a.Value), Integer), i)
					Else
						slPlaces.Item(CType(Val(j10a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j10a.Value), Integer))), Integer) + i
					End If
				Next

				i = 0
				For Each j11a As DictionaryEntry In j11Sort

					i += 1
					If finalAKeys.ContainsKey(j11a.Value) Then
						finalAKeys.Item(j11a.Value) = (CType(Val(finalAKeys.Item(j11a.Value)), Integer) + i)
					Else
						finalAKeys.Add(j11a.Value, i)
					End If
					For Each drow2 As DataRow In dtTotals.Rows
						If CType(Val(drow2("Comp").ToString), Integer) = CType(Val(j11a.Value), Integer) Then
							drow2.Item("Judge_11") = drow2.Item("Judge_11") & " (" & i & ")"
						End If
					Next
					If Not slPlaces.ContainsKey(CType(Val(j11a.Value), Integer)) Then
						slPlaces.Add(CType(Val(j11a.Value), Integer), i)
					Else
						slPlaces.Item(CType(Val(j11a.Value), Integer)) = CType(Val(slPlaces(CType(Val(j11a.Value), Integer))), Integer) + i
					End If
				Next
			End If

			' Rank sums must all differ for an order to exist. Example with five judges: comp 12
			' has values 3,5,2,8,4 and comp 7 has 4,2,6,9,1. The ranks are 1,2,1,1,2 for comp 12,
			' summing to 7, and 2,1,2,2,1 for comp 7, summing to 8. These differ, so the tie
			' breaks. Equal sums set bTieNotPlaces instead.
			Dim slRelativePlacings As New SortedList
			For Each fa As DictionaryEntry In finalAKeys
				If Not slRelativePlacings.ContainsKey(fa.Value) Then
					slRelativePlacings.Add(fa.Value, fa.Value)
				Else
					bTieNotPlaces = True
				End If
			Next

			If Not bTieNotPlaces Then

				' Inverts slPlaces so that the rank sum is the key, which sorts the competitors by
				' total. Add cannot collide here because the check above has already proved that
				' the sums are distinct.
				slA = New SortedList
				For Each sp As DictionaryEntry In slPlaces
					slA.Add(CType(Val(sp.Value), Integer), sp.Key)
				Next

				' Numbers the competitors 1, 2, 3 and so on in ascending rank-sum order, so the
				' lowest total gets relative placing 1.
				slB = New SortedList
				i = 0
				For Each sa As DictionaryEntry In slA
					i += 1
					slB.Add(i, sa.Value)
				Next

				For Each drow2 As DataRow In dtTotals.Rows
					For Each sp As DictionaryEntry In slPlaces
						If CType(Val(drow2("Comp")), Integer) = sp.Key Then
							' Appends the rank sum to the shown score. In the example, comp 12's
							' score is displayed as "<score> (7)".
							drow2.Item("Score") = drow2.Item("Score") & " (" & sp.Value & ")"
						End If
					Next
					' Fills Relative with the position found in slB. Every competitor in the grid
					' appears there, so each row gets a value.
					For Each sa As DictionaryEntry In slB
						If CType(Val(drow2("Comp")), Integer) = sa.Value Then
							drow2.Item("Relative") = sa.Key
						End If
					Next
					' The adjustment is the relative placing minus 1. Placing 1 is left blank and
					' later placings get "+1", "+2" and so on. In the example, comp 7 gets "+1"
					' and comp 12 gets none.
					If CType(Val(drow2("Relative")), Integer) - 1 <> 0 Then drow2.Item("Adjustment") = "+" & (CType(Val(drow2("Relative")), Integer) - 1)
				Next

                gridTieDetails.DataSource = dtTotals

                ' Sets up a read-only summary: fixed sizes, no sorting or reordering, and the same
                ' font as the message label.
                With gridTieDetails
                    .RowHeadersVisible = False
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .MultiSelect = False

                    .AllowUserToResizeRows = False
                    .AllowUserToResizeColumns = False
                    .AllowUserToOrderColumns = False
                    .EnableHeadersVisualStyles = False
					.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersHeight = 32
                    .Font = New Font(lblMessage.Font.FontFamily.Name, lblMessage.Font.Size)

                    ' Index and Comp stay as hidden cells. Accept still reads Index from each row,
                    ' so these columns must not be removed.
                    .Columns("Index").Visible = False
                    .Columns("Comp").Visible = False

                    .Columns("CompDisplay").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Name").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns("Judge_1").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Judge_2").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Judge_3").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Judge_4").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Judge_5").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


                    If iScoreCalcMode >= 7 Then .Columns("Judge_6").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If iScoreCalcMode >= 7 Then .Columns("Judge_7").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If iScoreCalcMode >= 9 Then .Columns("Judge_8").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If iScoreCalcMode >= 9 Then .Columns("Judge_9").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If iScoreCalcMode >= 11 Then .Columns("Judge_10").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If iScoreCalcMode >= 11 Then .Columns("Judge_11").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    .Columns("Score").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Relative").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Adjustment").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("Name").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns("CompDisplay").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Name").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Judge_1").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Judge_2").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Judge_3").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Judge_4").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Judge_5").SortMode = DataGridViewColumnSortMode.NotSortable
                    If iScoreCalcMode >= 7 Then .Columns("Judge_6").SortMode = DataGridViewColumnSortMode.NotSortable
                    If iScoreCalcMode >= 7 Then .Columns("Judge_7").SortMode = DataGridViewColumnSortMode.NotSortable
                    If iScoreCalcMode >= 9 Then .Columns("Judge_8").SortMode = DataGridViewColumnSortMode.NotSortable
                    If iScoreCalcMode >= 9 Then .Columns("Judge_9").SortMode = DataGridViewColumnSortMode.NotSortable
                    If iScoreCalcMode >= 11 Then .Columns("Judge_10").SortMode = DataGridViewColumnSortMode.NotSortable
                    If iScoreCalcMode >= 11 Then .Columns("Judge_11").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Score").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Relative").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("Adjustment").SortMode = DataGridViewColumnSortMode.NotSortable


                    .Columns("CompDisplay").HeaderText = "Comp #"
                    .Columns("Name").HeaderText = "Name"
                    .Columns("Judge_1").HeaderText = "Judge #1"
                    .Columns("Judge_2").HeaderText = "Judge #2"
                    .Columns("Judge_3").HeaderText = "Judge #3"
                    .Columns("Judge_4").HeaderText = "Judge #4"
                    .Columns("Judge_5").HeaderText = "Judge #5"
                    If iScoreCalcMode >= 7 Then .Columns("Judge_6").HeaderText = "Judge #6"
                    If iScoreCalcMode >= 7 Then .Columns("Judge_7").HeaderText = "Judge #7"
                    If iScoreCalcMode >= 9 Then .Columns("Judge_8").HeaderText = "Judge #8"
                    If iScoreCalcMode >= 9 Then .Columns("Judge_9").HeaderText = "Judge #9"
                    If iScoreCalcMode >= 11 Then .Columns("Judge_10").HeaderText = "Judge #10"
                    If iScoreCalcMode >= 11 Then .Columns("Judge_11").HeaderText = "Judge #11"

                    .Columns("Score").HeaderText = "Score"
                    .Columns("Relative").HeaderText = "Relative Placing"
                    .Columns("Adjustment").HeaderText = "Adjustment"

                    ' Relative and Adjustment are drawn in bold because they are the proposed
                    ' outcome. Only the Relative header is allowed to wrap.
                    .Columns("Relative").DefaultCellStyle.Font = New Font(.Font.FontFamily.Name, .Font.Size, FontStyle.Bold)
                    .Columns("Relative").HeaderCell.Style.Font = New Font(.Font.FontFamily.Name, .Font.Size, FontStyle.Bold)
                    .Columns("Relative").HeaderCell.Style.WrapMode = DataGridViewTriState.True
                    .Columns("Adjustment").DefaultCellStyle.Font = New Font(.Font.FontFamily.Name, .Font.Size, FontStyle.Bold)
                    .Columns("Adjustment").HeaderCell.Style.Font = New Font(.Font.FontFamily.Name, .Font.Size, FontStyle.Bold)

                    ' Sizes all columns to their content first. The display column is then set to
                    ' the hidden Comp column's width plus 10 pixels, and Name is set to fill the
                    ' remaining width.
                    .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                    .Columns("CompDisplay").Width = .Columns("Comp").Width + 10
                    .Columns("Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns("Adjustment").DefaultCellStyle.BackColor = ColorTranslator.FromHtml("#99e2ff")

                    ' A fixed row height of 30 suits the larger font, since the user cannot resize
                    ' rows.
                    For Each r As DataGridViewRow In .Rows
                        r.Height = 30
                    Next

                    ' Disables the grid so the summary cannot be selected or scrolled by the user.
                    ' Accept reads the rows directly, so disabling it does not affect that.
                    .Enabled = False
                End With
            Else

                ' The relative placings themselves tied. The grid is cleared, and the shared
                ' cancel routine flags the parent to stop tie-breaking and closes this dialog
                ' before the explanation is shown.
                gridTieDetails.DataSource = Nothing
                gridTieDetails.Columns.Clear()
                btnCancel_Click(Nothing, Nothing)

                ' Shows the notification modally over this form with the tie icon and a message
                ' about why the tie could not be broken.
                Using objfrmNotification As New frmNotification
                With objfrmNotification
                    .pbIcon.Image = My.Resources.tie
                    .lblTitle.Text = "Tie Found!"
                    .lblMessage.Text = "Note: The automatic Tie Breaker failed, as the relative" & vbCrLf & _
                        "placings for this Tie resulted in another Tie!" & vbCrLf & vbCrLf & _
                        "Manually review scores, consult with the Head Judge, and" & vbCrLf & _
                        "override the score values in the 'Enter Scores' Master Sheet"
                    ' Shrinks the notification by the empty space below the message inside its
                    ' group box, keeping 25 pixels. For example, a box height of 200 with the
                    ' label at Y 40 and height 90 leaves 70 pixels, so the form loses 45. A
                    ' message taller than the box makes the result negative, which enlarges the
                    ' form.
                    .Height -= (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) - 25
                    .StartPosition = StartPosition.CenterParent
                    .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                    .ShowDialog(Me)
                End With
                End Using
            End If
        Else

            ' Reached when the judge values could not be loaded into the sorted lists. The cleanup
            ' and notification steps are the same as for a repeated tie, with different wording.
            gridTieDetails.DataSource = Nothing
            gridTieDetails.Columns.Clear()
            btnCancel_Click(Nothing, Nothing)

            Using objfrmNotification As New frmNotification
            With objfrmNotification
                .pbIcon.Image = My.Resources.tie
                .lblTitle.Text = "Tie Found!"
                .lblMessage.Text = "Note: Ties cannot be broken automatically when the tie" & vbCrLf & _
                    "includes scores of 16th place." & vbCrLf & vbCrLf & _
                    "Manually review scores, consult with the Head Judge, and" & vbCrLf & _
                    "override the score values in the 'Enter Scores' main window."
                .Height -= (.GroupBox1.Height - (.lblMessage.Location.Y + .lblMessage.Height)) - 25
                .StartPosition = StartPosition.CenterParent
                .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                .ShowDialog(Me)
            End With
            End Using
        End If

    End Sub

    Private Sub frmBreakTies_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Mono ignores a Close while another modal form is active, as the parent still is during
        ' Load, and its modal loop sees a close only after a message. So a failure path's close is
        ' repeated here as a DialogResult, from a message of its own.
        If frmParent.bCancelTieBreaks Then BeginInvoke(New MethodInvoker(Sub() DialogResult = DialogResult.Cancel))
    End Sub

    ''' <summary>
    ''' Sets the parent's bCancelTieBreaks flag and closes the dialog. Load also calls this directly
    ''' on both failure paths, passing Nothing for the arguments because they are not used.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Unlike Load, which compares numerically, this matches exact mode strings. Any value
        ' other than "7", "9" or "11" falls to the base scorecards form.
        Dim sScoreCalcMode As String = Trim(GetScoreCalcMode())
        If sScoreCalcMode = "7" Then
            CType(frmParent, frmJudgesScorecards_7).bCancelTieBreaks = True
        ElseIf sScoreCalcMode = "9" Then
            CType(frmParent, frmJudgesScorecards_9).bCancelTieBreaks = True
        ElseIf sScoreCalcMode = "11" Then
            CType(frmParent, frmJudgesScorecards_11).bCancelTieBreaks = True
        Else
            CType(frmParent, frmJudgesScorecards).bCancelTieBreaks = True
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Applies each proposed adjustment to the parent sheet. A row changes only when its Adjustment
    ''' cell parses to more than 0, so the competitor placed first is left unchanged.
    ''' </summary>
    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        Dim iApplyAdjustment As Integer = 0
        Dim newScore As Integer
        For Each dgr As DataGridViewRow In gridTieDetails.Rows

            ' Removes the plus sign before parsing, so "+2" becomes 2. A blank cell goes through
            ' Val as empty text and gives 0.
            iApplyAdjustment = CType(Val(dgr.Cells("Adjustment").Value.ToString.Replace("+", "")), Integer)

            If iApplyAdjustment > 0 Then

                ' The mode is used only to pick the parent form type for the cast. The four
                ' branches below do the same work.
                Dim sScoreCalcMode As String = Trim(GetScoreCalcMode())

                If sScoreCalcMode = "7" Then
                    ' Reads the current score from the parent's text box rather than the grid,
                    ' because the grid's Score cell has the rank sum appended to it. For example,
                    ' a score of 41 with "+1" becomes 42.
                    newScore = CType(Val(CType(CType(frmParent, frmJudgesScorecards_7).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text), Integer)
                    newScore += iApplyAdjustment

                    ' Records the new score for the caller, keyed by the row's Index string. An
                    ' existing entry is overwritten and a missing one is added.
                    slCalcScores(dgr.Cells("Index").Value.ToString) = CType(Val(newScore), Integer)

                    ' Writes the integer back to the score box, which converts it implicitly to
                    ' text.
                    CType(CType(frmParent, frmJudgesScorecards_7).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text = newScore
                    ' Records that this competitor was adjusted. The check prevents a
                    ' duplicate-key failure when the same Index was already adjusted.
                    If Not slAdjustments.ContainsKey(dgr.Cells("Index").Value.ToString) Then
                        slAdjustments.Add(dgr.Cells("Index").Value.ToString, dgr.Cells("Index").Value.ToString)
                    End If

                ElseIf sScoreCalcMode = "9" Then
                    newScore = CType(Val(CType(CType(frmParent, frmJudgesScorecards_9).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text), Integer)
                    newScore += iApplyAdjustment
                    slCalcScores(dgr.Cells("Index").Value.ToString) = CType(Val(newScore), Integer)
                    CType(CType(frmParent, frmJudgesScorecards_9).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text = newScore
                    If Not slAdjustments.ContainsKey(dgr.Cells("Index").Value.ToString) Then
                        slAdjustments.Add(dgr.Cells("Index").Value.ToString, dgr.Cells("Index").Value.ToString)
                    End If

                ElseIf sScoreCalcMode = "11" Then
                    newScore = CType(Val(CType(CType(frmParent, frmJudgesScorecards_11).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text), Integer)
                    newScore += iApplyAdjustment
                    slCalcScores(dgr.Cells("Index").Value.ToString) = CType(Val(newScore), Integer)
                    CType(CType(frmParent, frmJudgesScorecards_11).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text = newScore
                    If Not slAdjustments.ContainsKey(dgr.Cells("Index").Value.ToString) Then
                        slAdjustments.Add(dgr.Cells("Index").Value.ToString, dgr.Cells("Index").Value.ToString)
                    End If

                Else
                    newScore = CType(Val(CType(CType(frmParent, frmJudgesScorecards).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text), Integer)
                    newScore += iApplyAdjustment
                    slCalcScores(dgr.Cells("Index").Value.ToString) = CType(Val(newScore), Integer)
                    CType(CType(frmParent, frmJudgesScorecards).objJudgesScores.Controls(dgr.Cells("Index").Value.ToString & "_Score"), TextBox).Text = newScore
                    If Not slAdjustments.ContainsKey(dgr.Cells("Index").Value.ToString) Then
                        slAdjustments.Add(dgr.Cells("Index").Value.ToString, dgr.Cells("Index").Value.ToString)
                    End If
                End If
            End If
        Next
        ' Closes after all rows have been processed. Accept never sets bCancelTieBreaks, so the
        ' parent's flag stays as it was.
        Close()
    End Sub
End Class
