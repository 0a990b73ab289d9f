Imports System.Text.RegularExpressions
''' <summary>
''' Score grid for one class. The host sets the public fields before the control loads, and Load
''' builds one row of labels and textboxes per included athlete. The textbox handlers keep entries
''' numeric and colour each judge column. GetScores and SetScores exchange results with the hosting
''' form, which the code reaches as Parent.Parent.Parent cast to frmJudgesScorecards_11.
''' </summary>
Public Class ucScoreCardClass_11

    ''' <summary>
    ''' Shown in the header together with the included-athlete count. Its upper-cased ending also
    ''' decides whether the copy button is offered in pro final mode.
    ''' </summary>
    Public strClassName As String = ""
    ''' <summary>
    ''' Must be assigned before Load runs, because Load enumerates it without a null check. Rows
    ''' appear in the list's key order, and each key is the competitor number shown (split on "|" in
    ''' overall mode). Each value holds strDelim-separated fields: the registration ID first, the
    ''' name second, and the number checked for exclusion third.
    ''' </summary>
    Public slAthletes As SortedList = Nothing
    ''' <summary>
    ''' Overall and pro final modes both load the Overall_Judge columns; overall mode also changes
    ''' how the number label is read from the key.
    ''' </summary>
    Public bOverallMode As Boolean = False
    Public bProFinalMode As Boolean = False
    ''' <summary>
    ''' Only round 2 of fitness scoring switches Load to the _R2 columns; fitness mode also triples
    ''' the bound used by SetScores.
    ''' </summary>
    Public bFitnessScoringMode As Boolean = False
    Public iFitnessScoringRound As Integer = 1

    ''' <summary>
    ''' Field separator for slAthletes values, the loaded judge columns and the strings GetScores
    ''' returns, so callers must split on the same character.
    ''' </summary>
    Private strDelim As String = ChrW(25)
    ''' <summary>
    ''' Maps each included athlete ID to the top Y of its row. Add throws if an ID repeats, so IDs
    ''' in slAthletes must be unique.
    ''' </summary>
    Private slIDs As New SortedList

    ''' <summary>
    ''' Top edge of the next row to be built. It starts just under the header panels and grows by
    ''' one row height plus 5 pixels per included athlete.
    ''' </summary>
    Private iY As Double = 0

    ''' <summary>
    ''' Blank judge boxes use colNoScoreColor, accepted placings colScoreColor, and duplicate or
    ''' out-of-range placings colErrorColor.
    ''' </summary>
    Private colNoScoreColor As Color = ColorTranslator.FromHtml("#ffdbdb")
    Private colScoreColor As Color = ColorTranslator.FromHtml("#ffffff")
    Private colErrorColor As Color = ColorTranslator.FromHtml("#ff8d8d")

    ''' <summary>
    ''' First and last cells of the grid. Arrow and Return navigation stops at these, so focus never
    ''' runs past either end.
    ''' </summary>
    Private strFirstTextBoxName As String = ""
    Private strLastTextBoxName As String = ""
    ''' <summary>
    ''' Maps athlete ID to its 1-based row position, so GetNextCell and GetPreviousCell can find the
    ''' neighbouring row when moving across a row boundary.
    ''' </summary>
    Private slTextboxPrefixOrder As New SortedList
    Private iTextBoxIndex As Integer = 0

    ''' <summary>
    ''' Set only while SetUnplacedAthletes fills blanks, so its "16" values skip the digit clean-up
    ''' in txtBox_TextChanged.
    ''' </summary>
    Private bDisableTextChanged As Boolean = False

    ''' <summary>
    ''' Only its Count is read: the number of athletes whose number is not 888 or 999. That count
    ''' sets the header total, the tab-order stride and the highest placing allowed in a column.
    ''' </summary>
    Private slAthleteCheck As New SortedList

    ''' <summary>
    ''' Each judge's set holds the names of that judge's textboxes, one per row, so
    ''' CheckScorecardScores can re-check a whole column after any edit in it.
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
    Private slJudge10 As New SortedList
    Private slJudge11 As New SortedList

    ''' <summary>
    ''' Builds the grid in two passes. The first pass counts included athletes so tab indexes can be
    ''' laid out column by column. The second pass reads each athlete's stored placings and adds
    ''' that row's controls.
    ''' </summary>
    Private Sub ucScoreCardClass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Align the class name.
        With Me.lblClassName
            ' Centres the label in pnTop. With the designer sizes, -1 + 1304/2 - 90/2 gives 606;
            ' Point takes integers, so the Double result is rounded.
            .Location = New Point((Me.pnTop.Location.X + Me.pnTop.Width / 2) - (.Width / 2), .Location.Y)
        End With

        ' With the designer layout this is 28 + 23 + 5 = 56, so the first row starts 5 pixels
        ' below the header panels.
        iY = Me.pnCompetitorNum.Location.Y + Me.pnCompetitorNum.Height + 5

        Dim iAthleteCount As Integer = 0
        ' Overwritten after the first loop; until then it counts every entry, including excluded
        ' ones.
        Dim iRowCount As Integer = Me.slAthletes.Count

        Dim strData As String = ""

        iAthleteCount = 0
        ' First pass. The key stored is the position among all entries, but nothing reads it
        ' beyond the Count.
        For Each de As DictionaryEntry In Me.slAthletes

            iAthleteCount += 1

            ' ID|FirstName|Number|Event
            Dim strSplit() As String = Split(de.Value, strDelim)

            ' Both loops and GetScores must apply this same exclusion test; otherwise the row
            ' count, tab stride and too-high limit would disagree with the rows built.
            If Trim(strSplit(2)) <> "888" And Trim(strSplit(2)) <> "999" Then
                slAthleteCheck.Add(iAthleteCount, iAthleteCount)
            End If

        Next

        ' Fixes the tab-order stride before any textbox is created, so every row's indexes are
        ' spaced by the final included count.
        iRowCount = slAthleteCheck.Count

        Me.lblClassName.Text = strClassName & " (" & slAthleteCheck.Count & ")"

        ' The copy button is shown only in pro final mode, for a class whose name ends with this
        ' text; the click handler repeats the same test.
        If bProFinalMode = True And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") Then
            Me.btnCopyScores.Visible = True
        End If

        iAthleteCount = 0
        ' Second pass. Here iAthleteCount counts included athletes only, giving the 1-based row
        ' number used for tab order and row shading.
        For Each de As DictionaryEntry In Me.slAthletes

            Dim strSplit() As String = Split(de.Value, strDelim)

            ' Reset per athlete so a failed or empty query leaves no values from the previous
            ' athlete.
            strData = ""

            Try

                ' One query per athlete by registration ID; the ID passes through MSAccessSafe
                ' before it is joined into the SQL text.
                Dim cmd As New OleDb.OleDbCommand
                ' Called before the shared frmMain.cnEventFile connection is used for the reader.
                OleDbCheckConnection()
                cmd.Connection = frmMain.cnEventFile
                cmd.CommandText = "SELECT * FROM [MW_Registrations] " & _
                                "WHERE [ID] = " & MSAccessSafe(strSplit(0), True)
                Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
                While dr.Read
                    ' Chooses which eleven columns to load: overall or pro final first, then
                    ' fitness round 2, else the base judge columns. Each branch writes eleven
                    ' values joined by ten delimiters, leaving a DBNull column as an empty field.
                    If bOverallMode = True Or bProFinalMode = True Then
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge1")) Then strData &= dr.Item("ValroDex_Overall_Judge1").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge2")) Then strData &= dr.Item("ValroDex_Overall_Judge2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge3")) Then strData &= dr.Item("ValroDex_Overall_Judge3").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge4")) Then strData &= dr.Item("ValroDex_Overall_Judge4").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge5")) Then strData &= dr.Item("ValroDex_Overall_Judge5").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge6")) Then strData &= dr.Item("ValroDex_Overall_Judge6").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge7")) Then strData &= dr.Item("ValroDex_Overall_Judge7").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge8")) Then strData &= dr.Item("ValroDex_Overall_Judge8").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge9")) Then strData &= dr.Item("ValroDex_Overall_Judge9").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge10")) Then strData &= dr.Item("ValroDex_Overall_Judge10").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Overall_Judge11")) Then strData &= dr.Item("ValroDex_Overall_Judge11").ToString
                    ElseIf bFitnessScoringMode = True And iFitnessScoringRound = 2 Then
                        If Not IsDBNull(dr.Item("ValroDex_Judge1_R2")) Then strData &= dr.Item("ValroDex_Judge1_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge2_R2")) Then strData &= dr.Item("ValroDex_Judge2_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge3_R2")) Then strData &= dr.Item("ValroDex_Judge3_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge4_R2")) Then strData &= dr.Item("ValroDex_Judge4_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge5_R2")) Then strData &= dr.Item("ValroDex_Judge5_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge6_R2")) Then strData &= dr.Item("ValroDex_Judge6_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge7_R2")) Then strData &= dr.Item("ValroDex_Judge7_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge8_R2")) Then strData &= dr.Item("ValroDex_Judge8_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge9_R2")) Then strData &= dr.Item("ValroDex_Judge9_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge10_R2")) Then strData &= dr.Item("ValroDex_Judge10_R2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge11_R2")) Then strData &= dr.Item("ValroDex_Judge11_R2").ToString
                    Else
                        If Not IsDBNull(dr.Item("ValroDex_Judge1")) Then strData &= dr.Item("ValroDex_Judge1").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge2")) Then strData &= dr.Item("ValroDex_Judge2").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge3")) Then strData &= dr.Item("ValroDex_Judge3").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge4")) Then strData &= dr.Item("ValroDex_Judge4").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge5")) Then strData &= dr.Item("ValroDex_Judge5").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge6")) Then strData &= dr.Item("ValroDex_Judge6").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge7")) Then strData &= dr.Item("ValroDex_Judge7").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge8")) Then strData &= dr.Item("ValroDex_Judge8").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge9")) Then strData &= dr.Item("ValroDex_Judge9").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge10")) Then strData &= dr.Item("ValroDex_Judge10").ToString
                        strData &= strDelim
                        If Not IsDBNull(dr.Item("ValroDex_Judge11")) Then strData &= dr.Item("ValroDex_Judge11").ToString
                    End If
                End While
                ' Closes the reader before the next athlete's query uses the same connection.
                dr.Close()
                cmd = Nothing
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Excluded athletes still had their placings read, but they get no row, no controls
            ' and no entry in the judge sets.
            If Trim(strSplit(2)) <> "888" And Trim(strSplit(2)) <> "999" Then

                iAthleteCount += 1

                ' Expects eleven fields, one per judge: index 0 is judge 1 and index 10 is judge
                ' 11.
                Dim strJudgeScores() As String = Split(strData, strDelim)
                If UBound(strJudgeScores) < 10 Then ReDim Preserve strJudgeScores(10)

                ' Grows the control by one row height plus 5 pixels, matching the iY step, so
                ' every row stays inside it. From the designer height of 76, three rows give 76 +
                ' 3 × 28 = 160.
                Me.Height = Me.Height + Me.pnCompetitorNum.Height + 5

                slIDs.Add(Trim(strSplit(0)), iY)

                ' Athlete number label.
                Dim lblNum As New Label
                Me.Controls.Add(lblNum)
                With lblNum
                    ' The number label, name label and every textbox are named with the ID plus a
                    ' suffix. All later lookups go through Me.Controls by these names.
                    .Name = Trim(strSplit(0)) & "_Num"
                    ' In overall mode the key carries a "|"-separated prefix, and only its second
                    ' part is shown.
                    If bOverallMode Then
                        Dim strSplit2() As String = Split(de.Key, "|")
                        .Text = Trim(strSplit2(1))
                    Else
                        .Text = Trim(de.Key)
                    End If
                    ' Tag keeps the raw number from the key before any renumbering below.
                    .Tag = .Text
                    ' When the event setting AthleteNumsFromOne is "1", the shown number comes
                    ' from modCommon.GetAthleteNumFromOne instead of the key.
                    If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                        .Text = modCommon.GetAthleteNumFromOne(.Text)
                    End If
                    .AutoSize = True
                    ' Centred under the Competitor # header using the label's auto-sized width; as
                    ' with the class name, the Double result is rounded into the Point.
                    .Location = New Point((Me.pnCompetitorNum.Location.X + Me.pnCompetitorNum.Width / 2) - (.Width / 2), iY + 5)
                    .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    .Parent = Me
                    ' Odd rows (1, 3, 5 ...) get the shaded background so the label matches the
                    ' panel added at the end of the row.
                    If iAthleteCount Mod 2 <> 0 Then
                        .BackColor = Drawing.Color.FromKnownColor(KnownColor.ControlLight)
                    End If
                End With

                ' Athlete name label.
                Dim lblName As New Label
                Me.Controls.Add(lblName)
                With lblName
                    .Name = Trim(strSplit(0)) & "_Name"
                    .Text = Trim(strSplit(1))
                    .AutoSize = True
                    ' Centred under the Name header the same way as the number label.
                    .Location = New Point((Me.pnName.Location.X + Me.pnName.Width / 2) - (.Width / 2), iY + 5)
                    .Parent = Me
                    If iAthleteCount Mod 2 <> 0 Then
                        .BackColor = Drawing.Color.FromKnownColor(KnownColor.ControlLight)
                    End If
                End With

                ' Judge #1 textbox.
                Dim txt1 As New TextBox
                Me.Controls.Add(txt1)
                With txt1
                    ' If the textbox name isn't set yet, set textboxes from top to bottom of the group/ddivision.
                    ' This is beneficial when wanting to set tabbing to go down the column when entering scores.
                    If Trim(strFirstTextBoxName) = "" Then
                        strFirstTextBoxName = Trim(strSplit(0)) & "_Judge1"
                    End If
                    ' Rows are numbered 1, 2, 3 in creation order, which is slAthletes key order
                    ' for included athletes. A repeated ID keeps its first position.
                    If Not slTextboxPrefixOrder.ContainsKey(Trim(strSplit(0))) Then
                        iTextBoxIndex += 1
                        slTextboxPrefixOrder.Add(Trim(strSplit(0)), iTextBoxIndex)
                    End If
                    .Name = Trim(strSplit(0)) & "_Judge1"
                    ' Text is set before the handlers are attached, so loading stored values does
                    ' not trigger clean-up, validation or the save-button reset.
                    .Text = Trim(strJudgeScores(0))
                    ' Registers this box in judge 1's column set; the ContainsKey guard stops a
                    ' repeated name from throwing here.
                    If Not slJudge1.ContainsKey(Trim(strSplit(0)) & "_Judge1") Then slJudge1.Add(Trim(strSplit(0)) & "_Judge1", Trim(strSplit(0)) & "_Judge1")
                    ' Blank stored placings start with the no-score colour, so missing entries
                    ' stand out before any edit.
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    ' Aligned under the judge header panel, 2 pixels below the row top and 4
                    ' pixels shorter than the header, so it sits inside the 28-pixel row step.
                    .Location = New Point(Me.pnJudge1.Location.X, iY + 2)
                    .Width = Me.pnJudge1.Width
                    .Height = Me.pnJudge1.Height - 4
                    .Parent = Me
                    .TabStop = True
                    ' Column-major tab order: index = row + rows × (judge − 1). With 5 rows, row 2
                    ' of judge 3 gets 2 + 5 × 2 = 12, so Tab runs down one judge's column and then
                    ' jumps to the top of the next column.
                    .TabIndex = iAthleteCount + (iRowCount * 0)
                End With
                ' Every judge box shares these same five handlers; the Score box gets none.
                AddHandler txt1.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt1.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt1.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt1.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt1.Enter, AddressOf txtBox_GotFocus

                ' Judge #2 textbox.
                Dim txt2 As New TextBox
                Me.Controls.Add(txt2)
                With txt2
                    .Name = Trim(strSplit(0)) & "_Judge2"
                    ' Index 1 of the split is judge 2; each later judge box reads the next index.
                    .Text = Trim(strJudgeScores(1))
                    If Not slJudge2.ContainsKey(Trim(strSplit(0)) & "_Judge2") Then slJudge2.Add(Trim(strSplit(0)) & "_Judge2", Trim(strSplit(0)) & "_Judge2")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge2.Location.X, iY + 2)
                    .Width = Me.pnJudge2.Width
                    .Height = Me.pnJudge2.Height - 4
                    .Parent = Me
                    .TabStop = True
                    ' Offset by one full row count, so judge 2's column follows all of judge 1's
                    ' column in tab order.
                    .TabIndex = iAthleteCount + (iRowCount * 1)
                End With
                AddHandler txt2.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt2.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt2.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt2.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt2.Enter, AddressOf txtBox_GotFocus

                ' Judge #3 textbox.
                Dim txt3 As New TextBox
                Me.Controls.Add(txt3)
                With txt3
                    .Name = Trim(strSplit(0)) & "_Judge3"
                    .Text = Trim(strJudgeScores(2))
                    If Not slJudge3.ContainsKey(Trim(strSplit(0)) & "_Judge3") Then slJudge3.Add(Trim(strSplit(0)) & "_Judge3", Trim(strSplit(0)) & "_Judge3")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge3.Location.X, iY + 2)
                    .Width = Me.pnJudge3.Width
                    .Height = Me.pnJudge3.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 2)
                End With
                AddHandler txt3.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt3.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt3.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt3.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt3.Enter, AddressOf txtBox_GotFocus

                ' Judge #4 textbox.
                Dim txt4 As New TextBox
                Me.Controls.Add(txt4)
                With txt4
                    .Name = Trim(strSplit(0)) & "_Judge4"
                    .Text = Trim(strJudgeScores(3))
                    If Not slJudge4.ContainsKey(Trim(strSplit(0)) & "_Judge4") Then slJudge4.Add(Trim(strSplit(0)) & "_Judge4", Trim(strSplit(0)) & "_Judge4")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge4.Location.X, iY + 2)
                    .Width = Me.pnJudge4.Width
                    .Height = Me.pnJudge4.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 3)
                End With
                AddHandler txt4.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt4.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt4.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt4.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt4.Enter, AddressOf txtBox_GotFocus

                ' Judge #5 textbox.
                Dim txt5 As New TextBox
                Me.Controls.Add(txt5)
                With txt5
                    .Name = Trim(strSplit(0)) & "_Judge5"
                    .Text = Trim(strJudgeScores(4))
                    If Not slJudge5.ContainsKey(Trim(strSplit(0)) & "_Judge5") Then slJudge5.Add(Trim(strSplit(0)) & "_Judge5", Trim(strSplit(0)) & "_Judge5")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge5.Location.X, iY + 2)
                    .Width = Me.pnJudge5.Width
                    .Height = Me.pnJudge5.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 4)
                End With
                AddHandler txt5.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt5.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt5.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt5.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt5.Enter, AddressOf txtBox_GotFocus

                ' Judge #6 textbox.
                Dim txt6 As New TextBox
                Me.Controls.Add(txt6)
                With txt6
                    .Name = Trim(strSplit(0)) & "_Judge6"
                    .Text = Trim(strJudgeScores(5))
                    If Not slJudge6.ContainsKey(Trim(strSplit(0)) & "_Judge6") Then slJudge6.Add(Trim(strSplit(0)) & "_Judge6", Trim(strSplit(0)) & "_Judge6")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge6.Location.X, iY + 2)
                    .Width = Me.pnJudge6.Width
                    .Height = Me.pnJudge6.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 5)
                End With
                AddHandler txt6.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt6.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt6.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt6.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt6.Enter, AddressOf txtBox_GotFocus

                ' Judge #7 textbox.
                Dim txt7 As New TextBox
                Me.Controls.Add(txt7)
                With txt7
                    ' strLastTextBoxName is overwritten by each of judges 7 to 11. Only the last
                    ' assignment, the final row's judge 11 name, survives the loop.
                    strLastTextBoxName = Trim(strSplit(0)) & "_Judge7"
                    .Name = Trim(strSplit(0)) & "_Judge7"
                    .Text = Trim(strJudgeScores(6))
                    If Not slJudge7.ContainsKey(Trim(strSplit(0)) & "_Judge7") Then slJudge7.Add(Trim(strSplit(0)) & "_Judge7", Trim(strSplit(0)) & "_Judge7")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge7.Location.X, iY + 2)
                    .Width = Me.pnJudge7.Width
                    .Height = Me.pnJudge7.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 6)
                End With
                AddHandler txt7.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt7.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt7.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt7.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt7.Enter, AddressOf txtBox_GotFocus

                ' Judge #8 textbox.
                Dim txt8 As New TextBox
                Me.Controls.Add(txt8)
                With txt8
                    strLastTextBoxName = Trim(strSplit(0)) & "_Judge8"
                    .Name = Trim(strSplit(0)) & "_Judge8"
                    .Text = Trim(strJudgeScores(7))
                    If Not slJudge8.ContainsKey(Trim(strSplit(0)) & "_Judge8") Then slJudge8.Add(Trim(strSplit(0)) & "_Judge8", Trim(strSplit(0)) & "_Judge8")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge8.Location.X, iY + 2)
                    .Width = Me.pnJudge8.Width
                    .Height = Me.pnJudge8.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 7)
                End With
                AddHandler txt8.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt8.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt8.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt8.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt8.Enter, AddressOf txtBox_GotFocus

                ' Judge #9 textbox.
                Dim txt9 As New TextBox
                Me.Controls.Add(txt9)
                With txt9
                    strLastTextBoxName = Trim(strSplit(0)) & "_Judge9"
                    .Name = Trim(strSplit(0)) & "_Judge9"
                    .Text = Trim(strJudgeScores(8))
                    If Not slJudge9.ContainsKey(Trim(strSplit(0)) & "_Judge9") Then slJudge9.Add(Trim(strSplit(0)) & "_Judge9", Trim(strSplit(0)) & "_Judge9")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge9.Location.X, iY + 2)
                    .Width = Me.pnJudge9.Width
                    .Height = Me.pnJudge9.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 8)
                End With
                AddHandler txt9.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt9.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt9.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt9.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt9.Enter, AddressOf txtBox_GotFocus

                ' Judge #10 textbox.
                Dim txt10 As New TextBox
                Me.Controls.Add(txt10)
                With txt10
                    strLastTextBoxName = Trim(strSplit(0)) & "_Judge10"
                    .Name = Trim(strSplit(0)) & "_Judge10"
                    .Text = Trim(strJudgeScores(9))
                    If Not slJudge10.ContainsKey(Trim(strSplit(0)) & "_Judge10") Then slJudge10.Add(Trim(strSplit(0)) & "_Judge10", Trim(strSplit(0)) & "_Judge10")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge10.Location.X, iY + 2)
                    .Width = Me.pnJudge10.Width
                    .Height = Me.pnJudge10.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 9)
                End With
                AddHandler txt10.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt10.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt10.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt10.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt10.Enter, AddressOf txtBox_GotFocus

                ' Judge #11 textbox.
                Dim txt11 As New TextBox
                Me.Controls.Add(txt11)
                With txt11
                    ' After the loop this holds the last row's judge 11 box, the point where
                    ' Right, Down and Return stop.
                    strLastTextBoxName = Trim(strSplit(0)) & "_Judge11"
                    .Name = Trim(strSplit(0)) & "_Judge11"
                    .Text = Trim(strJudgeScores(10))
                    If Not slJudge11.ContainsKey(Trim(strSplit(0)) & "_Judge11") Then slJudge11.Add(Trim(strSplit(0)) & "_Judge11", Trim(strSplit(0)) & "_Judge11")
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnJudge11.Location.X, iY + 2)
                    .Width = Me.pnJudge11.Width
                    .Height = Me.pnJudge11.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iAthleteCount + (iRowCount * 10)
                End With
                AddHandler txt11.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler txt11.KeyDown, AddressOf txtBox_KeyDown
                AddHandler txt11.KeyPress, AddressOf txtBox_KeyPress
                AddHandler txt11.TextChanged, AddressOf txtBox_TextChanged
                AddHandler txt11.Enter, AddressOf txtBox_GotFocus

                ' Score
                Dim txtScore As New TextBox
                Me.Controls.Add(txtScore)
                With txtScore
                    ' Result box. It is disabled so it is never tabbed into or typed in, and only
                    ' SetScores fills it, finding it by this name.
                    .Name = Trim(strSplit(0)) & "_Score"
                    .Enabled = False
                    .Text = ""
                    .Font = New System.Drawing.Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    .TextAlign = HorizontalAlignment.Center
                    .Location = New Point(Me.pnScore.Location.X, iY + 2)
                    .Width = Me.pnScore.Width - 1
                    .Height = Me.pnScore.Height - 4
                    .Parent = Me
                    .TabStop = False
                End With

                ' For odd rows, a shaded panel spans from the number column to the right edge of
                ' the score column (1228 + 75 = 1303 with the designer sizes).
                If iAthleteCount Mod 2 <> 0 Then
                    ' Create an alternate row-colored panel to allow for easier judging viewing of rows.
                    Dim pnAlterColorBack As New Panel
                    Me.Controls.Add(pnAlterColorBack)
                    With pnAlterColorBack
                        .BorderStyle = System.Windows.Forms.BorderStyle.None
                        .BackColor = Drawing.Color.FromKnownColor(KnownColor.ControlLight)
                        .Location = New Point(Me.pnCompetitorNum.Location.X, iY + 2)
                        .Width = Me.pnScore.Location.X + Me.pnScore.Width
                        .Height = Me.pnScore.Height + 4
                        ' Sent behind the row's labels and textboxes so it only shows as the row
                        ' background.
                        .SendToBack()
                    End With
                End If

                ' Advances by 23 + 5 = 28 pixels, the same step used to grow the control height.
                iY += Me.pnCompetitorNum.Height + 5

            End If

        Next

    End Sub

#Region "Textbox Functions"

    ''' <summary>
    ''' Re-centres the class name whenever the control resizes. This is needed because pnTop
    ''' stretches with its left and right anchors while the label has no anchor.
    ''' </summary>
    Private Sub ucScoreCardClass_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Align the class name.
        With Me.lblClassName
            .Location = New Point((Me.pnTop.Location.X + Me.pnTop.Width / 2) - (.Width / 2), .Location.Y)
        End With
    End Sub

    ''' <summary>
    ''' Up, Down and Return follow the tab order, so they move within one judge's column. Left and
    ''' Right use GetPreviousCell and GetNextCell, so they move within a row and wrap to the
    ''' neighbouring row.
    ''' </summary>
    Private Sub txtBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        Select Case e.KeyValue
            Case 37 ' Left
                ' Does nothing on the grid's first cell, so Left never looks for a cell before the
                ' first row.
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then

                    Try
                        ' Ctrl+Left copies a non-blank value into the cell to the left before
                        ' moving there. It is skipped in a judge 1 box, so a value never crosses
                        ' into the previous row's judge 11.
                        If My.Computer.Keyboard.CtrlKeyDown Then
                            If Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE1") = False And Trim(CType(sender, TextBox).Text) <> "" Then
                                Try
                                    ' Setting Text on the target raises its TextChanged, so the
                                    ' copied value is cleaned and its column re-checked like typed
                                    ' input.
                                    CType(Me.Controls.Item(GetPreviousCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        ' For a row's judge 1 box this lands on the previous row's judge 11 box.
                        Controls(GetPreviousCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception
                    End Try
                End If
            ' Shift+Tab steps back one tab index: the same judge on the row above, or the bottom
            ' of the previous judge's column when at the top of a column.
            Case 38 ' Up
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then Me.ParentForm.SelectNextControl(sender, False, True, True, True)
            Case 39 ' Right
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then
                    Try
                        If My.Computer.Keyboard.CtrlKeyDown Then
                            ' Mirror of Ctrl+Left: a non-blank value is copied to the right,
                            ' except from a judge 11 box.
                            If Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE11") = False And Trim(CType(sender, TextBox).Text) <> "" Then
                                Try
                                    CType(Me.Controls.Item(GetNextCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        ' From judge 11 this focuses the next row's judge 1. The last-cell test
                        ' above keeps the final row, which has no next row, from reaching here.
                        Me.Controls.Item(GetNextCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception
                    End Try
                End If
            ' Return and Down advance one tab index, which is the same judge on the next row.
            ' KeyDown below suppresses Return so the box does not also process it.
            Case 13, 40 ' Return, Down
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then Me.ParentForm.SelectNextControl(sender, True, True, True, True)
        End Select

    End Sub

    ''' <summary>
    ''' Suppresses Enter so the textbox does not act on it; the move itself comes from
    ''' PreviewKeyDown.
    ''' </summary>
    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts only digit and control characters, so Backspace, Ctrl+C and Ctrl+V still work.
    ''' Pasted text is not filtered here, which is why TextChanged strips non-digits again.
    ''' </summary>
    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Char.IsNumber(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Normalises the entry to a whole placing from 1 to 16, or blank. It then re-checks the edited
    ''' judge's column and disables the host form's Save button after every change, including
    ''' changes made with clean-up switched off.
    ''' </summary>
    Private Sub txtBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not bDisableTextChanged Then

            'Remove all non-number values
            Dim pattern As New Regex("[^\d]")
            ' Also removes characters that Char.IsNumber lets through but \d does not match, such
            ' as fractions. Each assignment that changes the text raises TextChanged again, and
            ' the nested call finds the text already clean.
            CType(sender, TextBox).Text = pattern.Replace(CType(sender, TextBox).Text, "")
            ' Zero becomes blank, so "0" or "00" leave the box empty.
            If Val(Trim(CType(sender, TextBox).Text)) = 0 Then
                CType(sender, TextBox).Text = ""
            End If
            ' Anything above 16 is clamped, so typing "25" gives "16".
            If Val(Trim(CType(sender, TextBox).Text)) > 16 Then
                CType(sender, TextBox).Text = "16"
            End If
            ' After the clamp, a text longer than one character is rewritten when it has leading
            ' zeros: "05" becomes "5" and "016" "16".
            If CType(sender, TextBox).Text <> "" And CType(sender, TextBox).Text.Length > 1 Then
                If CInt(Trim(CType(sender, TextBox).Text)).ToString <> Trim(CType(sender, TextBox).Text) Then CType(sender, TextBox).Text = CInt(Trim(CType(sender, TextBox).Text))
            End If
        End If

        Try
            ' Validation runs even when clean-up is disabled, so SetUnplacedAthletes still
            ' recolours each column it fills.
            Me.CheckScorecardScores(CType(sender, TextBox).Name)
        Catch ex As Exception
        End Try

        Try
            ' Relies on the control sitting three parents below frmJudgesScorecards_11. In any
            ' other host the cast fails and the error is ignored.
            CType(Parent.Parent.Parent, frmJudgesScorecards_11).btnSave.Enabled = False
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Selects the whole existing value on entry, so typing a new placing replaces it instead of
    ''' appending to it.
    ''' </summary>
    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Trim(CType(sender, TextBox).Text) <> "" Then
                With CType(sender, TextBox)
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name of the box to the right. Within a row the judge number goes up by one, so
    ''' "1234_Judge7" gives "1234_Judge8". From judge 11 it returns the next row's judge 1 box, or
    ''' an empty string after the last row.
    ''' </summary>
    Private Function GetNextCell(ByVal strCurrentCell As String) As String
        Dim strNextCell As String = ""

        ' strCurrentCell is always ID_JudgeX so we can safely split on _
        Dim strSplit() As String = Split(strCurrentCell, "_")

        If strSplit(1).ToUpper = "JUDGE11" Then
            ' Row positions are stored as values, not keys, so the neighbouring row is found by
            ' scanning every entry for index + 1.
            Dim iIndex As Integer = slTextboxPrefixOrder.Item(strSplit(0)) ' Current index.

            Dim strNextWrestlerAtEvent As String = ""

            For Each de As DictionaryEntry In slTextboxPrefixOrder
                If de.Value = iIndex + 1 Then
                    strNextWrestlerAtEvent = de.Key
                End If
            Next

            If Trim(strNextWrestlerAtEvent) <> "" Then
                strNextCell = strNextWrestlerAtEvent & "_Judge1"
            End If

        Else
            ' Splitting "JUDGE7" on "E" yields "JUDG" and "7", because the only E is the last
            ' letter of JUDGE. Element 1 is therefore the judge number.
            Dim strJudgeName() As String = Split(strSplit(1).ToUpper, "E")

            strNextCell = strSplit(0) & "_Judge" & CInt(Val(strJudgeName(1))) + 1
        End If

        Return strNextCell
    End Function

    ''' <summary>
    ''' Mirror of GetNextCell. Within a row the judge number goes down by one; from judge 1 it
    ''' returns the previous row's judge 11, or an empty string before the first row.
    ''' </summary>
    Private Function GetPreviousCell(ByVal strCurrentCell As String) As String
        Dim strPreviousCell As String = ""

        ' strCurrentCell is always ID_JudgeX so we can safely split on _
        Dim strSplit() As String = Split(strCurrentCell, "_")

        If strSplit(1).ToUpper = "JUDGE1" Then
            Dim iIndex As Integer = slTextboxPrefixOrder.Item(strSplit(0)) ' Current index.

            Dim strPreviousWrestlerAtEvent As String = ""

            For Each de As DictionaryEntry In slTextboxPrefixOrder
                ' Finds the row whose position is one less; for row 1 nothing matches and the
                ' result stays empty.
                If de.Value = iIndex - 1 Then
                    strPreviousWrestlerAtEvent = de.Key
                End If
            Next

            If Trim(strPreviousWrestlerAtEvent) <> "" Then
                strPreviousCell = strPreviousWrestlerAtEvent & "_Judge11"
            End If

        Else
            Dim strJudgeName() As String = Split(strSplit(1).ToUpper, "E")

            ' "1234_Judge10" gives "1234_Judge9".
            strPreviousCell = strSplit(0) & "_Judge" & CInt(Val(strJudgeName(1))) - 1
        End If

        Return strPreviousCell
    End Function

    ''' <summary>
    ''' Collects every included row's judge entries, keyed by the same key as slAthletes. Each value
    ''' is the ID followed by the eleven trimmed judge texts joined by strDelim. Blank boxes stay as
    ''' empty fields, so every value has twelve fields.
    ''' </summary>
    Public Function GetScores() As SortedList
        Dim slScores As New SortedList

        For Each de As DictionaryEntry In slAthletes
            Dim strSplit() As String = Split(de.Value, strDelim)

            ' Uses the same exclusion as Load, so the named textboxes exist for every athlete read
            ' here.
            If Trim(strSplit(2)) <> "888" And Trim(strSplit(2)) <> "999" Then

                Dim strScore As String = ""
                'Score&=Judges&ID|Judge1Score|Judge2Score|Judge3Score|Judge4Score|....

                strScore = Trim(strSplit(0))
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge1"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge2"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge3"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge4"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge5"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge6"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge7"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge8"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge9"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge10"), TextBox).Text)
                strScore &= strDelim & Trim(CType(Me.Controls.Item(strSplit(0) & "_Judge11"), TextBox).Text)

                ' SortedList.Add throws on a repeated key; slAthletes keys are already unique,
                ' since they come from a SortedList.
                slScores.Add(de.Key, strScore)

            End If
        Next

        Return slScores
    End Function

    ''' <summary>
    ''' Takes computed scores keyed by athlete ID and writes each into that row's Score box. Scores
    ''' shared by two or more athletes are highlighted, and then the host form's SaveScoreCardScores
    ''' is called with False.
    ''' </summary>
    Public Sub SetScores(ByVal slScores As SortedList)
        Dim slDuplicateValues As New SortedList
        Dim slAllValues As New SortedList

        Dim colError As System.Drawing.Color = ColorTranslator.FromHtml("#ff8d8d")

        ' The top score bound from modCommon is exempt from duplicate highlighting. Fitness mode
        ' triples it; for example, a bound of 10 becomes 10 + 20 = 30.
        Dim iScoreBounds As Integer = modCommon.GetScoreBounds(modCommon.Score.Max)
        If bFitnessScoringMode = True Then iScoreBounds = iScoreBounds + (iScoreBounds * 2)

        ' First check for duplicate values.
        For Each de As DictionaryEntry In slScores
            ' Values are compared as CInt(Val(...)), so non-numeric text counts as 0 and halves
            ' round to even. For example, "12.5" and "12" both become 12.
            If slAllValues.ContainsKey(CInt(Val(Trim(de.Value)))) Then
                ' Possible duplicate.
                If Not slDuplicateValues.ContainsKey(CInt(Val(Trim(de.Value)))) Then
                    ' Duplicate.
                    If CInt(Val(Trim(de.Value))) <> iScoreBounds Then
                        ' Each repeated value is stored once, and never when it equals the bound.
                        slDuplicateValues.Add(CInt(Val(Trim(de.Value))), CInt(Val(Trim(de.Value))))
                    End If
                End If
            Else
                ' First time encountering this value.
                If CInt(Val(Trim(de.Value))) > 0 Then
                    ' Zero and negative scores are never recorded, so they can never be flagged as
                    ' duplicates.
                    slAllValues.Add(CInt(Val(Trim(de.Value))), CInt(Val(Trim(de.Value))))
                End If
            End If
        Next

        For Each de As DictionaryEntry In slScores
            Try
                ' A key with no matching Score box makes this line fail. The catch skips that
                ' entry and carries on with the rest.
                CType(Me.Controls.Item(de.Key & "_Score"), TextBox).Text = Trim(de.Value)

                If slDuplicateValues.ContainsKey(CInt(Val(Trim(de.Value)))) Then
                    ' Highlight.
                    CType(Me.Controls.Item(de.Key & "_Score"), TextBox).BackColor = colError
                Else
                    ' Color.Empty lets the box fall back to its default background, clearing any
                    ' earlier highlight.
                    CType(Me.Controls.Item(de.Key & "_Score"), TextBox).BackColor = Drawing.Color.Empty
                End If
            Catch ex As Exception
            End Try
        Next

        Try
            ' Runs after every SetScores call. Failures, including a different host form, are
            ' ignored.
            CType(Parent.Parent.Parent, frmJudgesScorecards_11).SaveScoreCardScores(False)
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Fills every blank judge box with 16. CheckScorecardScores exempts 16 from its duplicate and
    ''' range checks, so several unplaced athletes in one column do not show as errors.
    ''' </summary>
    Public Sub SetUnplacedAthletes()
        ' Skips the clean-up in txtBox_TextChanged while filling; each fill still triggers column
        ' validation and disables the Save button.
        bDisableTextChanged = True
        Try
            ' Walks all child controls and picks judge boxes by name suffix, leaving the number
            ' labels, name labels and Score boxes untouched.
            For iIndex As Integer = 0 To Me.Controls.Count - 1
                If TypeOf Me.Controls(iIndex) Is TextBox And (Me.Controls(iIndex).Name.EndsWith("_Judge1") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge2") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge3") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge4") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge5") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge6") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge7") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge8") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge9") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge10") Or _
                        Me.Controls(iIndex).Name.EndsWith("_Judge11")) Then
                    If Trim(CType(Me.Controls(iIndex), TextBox).Text) = "" Then
                        CType(Me.Controls(iIndex), TextBox).Text = "16"
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        ' Reached after the Try even when an exception was caught, so clean-up is always switched
        ' back on.
        bDisableTextChanged = False
    End Sub

#Region "Score Checking"

    ''' <summary>
    ''' Recolours every box in the judge column named by strTextboxName. Blank boxes get the
    ''' no-score colour, and placings repeated in the column or above the included athlete count get
    ''' the error colour. All other boxes get the score colour, and 16 is exempt from both error
    ''' checks.
    ''' </summary>
    Private Sub CheckScorecardScores(ByVal strTextboxName As String)
        If Trim(strTextboxName) <> "" Then
            Dim slJudgeSelect As SortedList = Nothing
            Dim tb As TextBox = Nothing

            ' Names have the form ID_JudgeN. A name without an underscore, or with an unknown
            ' suffix, leaves slJudgeSelect empty and nothing is recoloured.
            Dim strSplit() As String = Split(Trim(strTextboxName), "_")

            If strSplit.Length >= 2 Then
                Dim strJudge As String = Trim(strSplit(1)).ToUpper

                Select Case strJudge
                    Case "JUDGE1"
                        slJudgeSelect = Me.slJudge1
                    Case "JUDGE2"
                        slJudgeSelect = Me.slJudge2
                    Case "JUDGE3"
                        slJudgeSelect = Me.slJudge3
                    Case "JUDGE4"
                        slJudgeSelect = Me.slJudge4
                    Case "JUDGE5"
                        slJudgeSelect = Me.slJudge5
                    Case "JUDGE6"
                        slJudgeSelect = Me.slJudge6
                    Case "JUDGE7"
                        slJudgeSelect = Me.slJudge7
                    Case "JUDGE8"
                        slJudgeSelect = Me.slJudge8
                    Case "JUDGE9"
                        slJudgeSelect = Me.slJudge9
                    Case "JUDGE10"
                        slJudgeSelect = Me.slJudge10
                    Case "JUDGE11"
                        slJudgeSelect = Me.slJudge11
                End Select

                If Not slJudgeSelect Is Nothing Then
                    Dim slValues As New SortedList
                    Dim slDuplicates As New SortedList
                    Dim slTooHigh As New SortedList ' Values higher than the number of competitors/athletes in the weight class/group.

                    ' First pass: collects the column's values as strings, putting repeats in
                    ' slDuplicates and values above slAthleteCheck.Count in slTooHigh. With 6
                    ' athletes, a 7 is flagged but a 16 is not.
                    For Each de As DictionaryEntry In slJudgeSelect
                        tb = CType(Me.Controls.Item(de.Key), TextBox)
                        tb.BackColor = Me.colScoreColor

                        Try
                            Dim strVal As String = Trim(CType(Me.Controls.Item(de.Key), TextBox).Text)

                            ' Blank entries are collected too, but the second pass never gives a
                            ' blank box the error colour.
                            If Not slValues.ContainsKey(strVal) Then
                                slValues.Add(strVal, strVal)
                            Else
                                If Not Val(Trim(strVal)) = 16 Then
                                    If Not slDuplicates.ContainsKey(strVal) Then slDuplicates.Add(strVal, strVal)
                                End If
                            End If

                            If Not Val(Trim(strVal)) = 16 And Val(Trim(strVal)) > slAthleteCheck.Count Then
                                If Not slTooHigh.ContainsKey(strVal) Then slTooHigh.Add(strVal, strVal)
                            End If
                        Catch ex As Exception
                        End Try
                    Next

                    ' Second pass: colours each box from the collected sets, so every copy of a
                    ' repeated placing gets the error colour, not just the later ones.
                    For Each de As DictionaryEntry In slJudgeSelect
                        tb = CType(Me.Controls.Item(de.Key), TextBox)
                        If Trim(tb.Text) <> "" Then
                            tb.BackColor = colScoreColor
                        Else
                            tb.BackColor = colNoScoreColor
                        End If

                        Try
                            Dim strVal As String = Trim(CType(Me.Controls.Item(de.Key), TextBox).Text)

                            If Trim(strVal) <> "" Then
                                If slDuplicates.ContainsKey(strVal) Or slTooHigh.ContainsKey(strVal) Then
                                    tb.BackColor = colErrorColor
                                Else
                                    tb.BackColor = colScoreColor
                                End If
                            Else
                                tb.BackColor = colNoScoreColor
                            End If

                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If
        End If
    End Sub

#End Region

#Region "Misc"

    ''' <summary>
    ''' After confirmation, copies each athlete's base ValroDex_Judge1 to ValroDex_Judge11 values
    ''' into the on-screen boxes. These are the columns Load uses outside overall, pro final and
    ''' fitness round 2 modes. In pro final mode the grid itself was loaded from the Overall
    ''' columns.
    ''' </summary>
    Private Sub btnCopyScores_Click(sender As Object, e As EventArgs) Handles btnCopyScores.Click
        If bProFinalMode = True And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") Then
            If MessageBox.Show("Copy all scores from 'Judging' scores?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Matches the eleven judge textboxes; the loop builds the names "_Judge1" to
                ' "_Judge11".
                Dim iMaxJudges As Integer = 11

                ' One command and the shared connection are reused for every athlete; only
                ' CommandText changes per query.
                Dim cmd As New OleDb.OleDbCommand
                OleDbCheckConnection()
                cmd.Connection = frmMain.cnEventFile

                ' Iterates all entries, including excluded athletes. They have no textboxes, so
                ' their assignments fail inside the per-judge Try and are skipped.
                For Each de As DictionaryEntry In Me.slAthletes
                    Dim strSplit() As String = Split(de.Value, strDelim)

                    cmd.CommandText = "SELECT * FROM [MW_Registrations] " & _
                                    "WHERE [ID] = " & MSAccessSafe(strSplit(0), True)
                    Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
                    While dr.Read

                        For iIndex As Integer = 1 To iMaxJudges
                            Try
                                ' DBNull.ToString gives an empty string, so a missing stored value
                                ' clears the box. Each assignment raises TextChanged, which cleans
                                ' the value, re-validates the column and disables Save.
                                CType(Me.Controls.Item(strSplit(0) & "_Judge" & iIndex), TextBox).Text = dr.Item("ValroDex_Judge" & iIndex).ToString
                            Catch ex As Exception
                            End Try
                        Next
                    End While
                    ' Each reader is closed before the next athlete's command executes on the same
                    ' connection.
                    dr.Close()
                Next

                cmd = Nothing

            End If
        End If
    End Sub

#End Region

End Class
