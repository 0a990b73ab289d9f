Imports ValroDex.modCommon
Imports System.Data.OleDb

''' <summary>
''' Turns one class's registration scores into a ranked placings table and shows it in a read-only
''' grid. Load does all the work: it sorts athletes into a ranked list and a not-ranked list, builds
''' dtPlacings from both, binds it to the grid, then rewrites grid cells to mark no-shows,
''' disqualifications, pending rounds and ties. Copy and Export read back whatever the grid finally
''' shows, so both depend on Load having finished.
''' </summary>
Public Class frmPlacingsPreview

    Public objParent As ucScoreClass = Nothing
    ''' <summary>
    ''' When True, keys of slClassAthletes have the form "x|number", and the athlete number is the
    ''' part after the bar.
    ''' </summary>
    Public bOverallMode As Boolean = False
    ''' <summary>
    ''' ShowSortOrder value used with the athlete number to find this class's rows in
    ''' MW_Registrations.
    ''' </summary>
    Public strClassOrderCode As String = ""
    ''' <summary>
    ''' Shown in the header and copied as the first clipboard line. Outside pro mode, a trimmed,
    ''' upper-cased prefix of "WOMEN'S FITNESS" also switches fitness scoring on.
    ''' </summary>
    Public strClassName As String = ""
    ''' <summary>
    ''' Input keyed by athlete number, or by the overall-mode key. Each value splits on Chr(25) into
    ''' at least three fields: index 1 is the name and index 2 the score. An entry with fewer fields
    ''' aborts the load.
    ''' </summary>
    Public slClassAthletes As SortedList = Nothing
    ''' <summary>
    ''' Pro division code. "MBB" and "FIT" enable the two-round judging and finals layout, and any
    ''' other code uses a single total.
    ''' </summary>
    Public strProDivCode As String = ""
    Public bProFinalMode As Boolean = False

    ''' <summary>
    ''' Built in Load and bound to the grid. Its columns depend on the scoring mode, so R1, R2 and
    ''' R2Sort may be absent.
    ''' </summary>
    Private dtPlacings As DataTable = Nothing ' Data table to store and manipulate data
    ''' <summary>
    ''' Set by the Copy button so that FormClosing cancels the close that button triggers, once.
    ''' </summary>
    Private bCancelClose As Boolean = False
    ''' <summary>
    ''' True only outside pro mode, for classes whose name starts with "WOMEN'S FITNESS". It adds
    ''' the R1 and R2 columns and triples the score bound.
    ''' </summary>
    Private bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' Guards the focus move so it happens on the first activation only.
    ''' </summary>
    Private bActivated As Boolean = False

#Region "Form"

    Private Sub frmPlacingsPreview_Activated( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles Me.Activated

        ' Only the first activation moves focus. Returning to the dialog from another window
        ' leaves focus where the user put it.
        If bActivated = False Then
            pnClassName.Focus()
            bActivated = True
        End If

    End Sub

    Private Sub frmPlacingsPreview_FormClosing( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing

        ' The flag is consumed here, so only the single close caused by Copy is blocked. The Close
        ' button and Escape still close the dialog normally.
        If bCancelClose = True Then
            e.Cancel = True
            bCancelClose = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Ranking relies on SortedList key order. slTemp holds rankable athletes keyed by score, so it
    ''' enumerates lowest score first and that athlete gets placing 1. slTemp99 holds no-shows,
    ''' disqualifications and unscored athletes, which are appended after the ranked rows. Pro MBB
    ''' and FIT rows are re-sorted by total and finals before the final pass over the grid.
    ''' </summary>
    Private Sub frmPlacingsPreview_Load( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.Load

        Dim da As DictionaryEntry
        Dim arRegInfo() As String
        ' Keys are scores (integers in standard mode, doubles in pro mode), so enumeration runs in
        ' ascending score order.
        Dim slTemp As New SortedList()
        ' Keys are athlete numbers offset by the NS or DQ code. Values carry the score as a third
        ' field, which later picks the row type.
        Dim slTemp99 As New SortedList()
        Dim arR2Info() As String
        Dim bError As Boolean = False
        Dim intPlacing As Integer = 0
        Dim cmdRounds As OleDbCommand = Nothing

        ' Conditional handler for Pro division scoring differentials
        Dim dblProTotalScore As Double = 0
        ' Cap for a pro total. A total at or above it means the athlete is not fully scored.
        Dim intMaxProTotalScore As Integer = 0
        ' Set when a pro athlete cannot be ranked from two valid rounds, which routes that athlete
        ' into slTemp99.
        Dim bProModified As Boolean = False

        '' Determine if fitness scoring rules are in effect
        If frmMain.bIFBBProMode = False Then
            If Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") = True Then bFitnessScoringMode = True
        End If
        ' GetScoreBounds supplies the upper bound. Outside pro mode, any score at or above it
        ' keeps the athlete out of the ranked list.
        Dim intMaxScore As Integer = GetScoreBounds(Score.Max) ' Grab the max score
        ' Round 2 counts double in fitness, so the bound is tripled. For example, a bound of 50
        ' becomes 150, which matches R1 plus a doubled R2.
        If bFitnessScoringMode = True Then intMaxScore += (intMaxScore * 2)
        '' Conditional handler for Pro Division scoring
        If bFitnessScoringMode = True Or (frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT")) Then
            ' One command on frmMain.cnEventFile is shared by every round lookup in this method.
            ' In plain scoring it stays Nothing, because no lookup runs there.
            OleDbCheckConnection()
            cmdRounds = New OleDbCommand()
            cmdRounds.Connection = frmMain.cnEventFile
        End If

        ' Order the athlete results first by reverse score order;
        '   then give a place by the reverse score order by moving up the list
        '   by one count only if the preceding score is lower

        ' Iterate through the list of competitors;
        '   create a list of placing scores by decrementing the score by a factor of the competitor/athlete number
        For Each da In slClassAthletes
            ' Reset for each athlete, because the flag alone decides whether this athlete goes to
            ' slTemp99.
            bProModified = False
            ' Fields are separated by Chr(25): index 0 is the number, 1 the name and 2 the score
            ' or code.
            arRegInfo = Split(da.Value, Chr(25)) ' CPA # & Athlete Name
            If arRegInfo.Length >= 3 Then
                ' If IFBB Pro mode; then check whether we need to adjust the scores (fitness 2/classic 1)
                If frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                    ' Grab Pro judging divisions and multipliers
                    ''Tag	Standard round score order (prelims)
                    ''Prejudging class codes (standard mode)    	
                    'Men         FIT
                    'Women	    WFIT

                    'Pro Judging & Finals	Standard round score order (prefinals)         	Final round score order (finals)
                    'Men's Classic Pro (heavyweight, cruiserweight, middleweight-tall, middleweight-short, welterweight)	        MBB	    1'b2
                    'Men's Physique Pro (Men's Physique)	                                                                    MPR	    1'b2
                    'Women's Figure Pro (short, medium, tall)	                                                                WFI	    1'b2
                    'Women's Fitness Pro	                                                                                    WFTpro	FIT	    1
                    'Women's Bikini Pro (short, medium, tall)	                                                                WBIpro	1'b2
                    'Women's Physique Pro (short, medium, tall)	                                                                WPH	    1'b2

                    Dim strR1R2 As String = mw_GetProScores(Trim(da.Key), Trim(Me.strClassOrderCode), cmdRounds)
                    ' The lookup returns "R1|R2", or an empty string when no registration row
                    ' matched. The empty case splits into one element and falls to the not-ranked
                    ' branch below.
                    Dim arPreviewScores() As String = Split(Trim(strR1R2), "|")
                    ' The cap follows the totals computed below: twice the bound for MBB and three
                    ' times it for FIT. A bound of 50 gives 100 or 150.
                    intMaxProTotalScore = intMaxScore
                    dblProTotalScore = 0
                    If Me.strProDivCode = "MBB" Then
                        intMaxProTotalScore = intMaxScore * 2
                    ElseIf Me.strProDivCode = "FIT" Then
                        intMaxProTotalScore = intMaxScore + (intMaxScore * 2)
                    End If
                    dblProTotalScore = 0
                    ' Exactly two parts are needed. A missing round, or an empty lookup result,
                    ' marks the athlete as not ranked.
                    If arPreviewScores.Length = 2 Then
                        ' A 999 or 888 in either round keeps the athlete out of the ranking.
                        ' Whether the athlete becomes NS or DQ is decided below from the athlete's
                        ' own score field, not from the rounds.
                        If (CInt(Val(arPreviewScores(0))) <> 999 And CInt(Val(arPreviewScores(1))) <> 999 And CInt(Val(arPreviewScores(0))) <> 888 And CInt(Val(arPreviewScores(1))) <> 888) = True Then
                            ' Proceed
                            If Me.strProDivCode = "MBB" Then
                                ' FIT doubles the finals round before adding. For example, judging
                                ' 12 and finals 15 give 27 for MBB and 12 + 30 = 42 for FIT.
                                dblProTotalScore = CInt(Val(arPreviewScores(0))) + CInt(Val(arPreviewScores(1)))
                            ElseIf Me.strProDivCode = "FIT" Then
                                dblProTotalScore = CInt(Val(arPreviewScores(0))) + (2 * CInt(Val(arPreviewScores(1))))
                            End If
                            ' A total that reaches the cap is handled like missing rounds and sent
                            ' to slTemp99 as unscored.
                            If dblProTotalScore < intMaxProTotalScore Then
                                ' SortedList rejects duplicate keys, so a tied total is nudged up
                                ' by 0.001 until the key is free. Two athletes on 27 get 27 and
                                ' 27.001, and the one met first in slClassAthletes order ranks
                                ' higher.
                                Do While slTemp.ContainsKey(dblProTotalScore) = True
                                    dblProTotalScore += 0.001
                                Loop
                                ' Only number and name are stored, because the row rebuilds its
                                ' rounds and total from the database later.
                                slTemp.Add(dblProTotalScore, da.Key & Chr(25) & Trim(arRegInfo(1)))
                            Else
                                bProModified = True
                            End If
                        Else
                            bProModified = True
                        End If
                    Else
                        bProModified = True
                    End If
                    If bProModified = True Then
                        ' Key offsets set the order of the appended rows. A no-show adds
                        ' 99900000 to the number and a disqualification adds 88800000, so no two
                        ' athletes share a key; anything else keeps the plain number. Athlete 200
                        ' pending gives 200, athlete 5 disqualified gives 88800005, and athlete
                        ' 120 no-show gives 99900120, which is also their order.
                        If slTemp99.ContainsKey(CInt(da.Key)) = False Then
                            If CInt(Val(Trim(arRegInfo(2)))) = 999 Then
                                slTemp99.Add(99900000 + CInt(da.Key), da.Key & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            ElseIf CInt(Val(Trim(arRegInfo(2)))) = 888 Then
                                slTemp99.Add(88800000 + CInt(da.Key), da.Key & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            Else
                                slTemp99.Add(CInt(da.Key), da.Key & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            End If
                        End If
                    End If
                ElseIf CInt(Val(Trim(arRegInfo(2)))) < intMaxScore And CInt(Val(Trim(arRegInfo(2)))) <> 999 And CInt(Val(Trim(arRegInfo(2)))) <> 888 Then
                    'Check if registration exists before adding
                    If slTemp.ContainsKey(CInt(Val(Trim(arRegInfo(2))))) = False Then
                        ' The key is the raw integer score, so only the first athlete met with a
                        ' given score gets a ranked row.
                        slTemp.Add(CInt(Val(Trim(arRegInfo(2)))), da.Key & Chr(25) & Trim(arRegInfo(1)))
                    End If
                Else
                    'Check if registration exists before adding
                    If bOverallMode = True Then
                        ' In overall mode, only NS and DQ athletes enter slTemp99, and the stored
                        ' number is the part of the key after the bar. Other scores at or above
                        ' the bound add no row.
                        If slTemp99.ContainsKey(CInt(Split(da.Key, "|")(1))) = False Then
                            If CInt(Val(Trim(arRegInfo(2)))) = 999 Then
                                slTemp99.Add(99900000 + CInt(Split(da.Key, "|")(1)), Split(da.Key, "|")(1) & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            ElseIf CInt(Val(Trim(arRegInfo(2)))) = 888 Then
                                slTemp99.Add(88800000 + CInt(Split(da.Key, "|")(1)), Split(da.Key, "|")(1) & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            End If
                        End If
                    Else
                        ' Same key offsets as the pro branch: 99900000 or 88800000 is added for NS
                        ' or DQ, and the plain number is kept otherwise.
                        If slTemp99.ContainsKey(CInt(da.Key)) = False Then
                            If CInt(Val(Trim(arRegInfo(2)))) = 999 Then
                                slTemp99.Add(99900000 + CInt(da.Key), da.Key & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            ElseIf CInt(Val(Trim(arRegInfo(2)))) = 888 Then
                                slTemp99.Add(88800000 + CInt(da.Key), da.Key & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            Else
                                slTemp99.Add(CInt(da.Key), da.Key & Chr(25) & Trim(arRegInfo(1)) & Chr(25) & Trim(arRegInfo(2)))
                            End If
                        End If
                    End If
                End If
            Else
                ' bError stops the table from being built. The message appears once for each
                ' malformed entry, and Close is requested from inside Load.
                bError = True
                MessageBox.Show("Error: Unable to load placings preview" & vbCrLf & vbCrLf & _
                            "Please contact Bridelia support", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
            End If
        Next

        If Not bError Then
            ' Populate the headers
            pnClassName.BackColor = ColorTranslator.FromHtml("#99e2ff")
            With lblClassName
                lblClassName.ForeColor = ColorTranslator.FromHtml("#222222")
                ' The count covers every input athlete, including NS, DQ and unscored ones.
                .Text = strClassName & " (" & slClassAthletes.Count & ")"
                .Parent = pnClassName
                ' Centres the label in the panel from its auto-sized width. Clearing Anchor keeps
                ' the label at that position instead of moving it when the form resizes.
                .Location = New Drawing.Point((pnClassName.Width / 2) - (.Width / 2), (pnClassName.Height / 2) - (.Height / 2))
                .Anchor = Nothing
            End With

            ' Build the table
            dtPlacings = New DataTable
            With dtPlacings.Columns
                ' Placing is a text column so it can hold "NS" and "DQ". PlacingSort, ScoreSort
                ' and R2Sort are Integer, so sorting on them is numeric rather than textual.
                .Add("Placing")
                .Add("PlacingSort", GetType(Integer))
                .Add("Athlete Number", GetType(Integer))
                ' Keeps the registration number so the export still has it after the displayed
                ' number is renumbered.
                .Add("Athlete Number Original", GetType(Integer))
                .Add("Athlete Name")
                If bFitnessScoringMode = True Or (frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT")) Then
                    ' R1 and R2 exist only in fitness mode or pro MBB/FIT, and later code that
                    ' touches them uses the same condition.
                    .Add("R1")
                    .Add("R2")
                    If frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                        .Add("R2Sort", GetType(Integer))
                    End If
                End If
                .Add("Score")
                .Add("ScoreSort", GetType(Integer))
            End With
            intPlacing = 0
            ' slTemp enumerates in ascending key order, so the lowest score receives placing 1.
            For Each da In slTemp
                arR2Info = Split(da.Value, Chr(25))
                intPlacing += 1
                Dim drNewRow As DataRow = dtPlacings.NewRow
                drNewRow("Placing") = intPlacing
                drNewRow("PlacingSort") = intPlacing
                ' In overall mode the stored value holds the full "x|number" key, so the number is
                ' taken from after the bar.
                If Me.bOverallMode = True Then
                    arRegInfo = Split(arR2Info(0), "|")
                    drNewRow("Athlete Number") = arRegInfo(1)
                Else
                    drNewRow("Athlete Number") = arR2Info(0)
                End If
                drNewRow("Athlete Name") = arR2Info(1)
                Dim arTempScores() As String
                ' In fitness mode, R1 is shown as stored and R2 is shown doubled to match its
                ' weight, so a stored "7" displays as 14. If the conversion fails, the raw text is
                ' kept. Any lookup failure leaves both rounds blank.
                If bFitnessScoringMode = True Then
                    Try
                        arTempScores = Split(Trim(mw_GetFitnessRoundScores(Trim(drNewRow("Athlete Number")), Trim(Me.strClassOrderCode), cmdRounds)), "|")
                        If arTempScores.Length > 0 Then
                            drNewRow("R1") = Trim(arTempScores(0))
                            If arTempScores.Length > 1 Then
                                Try
                                    drNewRow("R2") = CInt(Val(Trim(arTempScores(1)))) * 2
                                Catch exR2 As Exception
                                    drNewRow("R2") = Trim(arTempScores(1))
                                End Try
                            Else
                                drNewRow("R2") = ""
                            End If
                        Else
                            drNewRow("R1") = ""
                            drNewRow("R2") = ""
                        End If
                    Catch exR1R2 As Exception
                        drNewRow("R1") = ""
                        drNewRow("R2") = ""
                    End Try
                ElseIf frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                    Try
                        arTempScores = Split(Trim(mw_GetProScores(Trim(drNewRow("Athlete Number")), Trim(Me.strClassOrderCode), cmdRounds)), "|")
                        If arTempScores.Length > 0 Then
                            drNewRow("R1") = Trim(arTempScores(0))
                            If arTempScores.Length > 1 Then
                                Try
                                    If Me.strProDivCode = "FIT" Then
                                        drNewRow("R2") = CInt(Val(Trim(arTempScores(1)))) * 2
                                        drNewRow("R2Sort") = CInt(Val(Trim(arTempScores(1)))) * 2
                                    Else
                                        drNewRow("R2") = Trim(arTempScores(1))
                                        drNewRow("R2Sort") = CInt(Val(Trim(arTempScores(1))))
                                    End If
                                Catch exR2 As Exception
                                    drNewRow("R2") = Trim(arTempScores(1))
                                    drNewRow("R2Sort") = CInt(Val(Trim(arTempScores(1))))
                                End Try
                            Else
                                drNewRow("R2") = ""
                                drNewRow("R2Sort") = 0
                            End If
                        Else
                            drNewRow("R1") = ""
                            drNewRow("R2") = ""
                            drNewRow("R2Sort") = 0
                        End If
                    Catch exR1R2 As Exception
                        drNewRow("R1") = ""
                        drNewRow("R2") = ""
                        drNewRow("R2Sort") = 0
                    End Try
                End If
                If frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                    ' The pro total is rebuilt from the displayed rounds rather than from the
                    ' slTemp key, which drops the tie nudge: 27.001 shows as 27. Val("") is 0, so
                    ' a blank round adds nothing.
                    drNewRow("Score") = CInt(Val(drNewRow("R1"))) + CInt(Val(drNewRow("R2")))
                    drNewRow("ScoreSort") = CInt(Val(drNewRow("R1"))) + CInt(Val(drNewRow("R2")))
                Else
                    ' Outside pro MBB/FIT, the slTemp key itself is the score.
                    drNewRow("Score") = da.Key
                    drNewRow("ScoreSort") = da.Key
                End If
                If bFitnessScoringMode = True Then
                    Try
                        ' In fitness mode, a stored total that differs from R1 plus the doubled R2
                        ' gets a trailing "*". A stored 40 with R1 12 and R2 shown as 30 becomes
                        ' "40*". Conversion errors are ignored.
                        If CInt(Val(drNewRow("Score"))) <> CInt(Val(drNewRow("R1"))) + CInt(Val(drNewRow("R2"))) Then
                            drNewRow("Score") = drNewRow("Score") & "*"
                        End If
                    Catch exTotal As Exception
                    End Try
                End If
                dtPlacings.Rows.Add(drNewRow)
            Next
            If frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                ' Sort the rows
                dtPlacings.DefaultView.Sort = "ScoreSort ASC, R2Sort ASC"
                dtPlacings = dtPlacings.DefaultView.ToTable
                ' Rebuild the placing sort
                intPlacing = 0
                For Each dr As DataRow In dtPlacings.Rows
                    intPlacing += 1
                    ' The displayed placing is capped at 16, while PlacingSort keeps the true rank
                    ' for header sorting. The 18th row shows 16 with a PlacingSort of 18.
                    dr("Placing") = IIf(intPlacing > 16, 16, intPlacing)
                    dr("PlacingSort") = intPlacing
                Next
            End If

            ' Update these to the 999's - or 888's
            For Each da In slTemp99
                arR2Info = Split(da.Value, Chr(25))
                intPlacing += 1
                Dim drNewRow As DataRow = dtPlacings.NewRow
                ' The third stored field selects the row type. 999 becomes NS with PlacingSort
                ' 999, so NS rows sort after every other row.
                If CInt(Trim(arR2Info(2))) = 999 Then ' DNS
                    drNewRow("Placing") = "NS"
                    drNewRow("PlacingSort") = CInt(Trim(arR2Info(2)))
                    If Me.bOverallMode = True Then
                        arRegInfo = Split(arR2Info(0), "|")
                        drNewRow("Athlete Number") = arRegInfo(0)
                    Else
                        drNewRow("Athlete Number") = arR2Info(0)
                    End If
                    drNewRow("Athlete Name") = arR2Info(1)
                    If bFitnessScoringMode = True Or (frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT")) Then
                        drNewRow("R1") = "NS"
                        drNewRow("R2") = "NS"
                    End If
                    drNewRow("Score") = "NS"
                    dtPlacings.Rows.Add(drNewRow)
                ElseIf CInt(Trim(arR2Info(2))) = 888 Then ' DQ
                    ' DQ rows get PlacingSort 888, which places them after unscored rows (16) and
                    ' before NS rows.
                    drNewRow("Placing") = "DQ"
                    drNewRow("PlacingSort") = CInt(Trim(arR2Info(2)))
                    If Me.bOverallMode = True Then
                        arRegInfo = Split(arR2Info(0), "|")
                        drNewRow("Athlete Number") = arRegInfo(0)
                    Else
                        drNewRow("Athlete Number") = arR2Info(0)
                    End If
                    drNewRow("Athlete Name") = arR2Info(1)
                    If bFitnessScoringMode = True Or (frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT")) Then
                        drNewRow("R1") = "DQ"
                        drNewRow("R2") = "DQ"
                    End If
                    drNewRow("Score") = "DQ"
                    dtPlacings.Rows.Add(drNewRow)
                Else
                    ' An athlete who is neither NS nor DQ is unscored and shows placing 16, the
                    ' same value as the cap on ranked rows.
                    drNewRow("Placing") = "16"
                    drNewRow("PlacingSort") = 16
                    If Me.bOverallMode = True Then
                        arRegInfo = Split(arR2Info(0), "|")
                        drNewRow("Athlete Number") = arRegInfo(1)
                    Else
                        drNewRow("Athlete Number") = arR2Info(0)
                    End If
                    drNewRow("Athlete Name") = arR2Info(1)

                    Dim arTempScores() As String
                    If bFitnessScoringMode = True Then
                        Try
                            ' For unscored fitness athletes, R2 is shown as stored and is not
                            ' doubled.
                            arTempScores = Split(Trim(mw_GetFitnessRoundScores(Trim(drNewRow("Athlete Number")), Trim(Me.strClassOrderCode), cmdRounds)), "|")
                            If arTempScores.Length > 0 Then
                                drNewRow("R1") = Trim(arTempScores(0))
                                If arTempScores.Length > 1 Then
                                    drNewRow("R2") = Trim(arTempScores(1))
                                Else
                                    drNewRow("R2") = ""
                                End If
                            Else
                                drNewRow("R1") = ""
                                drNewRow("R2") = ""
                            End If
                        Catch exR1R2 As Exception
                            drNewRow("R1") = ""
                            drNewRow("R2") = ""
                        End Try
                    ElseIf frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                        Try
                            arTempScores = Split(Trim(mw_GetProScores(Trim(drNewRow("Athlete Number")), Trim(Me.strClassOrderCode), cmdRounds)), "|")
                            If arTempScores.Length > 0 Then
                                drNewRow("R1") = Trim(arTempScores(0))
                                If arTempScores.Length > 1 Then
                                    Try
                                        If Me.strProDivCode = "FIT" Then
                                            drNewRow("R2") = CInt(Val(Trim(arTempScores(1)))) * 2
                                            drNewRow("R2Sort") = CInt(Val(Trim(arTempScores(1)))) * 2
                                        Else
                                            drNewRow("R2") = Trim(arTempScores(1))
                                            drNewRow("R2Sort") = CInt(Val(Trim(arTempScores(1))))
                                        End If
                                    Catch exR2 As Exception
                                        drNewRow("R2") = Trim(arTempScores(1))
                                        drNewRow("R2Sort") = CInt(Val(Trim(arTempScores(1))))
                                    End Try
                                Else
                                    drNewRow("R2") = ""
                                    drNewRow("R2Sort") = 0
                                End If
                            Else
                                drNewRow("R1") = ""
                                drNewRow("R2") = ""
                                drNewRow("R2Sort") = 0
                            End If
                        Catch exR1R2 As Exception
                            drNewRow("R1") = ""
                            drNewRow("R2") = ""
                            drNewRow("R2Sort") = 0
                        End Try
                    End If

                    ' Score shows the cap so the row reads as not fully scored. A bound of 50
                    ' gives "50", or 100 for MBB and 150 for FIT.
                    drNewRow("Score") = intMaxScore.ToString
                    If frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT") Then
                        intMaxProTotalScore = intMaxScore
                        If Me.strProDivCode = "MBB" Then
                            intMaxProTotalScore = intMaxScore * 2
                        ElseIf Me.strProDivCode = "FIT" Then
                            intMaxProTotalScore = intMaxScore + (intMaxScore * 2)
                        End If
                        drNewRow("Score") = intMaxProTotalScore
                    End If
                    dtPlacings.Rows.Add(drNewRow)
                End If
            Next

            ' Create second column for original athlete number
            For Each drAthlete As DataRow In dtPlacings.Rows
                ' Copied first, so the original number survives any renumbering below.
                drAthlete("Athlete Number Original") = drAthlete("Athlete Number")
                ' Only the setting string "1" switches the displayed numbers to
                ' GetAthleteNumFromOne numbering.
                If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                    drAthlete("Athlete Number") = GetAthleteNumFromOne(drAthlete("Athlete Number"))
                End If
            Next

            If bFitnessScoringMode = True Or (frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT")) Then
                Try
                    ' Drops the command reference, because no further round lookups run after this
                    ' point.
                    cmdRounds = Nothing
                Catch exRounds As Exception
                End Try
            End If

            ' Change pro preview for MBB, WFIpro and FIT judging
            If frmMain.bIFBBProMode = True Then
                ' For MBB, either round holding 999 or 888 makes the row NS or DQ, whichever list
                ' it came from. Such rows then show "-" for both rounds and the total.
                If Me.strProDivCode = "MBB" Then
                    For Each drA As DataRow In dtPlacings.Rows
                        If IsDBNull(drA("R1")) = False And IsDBNull(drA("R2")) = False Then
                            If drA("R1") = "999" Or drA("R2") = "999" Then
                                drA("Placing") = "NS"
                            ElseIf drA("R1") = "888" Or drA("R2") = "888" Then
                                drA("Placing") = "DQ"
                            End If
                        End If
                    Next

                    For Each drA As DataRow In dtPlacings.Rows
                        If drA("Placing") = "NS" Or drA("Placing") = "DQ" Then
                            drA("R1") = "-"
                            drA("R2") = "-"
                            drA("Score") = "-"
                        End If
                    Next
                ElseIf Me.strProDivCode = "FIT" Then
                    ' FIT stores R2 doubled, so a finals no-show appears as 1998 (twice 999) and a
                    ' disqualification as 1776 (twice 888). The checks compare against these
                    ' doubled codes.
                    For Each drA As DataRow In dtPlacings.Rows
                        If IsDBNull(drA("R1")) = False And IsDBNull(drA("R2")) = False Then
                            If drA("R1") = "999" Or drA("R2") = "1998" Then
                                drA("Placing") = "NS"
                            ElseIf drA("R1") = "888" Or drA("R2") = "1776" Then
                                drA("Placing") = "DQ"
                            End If
                        End If
                    Next

                    For Each drA As DataRow In dtPlacings.Rows
                        If drA("Placing") = "NS" Or drA("Placing") = "DQ" Then
                            drA("R1") = "-"
                            drA("R2") = "-"
                            drA("Score") = "-"
                        End If
                    Next
                Else
                    ' Other pro divisions have a single total, so the code in Score decides the
                    ' placing, and the score is then hidden as "-".
                    For Each drA As DataRow In dtPlacings.Rows
                        If drA("Score") = "999" Then
                            drA("Placing") = "NS"
                        ElseIf drA("Score") = "888" Then
                            drA("Placing") = "DQ"
                        End If
                    Next
                    For Each drA As DataRow In dtPlacings.Rows
                        If drA("Placing") = "NS" Or drA("Placing") = "DQ" Then
                            drA("Score") = "-"
                        End If
                    Next
                End If
            End If

            ' Set the data source
            gridPlacingsPreview.DataSource = dtPlacings
            With gridPlacingsPreview

                .Columns("Placing").HeaderText = "Placing "
                .Columns("PlacingSort").Visible = False
                ' Chr(160) is a non-breaking space, which keeps "Competitor #" together when the
                ' auto-sized header wraps.
                .Columns("Athlete Number").HeaderText = "Competitor" & Chr(160) & "#"
                .Columns("Athlete Number Original").Visible = False
                .Columns("Athlete Name").HeaderText = "Name"
                .Columns("Score").HeaderText = "Score"
                .Columns("ScoreSort").Visible = False
                ' Pro mode renames the headers and reorders the columns.
                If frmMain.bIFBBProMode = True Then
                    If Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT" Then
                        .Columns("R1").HeaderText = "Judging"
                        .Columns("R2").HeaderText = "Finals"
                        .Columns("R2Sort").Visible = False
                    End If
                    .Columns("Score").HeaderText = "Total"
                    .Columns("Placing").HeaderText = "Place"
                    .Columns("Athlete Number").HeaderText = "No"
                    .Columns("Athlete Name").HeaderText = "Name"
                    ' Setting each DisplayIndex to 0 pushes the columns already set to the right,
                    ' so the final order is the reverse of the assignments: No, Name, Judging,
                    ' Finals, Total, Place. This is the order Copy writes for two-round classes.
                    .Columns("Placing").DisplayIndex = 0
                    .Columns("Score").DisplayIndex = 0
                    If Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT" Then
                        .Columns("R2").DisplayIndex = 0
                        .Columns("R1").DisplayIndex = 0
                    End If
                    .Columns("Athlete Name").DisplayIndex = 0
                    .Columns("Athlete Number").DisplayIndex = 0
                End If
                ' Columns are sized to their content first, and then Name is set to Fill the
                ' remaining width.
                .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False ' Hide left most column
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                ' Programmatic mode lets a Placing header click reach the handler below without an
                ' automatic sort. The other columns end as NotSortable, because each later
                ' assignment overrides the earlier Programmatic one.
                .Columns("Placing").SortMode = DataGridViewColumnSortMode.Programmatic
                .Columns("Placing").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Placing").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Athlete Number").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Athlete Number").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Athlete Name").SortMode = DataGridViewColumnSortMode.Programmatic
                .Columns("Athlete Name").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Athlete Name").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Athlete Name").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                If bFitnessScoringMode = True Or (frmMain.bIFBBProMode = True And (Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT")) Then
                    ' Physique Contests & Pro Division
                    .Columns("R1").SortMode = DataGridViewColumnSortMode.Programmatic
                    .Columns("R1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("R1").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("R1").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("R2").SortMode = DataGridViewColumnSortMode.Programmatic
                    .Columns("R2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns("R2").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("R2").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End If
                .Columns("Score").SortMode = DataGridViewColumnSortMode.Programmatic
                .Columns("Score").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Score").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Score").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                .Columns("Athlete Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                .RowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#f7f7f7")
                .AlternatingRowsDefaultCellStyle.BackColor = Color.White
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleVertical
                .GridColor = ColorTranslator.FromHtml("#e7e7e7")
                .ShowCellToolTips = False

            End With

            ' Replace 888 with 'DQ' in the Score or Total column
            ' Replace 999 with 'NS' similarly
            Dim dgRow As DataGridViewRow
            ' The grid is bound to dtPlacings, so these cell edits change the table too. Val reads
            ' leading digits, so "12*" gives 12 and "NS" or "-" gives 0; only the plain codes 888
            ' and 999 are rewritten.
            For Each dgRow In gridPlacingsPreview.Rows
                If CInt(Val(Trim(dgRow.Cells("Score").Value))) = 888 Then
                    dgRow.Cells("Score").Value = "DQ"
                    dgRow.Cells("Placing").Value = "DQ"
                ElseIf CInt(Val(Trim(dgRow.Cells("Score").Value))) = 999 Then
                    dgRow.Cells("Score").Value = "NS"
                    dgRow.Cells("Placing").Value = "NS"
                ElseIf bFitnessScoringMode = True Then ' Then recalculate total
                    ' In fitness mode, the score is compared with R1 plus the displayed R2, which is
                    ' already doubled, and a mismatch is shown in bold.
                    If CInt(Val(dgRow.Cells("Score").Value)) <> CInt(Val(dgRow.Cells("R1").Value)) + CInt(Val(dgRow.Cells("R2").Value)) Then
                        dgRow.Cells("Score").Style.Font = New Drawing.Font(gridPlacingsPreview.Font.FontFamily.Name, gridPlacingsPreview.Font.Size, Drawing.FontStyle.Bold)
                    End If
                End If
                If frmMain.bIFBBProMode = True Then
                    If Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT" Then
                        ' A blank or "0" round counts as pending and is shown in red.
                        If Trim(dgRow.Cells("R1").Value) = "" Or Trim(dgRow.Cells("R1").Value) = "0" Then
                            dgRow.Cells("R1").Value = "(Pending)"
                            dgRow.Cells("R1").Style.ForeColor = Color.Red
                        End If
                        If Trim(dgRow.Cells("R2").Value) = "" Or Trim(dgRow.Cells("R2").Value) = "0" Then
                            dgRow.Cells("R2").Value = "(Pending)"
                            dgRow.Cells("R2").Style.ForeColor = Color.Red
                        End If
                    End If
                    ' In pro mode, GetAthleteNumFromOne is applied to the displayed cell and the
                    ' result is stored as an integer.
                    If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                        dgRow.Cells("Athlete Number").Value = CInt(Val(GetAthleteNumFromOne(dgRow.Cells("Athlete Number").Value)))
                    End If
                End If
            Next

            ' Pro Mode
            If (frmMain.bIFBBProMode = True) Then
                ' The pro cap starts at the single bound and is raised only when
                ' HasAllProFinalScores reports that the division's finals are complete. Until
                ' then, the repeated total excluded from tie marking is the single bound.
                intMaxProTotalScore = intMaxScore
                If Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT" Then

                    If Me.strProDivCode = "MBB" Then
                        ' Determine whether final mode is in effect (MBB only)
                        ' Modify the maximum total score
                        If HasAllProFinalScores("MBB") = True Then intMaxProTotalScore = intMaxProTotalScore * 2

                    ElseIf Me.strProDivCode = "FIT" Then
                        ' Determine whether final mode is in effect (FIT only)
                        If HasAllProFinalScores("FIT") = True Then
                            ' Modify the maximum total score
                            intMaxProTotalScore = intMaxProTotalScore + (intMaxProTotalScore * 2)
                        End If
                    End If

                    ' First scan for ties
                    Dim dictTieScores As New SortedList()
                    Dim dictMaxScores As New SortedList()
                    ' Pass 0 - Get all max tied scores
                    For Each dgRow In gridPlacingsPreview.Rows
                        If dgRow.Cells("Score").Value <> "NS" And dgRow.Cells("Score").Value <> "DQ" And dgRow.Cells("Score").Value <> "-" Then
                            If dictTieScores.ContainsKey(dgRow.Cells("Score").Value) = False Then
                                dictTieScores.Add(dgRow.Cells("Score").Value, dgRow.Cells("Score").Value)
                            Else
                                If dgRow.Cells("Score").Value <> intMaxProTotalScore Then
                                    If dictMaxScores.ContainsKey(dgRow.Cells("Score").Value) = False Then
                                        dictMaxScores.Add(dgRow.Cells("Score").Value, dgRow.Cells("Score").Value)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Pass 1 - Mark the max tied scores
                    For Each dgRow In gridPlacingsPreview.Rows
                        If dgRow.Cells("Score").Value <> "NS" And dgRow.Cells("Score").Value <> "DQ" And dgRow.Cells("Score").Value <> "-" Then
                            ' Match for marking
                            If dictMaxScores.ContainsKey(dgRow.Cells("Score").Value) = True Then
                                dgRow.Cells("Score").Value = dgRow.Cells("Score").Value & "*"
                                dgRow.Cells("Score").Style.Font = New Drawing.Font(gridPlacingsPreview.Font.Name, gridPlacingsPreview.Font.SizeInPoints, Drawing.FontStyle.Bold)
                            End If
                        End If
                    Next
                    ' Columns are resized again because the added "*" can widen the cells.
                    gridPlacingsPreview.Columns("Score").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    gridPlacingsPreview.Columns("R2").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                End If
            End If

            ' Do some final cleanup
            gridPlacingsPreview.Columns("Placing").HeaderCell.SortGlyphDirection = SortOrder.Ascending

        End If

    End Sub

#End Region

#Region "Close button"

    Private Sub btnClose_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles btnClose.Click

        Me.Close()
    End Sub

#End Region

#Region "Grid events"

    ''' <summary>
    ''' Sorting uses the hidden PlacingSort rather than the Placing text. This keeps unscored (16),
    ''' DQ (888) and NS (999) rows in order relative to the ranked rows and stops the capped value
    ''' 16 from sorting as text. The glyph is set by hand because the sort runs on a different
    ''' column.
    ''' </summary>
    Private Sub gridPlacingsPreview_ColumnHeaderMouseClick( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
            Handles gridPlacingsPreview.ColumnHeaderMouseClick

        Dim dgRow As DataGridViewRow
        If e.ColumnIndex = gridPlacingsPreview.Columns("Placing").Index Then
            ' Toggle glyph
            Select Case gridPlacingsPreview.Columns("Placing").HeaderCell.SortGlyphDirection
                Case SortOrder.None
                    gridPlacingsPreview.Sort(gridPlacingsPreview.Columns("PlacingSort"), System.ComponentModel.ListSortDirection.Ascending)
                    gridPlacingsPreview.Columns("Placing").HeaderCell.SortGlyphDirection = SortOrder.Ascending
                Case SortOrder.Ascending
                    gridPlacingsPreview.Sort(gridPlacingsPreview.Columns("PlacingSort"), System.ComponentModel.ListSortDirection.Descending)
                    gridPlacingsPreview.Columns("Placing").HeaderCell.SortGlyphDirection = SortOrder.Descending
                Case SortOrder.Descending
                    gridPlacingsPreview.Sort(gridPlacingsPreview.Columns("PlacingSort"), System.ComponentModel.ListSortDirection.Ascending)
                    gridPlacingsPreview.Columns("Placing").HeaderCell.SortGlyphDirection = SortOrder.Ascending
            End Select
        End If

        ' Recolor sorted rows
        For Each dgRow In gridPlacingsPreview.Rows
            ' Columns.Contains is needed because R1 and R2 exist only in two-round modes. The
            ' DBNull checks skip rows that have no value.
            If gridPlacingsPreview.Columns.Contains("R1") = True Then
                If IsDBNull(dgRow.Cells("R1").Value) = False Then
                    If dgRow.Cells("R1").Value = "(Pending)" Then
                        dgRow.Cells("R1").Style.ForeColor = Color.Red
                    End If
                End If
            End If
            If gridPlacingsPreview.Columns.Contains("R2") = True Then
                If IsDBNull(dgRow.Cells("R2").Value) = False Then
                    If dgRow.Cells("R2").Value = "(Pending)" Then
                        dgRow.Cells("R2").Style.ForeColor = Color.Red
                    End If
                End If
            End If
            If IsDBNull(dgRow.Cells("Score").Value) = False Then
                If dgRow.Cells("Score").Value.ToString.EndsWith("*") = True Then
                    dgRow.Cells("Score").Style.Font = New Drawing.Font(gridPlacingsPreview.Font.Name, gridPlacingsPreview.Font.SizeInPoints, Drawing.FontStyle.Bold)
                End If
            End If
        Next

    End Sub

    Private Sub gridPlacingsPreview_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridPlacingsPreview.SelectionChanged
        ' Clearing the selection on every change keeps any row from appearing selected, so the
        ' grid stays display-only.
        gridPlacingsPreview.ClearSelection()
    End Sub

#End Region

#Region "Copy button"

    ''' <summary>
    ''' Builds tab-separated text: the class name, a header row, then one line per grid row in the
    ''' current display order. A header sort therefore changes the order of the copied lines.
    ''' </summary>
    Private Sub btnCopy_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles btnCopy.Click

        ' This handler ends with Close, which would close the modal dialog. This flag makes
        ' FormClosing cancel that one close.
        bCancelClose = True
        Try

            Dim strTemp As String = ""
            strTemp = strClassName & vbCrLf

            If frmMain.bIFBBProMode = False Then
                strTemp &= "Placing" & vbTab
                strTemp &= "Competitor #" & vbTab
                strTemp &= "Name" & vbTab
                strTemp &= "Score" & vbCrLf
                Dim dgRow As DataGridViewRow
                For Each dgRow In gridPlacingsPreview.Rows
                    strTemp &= Trim(dgRow.Cells("Placing").Value) & vbTab
                    strTemp &= Trim(dgRow.Cells("Athlete Number").Value) & vbTab
                    strTemp &= Trim(dgRow.Cells("Athlete Name").Value) & vbTab
                    strTemp &= Trim(dgRow.Cells("Score").Value) & vbCrLf
                Next
            Else
                ' In pro mode, the two-round layout is chosen by class name, not by strProDivCode.
                ' Other names get No, Name, Total and Place, and only the two-round layout reads
                ' the R1 and R2 cells.
                If Trim(strClassName).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(strClassName).ToUpper.StartsWith("WOMEN'S FITNESS") = True Then
                    strTemp &= "No" & vbTab
                    strTemp &= "Name" & vbTab
                    strTemp &= "Judging" & vbTab
                    strTemp &= "Finals" & vbTab
                    strTemp &= "Total" & vbTab
                    strTemp &= "Place" & vbCrLf
                    Dim dgRow As DataGridViewRow
                    For Each dgRow In gridPlacingsPreview.Rows
                        strTemp &= Trim(dgRow.Cells("Athlete Number").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("Athlete Name").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("R1").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("R2").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("Score").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("Placing").Value) & vbCrLf
                    Next
                Else
                    strTemp &= "No" & vbTab
                    strTemp &= "Name" & vbTab
                    strTemp &= "Total" & vbTab
                    strTemp &= "Place" & vbCrLf
                    Dim dgRow As DataGridViewRow
                    For Each dgRow In gridPlacingsPreview.Rows
                        strTemp &= Trim(dgRow.Cells("Athlete Number").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("Athlete Name").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("Score").Value) & vbTab
                        strTemp &= Trim(dgRow.Cells("Placing").Value) & vbCrLf
                    Next
                End If
            End If

            ' The clipboard text is replaced rather than appended to. Any exception, from building
            ' the text or from the clipboard calls, is shown in the error message.
            Clipboard.Clear()
            Clipboard.SetText(strTemp)
            MessageBox.Show("Placings Preview data copied to clipboard!", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Error copying data:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Close()

    End Sub

#End Region

#Region "Export for Print Button"

    ''' <summary>
    ''' Copies the grid rows, in their current display order, into a new table and passes it with
    ''' the class name to CreateClassResultsPDF. R1 and R2 are added in fitness mode or any pro
    ''' mode, which is wider than the grid's condition for those columns.
    ''' </summary>
    Private Sub btnExportForPrint_Click( _
            ByVal sender As Object, _
            ByVal e As EventArgs) _
            Handles btnExportForPrint.Click

        ' Build datatable for export
        Dim dtPlacingsPreviewExport As New DataTable
        With dtPlacingsPreviewExport.Columns
            .Add("Placing")
            .Add("Athlete Number", GetType(Integer))
            .Add("Athlete Number Original", GetType(Integer))
            .Add("Athlete Name")
            If bFitnessScoringMode = True Or frmMain.bIFBBProMode = True Then
                .Add("R1")
                .Add("R2")
            End If
            .Add("Score")
        End With
        Dim drNew As DataRow = Nothing
        For Each dr As DataGridViewRow In gridPlacingsPreview.Rows
            drNew = dtPlacingsPreviewExport.NewRow
            drNew("Placing") = dr.Cells("Placing").Value
            ' Athlete Number is an Integer column, so the grid value is converted when it is
            ' assigned to the row.
            drNew("Athlete Number") = dr.Cells("Athlete Number").Value
            drNew("Athlete Number Original") = dr.Cells("Athlete Number Original").Value
            drNew("Athlete Name") = dr.Cells("Athlete Name").Value
            If bFitnessScoringMode = True Or frmMain.bIFBBProMode = True Then
                If bFitnessScoringMode = True Then
                    drNew("R1") = dr.Cells("R1").Value
                    drNew("R2") = dr.Cells("R2").Value
                ElseIf frmMain.bIFBBProMode = True Then
                    If Me.strProDivCode = "MBB" Or Me.strProDivCode = "FIT" Then
                        drNew("R1") = dr.Cells("R1").Value
                        drNew("R2") = dr.Cells("R2").Value
                    Else
                        ' For single-total pro divisions the total is also placed in R1, and R2 is
                        ' left empty.
                        drNew("R1") = dr.Cells("Score").Value
                    End If
                End If
            End If
            drNew("Score") = dr.Cells("Score").Value
            dtPlacingsPreviewExport.Rows.Add(drNew)
        Next

        CreateClassResultsPDF(Me.strClassName, dtPlacingsPreviewExport)

    End Sub

#End Region

#Region "Private helper functions"

    ''' <summary>
    ''' Returns "R1|R2" from ValroDex_Score_R1 and ValroDex_Score_R2 for one athlete in one class, for
    ''' example "12|9", or "12|" when R2 is null. It returns an empty string when no row matches or
    ''' an exception occurs, and the last row wins when several match.
    ''' </summary>
    Private Function mw_GetFitnessRoundScores( _
            ByVal strAthleteNumber As String, _
            ByVal strClassOrderIndex As String, _
            ByRef myCommand As OleDbCommand) As String

        Dim strR1R2 As String = ""
        Dim drScore As OleDbDataReader = Nothing

        Try
            Dim strR1 As String = ""
            Dim strR2 As String = ""
            ' The ? placeholders are positional in OLE DB, so the parameters must be added in the
            ' same order as they appear in the query; their names are ignored.
            myCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = ? AND [ShowSortOrder] = ?"
            ' The shared command is reused, so the previous call's parameters must be cleared.
            myCommand.Parameters.Clear()
            myCommand.Parameters.AddWithValue("@CPA_Athlete_Number", Trim(strAthleteNumber))
            myCommand.Parameters.AddWithValue("@ShowSortOrder", Trim(strClassOrderIndex))
            drScore = myCommand.ExecuteReader
            While drScore.Read()
                ' Note documentation discrepency with primary key relative to sort order
                ' NOTE the ValroDex_Score_R1/R2 tags are NOT stored inside the encrypted archives
                ' so they don't show up in the Registration list inside the application, but are 
                ' used by Bridelia Administrator for filtering and reporting purposes.  Therefore
                ' they MUST be updated in parallel when the primary Score/Overall_Score values
                ' are updated.
                '                                                               Normal  Fitness
                'ValroDex_Score_R1	- Standard round score order (prelims)		Scores  Fitness 1
                'ValroDex_Score_R2	- Final round score order (finals)			         Fitness 2

                '	            - Use Alternative Score Storage (if applicable)	Either				'
                'ValroDex_Score	    - Standard or Prefinals round score order	Scores	If Pro, 1'b2		
                '                                                               See above if normal
                '                                                               Fitness 1
                'ValroDex_Overall_Score	- Final round score order (if applicable)			Fitness 2
                If IsDBNull(drScore("ValroDex_Score_R1")) = False Then strR1 = Trim(drScore("ValroDex_Score_R1").ToString)
                If IsDBNull(drScore("ValroDex_Score_R2")) = False Then strR2 = Trim(drScore("ValroDex_Score_R2").ToString)
                strR1R2 = Trim(strR1) & "|" & Trim(strR2)
            End While
            ' The reader is closed before the next call runs ExecuteReader on the same connection.
            drScore.Close()
        Catch ex As Exception
            If drScore IsNot Nothing Then drScore.Close()
        End Try

        Return strR1R2

    End Function

    ''' <summary>
    ''' Uses the same lookup as mw_GetFitnessRoundScores, but reads ValroDex_Score as judging and
    ''' ValroDex_Overall_Score as finals. A null column gives an empty side, so an athlete without
    ''' finals returns "12|".
    ''' </summary>
    Private Function mw_GetProScores( _
            ByVal strAthleteNumber As String, _
            ByVal strClassOrderIndex As String, _
            ByRef myCommand As OleDbCommand) As String

        Dim strR1R2 As String = ""
        Dim drScore As OleDbDataReader = Nothing

        Try
            Dim strR1 As String = ""
            Dim strR2 As String = ""
            myCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = ? AND [ShowSortOrder] = ?"
            myCommand.Parameters.Clear()
            myCommand.Parameters.AddWithValue("@CPA_Athlete_Number", Trim(strAthleteNumber))
            myCommand.Parameters.AddWithValue("@ShowSortOrder", Trim(strClassOrderIndex))
            drScore = myCommand.ExecuteReader
            While drScore.Read()
                ' Note documentation discrepency with primary key relative to sort order
                ' NOTE the ValroDex_Score_R1/R2 tags are NOT stored inside the encrypted archives
                ' so they don't show up in the Registration list inside the application, but are 
                ' used by Bridelia Administrator for filtering and reporting purposes.  Therefore
                ' they MUST be updated in parallel when the primary Score/Overall_Score values
                ' are updated.
                '                                                               Normal  Fitness
                'ValroDex_Score_R1	- Standard round score order (prelims)		Scores  Fitness 1
                'ValroDex_Score_R2	- Final round score order (finals)			         Fitness 2

                '	            - Use Alternative Score Storage (if applicable)	Either				'
                'ValroDex_Score	    - Standard or Prefinals round score order	Scores	If Pro, 1'b2		
                '                                                               See above if normal
                '                                                               Fitness 1
                'ValroDex_Overall_Score	- Final round score order (if applicable)			Fitness 2
                If IsDBNull(drScore("ValroDex_Score")) = False Then
                    strR1 = Trim(drScore("ValroDex_Score").ToString)
                Else
                    strR1 = ""
                End If
                If IsDBNull(drScore("ValroDex_Overall_Score")) = False Then
                    strR2 = Trim(drScore("ValroDex_Overall_Score").ToString)
                Else
                    strR2 = ""
                End If
                strR1R2 = Trim(strR1) & "|" & Trim(strR2)
            End While
            drScore.Close()
        Catch ex As Exception
            If drScore IsNot Nothing Then drScore.Close()
        End Try

        Return strR1R2

    End Function

#End Region

End Class
