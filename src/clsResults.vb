Imports System.Data.OleDb
Imports ValroDex.modCommon
Imports ValroDex.modOleDb

''' <summary>
''' Ranks athletes from the MW_Registrations table and builds one ContestResult per call.
''' GetContestResult loads and caches a typed copy of the table through GetAllResults, then ranks
''' the target athlete within rows that share its ShowSortOrder, using either plain scoring or the
''' weighted IFBB Pro mode.
''' </summary>
Public Class clsResults

#Region "Module-level Variables"
    ''' <summary>
    ''' Must be opened by the caller before the first GetContestResult call. If it is not open,
    ''' GetAllResults loads nothing and every result comes back with empty fields.
    ''' </summary>
    Public objConn As OleDbConnection
    ''' <summary>
    ''' When True, every score is forced to 3 on load and the missing-score check is skipped.
    ''' Placing, total score and bOverall are also returned blank or False, so only the athlete
    ''' number, category and class are filled.
    ''' </summary>
    Public bRosterOnly As Boolean = False
    Private dtRegsRaw As DataTable = Nothing
    ''' <summary>
    ''' Cached typed copy of dtRegsRaw with integer score columns; reused by every GetContestResult
    ''' call until a class name forces a reload.
    ''' </summary>
    Private dtRegs As DataTable = Nothing
    ''' <summary>
    ''' Switches both loading (blank finals scores default to 999 or 0) and ranking (judging plus
    ''' weighted finals totals) to the IFBB Pro rules.
    ''' </summary>
    Public bIFBBProMode As Boolean = False
#End Region

#Region "Public Types"
    ''' <summary>
    ''' Everything is held as strings, so placing and score can carry "NS", "DQ" or "" as well as
    ''' numbers.
    ''' </summary>
    Public Class ContestResult
        Public strAthleteNum As String = ""
        Public strCategory As String = ""
        Public strClass As String = ""
        Public strTotalScore As String = ""
        Public strPlacing As String = ""
        Public bOverall As Boolean = False
        Public bIFBBProCard As Boolean = False
    End Class
#End Region


#Region "Public Functions"

    ''' <summary>
    ''' strRecordID is matched against the ID column. A row that is not found leaves category, class
    ''' and athlete number empty. Exceptions from GetAllResults, such as missing scores, are not
    ''' caught here and reach the caller.
    ''' </summary>
    Public Function GetContestResult(ByVal strRecordID As String, Optional ByVal bSilent As Boolean = False, Optional ByVal strClassName As String = "") As ContestResult
        Dim objResult As New ContestResult
        Dim drContestants() As DataRow
        Dim strShowSortOrderTarget As String = ""
        Dim strClassNameTarget As String = ""
        Dim strOverallClass As String = ""
        Dim strTotalScoreTarget As String = ""
        Dim strPlacingTarget As String = ""
        Dim intPlace As Integer = 0
        Dim intOverallPlace As Integer = 0

        ' The first call fills the cache. Later calls without a class name reuse it, so scores
        ' saved to the database afterwards are not seen.
        If dtRegs Is Nothing Then
            GetAllResults(bSilent, strClassName)
        ElseIf Trim(strClassName) <> "" Then
            'reset after query by class
            'so that the class of interest can be repopulated
            'class is specified either when a record is inserted or the class filter changes in Results
            dtRegs = Nothing
            GetAllResults(bSilent, strClassName)
        End If

        ' dtRegs can still be Nothing if the connection was closed, in which case the empty
        ' objResult is returned.
        If dtRegs IsNot Nothing Then
            '1) Get the contestant's class and ShowSortOrder using the record ID
            drContestants = dtRegs.Select("[ID] = " & MSAccessSafe(strRecordID, True))
            ' An ID that is missing or duplicated skips this block. strShowSortOrderTarget then
            ' stays "" and the ranking below runs against rows with an empty ShowSortOrder.
            If drContestants.Length = 1 Then
                strShowSortOrderTarget = drContestants(0)("ShowSortOrder").ToString
                strClassNameTarget = drContestants(0)("CPA_Class").ToString
                strOverallClass = modCommon.GetOverallName(strClassNameTarget)
                objResult.strAthleteNum = drContestants(0)("CPA_Athlete_Number").ToString
                ' A class such as "Men's Physique - Open" splits into category "Men's Physique"
                ' and class "Open". A name without a dash leaves both fields empty.
                Dim arrClasses() As String = Split(Trim(strClassNameTarget), "-")
                With objResult
                    If arrClasses.Length >= 2 Then
                        .strCategory = Trim(arrClasses(0))
                        .strClass = Trim(arrClasses(1))
                    End If
                End With

                ' The Try blocks tolerate tables that lack these columns; the flags then stay
                ' False.
                If Not bRosterOnly Then
                    'is the contestant on the Overall track?
                    Try
                        If Trim(drContestants(0)("ValroDex_Overall").ToString) = "1" Then
                            objResult.bOverall = True
                        End If
                    Catch ex As Exception
                    End Try

                    'is the contestant an IFBB Pro?
                    Try
                        If Trim(drContestants(0)("MW_IFBB_Pro").ToString) = "1" Then
                            objResult.bIFBBProCard = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If

            '2) Get the place and total score
            If Not bIFBBProMode Then
                ' Lower scores rank higher. Because ValroDex_Score is an Integer column in dtRegs,
                ' the sort is numeric, so NS (999) and DQ (888) fall to the end.
                drContestants = dtRegs.Select("[ShowSortOrder] = '" & MSAccessSafe(strShowSortOrderTarget, True) & "'", "[ValroDex_Score] ASC")
                For Each dr As DataRow In drContestants
                    intPlace += 1
                    If Trim(dr("ID").ToString) = Trim(strRecordID) Then
                        ' Val turns a blank or non-numeric score into 0.
                        Dim intScore As Integer = CInt(Val(Trim(dr("ValroDex_Score").ToString)))
                        If intScore = 999 Then
                            strPlacingTarget = "NS"
                            strTotalScoreTarget = "NS"
                            Exit For
                        ElseIf intScore = 888 Then
                            strPlacingTarget = "DQ"
                            strTotalScoreTarget = "DQ"
                            Exit For
                        End If

                        ' Placings are capped, so the 18th athlete in a group is reported as "16".
                        If intPlace >= 16 Then
                            strPlacingTarget = "16"
                        Else
                            strPlacingTarget = intPlace
                        End If

                        strTotalScoreTarget = CInt(Val(Trim(dr("ValroDex_Score").ToString))).ToString
                        ' The score is clamped into the range given by GetScoreBounds. For
                        ' example, if Max were 20, a stored 35 would be reported as 20.
                        If CInt(strTotalScoreTarget) > modCommon.GetScoreBounds(modCommon.Score.Max) Then
                            strTotalScoreTarget = modCommon.GetScoreBounds(modCommon.Score.Max)
                        ElseIf CInt(strTotalScoreTarget) < modCommon.GetScoreBounds(modCommon.Score.Min) Then
                            strTotalScoreTarget = modCommon.GetScoreBounds(modCommon.Score.Min)
                        End If
                        Exit For
                    End If
                Next
            Else
                ' IFBB Pro scoring
                ' Note: order by Total is OK cause NS and DQ are 999 and 888 respectively
                drContestants = dtRegs.Select("[ShowSortOrder] = '" & MSAccessSafe(strShowSortOrderTarget, True) & "'", "[ValroDex_Overall_Score] ASC, [ValroDex_Score] ASC")

                ' Holds one row per athlete in the group with judging, finals and the weighted
                ' total, so the group can be re-sorted by Total.
                Dim dtGrouped As New DataTable()
                ' The clamp ceiling grows with the finals weighting. It is Max times 2 for the
                ' Open bodybuilding class, where finals count once, and Max times 3 for Women's
                ' Fitness, where finals count twice.
                Dim intScoreBounds As Integer = modCommon.GetScoreBounds(modCommon.Score.Max)
                If Trim(strClassNameTarget).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
                    intScoreBounds = intScoreBounds * 2
                ElseIf Trim(strClassNameTarget).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                    intScoreBounds = intScoreBounds + (intScoreBounds * 2)
                End If
                With dtGrouped.Columns
                    .Add("RecID")
                    .Add("Judging", GetType(Integer))
                    .Add("Finals", GetType(Integer))
                    .Add("Total", GetType(Integer))
                    .Add("Place")
                End With
                Dim drFinalResult As DataRow
                For Each dr As DataRow In drContestants
                    drFinalResult = dtGrouped.NewRow()
                    drFinalResult("RecID") = dr("ID").ToString
                    drFinalResult("Judging") = CInt(Val(dr("ValroDex_Score").ToString))
                    drFinalResult("Finals") = CInt(Val(dr("ValroDex_Overall_Score").ToString))
                    If Trim(strClassNameTarget).ToUpper = "MEN'S BODYBUILDING - OPEN" Then
                        ' Example for Open: judging 4 plus finals 2 gives a total of 6. In Women's
                        ' Fitness, judging 5 and finals 3 give 5 + 2×3 = 11. Every other class
                        ' uses judging only.
                        drFinalResult("Total") = CInt(Val(drFinalResult("Judging"))) + CInt(Val(drFinalResult("Finals")))
                    ElseIf Trim(strClassNameTarget).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                        'weighting for Fitness
                        drFinalResult("Total") = CInt(Val(drFinalResult("Judging"))) + (2 * CInt(Val(drFinalResult("Finals"))))
                    Else 'judging round
                        drFinalResult("Total") = CInt(Val(drFinalResult("Judging")))
                    End If
                    drFinalResult("Place") = ""
                    dtGrouped.Rows.Add(drFinalResult)
                Next
                ' Ties on Total are broken by the lower finals score. ToTable rebuilds the rows in
                ' this order, so the loop below takes them in rank order.
                dtGrouped.DefaultView.Sort = "Total ASC, Finals ASC"
                dtGrouped = dtGrouped.DefaultView.ToTable()

                'loop through all athletes in the category/class and assign a placing
                intPlace = 0
                ' The counter advances for every row, including NS and DQ rows, so those rows
                ' still take up a position in the numbering. Rows without a finals score in the
                ' finals-weighted classes do not advance it.
                For i As Integer = 0 To dtGrouped.Rows.Count - 1
                    If Not ((Trim(strClassNameTarget).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(strClassNameTarget).ToUpper.StartsWith("WOMEN'S FITNESS")) AndAlso dtGrouped.Rows(i).Item("Finals") = 0) Then
                        intPlace += 1
                    End If
                    If intPlace >= 16 Then
                        dtGrouped.Rows(i).Item("Place") = 16
                    Else
                        dtGrouped.Rows(i).Item("Place") = intPlace
                    End If
                    ' Judging values of 999 or 888 replace the numeric place with "NS" or "DQ".
                    If dtGrouped.Rows(i).Item("Judging") = 999 Then
                        dtGrouped.Rows(i).Item("Place") = "NS"
                    ElseIf dtGrouped.Rows(i).Item("Judging") = 888 Then
                        dtGrouped.Rows(i).Item("Place") = "DQ"
                    End If
                    ' Only the two finals-weighted classes look at the Finals value. A finals
                    ' value of 0 means no finals score was entered, so those rows get a blank
                    ' place.
                    If Trim(strClassNameTarget).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(strClassNameTarget).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                        'NS and DQ in Finals apply to the adjucated finals classes
                        If dtGrouped.Rows(i).Item("Finals") = 999 Then
                            dtGrouped.Rows(i).Item("Place") = "NS"
                        ElseIf dtGrouped.Rows(i).Item("Finals") = 888 Then
                            dtGrouped.Rows(i).Item("Place") = "DQ"
                        ElseIf dtGrouped.Rows(i).Item("Finals") = 0 Then
                            dtGrouped.Rows(i).Item("Place") = ""
                        End If
                    End If
                Next
                ' The displayed total follows the place: "NS", "DQ" or blank places give the same
                ' text as the total. Otherwise the total is clamped between the Min bound and
                ' intScoreBounds.
                For Each dr As DataRow In dtGrouped.Rows
                    If Trim(dr("RecID").ToString) = Trim(strRecordID) Then
                        'total score is not used but IFBBPro card is based on place
                        If dr("Place").ToString = "NS" Then
                            strTotalScoreTarget = "NS"
                        ElseIf dr("Place").ToString = "DQ" Then
                            strTotalScoreTarget = "DQ"
                        ElseIf dr("Place").ToString = "" Then
                            strTotalScoreTarget = ""
                        Else
                            strTotalScoreTarget = dr("Total")
                            If CInt(strTotalScoreTarget) > intScoreBounds Then
                                strTotalScoreTarget = intScoreBounds
                            ElseIf CInt(strTotalScoreTarget) < modCommon.GetScoreBounds(modCommon.Score.Min) Then
                                strTotalScoreTarget = modCommon.GetScoreBounds(modCommon.Score.Min)
                            End If
                        End If
                        strPlacingTarget = dr("Place")
                        Exit For
                    End If
                Next

            End If


            ' Roster mode always blanks placing and score, even though the ranking above was
            ' computed.
            If Not bRosterOnly Then

                objResult.strPlacing = Trim(strPlacingTarget)
                objResult.strTotalScore = Trim(strTotalScoreTarget)

            Else
                objResult.strPlacing = ""
                objResult.strTotalScore = ""
            End If

            '3) Get the overall place and score if not a finalist but first in their class ("sub-class"/"track letter")
            If Not bIFBBProMode AndAlso intPlace = 1 And Not objResult.bOverall Then
                ' This block runs only outside IFBB Pro mode and only when the loop above stopped
                ' at position 1, meaning the athlete won their own track. Such an athlete is then
                ' checked for the best overall score in the class.
                Try
                    ' A cache loaded for one class holds only this track, so every class is
                    ' loaded for the comparison.
                    If Trim(strClassName) <> "" Then
                        dtRegs = Nothing
                        GetAllResults(bSilent)
                    End If
                    'compares across different tracks (i.e. sub-classes/track letters) but within a class
                    drContestants = dtRegs.Select("[CPA_Class] LIKE '" & MSAccessSafe(strOverallClass, True) & "%' AND [ValroDex_Overall_Score] > 0", "[ValroDex_Overall_Score] ASC")
                    ' The query takes every track whose class starts with the overall name and has
                    ' a nonzero overall score, sorted ascending. The target is marked overall only
                    ' when it is the first of these rows.
                    For Each dr As DataRow In drContestants
                        intOverallPlace += 1
                        If Trim(dr("ID").ToString) = Trim(strRecordID) AndAlso intOverallPlace = 1 Then
                            objResult.bOverall = True
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            ' Overrides any overall flag set above, so roster output never shows the overall
            ' round.
            If bRosterOnly Then
                objResult.bOverall = False
            End If
        End If

        GetContestResult = objResult

    End Function
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Fills dtRegs from the database with normalised score columns. If any score is missing
    ''' outside roster mode, it throws instead, leaving dtRegs unchanged.
    ''' </summary>
    Private Sub GetAllResults(Optional ByVal bSilent As Boolean = False, Optional ByVal strClassName As String = "")
        Dim intMissingScoreCount As Integer = 0


        If objConn.State = ConnectionState.Open Then

            'all queries happen here
            Dim oda As OleDbDataAdapter
            ' Filtering by class uses a positional OleDb parameter, so the class name is not
            ' spliced into the SQL.
            If Trim(strClassName) <> "" Then
                oda = New OleDbDataAdapter("SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = ?", objConn)
                oda.SelectCommand.Parameters.AddWithValue("@ClassName", strClassName)
            Else
                oda = New OleDbDataAdapter("SELECT * FROM [MW_Registrations]", objConn)
            End If
            dtRegsRaw = New DataTable()
            oda.Fill(dtRegsRaw)
            For Each drOne As DataRow In dtRegsRaw.Rows
                'if (not roster), notify if scores are missing and they will be assumed 0
                If Not bRosterOnly Then
                    If Trim(drOne("ValroDex_Score").ToString) = "" Then
                        intMissingScoreCount += 1
                    End If
                Else
                    ' Every athlete gets the same score, so they all tie and the ranking order is
                    ' whatever order Select returns.
                    drOne("ValroDex_Score") = "3"
                End If
                ' Outside IFBB Pro mode, a blank or null overall score becomes 0, which the step-3
                ' query excludes with its "> 0" test.
                If Not bIFBBProMode Then
                    If Not IsDBNull(drOne("ValroDex_Overall_Score")) Then
                        If Trim(drOne("ValroDex_Overall_Score").ToString) = "" Then
                            drOne("ValroDex_Overall_Score") = 0
                        End If
                    Else
                        drOne("ValroDex_Overall_Score") = 0
                    End If
                Else 'IFBB Pro format (some entries defaulted to 0, others to 999 -see when class filter changes)
                    ' In IFBB Pro mode, a blank or null finals score becomes 0 when a class is
                    ' filtered and 999 otherwise. The 999 sorts such rows last and marks them NS
                    ' in the finals classes.
                    If Not IsDBNull(drOne("ValroDex_Overall_Score")) Then
                        If Trim(drOne("ValroDex_Overall_Score").ToString) = "" Then
                            If Trim(strClassName) <> "" Then
                                drOne("ValroDex_Overall_Score") = 0
                            Else
                                drOne("ValroDex_Overall_Score") = 999
                            End If
                        End If
                    Else
                        If Trim(strClassName) <> "" Then
                            drOne("ValroDex_Overall_Score") = 0
                        Else
                            drOne("ValroDex_Overall_Score") = 999
                        End If
                    End If
                End If
                ' The edits are committed as the row's original values before the rows are copied
                ' into dtRegs.
                drOne.AcceptChanges()
            Next
            ' The column types can be changed after Clone because the clone holds the schema only
            ' and has no rows yet.
            If intMissingScoreCount = 0 Or bRosterOnly Then
                dtRegs = dtRegsRaw.Clone
                dtRegs.Columns("ValroDex_Score").DataType = GetType(Integer)
                Try
                    ' The overall column is converted in its own Try, so a failed conversion
                    ' leaves it in its loaded type instead of aborting the load.
                    dtRegs.Columns("ValroDex_Overall_Score").DataType = GetType(Integer)
                Catch ex As Exception
                End Try
                ' ImportRow converts each value into the new integer columns, which makes the
                ' Select sorts numeric.
                For Each drOne As DataRow In dtRegsRaw.Rows
                    dtRegs.ImportRow(drOne)
                Next drOne
            Else 'error message
                ' When bSilent is False, a message box appears first. The exception is raised
                ' either way, for example "3 scores are missing".
                If Not bSilent Then MessageBox.Show("Error: " & intMissingScoreCount & " score" & IIf(intMissingScoreCount <> 1, "s are ", " is ") & "missing!")
                Throw New ApplicationException(intMissingScoreCount & " score" & IIf(intMissingScoreCount <> 1, "s are ", " is ") & "missing")
            End If

        End If
    End Sub
#End Region

End Class
