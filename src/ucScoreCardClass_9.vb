Imports System.Data.OleDb
Imports System.Text.RegularExpressions

''' <summary>
''' Grid of placement boxes built entirely at load time. Each shown athlete gets one row with nine
''' judge TextBoxes named "&lt;ID&gt;_Judge1" to "&lt;ID&gt;_Judge9" and a disabled
''' "&lt;ID&gt;_Score" box. Every method finds boxes again by those names in Me.Controls, so
''' changing the naming pattern breaks navigation, GetScores, SetScores, the column check and the
''' copy button together.
''' </summary>
Public Class ucScoreCardClass_9

    ''' <summary>
    ''' Set before the control loads. It is shown in the header with the counted athlete total
    ''' appended, and its trimmed upper-case ending decides whether the copy button is offered.
    ''' </summary>
    Public strClassName As String = ""
    ''' <summary>
    ''' Must be assigned before Load, which reads its Count. Each value holds fields split by
    ''' strDelim: index 0 is the registration ID used in the query and in control names, 1 is the
    ''' displayed name, and 2 is a code. Entries whose code is "888" or "999" get no row. The key is
    ''' displayed as the competitor number; in overall mode it is split on "|" and the second part
    ''' is shown.
    ''' </summary>
    Public slAthletes As SortedList = Nothing
    ''' <summary>
    ''' Loads the Overall judge columns and shows the part of each key after "|" instead of the
    ''' whole key.
    ''' </summary>
    Public bOverallMode As Boolean = False
    ''' <summary>
    ''' Also loads the Overall judge columns. With a class name ending in "MEN'S BODYBUILDING -
    ''' OPEN" it shows the copy button, which overwrites the boxes with the plain judge columns.
    ''' </summary>
    Public bProFinalMode As Boolean = False
    ''' <summary>
    ''' Together with iFitnessScoringRound this picks the _R2 columns at load. In SetScores it
    ''' triples the maximum, so a tie at that combined maximum is not flagged.
    ''' </summary>
    Public bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' Only the value 2 changes which columns load; any other round reads the plain judge columns.
    ''' </summary>
    Public iFitnessScoringRound As Integer = 1

    ''' <summary>
    ''' Field separator used in slAthletes values, in the score list built from the database, and in
    ''' the strings GetScores returns.
    ''' </summary>
    Private strDelim As String = Chr(25)
    ''' <summary>
    ''' Maps each shown ID to the y position of its row. SortedList.Add throws on a repeated ID, so
    ''' shown athletes need distinct IDs.
    ''' </summary>
    Private slIDs As New SortedList
    ''' <summary>
    ''' Top of the next row to lay out. It starts under the header panels and grows by one row
    ''' height per shown athlete.
    ''' </summary>
    Private iY As Double = 0

    ''' <summary>
    ''' Background for a judge box with no placement.
    ''' </summary>
    Private colNoScoreColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ffdbdb")
    Private colScoreColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ffffff")
    ''' <summary>
    ''' Background for placements that repeat within a judge column or exceed the counted athlete
    ''' total.
    ''' </summary>
    Private colErrorColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ff8d8d")

    ''' <summary>
    ''' Judge1 box of the first shown row; Left and Up do nothing there.
    ''' </summary>
    Private strFirstTextBoxName As String = ""
    ''' <summary>
    ''' Ends as the Judge9 box of the last shown row, because each row overwrites it. Right, Down
    ''' and Enter do nothing there.
    ''' </summary>
    Private strLastTextBoxName As String = ""

    ''' <summary>
    ''' Maps each ID to its 1-based row position in display order. GetNextCell and GetPreviousCell
    ''' use it to wrap between rows even when athlete numbers have gaps.
    ''' </summary>
    Private slTextboxPrefixOrder As New SortedList

    ''' <summary>
    ''' Last position handed out in slTextboxPrefixOrder.
    ''' </summary>
    Private iTextBoxIndex As Integer = 0

    ''' <summary>
    ''' When True, TextChanged skips its digit cleanup and clamping but still runs the column check
    ''' and disables Save. SetUnplacedAthletes sets it around its bulk fill.
    ''' </summary>
    Private bDisableTextChanged As Boolean = False
    ''' <summary>
    ''' Holds one entry per athlete whose code is not "888" or "999". Only its Count is used: as the
    ''' number of rows, as the TabIndex stride per column, and as the upper bound for a valid
    ''' placement.
    ''' </summary>
    Private slAthleteCheck As New SortedList

    ''' <summary>
    ''' Each slJudgeN holds the names of column N's boxes, so CheckScorecardScores can compare every
    ''' value in one judge's column.
    ''' </summary>
    Private slJudge1 As New SortedList
    Private slJudge2 As New SortedList
    Private slJudge3 As New SortedList
    Private slJudge4 As New SortedList
    Private slJudge5 As New SortedList
    Private slJudge6 As New SortedList
    Private slJudge7 As New SortedList
    Private slJudge8 As New SortedList
    Private slJudge9 As New SortedList

    ''' <summary>
    ''' Builds the grid once. It counts the shown athletes, then for each slAthletes entry reads the
    ''' saved placements and, if the entry is shown, adds a row of labels and boxes. Handlers are
    ''' attached only after each box's Text is set, so loaded values are not cleaned, not checked
    ''' for duplicates, and do not disable Save.
    ''' </summary>
    Private Sub ucScoreCardClass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Center the Class Name label
        With lblClassName
            ' Centres horizontally: pnTop at x -1 with width 1156 and a label width of 90 gives -1
            ' + 578 - 45 = 532.
            .Location = New Point(CInt(pnTop.Location.X + (pnTop.Width / 2) - (.Width) / 2), .Location.Y)
        End With

        ' With the designer's header at y 28 and height 23, the first row starts at 56.
        iY = pnCompetitorNum.Location.Y + pnCompetitorNum.Height + 5


        Dim iAthleteCounter As Integer = 0
        ' Starts as all entries and is replaced by the counted total once the first pass finishes.
        Dim iAthleteCount As Integer = slAthletes.Count
        Dim strScoreList As String = ""

        iAthleteCounter = 0
        ' This first pass only counts. It must finish before rows are built, because each box's
        ' TabIndex uses the total.
        For Each l1 As DictionaryEntry In slAthletes

            iAthleteCounter += 1

            Dim strTempParts() As String = Split(CStr(l1.Value), strDelim)

            If (Trim(strTempParts(2)) <> "888") And (Trim(strTempParts(2)) <> "999") Then
                slAthleteCheck.Add(iAthleteCounter, iAthleteCounter)
            End If
        Next

        ' From here iAthleteCount excludes "888" and "999" entries, matching the number of rows
        ' actually built.
        iAthleteCount = slAthleteCheck.Count

        ' Added athlete count in parentheses after the score card class name
        lblClassName.Text = strClassName & " (" & slAthleteCheck.Count & ")"

        ' The click handler re-checks this same condition before doing anything.
        If bProFinalMode = True And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") = True Then
            btnCopyScores.Visible = True
        End If

        iAthleteCounter = 0

        ' This second pass queries every entry, including ones that get no row, and builds rows
        ' only for counted ones.
        For Each l2 As DictionaryEntry In slAthletes

            Dim strParts() As String = Split(CStr(l2.Value), strDelim)

            ' Reset per athlete so each row gets only its own placements.
            strScoreList = ""

            Try
                Dim cmdGetScores As New OleDbCommand
                OleDbCheckConnection()
                cmdGetScores.Connection = frmMain.cnEventFile
                ' Reads one registration row by ID. The ID goes through MSAccessSafe before being
                ' placed in the SQL text.
                cmdGetScores.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strParts(0), True)

                Dim rdScores As OleDbDataReader = cmdGetScores.ExecuteReader

                ' Each branch appends nine values separated by eight delimiters and writes nothing
                ' for a null column. A later Split therefore yields indexes 0 to 8 for judges 1 to
                ' 9, with empty strings for missing placements.
                While rdScores.Read
                    ' Overall columns take precedence over fitness round 2 whenever overall or pro
                    ' final mode is on.
                    If bOverallMode = True Or bProFinalMode = True Then
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge1")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge1").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge2")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge3")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge3").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge4")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge4").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge5")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge5").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge6")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge6").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge7")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge7").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge8")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge8").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Overall_Judge9")) Then strScoreList &= rdScores.Item("ValroDex_Overall_Judge9").ToString
                    ElseIf bFitnessScoringMode = True And iFitnessScoringRound = 2 Then
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge1_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge1_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge2_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge2_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge3_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge3_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge4_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge4_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge5_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge5_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge6_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge6_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge7_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge7_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge8_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge8_R2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge9_R2")) Then strScoreList &= rdScores.Item("ValroDex_Judge9_R2").ToString
                    Else
                        ' Default branch: the plain judge columns, also used for fitness rounds
                        ' other than 2.
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge1")) Then strScoreList &= rdScores.Item("ValroDex_Judge1").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge2")) Then strScoreList &= rdScores.Item("ValroDex_Judge2").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge3")) Then strScoreList &= rdScores.Item("ValroDex_Judge3").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge4")) Then strScoreList &= rdScores.Item("ValroDex_Judge4").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge5")) Then strScoreList &= rdScores.Item("ValroDex_Judge5").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge6")) Then strScoreList &= rdScores.Item("ValroDex_Judge6").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge7")) Then strScoreList &= rdScores.Item("ValroDex_Judge7").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge8")) Then strScoreList &= rdScores.Item("ValroDex_Judge8").ToString
                        strScoreList &= strDelim
                        If Not IsDBNull(rdScores.Item("ValroDex_Judge9")) Then strScoreList &= rdScores.Item("ValroDex_Judge9").ToString
                    End If
                End While
                rdScores.Close()
                cmdGetScores = Nothing
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Rows are built only for counted athletes. Here iAthleteCounter numbers shown rows,
            ' so it agrees with the first pass for TabIndex and striping.
            If (Trim(strParts(2)) <> "888") And (Trim(strParts(2)) <> "999") Then
                iAthleteCounter += 1
                ' Indexes 0 to 8 map to judges 1 to 9.
                Dim strScores() As String = Split(strScoreList, strDelim)
                If UBound(strScores) < 8 Then ReDim Preserve strScores(8)

                ' Grows the control by one row height per shown athlete on top of its designer
                ' height: 23 + 5 = 28 with the designer sizes.
                Me.Height += (pnCompetitorNum.Height + 5)


                ' Keep track of the next y-axis for each workout 
                slIDs.Add(Trim(strParts(0)), iY)

                ' Athlete # number 
                Dim lblNum As New Label
                Me.Controls.Add(lblNum)
                With lblNum
                    ' Every control in the row is named "<ID>_<part>"; the other methods look
                    ' controls up by these names.
                    .Name = Trim(strParts(0)) & "_Num"

                    If bOverallMode = True Then
                        ' Overall keys hold two parts separated by "|", and the second part is
                        ' shown.
                        Dim strNames() As String = Split(CType(l2.Key, String), "|")

                        ' Show overall # instead of athlete #
                        .Text = Trim(strNames(1))
                    Else
                        .Text = Trim(CType(l2.Key, String))
                    End If
                    ' Tag keeps the number before the optional conversion below.
                    .Tag = .Text

                    ' Account for Athlete Numbers From One
                    If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                        ' Applied only when the event setting AthleteNumsFromOne is "1"; the label
                        ' then shows GetAthleteNumFromOne's result while Tag keeps the original.
                        .Text = GetAthleteNumFromOne(.Text)
                    End If

                    .AutoSize = True

                    ' Centres the number under its header panel, 5 below the row top.
                    .Location = New Point(CInt(pnCompetitorNum.Location.X + (pnCompetitorNum.Width / 2) - (.Width) / 2), iY + 5)

                    .Font = New System.Drawing.Font(.Font.FontFamily, .Font.Size, Drawing.FontStyle.Bold)
                    .Parent = Me

                    ' Odd rows (1st, 3rd, and so on) get the stripe colour so the label matches
                    ' the stripe panel behind it.
                    If iAthleteCounter Mod 2 <> 0 Then
                        .BackColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)
                    End If
                End With

                ' Athlete name
                Dim lblName As New Label
                Me.Controls.Add(lblName)
                With lblName
                    .Name = Trim(strParts(0)) & "_Name"
                    ' The displayed name comes from field 1 of the entry.
                    .Text = Trim(strParts(1))

                    .AutoSize = True

                    .Location = New Point(CInt(pnName.Location.X + (pnName.Width / 2) - (.Width) / 2), iY + 5)

                    .Parent = Me

                    If iAthleteCounter Mod 2 <> 0 Then
                        .BackColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)
                    End If
                End With


                ' Judge 1
                Dim txtJudge1 As New TextBox
                Me.Controls.Add(txtJudge1)
                With txtJudge1

                    ' Only the first shown row sets this.
                    If Trim(strFirstTextBoxName) = "" Then
                        strFirstTextBoxName = Trim(strParts(0)) & "_Judge1"
                    End If

                    ' Account for non sequential athlete numbers... seeded contest can have one table with athlete numbers up to 20 for example
                    ' with only 12 athletes... we need to handle the arrow keys when the table is in athlete # order...
                    If slTextboxPrefixOrder.ContainsKey(Trim(strParts(0))) = False Then
                        ' Each ID gets the next position once, in the order slAthletes yields
                        ' entries: IDs 20, 3 and 7 arriving in that order get 1, 2 and 3.
                        iTextBoxIndex += 1

                        slTextboxPrefixOrder.Add(Trim(strParts(0)), iTextBoxIndex)
                    End If

                    .Name = Trim(strParts(0)) & "_Judge1"
                    ' Loaded text is not cleaned, because TextChanged is attached only after this
                    ' block.
                    .Text = Trim(strScores(0))
                    ' Registers the box in its judge column's list for CheckScorecardScores.
                    If slJudge1.ContainsKey(Trim(strParts(0)) & "_Judge1") = False Then
                        slJudge1.Add(Trim(strParts(0)) & "_Judge1", Trim(strParts(0)) & "_Judge1")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    ' Each box lines up under its header panel, 2 below the row top and 4 shorter
                    ' than the header.
                    .Location = New Point(pnJudge1.Location.X, CInt(iY + 2))
                    .Width = pnJudge1.Width
                    .Height = CInt(pnJudge1.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    ' Tab order runs down a column, then moves to the next column. With 3 shown
                    ' athletes the Judge1 boxes get 1 to 3, the Judge2 boxes 4 to 6, and so on up
                    ' to Judge9 at 25 to 27. That is why Up, Down and Enter move by Tab.
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 0))

                End With
                ' The same five handlers serve every judge box; they identify the box only through
                ' sender and its name.
                AddHandler txtJudge1.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge1.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge1.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge1.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge1.Enter, AddressOf txtBox_GotFocus

                ' Judge 2
                Dim txtJudge2 As New TextBox
                Me.Controls.Add(txtJudge2)
                With txtJudge2
                    .Name = Trim(strParts(0)) & "_Judge2"
                    .Text = Trim(strScores(1))
                    If slJudge2.ContainsKey(Trim(strParts(0)) & "_Judge2") = False Then
                        slJudge2.Add(Trim(strParts(0)) & "_Judge2", Trim(strParts(0)) & "_Judge2")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge2.Location.X, CInt(iY + 2))
                    .Width = pnJudge2.Width
                    .Height = CInt(pnJudge2.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 1))

                End With
                AddHandler txtJudge2.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge2.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge2.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge2.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge2.Enter, AddressOf txtBox_GotFocus

                ' Judge 3
                Dim txtJudge3 As New TextBox
                Me.Controls.Add(txtJudge3)
                With txtJudge3
                    .Name = Trim(strParts(0)) & "_Judge3"
                    .Text = Trim(strScores(2))
                    If slJudge3.ContainsKey(Trim(strParts(0)) & "_Judge3") = False Then
                        slJudge3.Add(Trim(strParts(0)) & "_Judge3", Trim(strParts(0)) & "_Judge3")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge3.Location.X, CInt(iY + 2))
                    .Width = pnJudge3.Width
                    .Height = CInt(pnJudge3.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 2))

                End With
                AddHandler txtJudge3.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge3.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge3.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge3.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge3.Enter, AddressOf txtBox_GotFocus
                ' Judge 4
                Dim txtJudge4 As New TextBox
                Me.Controls.Add(txtJudge4)
                With txtJudge4
                    .Name = Trim(strParts(0)) & "_Judge4"
                    .Text = Trim(strScores(3))
                    If slJudge4.ContainsKey(Trim(strParts(0)) & "_Judge4") = False Then
                        slJudge4.Add(Trim(strParts(0)) & "_Judge4", Trim(strParts(0)) & "_Judge4")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge4.Location.X, CInt(iY + 2))
                    .Width = pnJudge4.Width
                    .Height = CInt(pnJudge4.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 3))

                End With
                AddHandler txtJudge4.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge4.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge4.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge4.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge4.Enter, AddressOf txtBox_GotFocus
                ' Judge 5 
                Dim txtJudge5 As New TextBox
                Me.Controls.Add(txtJudge5)
                With txtJudge5
                    .Name = Trim(strParts(0)) & "_Judge5"
                    .Text = Trim(strScores(4))
                    If slJudge5.ContainsKey(Trim(strParts(0)) & "_Judge5") = False Then
                        slJudge5.Add(Trim(strParts(0)) & "_Judge5", Trim(strParts(0)) & "_Judge5")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge5.Location.X, CInt(iY + 2))
                    .Width = pnJudge5.Width
                    .Height = CInt(pnJudge5.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 4))

                End With
                AddHandler txtJudge5.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge5.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge5.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge5.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge5.Enter, AddressOf txtBox_GotFocus
                ' Judge 6
                Dim txtJudge6 As New TextBox
                Me.Controls.Add(txtJudge6)
                With txtJudge6
                    .Name = Trim(strParts(0)) & "_Judge6"
                    .Text = Trim(strScores(5))
                    If slJudge6.ContainsKey(Trim(strParts(0)) & "_Judge6") = False Then
                        slJudge6.Add(Trim(strParts(0)) & "_Judge6", Trim(strParts(0)) & "_Judge6")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge6.Location.X, CInt(iY + 2))
                    .Width = pnJudge6.Width
                    .Height = CInt(pnJudge6.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 5))

                End With
                AddHandler txtJudge6.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge6.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge6.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge6.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge6.Enter, AddressOf txtBox_GotFocus
                ' Judge 7
                Dim txtJudge7 As New TextBox
                Me.Controls.Add(txtJudge7)
                With txtJudge7
                    ' Overwritten again by Judge8 and Judge9 below, so only the last assignment
                    ' counts.
                    strLastTextBoxName = Trim(strParts(0)) & "_Judge7"

                    .Name = Trim(strParts(0)) & "_Judge7"
                    .Text = Trim(strScores(6))
                    If slJudge7.ContainsKey(Trim(strParts(0)) & "_Judge7") = False Then
                        slJudge7.Add(Trim(strParts(0)) & "_Judge7", Trim(strParts(0)) & "_Judge7")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge7.Location.X, CInt(iY + 2))
                    .Width = pnJudge7.Width
                    .Height = CInt(pnJudge7.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 6))

                End With
                AddHandler txtJudge7.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge7.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge7.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge7.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge7.Enter, AddressOf txtBox_GotFocus
                ' Judge 8
                Dim txtJudge8 As New TextBox
                Me.Controls.Add(txtJudge8)
                With txtJudge8
                    strLastTextBoxName = Trim(strParts(0)) & "_Judge8"

                    .Name = Trim(strParts(0)) & "_Judge8"
                    .Text = Trim(strScores(7))
                    If slJudge8.ContainsKey(Trim(strParts(0)) & "_Judge8") = False Then
                        slJudge8.Add(Trim(strParts(0)) & "_Judge8", Trim(strParts(0)) & "_Judge8")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge8.Location.X, CInt(iY + 2))
                    .Width = pnJudge8.Width
                    .Height = CInt(pnJudge8.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 7))

                End With
                AddHandler txtJudge8.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge8.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge8.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge8.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge8.Enter, AddressOf txtBox_GotFocus
                ' Judge 9
                Dim txtJudge9 As New TextBox
                Me.Controls.Add(txtJudge9)
                With txtJudge9
                    strLastTextBoxName = Trim(strParts(0)) & "_Judge9"

                    .Name = Trim(strParts(0)) & "_Judge9"
                    .Text = Trim(strScores(8))
                    If slJudge9.ContainsKey(Trim(strParts(0)) & "_Judge9") = False Then
                        slJudge9.Add(Trim(strParts(0)) & "_Judge9", Trim(strParts(0)) & "_Judge9")
                    End If
                    ' If no score is entered show a light red background...
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnJudge9.Location.X, CInt(iY + 2))
                    .Width = pnJudge9.Width
                    .Height = CInt(pnJudge9.Height - 4)
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = CInt(iAthleteCounter + (iAthleteCount * 8))

                End With
                AddHandler txtJudge9.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txtJudge9.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txtJudge9.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txtJudge9.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txtJudge9.Enter, AddressOf txtBox_GotFocus
                ' Score
                Dim txtScore As New TextBox
                Me.Controls.Add(txtScore)
                With txtScore
                    .Name = Trim(strParts(0)) & "_Score"
                    ' Disabled and out of the tab order; only SetScores writes to it.
                    .Enabled = False
                    .Text = ""
                    .Font = New System.Drawing.Font(.Font.FontFamily, .Font.Size, Drawing.FontStyle.Bold)
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(pnScore.Location.X, CInt(iY + 2))
                    .Width = pnScore.Width - 1
                    .Height = CInt(pnScore.Height - 4)
                    .Parent = Me
                    .TabStop = False
                End With

                ' Stripe panel for odd rows, spanning from the number column to the right edge of
                ' the score column. SendToBack keeps it behind the row's labels and boxes.
                If iAthleteCounter Mod 2 <> 0 Then
                    ' Add a lined backgroud 
                    Dim pnLine As New Panel
                    Me.Controls.Add(pnLine)

                    With pnLine
                        .BorderStyle = BorderStyle.None
                        .BackColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)
                        .Location = New Point(pnCompetitorNum.Location.X, CInt(iY + 2))
                        .Width = pnScore.Location.X + pnScore.Width
                        .Height = CInt(pnScore.Height + 4)
                        .SendToBack()
                    End With
                End If

                ' Moves to the next row's top by the same height the control grew above.
                iY += (pnCompetitorNum.Height + 5)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Re-centres the header label with the same formula Load uses whenever the control is resized.
    ''' </summary>
    Private Sub ucScoreCardClass_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        With lblClassName
            .Location = New Point(CInt(pnTop.Location.X + (pnTop.Width / 2) - (.Width) / 2), .Location.Y)
        End With
    End Sub

    ''' <summary>
    ''' Arrow navigation. Left and Right move along the row through GetPreviousCell and GetNextCell,
    ''' wrapping to the neighbouring row. Up, Down and Enter act as Shift+Tab or Tab, which walks
    ''' down the column because of the TabIndex layout. With Ctrl held, Left and Right first copy the
    ''' current value into the target box, which runs that box's TextChanged.
    ''' </summary>
    Private Sub txtBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        ' Control + left
        ' Control + right
        ' Enter + down
        ' Up

        Select Case e.KeyValue
            Case Keys.Left
                ' Nothing happens at the very first box.
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then
                    Try
                        ' A Ctrl copy is skipped from a Judge1 box, so a value never crosses into
                        ' the previous row's Judge9, and it is skipped when the box is blank.
                        ' Focus still moves in both cases.
                        If My.Computer.Keyboard.CtrlKeyDown = True Then
                            ' Copy to the left only if judge 1 is not part of the name and the cell has a value
                            If Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE1") = False And Trim(CType(sender, TextBox).Text) <> "" Then
                                Try
                                    CType(Me.Controls.Item(GetPreviousCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' If left arrow...
                        Me.Controls.Item(GetPreviousCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception

                    End Try
                End If
            Case Keys.Up
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then
                    ' Shift+Tab goes to the previous TabIndex: the box above, or the bottom box of
                    ' the previous column when at the top of a column.
                    Me.ParentForm.SelectNextControl(sender, False, True, True, True)
                End If
            Case Keys.Right
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then
                    Try
                        ' Mirrors the Left rule: no Ctrl copy from a Judge9 box or from a blank
                        ' box.
                        If My.Computer.Keyboard.CtrlKeyDown = True Then
                            ' Copy to the right only if judge 9 is not part of the name and the cell has a value
                            If Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE9") = False And Trim(CType(sender, TextBox).Text) <> "" Then
                                Try
                                    CType(Me.Controls.Item(GetNextCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' If right arrow...
                        Me.Controls.Item(GetNextCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception

                    End Try
                End If
            Case Keys.Down, Keys.Enter
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then
                    ' Enter is treated like Down; txtBox_KeyDown then swallows the Enter key
                    ' itself.
                    Me.ParentForm.SelectNextControl(sender, True, True, True, True)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Suppressing the key press keeps KeyPress from seeing Enter; the move has already been
    ''' started by PreviewKeyDown.
    ''' </summary>
    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks any typed character that is neither numeric nor a control character such as
    ''' Backspace. Pasted text is handled later by TextChanged.
    ''' </summary>
    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If Char.IsNumber(e.KeyChar) = False Then
            If Char.IsControl(e.KeyChar) = False Then
                e.Handled = True
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Normalises each edit, then re-checks the box's judge column and disables Save on the
    ''' enclosing form.
    ''' </summary>
    Private Sub txtBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Only allow numbers
        If bDisableTextChanged = False Then
            ' Strips every non-digit, which also cleans pasted text.
            With New Regex("[^\d]")
                CType(sender, TextBox).Text = .Replace(CType(sender, TextBox).Text, "")
            End With

            ' Zero becomes blank, so "0" or "00" clears the box.
            If Val(Trim(CType(sender, TextBox).Text)) = 0 Then
                CType(sender, TextBox).Text = ""
            End If

            ' Values above 16 are clamped, so "25" becomes "16".
            If Val(Trim(CType(sender, TextBox).Text)) > 16 Then
                CType(sender, TextBox).Text = "16"
            End If

            ' Drops leading zeros on entries longer than one character: "007" passes the checks
            ' above with Val 7, and CInt turns the text into "7". Each Text assignment re-enters
            ' this handler with the already cleaned value.
            If CType(sender, TextBox).Text <> "" And CType(sender, TextBox).Text.Length > 1 Then
                If CInt(Trim(CType(sender, TextBox).Text)).ToString <> Trim(CType(sender, TextBox).Text) Then
                    CType(sender, TextBox).Text = CStr(CInt(Trim(CType(sender, TextBox).Text)))
                End If
            End If
        End If

        ' Look for duplicates
        Try
            ' Runs even when bDisableTextChanged is set.
            CheckScorecardScores(CType(sender, TextBox).Name)
        Catch ex As Exception

        End Try

        Try
            ' Works only when the control sits three Parent levels below a frmJudgesScorecards_9;
            ' otherwise the cast fails and the error is ignored.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards_9).btnSave.Enabled = False
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Attached to Enter. It selects all of a filled box so typing replaces the placement instead
    ''' of appending to it.
    ''' </summary>
    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Trim(CType(sender, TextBox).Text) <> "" Then
                ' Enable Highlighting
                With CType(sender, TextBox)
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the name of the box to the right. "12_Judge3" splits into "12" and "JUDGE3";
    ''' splitting that on "E" gives "JUDG" and "3", so the result is "12_Judge4". From Judge9 it
    ''' looks up the row position and returns the next row's Judge1, or "" when there is no later
    ''' row.
    ''' </summary>
    Private Function GetNextCell(ByVal strCurrentCell As String) As String
        GetNextCell = "" ' when not a number be sure to tab to the next control...
        Dim strTemp() As String = Split(strCurrentCell, "_")
        If strTemp(1).ToUpper = "JUDGE9" Then
            Dim iPrefixOrder As Integer = CInt(slTextboxPrefixOrder.Item(strTemp(0)))
            Dim strNextPrefix As String = ""

            For Each l1 As DictionaryEntry In slTextboxPrefixOrder
                ' Scans every entry for the position one higher; the comparison is late-bound
                ' against the stored Integer.
                If l1.Value = iPrefixOrder + 1 Then
                    strNextPrefix = CStr(l1.Key)
                End If
            Next

            If Trim(strNextPrefix) <> "" Then
                GetNextCell = strNextPrefix & "_Judge1"
            Else
                'No Next prefix...
            End If
        Else
            Dim strJudge() As String = Split(strTemp(1).ToUpper, "E")
            GetNextCell = strTemp(0) & "_Judge" & CInt(Val(strJudge(1))) + 1
        End If

    End Function

    ''' <summary>
    ''' Mirror of GetNextCell: "12_Judge3" gives "12_Judge2". From Judge1 it returns the previous
    ''' row's Judge9, or "" on the first row.
    ''' </summary>
    Private Function GetPreviousCell(ByVal strCurrentCell As String) As String
        GetPreviousCell = ""
        Dim strTemp() As String = Split(strCurrentCell, "_")
        If strTemp(1).ToUpper = "JUDGE1" Then
            Dim iPrefixOrder As Integer = CInt(slTextboxPrefixOrder.Item(strTemp(0)))
            Dim strPreviousPrefix As String = ""

            For Each l1 As DictionaryEntry In slTextboxPrefixOrder
                If l1.Value = iPrefixOrder - 1 Then
                    strPreviousPrefix = CStr(l1.Key)
                End If
            Next

            If Trim(strPreviousPrefix) <> "" Then
                GetPreviousCell = strPreviousPrefix & "_Judge9"
            Else
                'No Previous prefix...
            End If
        Else
            Dim strJudge() As String = Split(strTemp(1).ToUpper, "E")
            GetPreviousCell = strTemp(0) & "_Judge" & CInt(Val(strJudge(1))) - 1
        End If

    End Function

    ''' <summary>
    ''' Reads the judge boxes back out. For each counted athlete, under the same key as in
    ''' slAthletes, it stores the ID followed by the nine trimmed placements, all joined by
    ''' strDelim, with blanks kept empty. There is no Try here, so a missing box raises to the
    ''' caller.
    ''' </summary>
    Public Function GetScores() As SortedList
        Dim slScores As New SortedList

        For Each l1 As DictionaryEntry In slAthletes
            Dim strAthleteParts() As String = Split(CStr(l1.Value), strDelim)
            ' Same filter as Load, so every key reaching the lookups below has boxes.
            If (Trim(strAthleteParts(2)) <> "888") And (Trim(strAthleteParts(2)) <> "999") Then

                Dim strText As String = ""

                strText = Trim(strAthleteParts(0))
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge1"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge2"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge3"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge4"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge5"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge6"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge7"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge8"), TextBox).Text)
                strText &= strDelim & Trim(CType(Me.Controls.Item(strAthleteParts(0) & "_Judge9"), TextBox).Text)

                slScores.Add(l1.Key, strText)
            End If
        Next

        Return slScores
    End Function

    ''' <summary>
    ''' Shows computed results. slScores maps each athlete ID to its result. The first pass collects
    ''' positive values and marks any value seen again as tied, unless it equals the maximum. The
    ''' second pass writes each result into "&lt;ID&gt;_Score" and paints tied results red. With
    ''' results 3, 5, 3, 0, 0, both 3s are flagged; 0 never enters slDupCheckList, so repeated zeros
    ''' are not flagged.
    ''' </summary>
    Public Sub SetScores(ByVal slScores As SortedList)
        Dim slDupCheckList As New SortedList

        ' Build two lists
        ' Any scores with values > 0 seen for the first time go in slDupCheckList
        ' Any scores already in slDupCheckList are duplicates and go in slLowScoresAllowed (unless they are the max score)
        Dim slLowScoresAllowed As New SortedList


        Dim bLightRedColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#ff8d8d")
        ' Ties at exactly this value are never flagged.
        Dim iMaxScore As Integer = GetScoreBounds(Score.Max)

        If bFitnessScoringMode = True Then
            ' Fitness mode multiplies the bound by three, so a bound of 10 becomes 30.
            iMaxScore += iMaxScore * 2 ' Rounds 1,2,3
        End If

        For Each l1 As DictionaryEntry In slScores
            ' Results are compared as whole numbers after Val and CInt, so "3" and "3.0" count as
            ' the same.
            If slDupCheckList.ContainsKey(CInt(Val(Trim(CType(l1.Value, String))))) = True Then
                ' Score already in list...
                If slLowScoresAllowed.ContainsKey(CInt(Val(Trim(CType(l1.Value, String))))) = False Then
                    If CInt(Val(Trim(CType(l1.Value, String)))) <> iMaxScore Then
                        slLowScoresAllowed.Add(CInt(Val(Trim(CType(l1.Value, String)))), CInt(Val(Trim(CType(l1.Value, String)))))
                    End If
                End If
            Else
                If CInt(Val(Trim(CType(l1.Value, String)))) > 0 Then
                    ' Score has a value...
                    slDupCheckList.Add(CInt(Val(Trim(CType(l1.Value, String)))), CInt(Val(Trim(CType(l1.Value, String)))))
                End If
            End If

        Next

        For Each l1 As DictionaryEntry In slScores
            Try
                ' Set Score text
                CType(Me.Controls.Item(l1.Key & "_Score"), TextBox).Text = Trim(CType(l1.Value, String))

                ' Every row holding a tied value is painted, not only the later ones, because the
                ' tie set is complete before this loop runs.
                If slLowScoresAllowed.ContainsKey(CInt(Val(Trim(CType(l1.Value, String))))) = True Then
                    ' Highlight Red...
                    CType(Me.Controls.Item(l1.Key & "_Score"), TextBox).BackColor = bLightRedColor
                Else
                    ' Color.Empty lets the box fall back to its default background.
                    CType(Me.Controls.Item(l1.Key & "_Score"), TextBox).BackColor = Drawing.Color.Empty
                End If
            Catch ex As Exception

            End Try

        Next

        ' Save changes...
        Try
            ' Passes False to SaveScoreCardScores on the enclosing form; any failure, including a
            ' different parent chain, is ignored.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards_9).SaveScoreCardScores(False)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills every blank judge box with "16". The flag skips TextChanged's cleanup, but each
    ''' assignment still runs the column check and disables Save. Because 16 is exempt from both the
    ''' duplicate and the range test, the filled boxes are not flagged. The flag is cleared after
    ''' the loop even if it throws, since the Try catches everything.
    ''' </summary>
    Public Sub SetUnplacedAthletes()
        bDisableTextChanged = True

        Try
            For i As Integer = 0 To Me.Controls.Count - 1
                ' Names are matched by exact, case-sensitive suffix, so the "_Score" boxes are
                ' left alone.
                If TypeOf (Me.Controls(i)) Is TextBox _
                    And (Me.Controls(i).Name.EndsWith("_Judge1") _
                    Or Me.Controls(i).Name.EndsWith("_Judge2") _
                    Or Me.Controls(i).Name.EndsWith("_Judge3") _
                    Or Me.Controls(i).Name.EndsWith("_Judge4") _
                    Or Me.Controls(i).Name.EndsWith("_Judge5") _
                    Or Me.Controls(i).Name.EndsWith("_Judge6") _
                    Or Me.Controls(i).Name.EndsWith("_Judge7") _
                    Or Me.Controls(i).Name.EndsWith("_Judge8") _
                    Or Me.Controls(i).Name.EndsWith("_Judge9")) Then

                    ' Only blanks change; existing placements stay as they are.
                    If Trim(CType(Me.Controls(i), TextBox).Text) = "" Then
                        CType(Me.Controls(i), TextBox).Text = "16"
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        bDisableTextChanged = False
    End Sub

    ''' <summary>
    ''' Recolours one whole judge column after any change in it. The first pass gathers the distinct
    ''' values and notes values that repeat or exceed the counted athlete total, exempting 16 from
    ''' both. The second pass paints blanks light red, those noted values error red, and the rest
    ''' white. With 5 counted athletes and a column of 2, 2, 7, 16, 16 and a blank, both 2s and the
    ''' 7 turn error red, both 16s stay white, and the blank is light red.
    ''' </summary>
    Private Sub CheckScorecardScores(ByVal strTextboxName As String)

        ' Check for duplicate scores within the same judge 
        '  then assign a 'good score' color to score boxes 
        '  or 'error color' to duplicate score boxes
        If Trim(strTextboxName) <> "" Then
            Dim slJudgeList As SortedList = Nothing
            Dim tbTextBox As TextBox = Nothing
            Dim strText() As String
            Dim slDupScores As SortedList
            Dim slPlaceholderScores As SortedList
            Dim slTooManyAthletes As SortedList

            strText = Split(Trim(strTextboxName), "_")

            If strText.Length >= 2 Then
                ' The part after "_" picks the column. A name that matches no case leaves
                ' slJudgeList as Nothing, and nothing is recoloured.
                Select Case Trim(strText(1)).ToUpper
                    Case "JUDGE1"
                        slJudgeList = slJudge1
                    Case "JUDGE2"
                        slJudgeList = slJudge2
                    Case "JUDGE3"
                        slJudgeList = slJudge3
                    Case "JUDGE4"
                        slJudgeList = slJudge4
                    Case "JUDGE5"
                        slJudgeList = slJudge5
                    Case "JUDGE6"
                        slJudgeList = slJudge6
                    Case "JUDGE7"
                        slJudgeList = slJudge7
                    Case "JUDGE8"
                        slJudgeList = slJudge8
                    Case "JUDGE9"
                        slJudgeList = slJudge9
                End Select
            End If

            If slJudgeList Is Nothing = False Then
                slDupScores = New SortedList
                slPlaceholderScores = New SortedList
                slTooManyAthletes = New SortedList


                ' Set up dup scores...
                For Each de As DictionaryEntry In slJudgeList
                    tbTextBox = CType(Me.Controls.Item(de.Key), TextBox)
                    tbTextBox.BackColor = colScoreColor

                    Try
                        Dim strScore As String = Trim(CType(Me.Controls.Item(de.Key), TextBox).Text)

                        ' Values are compared as trimmed text.
                        If slDupScores.ContainsKey(strScore) = False Then
                            slDupScores.Add(strScore, strScore)
                        Else
                            ' Repeated blanks also land in slPlaceholderScores, but the second
                            ' pass never marks blank boxes as errors.
                            If Val(Trim(strScore)) <> 16 Then
                                If slPlaceholderScores.ContainsKey(strScore) = False Then
                                    slPlaceholderScores.Add(strScore, strScore)
                                End If
                            End If
                        End If

                        ' MAX number of athlete scores is the top x
                        ' i.e top 7 will only be first 7 placements
                        If (Not (Val(Trim(strScore)) = 16)) And Val(Trim(strScore)) > slAthleteCheck.Count Then
                            ' Val of a blank is 0, so blanks never count as out of range.
                            If slTooManyAthletes.ContainsKey(strScore) = False Then
                                slTooManyAthletes.Add(strScore, strScore)
                            End If
                        End If

                    Catch ex As Exception

                    End Try

                Next

                ' This second pass runs after all values are known, so every copy of a repeated
                ' value is marked, not just the later ones.
                For Each de As DictionaryEntry In slJudgeList
                    tbTextBox = CType(Me.Controls.Item(de.Key), TextBox)

                    If Trim(tbTextBox.Text) <> "" Then
                        tbTextBox.BackColor = colScoreColor
                    Else
                        tbTextBox.BackColor = colNoScoreColor
                    End If

                    Try
                        Dim strScore As String = Trim(CType(Me.Controls.Item(de.Key), TextBox).Text)
                        If Trim(strScore) <> "" Then
                            If slPlaceholderScores.ContainsKey(strScore) Or slTooManyAthletes.ContainsKey(strScore) Then
                                tbTextBox.BackColor = colErrorColor
                            Else
                                tbTextBox.BackColor = colScoreColor
                            End If
                        Else
                            tbTextBox.BackColor = colNoScoreColor
                        End If
                    Catch ex As Exception

                    End Try

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, overwrites the nine boxes of every slAthletes entry with the
    ''' plain judge columns from its registration row. Each assignment goes through TextChanged, so
    ''' values are cleaned, the column is rechecked and Save is disabled. Entries without boxes,
    ''' such as those with codes "888" or "999", fail inside the per-box Try and are skipped.
    ''' </summary>
    Private Sub btnCopyScores_Click(sender As System.Object, e As System.EventArgs) Handles btnCopyScores.Click

        If bProFinalMode = True And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") = True Then
            If MessageBox.Show("Copy all scores from 'Judging' scores?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Run through list of athletes on scorecard
                ' Get scores for judging and move to spreadsheet level

                Dim cmd As New OleDbCommand
                ' One pass per judge column, 1 to 9.
                Dim iSheets As Integer = 9
                Dim rdScores As OleDbDataReader

                OleDbCheckConnection()
                cmd.Connection = frmMain.cnEventFile

                For Each l1 As DictionaryEntry In slAthletes
                    Dim strParts() As String = Split(CType(l1.Value, String), strDelim)

                    cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(Trim(strParts(0)), True)
                    rdScores = cmd.ExecuteReader

                    While rdScores.Read
                        For i As Integer = 1 To iSheets
                            Try
                                ' A null column yields an empty string, which clears that box.
                                CType(Me.Controls(strParts(0) & "_Judge" & CStr(i)), TextBox).Text = rdScores.Item("ValroDex_Judge" & CStr(i)).ToString
                            Catch ex As Exception

                            End Try
                        Next
                    End While

                    ' The reader is closed before the next athlete's ExecuteReader on the same
                    ' command and connection.
                    rdScores.Close()

                Next

                cmd = Nothing
            End If
        End If
    End Sub
End Class
