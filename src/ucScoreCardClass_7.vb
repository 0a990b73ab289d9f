''' <summary>
''' Builds a judging scorecard at run time from slAthletes. For each competitor not marked 888 or
''' 999 it adds a number label, a name label, seven judge placing boxes and a read-only score box,
''' filling the boxes from the registration-table columns that the mode flags choose. Every judge
''' box shares the same key, text-change and focus handlers. These keep entries numeric and clamped,
''' recolour that judge's whole column to show blanks, duplicates and out-of-range placings, and
''' disable the host form's save button. Arrow-key movement depends on the
''' "&lt;ID&gt;_Judge&lt;n&gt;" box names and on slTextboxPrefixOrder, which GetNextCell and
''' GetPreviousCell read. The host must set the public fields before Load runs, and can then read
''' entries with GetScores, show totals with SetScores and fill blanks with SetUnplacedAthletes.
''' </summary>
Public Class ucScoreCardClass_7
    '------------------------------------------------------
    ' Class to handle a new scorecard for each competitor.
    '------------------------------------------------------
    Public strClassName As String = ""
    ''' <summary>
    ''' Keyed by the displayed competitor number; in overall mode the key is "|" separated and its
    ''' second part is that number. Each value holds the ID, the name and a status code, separated
    ''' by strDelim. It must be assigned before Load, which reads its Count with no null check.
    ''' </summary>
    Public slAthletes As SortedList = Nothing
    ''' <summary>
    ''' When set, each row shows the second part of its key, and scores load from the overall judge
    ''' columns.
    ''' </summary>
    Public bOverallMode As Boolean = False
    ''' <summary>
    ''' Also makes Load use the overall judge columns. Together with a class name ending in the open
    ''' bodybuilding text, it makes the copy button visible and usable.
    ''' </summary>
    Public bProFinalMode As Boolean = False
    ''' <summary>
    ''' Takes effect in Load only when neither overall nor pro-final mode is set. SetScores also
    ''' widens its duplicate-exempt bound when this is set.
    ''' </summary>
    Public bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' Only the value 2 switches Load to the "_R2" columns; any other value reads the base judge
    ''' columns.
    ''' </summary>
    Public iFitnessScoringRound As Integer = 1

    ''' <summary>
    ''' Separates fields in slAthletes values and in the score strings built by Load and GetScores,
    ''' so it must never appear inside an ID, name or score.
    ''' </summary>
    Private strDelim As String = Chr(25)
    ''' <summary>
    ''' Maps each active competitor's trimmed ID to the Y position of its row as placed in Load.
    ''' </summary>
    Private slIDs As New SortedList
    ''' <summary>
    ''' Y position of the next row. It starts below the header panels and grows by one header height
    ''' plus 5 for each active competitor.
    ''' </summary>
    Private iY As Double = 0
    ''' <summary>
    ''' Background for a judge box left empty, restored by Load and by CheckScorecardScores.
    ''' </summary>
    Private colNoScoreColor As Color = ColorTranslator.FromHtml("#ffdbdb")
    Private colScoreColor As Color = ColorTranslator.FromHtml("#ffffff")
    ''' <summary>
    ''' Background for a judge box whose value is a duplicate within its column or exceeds the
    ''' active competitor count.
    ''' </summary>
    Private colErrorColor As Color = ColorTranslator.FromHtml("#ff8d8d")
    ''' <summary>
    ''' Name of the first row's Judge1 box. The Left and Up arrows do nothing there.
    ''' </summary>
    Private strFirstTextBoxName As String = ""
    ''' <summary>
    ''' Overwritten for every row, so it ends as the last row's Judge7 box. The Right, Down and
    ''' Enter keys do nothing there.
    ''' </summary>
    Private strLastTextBoxName As String = ""
    ''' <summary>
    ''' Maps each row's trimmed ID to its 1-based display order. The navigation helpers use it to
    ''' find the row before or after the current one from a box name alone.
    ''' </summary>
    Private slTextboxPrefixOrder As New SortedList
    ''' <summary>
    ''' Last display order handed out to slTextboxPrefixOrder; it equals the number of rows placed.
    ''' </summary>
    Private iTextBoxIndex As Integer = 0
    ''' <summary>
    ''' While True, txtBox_TextChanged skips its digit cleanup and range clamp but still rechecks
    ''' the column and disables saving.
    ''' </summary>
    Private bDisableTextChanged As Boolean = False

    ''' <summary>
    ''' Holds one entry per competitor whose status is not 888 or 999. Its Count is the active
    ''' competitor total, used for the header count, the tab-order stride and the upper limit of a
    ''' valid placing.
    ''' </summary>
    Private slAthleteCheck As New SortedList

    ''' <summary>
    ''' One list per judge column. Key and value are both a box name such as "12_Judge1", which lets
    ''' CheckScorecardScores walk every box belonging to one judge.
    ''' </summary>
    Private slJudge1 As New SortedList
    Private slJudge2 As New SortedList
    Private slJudge3 As New SortedList
    Private slJudge4 As New SortedList
    Private slJudge5 As New SortedList
    Private slJudge6 As New SortedList
    Private slJudge7 As New SortedList

    Private Sub ucScoreCardClass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------
        ' Class has been loaded - populate the player(s) names
        ' and set up the initial object placement.
        '------------------------------------------------------
        Dim iCnt As Integer, iTotal As Integer = 0
        Dim deAthlete, deAthleteScoresByJudge As DictionaryEntry
        Dim strValues(), strScoreValues() As String
        Dim strText As String = ""
        Dim txtBox1, txtBox2, txtBox3, txtBox4, txtBox5, txtBox6, txtBox7 As TextBox
        Dim lblName, lblNum As Label

        'Center the class name label...
        lblClassName.Location = New Point(((pnTop.Location.X + (pnTop.Width / 2)) - (lblClassName.Width / 2)), lblClassName.Location.Y)

        'Determine the beginning 'y' coordinate based off of the
        'last object on the UserControl (Panel pnCompetitorNum)
        iY = pnCompetitorNum.Location.Y + pnCompetitorNum.Height + 5

        'Determine how many active competitors...
        iCnt = 0
        iTotal = slAthletes.Count

        strText = ""
        iCnt = 0

        For Each deAthlete In slAthletes
            iCnt += 1
            ' Field 0 is the ID, field 1 the name and field 2 the status code; all three are
            ' trimmed wherever they are used.
            strValues = Split(deAthlete.Value, strDelim)
            ' The same 888/999 test is repeated when placing rows, in GetScores, and in the
            ' counting here, so the four places must agree.
            If Not (Trim(strValues(2)) = "888" Or Trim(strValues(2)) = "999") Then
                ' The key is only a running counter. Nothing here reads the entries themselves,
                ' only the Count.
                slAthleteCheck.Add(iCnt, iCnt)
            End If
        Next
        iTotal = slAthleteCheck.Count

        'Change ClassName to reflect registration status of athletes...
        lblClassName.Text = strClassName & " (" & slAthleteCheck.Count & ")"

        ' The button exists in the designer but stays hidden unless both conditions hold.
        ' btnCopyScores_Click repeats this test before doing anything.
        If bProFinalMode And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") Then
            btnCopyScores.Visible = True
        End If

        'Fill scoresheet...
        iCnt = 0
        ' Second pass over every competitor. Scores are queried even for 888/999 rows, but only
        ' the rows that pass the filter below get controls.
        For Each deAthleteScoresByJudge In slAthletes
            strValues = Split(deAthleteScoresByJudge.Value, strDelim)
            ' Reset per competitor, so a row with no database match keeps an empty score string.
            strText = ""

            'Get scores for this athlete...
            Try
                Dim cmScore As New OleDb.OleDbCommand
                Dim readScores As OleDb.OleDbDataReader

                ' Ensures the shared connection is usable before the command is attached to it.
                modOleDb.OleDbCheckConnection()
                cmScore.Connection = frmMain.cnEventFile
                cmScore.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strValues(0), True)
                ' Any exception while querying is shown by the Catch, leaving strText as it was for
                ' this competitor.
                readScores = cmScore.ExecuteReader

                Do While readScores.Read
                    ' Column choice has a fixed priority: overall or pro-final first, then fitness
                    ' round 2, then the base judge columns. Each branch writes seven values
                    ' separated by six delimiters, so positions 0 to 6 match judges 1 to 7.
                    If bOverallMode Or bProFinalMode Then
                        ' A null column adds nothing, so that judge's position stays empty and the
                        ' box is shown in the no-score colour.
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge1")) Then strText = strText & readScores("ValroDex_Overall_Judge1").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge2")) Then strText = strText & readScores("ValroDex_Overall_Judge2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge3")) Then strText = strText & readScores("ValroDex_Overall_Judge3").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge4")) Then strText = strText & readScores("ValroDex_Overall_Judge4").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge5")) Then strText = strText & readScores("ValroDex_Overall_Judge5").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge6")) Then strText = strText & readScores("ValroDex_Overall_Judge6").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Overall_Judge7")) Then strText = strText & readScores("ValroDex_Overall_Judge7").ToString
                    ElseIf bFitnessScoringMode And iFitnessScoringRound = 2 Then
                        If Not IsDBNull(readScores("ValroDex_Judge1_R2")) Then strText = strText & readScores("ValroDex_Judge1_R2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge2_R2")) Then strText = strText & readScores("ValroDex_Judge2_R2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge3_R2")) Then strText = strText & readScores("ValroDex_Judge3_R2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge4_R2")) Then strText = strText & readScores("ValroDex_Judge4_R2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge5_R2")) Then strText = strText & readScores("ValroDex_Judge5_R2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge6_R2")) Then strText = strText & readScores("ValroDex_Judge6_R2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge7_R2")) Then strText = strText & readScores("ValroDex_Judge7_R2").ToString
                    Else
                        If Not IsDBNull(readScores("ValroDex_Judge1")) Then strText = strText & readScores("ValroDex_Judge1").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge2")) Then strText = strText & readScores("ValroDex_Judge2").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge3")) Then strText = strText & readScores("ValroDex_Judge3").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge4")) Then strText = strText & readScores("ValroDex_Judge4").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge5")) Then strText = strText & readScores("ValroDex_Judge5").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge6")) Then strText = strText & readScores("ValroDex_Judge6").ToString
                        strText = strText & strDelim
                        If Not IsDBNull(readScores("ValroDex_Judge7")) Then strText = strText & readScores("ValroDex_Judge7").ToString
                    End If
                Loop
                ' Closing the reader before the next competitor's query frees the shared
                ' connection for the next ExecuteReader.
                readScores.Close()
                cmScore = Nothing
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            'Do not add sit outs or disqualified to the scorecard...
            If Not (Trim(strValues(2)) = "888" Or Trim(strValues(2)) = "999") Then
                ' Counts only placed rows. It sets each row's tab position and, through its
                ' parity, which rows get shading.
                iCnt += 1
                ' Index n-1 of this array feeds the Judge n box below.
                strScoreValues = Split(strText, strDelim)
                If UBound(strScoreValues) < 6 Then ReDim Preserve strScoreValues(6)

                'Scale the scorecard vertical to fit all competitors...
                Me.Height = Me.Height + pnCompetitorNum.Height + 5

                'Start putting together the scorecard...
                slIDs.Add(Trim(strValues(0)), iY)

                'Place athlete number...
                lblNum = New Label
                ' Each control is added to Me.Controls before use, because later methods find
                ' controls by name through Me.Controls.
                Me.Controls.Add(lblNum)
                With lblNum
                    ' Names follow "<ID>_<role>". GetScores, SetScores, the navigation helpers and
                    ' CheckScorecardScores all rebuild these names, so the pattern must not
                    ' change.
                    .Name = Trim(strValues(0)) & "_Num"
                    'If this is the overall scorecard mode, then display the event number, not ID...
                    If bOverallMode Then
                        Dim strOverallValues() As String
                        ' For example, a key "3|105" would display "105".
                        strOverallValues = Split(deAthleteScoresByJudge.Key, "|")
                        .Text = Trim(strOverallValues(1))
                    Else
                        .Text = Trim(deAthleteScoresByJudge.Key)
                    End If
                    ' Tag keeps the number as read, before the optional conversion below changes
                    ' the displayed text.
                    .Tag = .Text
                    'If the option is set to display athlete #'s from 1, then do so...
                    If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                        .Text = GetAthleteNumFromOne(.Text)
                    End If
                    ' AutoSize is set before Location, so the centring uses the label's sized
                    ' width.
                    .AutoSize = True
                    ' Centres the number under the "Competitor #" header. The vertical offset of 5
                    ' aligns the text with the boxes placed at iY + 2.
                    .Location = New Point(((pnCompetitorNum.Location.X + (pnCompetitorNum.Width / 2)) - (.Width / 2)), (iY + 5))
                    .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    .Parent = Me
                    ' Odd rows (1, 3, 5, ...) are shaded. The integer remainder converts to True
                    ' when it is 1.
                    If iCnt Mod 2 Then
                        .BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                    End If
                End With

                'Place athlete name...
                lblName = New Label
                Me.Controls.Add(lblName)
                With lblName
                    .Name = Trim(strValues(0)) & "_Name"
                    .Text = Trim(strValues(1))
                    .AutoSize = True
                    ' Centred under the Name header in the same way as the number label.
                    .Location = New Point(((pnName.Location.X + (pnName.Width / 2)) - (.Width / 2)), (iY + 5))
                    .Parent = Me
                    If iCnt Mod 2 Then
                        .BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                    End If
                End With

                'Place textblock 1...
                txtBox1 = New TextBox
                Me.Controls.Add(txtBox1)
                With txtBox1
                    'Get the first textblock name for use with next/previous cell arrow keys...
                    If Trim(strFirstTextBoxName) = "" Then strFirstTextBoxName = Trim(strValues(0)) & "_Judge1"
                    'Set cell index for this textbox so up/down arrow keys work right...
                    If Not slTextboxPrefixOrder.ContainsKey(Trim(strValues(0))) Then
                        ' Only the first time an ID is seen does it get the next display order. A
                        ' repeated ID keeps its original row order.
                        iTextBoxIndex += 1
                        slTextboxPrefixOrder.Add(Trim(strValues(0)), iTextBoxIndex)
                    End If

                    ' Box names are built from the trimmed ID, which GetScores and SetScores must
                    ' reproduce when looking boxes up.
                    .Name = Trim(strValues(0)) & "_Judge1"
                    .Text = Trim(strScoreValues(0))
                    ' The ContainsKey guard stops SortedList.Add from throwing if the same ID
                    ' occurs twice.
                    If Not slJudge1.ContainsKey(Trim(strValues(0)) & "_Judge1") Then
                        slJudge1.Add(Trim(strValues(0)) & "_Judge1", Trim(strValues(0)) & "_Judge1")
                    End If

                    ' Initial colour comes only from blank or not blank; duplicate and range
                    ' colouring happen later, when CheckScorecardScores runs on a text change.
                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    ' Each box takes its X position and width from the matching judge header
                    ' panel, so moving a header in the designer moves its column.
                    .Location = New Point(pnJudge1.Location.X, (iY + 2))
                    .Width = pnJudge1.Width
                    .Height = pnJudge1.Height - 4
                    .Parent = Me
                    .TabStop = True
                    ' TabIndex is the row number plus the active count times the column offset.
                    ' With 5 active competitors, row 2's boxes get 2, 7, 12, 17, 22, 27 and 32.
                    ' Tab therefore walks down one judge's column before starting the next judge,
                    ' and the Up and Down arrows use that order.
                    .TabIndex = iCnt + (iTotal * 0)
                End With
                ' The same five handlers are attached to all seven boxes in a row; each handler
                ' finds its box through sender.
                AddHandler txtBox1.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox1.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox1.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox1.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox1.Enter, AddressOf txtBox_GotFocus

                'Place textblock 2...
                txtBox2 = New TextBox
                Me.Controls.Add(txtBox2)
                With txtBox2
                    .Name = Trim(strValues(0)) & "_Judge2"
                    .Text = Trim(strScoreValues(1))
                    If Not slJudge2.ContainsKey(Trim(strValues(0)) & "_Judge2") Then
                        slJudge2.Add(Trim(strValues(0)) & "_Judge2", Trim(strValues(0)) & "_Judge2")
                    End If

                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge2.Location.X, (iY + 2))
                    .Width = pnJudge2.Width
                    .Height = pnJudge2.Height - 4
                    .Parent = Me
                    .TabStop = True
                    ' The column offset is 1 here, so this column's tab indexes follow straight
                    ' after the last row of Judge 1.
                    .TabIndex = iCnt + (iTotal * 1)
                End With
                AddHandler txtBox2.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox2.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox2.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox2.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox2.Enter, AddressOf txtBox_GotFocus

                'Place textblock 3...
                txtBox3 = New TextBox
                Me.Controls.Add(txtBox3)
                With txtBox3
                    .Name = Trim(strValues(0)) & "_Judge3"
                    .Text = Trim(strScoreValues(2))
                    If Not slJudge3.ContainsKey(Trim(strValues(0)) & "_Judge3") Then
                        slJudge3.Add(Trim(strValues(0)) & "_Judge3", Trim(strValues(0)) & "_Judge3")
                    End If

                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge3.Location.X, (iY + 2))
                    .Width = pnJudge3.Width
                    .Height = pnJudge3.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCnt + (iTotal * 2)
                End With
                AddHandler txtBox3.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox3.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox3.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox3.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox3.Enter, AddressOf txtBox_GotFocus

                'Place textblock 4...
                txtBox4 = New TextBox
                Me.Controls.Add(txtBox4)
                With txtBox4
                    .Name = Trim(strValues(0)) & "_Judge4"
                    .Text = Trim(strScoreValues(3))
                    If Not slJudge4.ContainsKey(Trim(strValues(0)) & "_Judge4") Then
                        slJudge4.Add(Trim(strValues(0)) & "_Judge4", Trim(strValues(0)) & "_Judge4")
                    End If

                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge4.Location.X, (iY + 2))
                    .Width = pnJudge4.Width
                    .Height = pnJudge4.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCnt + (iTotal * 3)
                End With
                AddHandler txtBox4.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox4.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox4.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox4.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox4.Enter, AddressOf txtBox_GotFocus

                'Place textblock 5...
                txtBox5 = New TextBox
                Me.Controls.Add(txtBox5)
                With txtBox5
                    .Name = Trim(strValues(0)) & "_Judge5"
                    .Text = Trim(strScoreValues(4))
                    If Not slJudge5.ContainsKey(Trim(strValues(0)) & "_Judge5") Then
                        slJudge5.Add(Trim(strValues(0)) & "_Judge5", Trim(strValues(0)) & "_Judge5")
                    End If

                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge5.Location.X, (iY + 2))
                    .Width = pnJudge5.Width
                    .Height = pnJudge5.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCnt + (iTotal * 4)
                End With
                AddHandler txtBox5.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox5.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox5.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox5.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox5.Enter, AddressOf txtBox_GotFocus

                'Place textblock 6...
                txtBox6 = New TextBox
                Me.Controls.Add(txtBox6)
                With txtBox6
                    .Name = Trim(strValues(0)) & "_Judge6"
                    .Text = Trim(strScoreValues(5))
                    If Not slJudge6.ContainsKey(Trim(strValues(0)) & "_Judge6") Then
                        slJudge6.Add(Trim(strValues(0)) & "_Judge6", Trim(strValues(0)) & "_Judge6")
                    End If

                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge6.Location.X, (iY + 2))
                    .Width = pnJudge6.Width
                    .Height = pnJudge6.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCnt + (iTotal * 5)
                End With
                AddHandler txtBox6.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox6.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox6.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox6.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox6.Enter, AddressOf txtBox_GotFocus

                'Place textblock 7...
                txtBox7 = New TextBox
                Me.Controls.Add(txtBox7)
                With txtBox7
                    'Get the last textblock name for use with next/previous cell arrow keys...
                    strLastTextBoxName = Trim(strValues(0)) & "_Judge7"

                    .Name = Trim(strValues(0)) & "_Judge7"
                    ' Index 6 is the seventh delimited field, which Load filled from the Judge 7
                    ' column.
                    .Text = Trim(strScoreValues(6))
                    If Not slJudge7.ContainsKey(Trim(strValues(0)) & "_Judge7") Then
                        slJudge7.Add(Trim(strValues(0)) & "_Judge7", Trim(strValues(0)) & "_Judge7")
                    End If

                    If Trim(.Text) = "" Then .BackColor = colNoScoreColor Else .BackColor = colScoreColor

                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge7.Location.X, (iY + 2))
                    .Width = pnJudge7.Width
                    .Height = pnJudge7.Height - 4
                    .Parent = Me
                    .TabStop = True
                    ' Offset 6 makes these the highest tab indexes. The last row's Judge7 box,
                    ' which is strLastTextBoxName, ends the tab order.
                    .TabIndex = iCnt + (iTotal * 6)
                End With
                AddHandler txtBox7.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtBox7.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtBox7.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtBox7.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtBox7.Enter, AddressOf txtBox_GotFocus

                'Place textblock for score...
                Dim txtScore As New TextBox
                Me.Controls.Add(txtScore)
                With txtScore
                    ' SetScores fills this box by name; nothing in this control computes its
                    ' value.
                    .Name = Trim(strValues(0)) & "_Score"
                    ' Disabled and kept out of the tab order, so the keyboard never lands on the
                    ' score.
                    .Enabled = False
                    .Text = ""
                    .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnScore.Location.X, (iY + 2))
                    .Width = pnScore.Width - 1
                    .Height = pnScore.Height - 4
                    .Parent = Me
                    .TabStop = False
                End With

                'Insert spacer between each entry...
                If iCnt Mod 2 Then
                    ' The shading panel is created only for odd rows, matching the label shading.
                    Dim pnBack As New Panel
                    Me.Controls.Add(pnBack)
                    With pnBack
                        .BorderStyle = BorderStyle.None
                        .BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                        .Location = New Point(pnCompetitorNum.Location.X, (iY + 2))
                        ' Spans from the left edge to the right edge of the Score header, 1007
                        ' pixels with the designer layout.
                        .Width = pnScore.Location.X + pnScore.Width
                        .Height = pnScore.Height + 4
                        ' Sent behind the labels and boxes already placed on this row, so it shows
                        ' only in the gaps between them.
                        .SendToBack()
                    End With
                End If
                ' Each row advances by the header height plus 5, which is the same amount the
                ' control's Height grew at the start of the row.
                iY = iY + pnCompetitorNum.Height + 5
            End If
        Next

        'End of object placements...
    End Sub
    ''' <summary>
    ''' Re-centres the header because pnTop is anchored left and right and widens with the control.
    ''' With the designer sizes, the label lands at -1 + 1008/2 - 90/2 = 458.
    ''' </summary>
    Private Sub ucScoreCardClass_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Reset the anchor for the class header label...
        lblClassName.Location = New Point(((pnTop.Location.X + (pnTop.Width / 2)) - (lblClassName.Width / 2)), lblClassName.Location.Y)
    End Sub
    ''' <summary>
    ''' Runs before the TextBox handles a key, so the arrow keys can move between boxes instead of
    ''' moving the caret. Keys without a Case keep their normal behaviour.
    ''' </summary>
    Private Sub txtBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        '------------------------------------------------------
        ' Allow the user to traverse the textblocks using 
        ' arrow keys...
        '------------------------------------------------------
        Select Case e.KeyValue
            ' Key values 37 to 40 are Left, Up, Right and Down, and 13 is Enter.
            Case 37 'Left arrow...
                ' On the very first box there is no previous cell, so Left is ignored.
                If Not Trim(CType(sender, TextBox).Name).ToUpper = Trim(strFirstTextBoxName).ToUpper Then
                    'If CTRL is down, then replicate value to next column...
                    Try
                        ' Ctrl+Left copies a non-blank value into the cell to the left. It is
                        ' skipped on Judge1, whose previous cell belongs to the row above.
                        If My.Computer.Keyboard.CtrlKeyDown AndAlso Not Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE1") And Trim(CType(sender, TextBox).Text) <> "" Then
                            'Set next cell text to this control's text value (duplicate previous value)...
                            Try
                                ' The new text goes through txtBox_TextChanged, so it is cleaned
                                ' and its column is rechecked like a typed entry.
                                CType(Me.Controls.Item(GetPreviousCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                            Catch ex As Exception
                            End Try
                        End If

                        'Nothing more to do but go back another cell to 'the left';
                        'don't set the value of the previous cell to empty anymore,
                        'as this become tedious when leveraging fast data entry of 
                        'scores to different cells.
                        Me.Controls.Item(GetPreviousCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception
                    End Try
                End If
            ' Up moves to the previous tab index, which with the column-major tab order is the
            ' same judge's box on the row above.
            Case 38 'Up arrow...
                If Not Trim(CType(sender, TextBox).Name).ToUpper = Trim(strFirstTextBoxName).ToUpper Then
                    ' Because of the tab order, Up on a top-row box jumps to the bottom row of the
                    ' previous judge column.
                    Me.ParentForm.SelectNextControl(sender, False, True, True, True)
                End If
            ' Right on the last row's Judge7 box is ignored because there is no next cell.
            Case 39 'Right arrow...
                If Not Trim(CType(sender, TextBox).Name).ToUpper = Trim(strLastTextBoxName).ToUpper Then
                    'If CTRL is down, then replicate value to next column...
                    Try
                        ' Ctrl+Right copies a non-blank value into the cell to the right. It is
                        ' skipped on Judge7, whose next cell belongs to the row below.
                        If My.Computer.Keyboard.CtrlKeyDown AndAlso Not Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE7") And Trim(CType(sender, TextBox).Text) <> "" Then
                            'Set next cell text to this control's text value (duplicate previous value)...
                            Try
                                CType(Me.Controls.Item(GetNextCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                            Catch ex As Exception
                            End Try
                        End If

                        'Nothing more to do but go forward another cell to 'the right';
                        'don't set the value of the next cell to empty anymore,
                        'as this become tedious when leveraging fast data entry of 
                        'scores to different cells.
                        Me.Controls.Item(GetNextCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception
                    End Try
                End If
            ' Enter behaves like Down. txtBox_KeyDown then suppresses the key's normal handling.
            Case 40, 13 'Down arrow...
                If Not Trim(CType(sender, TextBox).Name).ToUpper = Trim(strLastTextBoxName).ToUpper Then
                    ' Tab moves down one row within the same judge column; on the bottom row it
                    ' goes to the top of the next judge column.
                    Me.ParentForm.SelectNextControl(sender, True, True, True, True)
                End If
        End Select
    End Sub
    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        '------------------------------------------------------
        ' Allow the user to traverse the textblocks using 
        ' arrow keys...
        '------------------------------------------------------
        If e.KeyCode = Keys.Enter Then
            ' Marking Enter handled and suppressed keeps the key out of KeyPress and away from the
            ' TextBox; movement is already done in PreviewKeyDown.
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
    ''' <summary>
    ''' First filter on typed input: digits and control characters such as Backspace pass,
    ''' everything else is dropped. Pasted text skips this check and is cleaned in
    ''' txtBox_TextChanged.
    ''' </summary>
    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        '------------------------------------------------------
        ' Allow only numeric values...
        '------------------------------------------------------
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Every change, typed, pasted or set by code, ends here. The handler cleans the value,
    ''' rechecks the judge's column and disables saving.
    ''' </summary>
    Private Sub txtBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '------------------------------------------------------
        ' Allow only numeric values...
        '------------------------------------------------------
        If Not bDisableTextChanged Then
            ' Removes every non-digit character, which covers text that did not come through
            ' KeyPress.
            Dim strNumericOnly As New Text.RegularExpressions.Regex("[^\d]")
            CType(sender, TextBox).Text = strNumericOnly.Replace(CType(sender, TextBox).Text, "")

            'Only numbers 1-16 allowed...
            If Val(Trim(CType(sender, TextBox).Text)) = 0 Then CType(sender, TextBox).Text = ""
            ' An empty or zero value becomes blank and anything above 16 becomes 16. For example,
            ' "0" becomes "" and "25" becomes "16".
            If Val(Trim(CType(sender, TextBox).Text)) > 16 Then CType(sender, TextBox).Text = "16"

            'If number starts with '0', then replace with last number entered...
            If Not CType(sender, TextBox).Text = "" And CType(sender, TextBox).Text.Length > 1 Then
                ' Strips leading zeros from values of two or more characters. "007" and "07" both
                ' become "7".
                If CInt(Trim(CType(sender, TextBox).Text)).ToString <> Trim(CType(sender, TextBox).Text) Then CType(sender, TextBox).Text = CInt(Trim(CType(sender, TextBox).Text))
            End If
        End If

        'Check scores after change...
        Try
            ' Runs even while bDisableTextChanged is set, so programmatic fills still recolour the
            ' column.
            CheckScorecardScores(CType(sender, TextBox).Name)
        Catch ex As Exception
        End Try

        'Disable the save button...
        Try
            ' Reaches the hosting form three parents up. If the control sits anywhere else, the
            ' cast fails and the exception is ignored.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards_7).btnSave.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Wired to Enter, so both keyboard and mouse arrival select the whole value, and the next
    ''' keystroke replaces it.
    ''' </summary>
    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        '------------------------------------------------------
        ' Entire text value when cursor enters...
        '------------------------------------------------------
        Try
            ' Blank boxes are left alone because there is nothing to select.
            If Not Trim(CType(sender, TextBox).Text) = "" Then
                With CType(sender, TextBox)
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the name of the box to the right, or the first box of the next row, or "" after the
    ''' last row.
    ''' </summary>
    Private Function GetNextCell(ByVal strCurrentCell As String) As String
        '------------------------------------------------------
        ' Helper function to get the next cell to the right,
        ' issued from pressing arrow keys with focus in a
        ' textblock...
        '------------------------------------------------------
        Dim strNextCell As String = ""
        ' strValues holds the ID and the column part of the name; strSplit holds the column part
        ' split around its judge number.
        Dim strValues(), strSplit() As String

        'Example textblock name "12_Judge2"...
        strValues = Split(strCurrentCell, "_")

        'If this is the last cell for this competitor, then go to 
        'the next competitor.  Otherwise, simply go to the next cell 
        'to the right...
        If strValues(1).ToUpper = "JUDGE7" Then
            'Order names of textblocks as they are sequentially...
            Dim iIndex As Integer = slTextboxPrefixOrder.Item(strValues(0))
            Dim strKey As String = ""
            Dim de As DictionaryEntry

            'Get the next textblock's prefix...
            For Each de In slTextboxPrefixOrder
                ' A linear scan for the row whose display order is one greater. For example, if
                ' the current row is order 3, the row with order 4 supplies the ID.
                If de.Value = iIndex + 1 Then
                    strKey = de.Key
                End If
            Next

            'If not the last textblock in sequence, then get the next
            'textblock's name...
            If Not Trim(strKey) = "" Then
                ' No match means this was the last row, and the function returns "".
                strNextCell = strKey & "_Judge1"
            End If
        Else
            'Increment current textblock name to the next cell to the right
            strSplit = Split(strValues(1).ToUpper, "E")
            ' "JUDGE2" splits on "E" into "JUDG" and "2", so "12_Judge2" becomes "12_Judge3". This
            ' works because "JUDGE" contains one E, just before the number.
            strNextCell = strValues(0) & "_Judge" & CInt(Val(strSplit(1))) + 1
        End If

        'Return the name of the next textblock to the right...
        Return strNextCell
    End Function
    ''' <summary>
    ''' Mirror of GetNextCell. It returns the box to the left, the last box of the previous row, or
    ''' "" before the first row.
    ''' </summary>
    Private Function GetPreviousCell(ByVal strCurrentCell As String) As String
        '------------------------------------------------------
        ' Helper function to get the next cell to the left,
        ' issued from pressing arrow keys with focus in a
        ' textblock...
        '------------------------------------------------------
        Dim strPreviousCell As String = ""
        Dim strValues(), strSplit() As String

        'Example textblock name "12_Judge4"...
        strValues = Split(strCurrentCell, "_")

        'If this is the first cell for this competitor, then go to 
        'the next competitor.  Otherwise, simply go to the next cell 
        'to the left...
        If strValues(1).ToUpper = "JUDGE1" Then
            'Order names of textblocks as they are sequentially...
            Dim iIndex As Integer = slTextboxPrefixOrder.Item(strValues(0))
            Dim strKey As String = ""
            Dim de As DictionaryEntry

            'Get the next textblock's prefix...
            For Each de In slTextboxPrefixOrder
                ' Looks for the row whose display order is one less. Row order 1 has no
                ' predecessor.
                If de.Value = iIndex - 1 Then
                    strKey = de.Key
                End If
            Next

            'If not the last textblock in sequence, then get the next
            'textblock's name...
            If Not Trim(strKey) = "" Then
                ' Wraps to the Judge7 box of the previous row, so Left on a row's first box
                ' continues from the end of the row above.
                strPreviousCell = strKey & "_Judge7"
            End If
        Else
            'Increment current textblock name to the next cell to the left
            strSplit = Split(strValues(1).ToUpper, "E")
            ' For example, "12_Judge4" becomes "12_Judge3".
            strPreviousCell = strValues(0) & "_Judge" & CInt(Val(strSplit(1))) - 1
        End If

        'Return the name of the next textblock to the left...
        Return strPreviousCell
    End Function
    ''' <summary>
    ''' Returns one entry per active competitor, keyed like slAthletes. Each value is the ID
    ''' followed by the seven trimmed judge entries, all separated by strDelim; blank entries stay
    ''' empty fields.
    ''' </summary>
    Public Function GetScores() As SortedList
        '------------------------------------------------------
        ' Parse all scores from this scorecard so that they
        ' may be saved.
        '------------------------------------------------------
        Dim slScores As New SortedList
        Dim deAthlete As DictionaryEntry
        Dim strValues() As String
        Dim strText As String

        For Each deAthlete In slAthletes
            strValues = Split(deAthlete.Value, strDelim)
            ' Must use the same 888/999 filter as Load, because excluded competitors have no boxes
            ' to read.
            If Not (Trim(strValues(2)) = "888" Or Trim(strValues(2)) = "999") Then
                strText = ""
                strText = Trim(strValues(0))
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge1"), TextBox).Text)
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge2"), TextBox).Text)
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge3"), TextBox).Text)
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge4"), TextBox).Text)
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge5"), TextBox).Text)
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge6"), TextBox).Text)
                strText = strText & strDelim & Trim(CType(Me.Controls(strValues(0) & "_Judge7"), TextBox).Text)

                ' Keys come from slAthletes and are unique, so Add cannot fail on a duplicate
                ' here.
                slScores.Add(deAthlete.Key, strText)
            End If
        Next

        Return slScores
    End Function
    ''' <summary>
    ''' slScores is keyed by competitor ID, which must match the ID prefix of the box names, and
    ''' holds each competitor's score. Scores shared by more than one competitor are shown in red.
    ''' </summary>
    Public Sub SetScores(ByVal slScores As SortedList)
        '------------------------------------------------------
        ' Place all scores into the controls on this scorecard.
        ' Show red textblocks if there is a duplicate score
        ' entered for an athlete.
        '------------------------------------------------------
        Dim slDuplicateScores As New SortedList
        ' Set of distinct positive scores seen so far; a second sighting marks the value as a
        ' duplicate.
        Dim slAllScores As New SortedList
        Dim deScore, deScoreValue As DictionaryEntry
        Dim colDupeScoreError As Color = ColorTranslator.FromHtml("#ff8d8d")
        ' Repeats of this bound are never flagged as duplicates.
        Dim iBounds As Integer = GetScoreBounds(Score.Max)

        'If this is fitness scoring, then score is much higher...
        If bFitnessScoringMode Then iBounds = iBounds + (iBounds * 2)

        'Get sort order of competitors for later display of scores...
        For Each deScoreValue In slScores
            ' Scores are compared as CInt(Val(...)) integers rather than as text. For example,
            ' scores 3, 3, 5 mark both 3s as duplicates and leave the 5 alone.
            If slAllScores.ContainsKey(CInt(Val(Trim(deScoreValue.Value)))) Then
                'If in sortedlist already, then this is a duplicate score...
                If Not slDuplicateScores.ContainsKey(CInt(Val(Trim(deScoreValue.Value)))) Then
                    'Add to duplicate score sorted list.  Do not add '16' as duplicate...
                    If CInt(Val(Trim(deScoreValue.Value))) <> iBounds Then slDuplicateScores.Add(CInt(Val(Trim(deScoreValue.Value))), CInt(Val(Trim(deScoreValue.Value))))
                End If
            Else
                'If not in sortedlist, then add...
                'Never add scores of value 0...
                If CInt(Val(Trim(deScoreValue.Value))) > 0 Then slAllScores.Add(CInt(Val(Trim(deScoreValue.Value))), CInt(Val(Trim(deScoreValue.Value))))
            End If
        Next

        'Now populate all textboxes with scores...
        For Each deScore In slScores
            ' A key with no matching score box makes the lookup fail; that entry is skipped and
            ' the loop carries on.
            Try
                'Set score value...
                CType(Me.Controls.Item(deScore.Key & "_Score"), TextBox).Text = Trim(deScore.Value)
                'Highight those that have duplicated scores...
                If slDuplicateScores.ContainsKey(CInt(Val(Trim(deScore.Value)))) Then
                    ' The same integer conversion as the first pass is used here, so the lookup
                    ' matches the duplicate keys.
                    CType(Me.Controls.Item(deScore.Key & "_Score"), TextBox).BackColor = colDupeScoreError
                Else
                    ' Color.Empty lets the box return to its default background when a value is no
                    ' longer duplicated.
                    CType(Me.Controls.Item(deScore.Key & "_Score"), TextBox).BackColor = Color.Empty
                End If
            Catch ex As Exception
            End Try
        Next deScore

        'Save the scorecard scores as transcribed...
        Try
            ' Saving goes through the hosting form, three parents up; if that cast fails the
            ' exception is ignored and nothing is saved from here.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards_7).SaveScoreCardScores(False)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills every blank judge box with "16". These edits still raise TextChanged, so each column
    ''' is rechecked and saving is disabled.
    ''' </summary>
    Public Sub SetUnplacedAthletes()
        '------------------------------------------------------
        ' Change blank scores to 16 (unplaced) as requested by
        ' statistician.
        '------------------------------------------------------
        Dim i As Integer

        'Change empty cells to 16...
        bDisableTextChanged = True
        Try
            For i = 0 To Me.Controls.Count - 1
                ' Matches only the seven judge boxes by name suffix; the score box and the labels
                ' are left untouched.
                If TypeOf Me.Controls.Item(i) Is TextBox And (Me.Controls.Item(i).Name.EndsWith("_Judge1") Or Me.Controls.Item(i).Name.EndsWith("_Judge2") Or Me.Controls.Item(i).Name.EndsWith("_Judge3") Or Me.Controls.Item(i).Name.EndsWith("_Judge4") Or Me.Controls.Item(i).Name.EndsWith("_Judge5") Or Me.Controls.Item(i).Name.EndsWith("_Judge6") Or Me.Controls.Item(i).Name.EndsWith("_Judge7")) Then
                    If Trim(CType(Me.Controls.Item(i), TextBox).Text) = "" Then CType(Me.Controls.Item(i), TextBox).Text = "16"
                End If
            Next
        Catch ex As Exception
        End Try
        ' Resetting the flag after the Try block means an exception cannot leave the text cleanup
        ' switched off.
        bDisableTextChanged = False
    End Sub
    ''' <summary>
    ''' Recolours every box in one judge's column after any change in that column. Blanks get the
    ''' no-score colour, and repeated or out-of-range values get the error colour.
    ''' </summary>
    Private Sub CheckScorecardScores(ByVal strTextboxName As String)
        '------------------------------------------------------
        ' Check scores on this particular judge's scorecard for
        ' duplicates.
        '------------------------------------------------------
        If Not Trim(strTextboxName) = "" Then
            Dim tb As TextBox = Nothing, slJudgeScores As SortedList = Nothing
            ' The box name "12_Judge3" splits into the ID and the column, and the column chooses
            ' which judge's list to scan.
            Dim strValues() As String = Split(Trim(strTextboxName), "_")

            ' Names that do not split into at least two parts, or do not name a judge column,
            ' leave slJudgeScores as Nothing, and nothing is recoloured.
            If strValues.Length >= 2 Then
                Select Case Trim(strValues(1)).ToUpper
                    Case "JUDGE1"
                        slJudgeScores = slJudge1
                    Case "JUDGE2"
                        slJudgeScores = slJudge2
                    Case "JUDGE3"
                        slJudgeScores = slJudge3
                    Case "JUDGE4"
                        slJudgeScores = slJudge4
                    Case "JUDGE5"
                        slJudgeScores = slJudge5
                    Case "JUDGE6"
                        slJudgeScores = slJudge6
                    Case "JUDGE7"
                        slJudgeScores = slJudge7
                End Select
            End If

            ' Duplicates and range errors are recorded in separate lists. A value can then be red
            ' for either reason, and the second loop needs only one lookup per box.
            If Not slJudgeScores Is Nothing Then
                Dim slScoreCheck As New SortedList
                Dim slScoreCheckDups As New SortedList
                Dim slScoreCheckErrs As New SortedList
                Dim slScoreValue, slScoreValue2 As DictionaryEntry
                Dim strScore As String

                ' First pass: record each trimmed value. The first occurrence goes into
                ' slScoreCheck; any later occurrence goes into slScoreCheckDups, unless it equals
                ' 16.
                For Each slScoreValue In slJudgeScores
                    tb = CType(Me.Controls.Item(slScoreValue.Key), TextBox)

                    'Change color back to white...
                    tb.BackColor = colScoreColor

                    Try
                        strScore = Trim(CType(Me.Controls.Item(slScoreValue.Key), TextBox).Text)
                        'Use two score checks, to note both duplicates AND errors...
                        'Add to Sortedlist each score for comparison...
                        If Not slScoreCheck.ContainsKey(strScore) Then slScoreCheck.Add(strScore, strScore) Else If Not Val(Trim(strScore)) = 16 Then If Not slScoreCheckDups.ContainsKey(strScore) Then slScoreCheckDups.Add(strScore, strScore)

                        'Check for errors...
                        If Not (Val(Trim(strScore)) = 16) And Val(Trim(strScore)) > slAthleteCheck.Count Then
                            If Not slScoreCheckErrs.ContainsKey(strScore) Then slScoreCheckErrs.Add(strScore, strScore)
                        End If
                    Catch ex As Exception
                    End Try
                Next slScoreValue

                ' Second pass colours each box. With 5 active competitors and entries 3, 3, 6, 16,
                ' 16 and blank, both 3s and the 6 turn red, the 16s stay white and the blank is
                ' the no-score colour.
                For Each slScoreValue2 In slJudgeScores
                    'Compare each textbox to the list for duplicates...
                    tb = CType(Me.Controls.Item(slScoreValue2.Key), TextBox)

                    'Change color back to white first...
                    If Not Trim(tb.Text) = "" Then
                        tb.BackColor = colScoreColor
                    Else
                        tb.BackColor = colNoScoreColor
                    End If

                    Try
                        strScore = Trim(CType(Me.Controls.Item(slScoreValue2.Key), TextBox).Text)
                        ' Blank entries are never shown as errors, even though repeated blanks
                        ' were recorded as duplicates in the first pass.
                        If Not Trim(strScore) = "" Then
                            If slScoreCheckDups.ContainsKey(strScore) Or slScoreCheckErrs.ContainsKey(strScore) Then
                                tb.BackColor = colErrorColor
                            Else
                                tb.BackColor = colScoreColor
                            End If
                        Else
                            tb.BackColor = colNoScoreColor
                        End If
                    Catch ex As Exception
                    End Try
                Next slScoreValue2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the judge boxes from the base judge columns, the ones Load reads outside overall and
    ''' pro-final modes. Each assignment passes through txtBox_TextChanged like typed input.
    ''' </summary>
    Private Sub btnCopyScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyScores.Click
        '---------------------------------------------------------------------
        ' Find matching name on judging screen, and copy all scores from 
        ' judging to scorecards by clicking this button.
        '---------------------------------------------------------------------

        If bProFinalMode And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") Then
            ' Nothing changes unless the user answers Yes.
            If MessageBox.Show("Copy all scores from 'Judging' scores?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                Dim deAthleteScoresByJudge As DictionaryEntry
                Dim strValues() As String
                Dim cmScore As New OleDb.OleDbCommand
                Dim readScores As OleDb.OleDbDataReader
                ' Fixed at seven, matching the seven judge boxes per row.
                Dim iNumJudges As Integer = 7
                Dim iCnt As Integer

                ' The connection is checked once, and a single command is reused for every
                ' competitor.
                modOleDb.OleDbCheckConnection()
                cmScore.Connection = frmMain.cnEventFile

                ' Walks every competitor, including 888/999 ones. Those have no boxes, so their
                ' assignments throw and are skipped by the inner Catch.
                For Each deAthleteScoresByJudge In slAthletes
                    strValues = Split(deAthleteScoresByJudge.Value, strDelim)

                    'Get scores for this athlete...
                    cmScore.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(Trim(strValues(0)), True)
                    readScores = cmScore.ExecuteReader

                    Do While readScores.Read
                        ' Judge number n reads the column "ValroDex_Judge" plus n and writes the
                        ' box "<ID>_Judge" plus n. A null column converts to "" and leaves the box
                        ' blank.
                        For iCnt = 1 To iNumJudges
                            Try
                                'Find the current cell...
                                CType(Me.Controls(strValues(0) & "_Judge" & iCnt), TextBox).Text = readScores("ValroDex_Judge" & iCnt).ToString
                            Catch ex As Exception
                            End Try
                        Next
                    Loop
                    ' Closed before the next ExecuteReader on the same command, so each
                    ' competitor's query starts with no reader open.
                    readScores.Close()
                Next

                'Clean up...
                cmScore = Nothing
            End If
        End If
    End Sub
End Class
