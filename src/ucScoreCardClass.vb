Imports ValroDex.modCommon

''' <summary>
''' Builds a grid of placing entries for one class when the control loads. There is one row for each
''' athlete in slAthletes whose third field is neither 888 nor 999, and each row has a number label,
''' a name label, five judge text boxes and a disabled score box, all named by the athlete ID plus a
''' suffix such as _Judge3. Saved placings are read from MW_Registrations as the rows are built,
''' with the mode flags choosing the column set, so the flags must be set before Load runs. Every
''' edit goes through txtBox_TextChanged, which normalises the digits and has CheckScorecardScores
''' recolour that judge's column. GetScores reads the grid back out, and SetScores writes computed
''' totals in, marks tied totals and asks the frmJudgesScorecards three parents up to save.
''' </summary>
Public Class ucScoreCardClass

    ''' <summary>
    ''' Shown in the header label, followed by the count of placeable athletes. Its ending also
    ''' decides whether the copy button appears.
    ''' </summary>
    Public strClassName As String = ""
    ''' <summary>
    ''' Must be assigned before Load, which iterates it. Each value is a set of strDelim-joined
    ''' fields: field 0 is the ID, field 1 the name and field 2 a code compared against 888 and 999.
    ''' In overall mode the key holds "|" with the competitor number after it; otherwise the key is
    ''' the number itself.
    ''' </summary>
    Public slAthletes As SortedList = Nothing
    ''' <summary>
    ''' Selects the Overall judge columns when loading, and makes the number label use the part of
    ''' the key after "|".
    ''' </summary>
    Public bOverallMode As Boolean = False
    ''' <summary>
    ''' Also selects the Overall judge columns. Together with an open men's bodybuilding class name,
    ''' it enables btnCopyScores.
    ''' </summary>
    Public bProFinalMode As Boolean = False
    ''' <summary>
    ''' Round 2 of fitness scoring loads the _R2 columns. In SetScores this flag also triples the
    ''' score bound that is exempt from duplicate marking.
    ''' </summary>
    Public bFitnessScoringMode As Boolean = False
    Public iFitnessScoringRound As Integer = 1

    ''' <summary>
    ''' Field separator for slAthletes values, for the judge string built in Load, and for GetScores
    ''' output.
    ''' </summary>
    Private strDelim As String = Chr(25)
    ''' <summary>
    ''' Maps each displayed athlete ID to the Y of its row. Add throws if two displayed athletes
    ''' share an ID.
    ''' </summary>
    Private slIDs As New SortedList

    ''' <summary>
    ''' Top of the next row to be built. It advances by the header cell height plus 5 for each
    ''' displayed athlete.
    ''' </summary>
    Private iY As Double = 0
    ''' <summary>
    ''' Fill for an empty judge cell, for a filled cell without problems, and for a cell flagged as
    ''' duplicate or out of range.
    ''' </summary>
    Private colNoScoreColor As Color = ColorTranslator.FromHtml("#ffdbdb")
    Private colScoreColor As Color = ColorTranslator.FromHtml("#ffffff")
    Private colErrorColor As Color = ColorTranslator.FromHtml("#ff8d8d")

    ''' <summary>
    ''' The first row's Judge1 and the last row's Judge5. These are the two ends of the tab order,
    ''' so the key handler stops moving past them.
    ''' </summary>
    Private strFirstTextBoxName As String = ""
    Private strLastTextBoxName As String = ""
    ''' <summary>
    ''' Maps athlete ID to its 1-based row position, counted by iTextBoxIndex. GetNextCell and
    ''' GetPreviousCell use it to wrap to the next or previous row.
    ''' </summary>
    Private slTextboxPrefixOrder As New SortedList
    Private iTextBoxIndex As Integer = 0

    ''' <summary>
    ''' When True, txtBox_TextChanged skips digit normalisation but still rechecks the column and
    ''' disables Save.
    ''' </summary>
    Private bDisableTextChanged As Boolean = False

    ''' <summary>
    ''' One entry per athlete not coded 888 or 999, keyed by their ordinal in slAthletes. Its Count,
    ''' N, is the highest placing accepted without an error mark and the column stride for tab
    ''' indexes.
    ''' </summary>
    Private slAthleteCheck As New SortedList
    ''' <summary>
    ''' One name list per judge column, with the text box name as both key and value.
    ''' CheckScorecardScores scans only the list that matches the edited cell.
    ''' </summary>
    Private slJudge1 As New SortedList
    Private slJudge2 As New SortedList
    Private slJudge3 As New SortedList
    Private slJudge4 As New SortedList
    Private slJudge5 As New SortedList

    Private Sub ucScoreCardClass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim iCntr As Integer = 0

        With lblClassName
            ' Centres the class name horizontally within the top panel. Resize repeats this
            ' calculation.
            .Location = New Point(CInt(pnTop.Location.X + ((pnTop.Width / 2) - (lblClassName.Width / 2))), lblClassName.Location.Y)
        End With

        ' The first data row starts 5 pixels below the column header row.
        iY = pnCompetitorNum.Location.Y + pnCompetitorNum.Height + 5

        Dim iCntr2 As Integer = 0

        ' The first pass only counts athletes, because N must be known before any tab index can be
        ' set in the second pass.
        For Each OneAthlete As DictionaryEntry In slAthletes
            Dim strData() As String

            iCntr2 += 1

            strData = Microsoft.VisualBasic.Split(OneAthlete.Value, strDelim)

            If Trim(strData(2)) <> "888" And Trim(strData(2)) <> "999" Then
                slAthleteCheck.Add(iCntr2, iCntr2)
            End If

        Next

        Dim iNumCompetitors As Integer = slAthleteCheck.Count

        ' For example, a class with seven entries, two of them coded 888, shows "Name (5)".
        Me.lblClassName.Text = Me.strClassName & " (" & slAthleteCheck.Count & ")"
        ' The copy button stays hidden unless pro final mode is on and the class name ends with
        ' the open men's bodybuilding title. btnCopyScores_Click checks the same condition again.
        If bProFinalMode = True And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") = True Then
            Me.btnCopyScores.Visible = True
        End If

        ' iCntr counts displayed rows only. It drives the odd-row shading and the tab index.
        iCntr = 0

        For Each OneAtheleteDET As DictionaryEntry In Me.slAthletes
            Dim strData() As String
            Dim strOut() As String
            Dim strOut2 As String = ""
            Dim ocResults As System.Data.OleDb.OleDbCommand
            Dim drResults As System.Data.OleDb.OleDbDataReader

            strData = Microsoft.VisualBasic.Split(OneAtheleteDET.Value, strDelim)
            strOut2 = ""

            Try

                ' Every athlete is queried, even those coded 888 or 999 that get no row. Any
                ' database error is shown to the user and leaves strOut2 as it was.
                ocResults = New System.Data.OleDb.OleDbCommand
                OleDbCheckConnection()
                ocResults.Connection = frmMain.cnEventFile
                ' The ID is passed through MSAccessSafe and then joined into the SQL text.
                ocResults.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strData(0), True)

                drResults = ocResults.ExecuteReader

                Do While drResults.Read
                    ' Overall or pro final mode wins over fitness round 2. Fitness round 1 and
                    ' normal judging both use the base ValroDex_JudgeN columns.
                    If Me.bOverallMode = True Or Me.bProFinalMode = True Then
                        ' A null column adds nothing, but the delimiter is still appended, so
                        ' there are always five fields. For example, judges 1 and 3 only give "4",
                        ' "", "6", "", "".
                        If IsDBNull(drResults("ValroDex_Overall_Judge1")) = False Then
                            strOut2 &= drResults("ValroDex_Overall_Judge1").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Overall_Judge2")) = False Then
                            strOut2 &= drResults("ValroDex_Overall_Judge2").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Overall_Judge3")) = False Then
                            strOut2 &= drResults("ValroDex_Overall_Judge3").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Overall_Judge4")) = False Then
                            strOut2 &= drResults("ValroDex_Overall_Judge4").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Overall_Judge5")) = False Then
                            strOut2 &= drResults("ValroDex_Overall_Judge5").ToString
                        End If
                    ElseIf Me.bFitnessScoringMode = True And Me.iFitnessScoringRound = 2 Then
                        If IsDBNull(drResults("ValroDex_Judge1_R2")) = False Then
                            strOut2 &= drResults("ValroDex_Judge1_R2").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge2_R2")) = False Then
                            strOut2 &= drResults("ValroDex_Judge2_R2").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge3_R2")) = False Then
                            strOut2 &= drResults("ValroDex_Judge3_R2").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge4_R2")) = False Then
                            strOut2 &= drResults("ValroDex_Judge4_R2").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge5_R2")) = False Then
                            strOut2 &= drResults("ValroDex_Judge5_R2").ToString
                        End If
                    Else
                        If IsDBNull(drResults("ValroDex_Judge1")) = False Then
                            strOut2 &= drResults("ValroDex_Judge1").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge2")) = False Then
                            strOut2 &= drResults("ValroDex_Judge2").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge3")) = False Then
                            strOut2 &= drResults("ValroDex_Judge3").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge4")) = False Then
                            strOut2 &= drResults("ValroDex_Judge4").ToString
                        End If
                        strOut2 &= strDelim
                        If IsDBNull(drResults("ValroDex_Judge5")) = False Then
                            strOut2 &= drResults("ValroDex_Judge5").ToString
                        End If
                    End If

                Loop

                drResults.Close()
                ocResults = Nothing
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Only athletes not coded 888 or 999 get a row. The same filter is used in GetScores.
            If Trim(strData(2)) <> "888" And Trim(strData(2)) <> "999" Then

                iCntr += 1
                ' strOut holds the saved placings for judges 1 to 5 at indexes 0 to 4.
                If strOut2 = "" Then strOut2 = strDelim & strDelim & strDelim & strDelim
                strOut = Microsoft.VisualBasic.Split(strOut2, strDelim)

                ' The control grows by one row height so the host can lay the cards out one below
                ' another.
                Me.Height += pnCompetitorNum.Height + 5
                Me.slIDs.Add(Trim(strData(0)), Me.iY)

                Dim lblNum2 As New Label
                Me.Controls.Add(lblNum2)
                With lblNum2
                    .Name = Trim(strData(0)) & "_Num"
                    If Me.bOverallMode = True Then
                        ' In overall mode the key has the form "a|b", and the displayed number is
                        ' the part after the first "|".
                        Dim strDataB() As String = Split(OneAtheleteDET.Key, "|")
                        .Text = Trim(strDataB(1))
                    Else
                        .Text = Trim(OneAtheleteDET.Key)
                    End If
                    ' Tag keeps the original number before any renumbering.
                    .Tag = .Text
                    ' When the event setting AthleteNumsFromOne is "1", the label shows the result
                    ' of modCommon.GetAthleteNumFromOne instead, and Tag still holds the original.
                    If frmMain.slEventSettings("AthleteNumsFromOne") = "1" Then
                        .Text = modCommon.GetAthleteNumFromOne(.Text)
                    End If
                    .AutoSize = True
                    .Location = New Point(CInt((pnCompetitorNum.Location.X + (pnCompetitorNum.Width / 2)) - (.Width / 2)), CInt(iY + 5))
                    .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    .Parent = Me
                    ' Odd rows (1, 3, 5 …) get the light background, matching the shading panel
                    ' added below.
                    If iCntr Mod 2 <> 0 Then
                        .BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                    End If

                End With

                Dim lblNum As New Label
                Me.Controls.Add(lblNum)
                With lblNum
                    .Name = Trim(strData(0)) & "_Name"
                    .Text = Trim(strData(1))
                    .AutoSize = True
                    .Location = New Point(CInt((pnName.Location.X + (pnName.Width / 2)) - (.Width / 2)), CInt(iY + 5))
                    .Parent = Me
                    If iCntr Mod 2 <> 0 Then
                        .BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                    End If

                End With

                Dim txtJudge1 As New TextBox
                Me.Controls.Add(txtJudge1)
                With txtJudge1
                    ' Only the first displayed row sets this, so it marks the start of the tab
                    ' order.
                    If Trim(strFirstTextBoxName) = "" Then strFirstTextBoxName = Trim(strData(0)) & "_Judge1"
                    ' Records this row's position for wrapping left and right across rows.
                    If slTextboxPrefixOrder.ContainsKey(Trim(strData(0))) = False Then
                        iTextBoxIndex += 1
                        slTextboxPrefixOrder.Add(Trim(strData(0)), iTextBoxIndex)
                    End If

                    .Name = Trim(strData(0)) & "_Judge1"
                    ' Saved placings go into the boxes after the handlers are attached. The
                    ' starting colours are set here by hand, because CheckScorecardScores only
                    ' runs on later edits.
                    .Text = Trim(strOut(0))
                    If slJudge1.ContainsKey(Trim(strData(0)) & "_Judge1") = False Then
                        slJudge1.Add(Trim(strData(0)) & "_Judge1", Trim(strData(0)) & "_Judge1")
                    End If
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center

                    .Location = New Point(pnJudge1.Location.X, CInt(iY + 2))
                    .Width = pnJudge1.Width
                    .Height = pnJudge1.Height - 4
                    .Parent = Me
                    .TabStop = True
                    ' Tab order runs down one judge's column before moving to the next judge. The
                    ' index is row + N × (judge − 1); for example, with N = 4, row 2 of judge 3
                    ' gets 2 + 4×2 = 10.
                    .TabIndex = iCntr + (iNumCompetitors * 0)
                End With
                ' All five judge boxes share the same handlers, which work out the row and column
                ' from the box name.
                AddHandler txtJudge1.PreviewKeyDown, AddressOf Me.txtBox_PreviewKeyDown
                AddHandler txtJudge1.KeyDown, AddressOf Me.txtBox_KeyDown
                AddHandler txtJudge1.KeyPress, AddressOf Me.txtBox_KeyPress
                AddHandler txtJudge1.TextChanged, AddressOf Me.txtBox_TextChanged
                AddHandler txtJudge1.Enter, AddressOf Me.txtBox_GotFocus

                Dim txtJudge2 As New TextBox
                Me.Controls.Add(txtJudge2)
                With txtJudge2
                    .Name = Trim(strData(0)) & "_Judge2"
                    .Text = Trim(strOut(1))
                    If slJudge2.ContainsKey(Trim(strData(0)) & "_Judge2") = False Then
                        slJudge2.Add(Trim(strData(0)) & "_Judge2", Trim(strData(0)) & "_Judge2")
                    End If
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center

                    .Location = New Point(pnJudge2.Location.X, CInt(iY + 2))
                    .Width = pnJudge2.Width
                    .Height = pnJudge2.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCntr + (iNumCompetitors * 1)
                End With
                AddHandler txtJudge2.PreviewKeyDown, AddressOf Me.txtBox_PreviewKeyDown
                AddHandler txtJudge2.KeyDown, AddressOf Me.txtBox_KeyDown
                AddHandler txtJudge2.KeyPress, AddressOf Me.txtBox_KeyPress
                AddHandler txtJudge2.TextChanged, AddressOf Me.txtBox_TextChanged
                AddHandler txtJudge2.Enter, AddressOf Me.txtBox_GotFocus

                Dim txtJudge3 As New TextBox
                Me.Controls.Add(txtJudge3)
                With txtJudge3
                    .Name = Trim(strData(0)) & "_Judge3"
                    .Text = Trim(strOut(2))
                    If slJudge3.ContainsKey(Trim(strData(0)) & "_Judge3") = False Then
                        slJudge3.Add(Trim(strData(0)) & "_Judge3", Trim(strData(0)) & "_Judge3")
                    End If
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center

                    .Location = New Point(pnJudge3.Location.X, CInt(iY + 2))
                    .Width = pnJudge3.Width
                    .Height = pnJudge3.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCntr + (iNumCompetitors * 2)
                End With
                AddHandler txtJudge3.PreviewKeyDown, AddressOf Me.txtBox_PreviewKeyDown
                AddHandler txtJudge3.KeyDown, AddressOf Me.txtBox_KeyDown
                AddHandler txtJudge3.KeyPress, AddressOf Me.txtBox_KeyPress
                AddHandler txtJudge3.TextChanged, AddressOf Me.txtBox_TextChanged
                AddHandler txtJudge3.Enter, AddressOf Me.txtBox_GotFocus

                Dim txtJudge4 As New TextBox
                Me.Controls.Add(txtJudge4)
                With txtJudge4
                    .Name = Trim(strData(0)) & "_Judge4"
                    .Text = Trim(strOut(3))
                    If slJudge4.ContainsKey(Trim(strData(0)) & "_Judge4") = False Then
                        slJudge4.Add(Trim(strData(0)) & "_Judge4", Trim(strData(0)) & "_Judge4")
                    End If
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center

                    .Location = New Point(pnJudge4.Location.X, CInt(iY + 2))
                    .Width = pnJudge4.Width
                    .Height = pnJudge4.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCntr + (iNumCompetitors * 3)
                End With
                AddHandler txtJudge4.PreviewKeyDown, AddressOf Me.txtBox_PreviewKeyDown
                AddHandler txtJudge4.KeyDown, AddressOf Me.txtBox_KeyDown
                AddHandler txtJudge4.KeyPress, AddressOf Me.txtBox_KeyPress
                AddHandler txtJudge4.TextChanged, AddressOf Me.txtBox_TextChanged
                AddHandler txtJudge4.Enter, AddressOf Me.txtBox_GotFocus

                Dim txtJudge5 As New TextBox
                Me.Controls.Add(txtJudge5)
                With txtJudge5
                    ' Each row overwrites this value, so it ends as the last row's Judge5, which
                    ' is the last stop in tab order.
                    strLastTextBoxName = Trim(strData(0)) & "_Judge5"
                    .Name = Trim(strData(0)) & "_Judge5"
                    .Text = Trim(strOut(4))
                    If slJudge5.ContainsKey(Trim(strData(0)) & "_Judge5") = False Then
                        slJudge5.Add(Trim(strData(0)) & "_Judge5", Trim(strData(0)) & "_Judge5")
                    End If
                    If Trim(.Text) = "" Then
                        .BackColor = colNoScoreColor
                    Else
                        .BackColor = colScoreColor
                    End If
                    .TextAlign = HorizontalAlignment.Center

                    .Location = New Point(pnJudge5.Location.X, CInt(iY + 2))
                    .Width = pnJudge5.Width
                    .Height = pnJudge5.Height - 4
                    .Parent = Me
                    .TabStop = True
                    .TabIndex = iCntr + (iNumCompetitors * 4)
                End With
                AddHandler txtJudge5.PreviewKeyDown, AddressOf Me.txtBox_PreviewKeyDown
                AddHandler txtJudge5.KeyDown, AddressOf Me.txtBox_KeyDown
                AddHandler txtJudge5.KeyPress, AddressOf Me.txtBox_KeyPress
                AddHandler txtJudge5.TextChanged, AddressOf Me.txtBox_TextChanged
                AddHandler txtJudge5.Enter, AddressOf Me.txtBox_GotFocus

                Dim txtScore As New TextBox
                Me.Controls.Add(txtScore)
                With txtScore
                    .Name = Trim(strData(0)) & "_Score"
                    ' The score box is never edited directly. SetScores fills it and colours it.
                    .Enabled = False
                    .Text = ""
                    .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    .TextAlign = HorizontalAlignment.Center

                    .Location = New Point(pnScore.Location.X, CInt(iY + 2))
                    .Width = pnScore.Width - 1
                    .Height = pnScore.Height - 4
                    .Parent = Me
                    .TabStop = False
                End With

                ' A borderless shaded panel sits behind each odd row. SendToBack keeps the labels
                ' and boxes drawn above it.
                If iCntr Mod 2 <> 0 Then
                    Dim p As New Panel
                    Me.Controls.Add(p)
                    With p
                        .BorderStyle = BorderStyle.None
                        .BackColor = Color.FromKnownColor(KnownColor.ControlLight)

                        .Location = New Point(pnCompetitorNum.Location.X, CInt(iY + 2))
                        .Width = pnScore.Location.X + pnScore.Width
                        .Height = pnScore.Height + 4

                        .SendToBack()
                    End With
                End If

                iY += pnCompetitorNum.Height + 5

            End If

        Next

    End Sub

    ''' <summary>
    ''' Centres the class name again whenever the width changes, using the same formula as Load.
    ''' </summary>
    Private Sub ucScoreCardClass_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With lblClassName
            .Location = New Point(CInt(pnTop.Location.X + ((pnTop.Width / 2) - (lblClassName.Width / 2))), lblClassName.Location.Y)
        End With
    End Sub

    ''' <summary>
    ''' Gives the grid spreadsheet-style movement. Left and Right move across a row and wrap to the
    ''' previous or next row through GetPreviousCell and GetNextCell. Up moves as Shift+Tab, and Enter
    ''' or Down as Tab; because of the column-major tab order, these move up and down one judge's
    ''' column.
    ''' </summary>
    Private Sub txtBox_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        Const VK_RETURN As Integer = &HD
        Const VK_LEFT As Integer = &H25
        Const VK_UP As Integer = &H26
        Const VK_RIGHT As Integer = &H27
        Const VK_DOWN As Integer = &H28

        Select Case e.KeyValue
            Case VK_LEFT
                ' Does nothing in the very first cell, so focus does not leave the grid.
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then
                    Try
                        ' Ctrl+Left copies a non-empty entry into the cell to the left before
                        ' moving there. From a Judge1 cell nothing is copied, so values never
                        ' cross rows, but focus still wraps to the previous row's Judge5.
                        If My.Computer.Keyboard.CtrlKeyDown = True Then
                            If Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE1") = False And Trim(CType(sender, TextBox).Text) <> "" Then
                                Try
                                    CType(Me.Controls(GetPreviousCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        ' If no previous cell exists, the name is empty, the lookup yields
                        ' nothing, and the exception is swallowed.
                        Me.Controls(GetPreviousCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception

                    End Try
                End If
            Case VK_UP
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then
                    ' Shift+Tab follows the tab order backwards, which is the cell above in the
                    ' same judge column, or the bottom of the previous judge's column.
                    Me.ParentForm.SelectNextControl(sender, False, True, True, True)
                End If
            Case VK_RIGHT
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then
                    Try
                        If My.Computer.Keyboard.CtrlKeyDown = True Then
                            ' Mirrors Ctrl+Left. No copy is made out of a Judge5 cell, so a row's
                            ' last entry is never pushed into the next row.
                            If Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE5") = False And Trim(CType(sender, TextBox).Text) <> "" Then
                                Try
                                    CType(Me.Controls(GetNextCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        Me.Controls(GetNextCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception

                    End Try
                End If
            Case VK_RETURN, VK_DOWN
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then
                    ' Enter moves as Tab here. txtBox_KeyDown then suppresses the Enter key
                    ' itself.
                    Me.ParentForm.SelectNextControl(sender, True, True, True, True)
                End If
        End Select
    End Sub

    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Marks Enter as handled and suppresses it, so the text box does not process it;
        ' PreviewKeyDown has already moved focus.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Blocks every typed character that is not a digit. Control characters such as Backspace
        ' and Ctrl+V shortcuts still pass, so pasted text is cleaned in TextChanged.
        If Char.IsNumber(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bDisableTextChanged = False Then
            ' Strips non-digits, for example from pasted text. Setting Text raises TextChanged
            ' again, and that nested run finds the text already clean.
            Dim myRegex As New System.Text.RegularExpressions.Regex("[^\d]")
            CType(sender, TextBox).Text = myRegex.Replace(CType(sender, TextBox).Text, "")
            ' Zero or empty becomes blank, so "0" and "00" both clear the cell. Any value above 16
            ' is capped at "16"; for example, "25" becomes "16".
            If Val(Trim(CType(sender, TextBox).Text)) = 0 Then CType(sender, TextBox).Text = ""
            If Val(Trim(CType(sender, TextBox).Text)) > 16 Then CType(sender, TextBox).Text = "16"

            ' Leading zeros are removed from entries longer than one character. For example,
            ' "007" has Val 7, its text differs from "7", and it is rewritten as "7".
            If CType(sender, TextBox).Text <> "" And CType(sender, TextBox).Text.Length > 1 Then
                If CInt(Trim(CType(sender, TextBox).Text)).ToString <> Trim(CType(sender, TextBox).Text) Then
                    CType(sender, TextBox).Text = CInt(Trim(CType(sender, TextBox).Text)).ToString
                End If
            End If
        End If

        Try
            ' Runs even when normalisation is disabled, so bulk fills from SetUnplacedAthletes
            ' still recolour the column.
            CheckScorecardScores(CType(sender, TextBox).Name)
        Catch ex As Exception

        End Try

        Try
            ' Any edit disables the Save button on the frmJudgesScorecards found three parents up.
            ' The cast fails harmlessly when the control is hosted elsewhere.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards).btnSave.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Selects all existing text on entry, so typing replaces the placing instead of
            ' appending to it.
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
    ''' Returns the name of the cell to the right. The name must be "ID_JudgeN" with no other
    ''' underscore. For example, "42_Judge3" is split on "E" into "JUDG" and "3", giving
    ''' "42_Judge4".
    ''' </summary>
    Private Function GetNextCell(ByVal strCurrentCell As String) As String
        Dim strOut As String = ""
        Dim strKey() As String = Microsoft.VisualBasic.Split(strCurrentCell, "_")

        ' From Judge5 it wraps to Judge1 of the row whose position is one higher. It returns an
        ' empty string on the last row.
        If strKey(1).ToUpper = "JUDGE5" Then
            Dim iPos As Integer = CType(slTextboxPrefixOrder(strKey(0)), Integer)
            Dim strFirstCell As String = ""
            ' slTextboxPrefixOrder is keyed by ID, so finding a row by position means scanning
            ' every entry.
            For Each NextCell As DictionaryEntry In slTextboxPrefixOrder
                If NextCell.Value = iPos + 1 Then
                    strFirstCell = NextCell.Key
                End If
            Next

            If Trim(strFirstCell) <> "" Then
                strOut = strFirstCell & "_Judge1"
            End If

        Else

            Dim strPosSplit() As String = Split(strKey(1).ToUpper, "E")

            strOut = strKey(0) & "_Judge" & (CInt(Val(strPosSplit(1))) + 1)

        End If

        Return strOut
    End Function

    ''' <summary>
    ''' The mirror of GetNextCell. "42_Judge3" gives "42_Judge2", and Judge1 wraps to Judge5 of the
    ''' row one position earlier. It returns an empty string on the first row.
    ''' </summary>
    Private Function GetPreviousCell(ByVal strCurrentCell As String) As String
        Dim strOut As String = ""
        Dim strKey() As String = Microsoft.VisualBasic.Split(strCurrentCell, "_")

        If strKey(1).ToUpper = "JUDGE1" Then
            Dim iPos As Integer = CType(slTextboxPrefixOrder(strKey(0)), Integer)
            Dim strFirstCell As String = ""
            For Each NextCell As DictionaryEntry In slTextboxPrefixOrder
                If NextCell.Value = iPos - 1 Then
                    strFirstCell = NextCell.Key
                End If
            Next

            If Trim(strFirstCell) <> "" Then
                strOut = strFirstCell & "_Judge5"
            End If

        Else
            Dim strPosSplit() As String = Split(strKey(1).ToUpper, "E")

            strOut = strKey(0) & "_Judge" & (CInt(Val(strPosSplit(1))) - 1)

        End If

        Return strOut
    End Function

    ''' <summary>
    ''' Returns one entry per displayed athlete, keyed like slAthletes. Each value is the ID
    ''' followed by the five trimmed judge entries, joined by strDelim; blank cells give empty
    ''' fields.
    ''' </summary>
    Public Function GetScores() As SortedList
        Dim slOut As New SortedList

        For Each J As DictionaryEntry In slAthletes

            Dim strTemp() As String = Microsoft.VisualBasic.Split(J.Value, strDelim)

            ' This skip is required, because athletes coded 888 or 999 have no text boxes, and
            ' casting the missing control would throw.
            If Trim(strTemp(2)) <> "888" And Trim(strTemp(2)) <> "999" Then
                Dim strEntry As String = ""

                strEntry = Trim(strTemp(0))
                strEntry &= strDelim & Trim(CType(Controls(strTemp(0) & "_Judge1"), TextBox).Text)
                strEntry &= strDelim & Trim(CType(Controls(strTemp(0) & "_Judge2"), TextBox).Text)
                strEntry &= strDelim & Trim(CType(Controls(strTemp(0) & "_Judge3"), TextBox).Text)
                strEntry &= strDelim & Trim(CType(Controls(strTemp(0) & "_Judge4"), TextBox).Text)
                strEntry &= strDelim & Trim(CType(Controls(strTemp(0) & "_Judge5"), TextBox).Text)

                slOut.Add(J.Key, strEntry)
            End If

        Next

        Return slOut

    End Function

    ''' <summary>
    ''' Expects slScores keyed by athlete ID, with each value a computed score. It writes each score
    ''' into that athlete's _Score box, paints tied scores with the error fill, and then asks the
    ''' host form to save without prompting.
    ''' </summary>
    Public Sub SetScores(ByVal slScores As SortedList)
        Dim slChecker As New SortedList
        Dim slDuplicates As New SortedList
        Dim oldBackColor As Color = ColorTranslator.FromHtml("#ff8d8d")
        ' A score equal to this bound is never treated as a tie. In fitness mode the bound is
        ' tripled; for example, 20 becomes 60.
        Dim iScoreBounds As Integer = modCommon.GetScoreBounds(modCommon.Score.Max)
        If bFitnessScoringMode = True Then
            iScoreBounds = iScoreBounds + (iScoreBounds * 2)
        End If

        ' Finds tied scores. The first occurrence of a positive value is recorded, and any repeat
        ' other than the bound is marked. For example, the values 12, 7, 12, 0, 0 mark only 12,
        ' because 0 is never recorded.
        For Each StringValue As DictionaryEntry In slScores
            If slChecker.ContainsKey(CInt(Val(Trim(StringValue.Value)))) = True Then
                If slDuplicates.ContainsKey(CInt(Val(Trim(StringValue.Value)))) = False Then
                    If CInt(Val(Trim(StringValue.Value))) <> iScoreBounds Then
                        slDuplicates.Add(CInt(Val(Trim(StringValue.Value))), CInt(Val(Trim(StringValue.Value))))
                    End If
                End If
            Else
                If CInt(Val(Trim(StringValue.Value))) > 0 Then
                    slChecker.Add(CInt(Val(Trim(StringValue.Value))), CInt(Val(Trim(StringValue.Value))))
                End If
            End If
        Next

        For Each J As DictionaryEntry In slScores

            Try
                ' Keys with no matching score box are skipped by the empty Catch.
                CType(Me.Controls(J.Key & "_Score"), TextBox).Text = Trim(J.Value)
                If slDuplicates.ContainsKey(CInt(Val(Trim(J.Value)))) = True Then
                    CType(Me.Controls(J.Key & "_Score"), TextBox).BackColor = oldBackColor
                Else
                    ' Color.Empty returns the box to its default background, which clears an
                    ' earlier tie mark.
                    CType(Me.Controls(J.Key & "_Score"), TextBox).BackColor = Color.Empty
                End If
            Catch ex As Exception

            End Try
        Next

        Try
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards).SaveScoreCardScores(False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills every empty judge cell with "16" while normalisation is off. TextChanged still runs
    ''' CheckScorecardScores for each fill and disables Save.
    ''' </summary>
    Public Sub SetUnplacedAthletes()
        bDisableTextChanged = True

        Try
            For I As Integer = 0 To Controls.Count - 1
                ' Only the five judge boxes match. Name matching is case-sensitive, which works
                ' because the names are always built with "_JudgeN".
                If TypeOf (Controls(I)) Is TextBox And (Controls(I).Name.EndsWith("_Judge1") Or Controls(I).Name.EndsWith("_Judge2") Or Controls(I).Name.EndsWith("_Judge3") Or Controls(I).Name.EndsWith("_Judge4") Or Controls(I).Name.EndsWith("_Judge5")) Then

                    If Trim(CType(Controls(I), TextBox).Text) = "" Then
                        CType(Controls(I), TextBox).Text = "16"
                    End If

                End If
            Next
        Catch ex As Exception

        End Try

        ' This runs after the Try block, so the flag is cleared even if the loop throws.
        bDisableTextChanged = False
    End Sub

    ''' <summary>
    ''' Recolours every cell in the edited cell's judge column. Only that column is checked, because
    ''' placings need to be unique within one judge's column, not across judges.
    ''' </summary>
    Private Sub CheckScorecardScores(ByVal strTextboxName As String)
        If Trim(strTextboxName) <> "" Then
            Dim strData() As String = Split(Trim(strTextboxName), "_")
            Dim ttTextbox As TextBox = Nothing
            ' This local shadows the field of the same name and holds whichever column list
            ' matches the suffix. A name with any other suffix leaves it Nothing, and nothing is
            ' checked.
            Dim slJudge1 As SortedList = Nothing
            Dim slOut As SortedList
            Dim slDup As SortedList
            Dim slOut2 As SortedList
            Dim strScore As String
            Dim de As DictionaryEntry

            If strData.Length >= 2 Then
                Select Case Trim(strData(1)).ToUpper
                    Case Is = "JUDGE1"
                        slJudge1 = Me.slJudge1
                    Case Is = "JUDGE2"
                        slJudge1 = Me.slJudge2
                    Case Is = "JUDGE3"
                        slJudge1 = Me.slJudge3
                    Case Is = "JUDGE4"
                        slJudge1 = Me.slJudge4
                    Case Is = "JUDGE5"
                        slJudge1 = Me.slJudge5
                End Select

                If slJudge1 IsNot Nothing Then

                    slOut = New SortedList
                    slDup = New SortedList
                    slOut2 = New SortedList
                    ' The first pass collects the column's values. A repeat of any value other
                    ' than 16 goes into slDup, and any value other than 16 above N goes into
                    ' slOut2. For example, with N = 5, the entries 2, 2, 7, 16, 16 flag 2 as a tie
                    ' and 7 as out of range, while 16 is allowed to repeat.
                    For Each dej1 As DictionaryEntry In slJudge1
                        de = dej1
                        ttTextbox = CType(Me.Controls(de.Key), TextBox)
                        ttTextbox.BackColor = Me.colScoreColor
                        Try
                            strScore = Trim(CType(Me.Controls(de.Key), TextBox).Text)
                            ' The keys are the trimmed strings, so "05" and "5" count as different
                            ' values. Repeated blanks can land in slDup, but the second pass never
                            ' flags a blank cell.
                            If slOut.ContainsKey(strScore) = False Then
                                slOut.Add(strScore, strScore)
                            Else
                                If Val(Trim(strScore)) <> 16 Then
                                    If slDup.ContainsKey(strScore) = False Then
                                        slDup.Add(strScore, strScore)
                                    End If
                                End If
                            End If
                            If Val(Trim(strScore)) <> 16 And Val(Trim(strScore)) > slAthleteCheck.Count Then
                                If slOut2.ContainsKey(strScore) = False Then
                                    slOut2.Add(strScore, strScore)
                                End If
                            End If
                        Catch ex2 As Exception

                        End Try
                    Next

                    ' Blank cells get the no-score fill, cells in slDup or slOut2 get the error
                    ' fill, and all others get the normal fill.
                    For Each deJ As DictionaryEntry In slJudge1
                        de = deJ
                        ttTextbox = CType(Me.Controls(de.Key), TextBox)
                        If Trim(ttTextbox.Text) <> "" Then
                            ttTextbox.BackColor = Me.colScoreColor
                        Else
                            ttTextbox.BackColor = Me.colNoScoreColor
                        End If

                        Try
                            strScore = Trim(CType(Me.Controls(de.Key), TextBox).Text)
                            If Trim(strScore) <> "" Then
                                If slDup.ContainsKey(strScore) = True Or slOut2.ContainsKey(strScore) = True Then
                                    ttTextbox.BackColor = Me.colErrorColor
                                Else
                                    ttTextbox.BackColor = Me.colScoreColor
                                End If
                            Else
                                ttTextbox.BackColor = Me.colNoScoreColor
                            End If
                        Catch ex2 As Exception

                        End Try
                    Next

                End If
            End If
        End If
    End Sub

    Private Sub btnCopyScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyScores.Click
        ' Uses the same condition that makes the button visible. The confirmation prompt guards
        ' against overwriting the current entries.
        If bProFinalMode = True And Trim(strClassName).ToUpper.EndsWith("MEN'S BODYBUILDING - OPEN") = True Then
            If MessageBox.Show("Copy all scores from 'Judging' scores?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                Dim ocResults As OleDb.OleDbCommand
                Dim drResults As OleDb.OleDbDataReader

                ocResults = New System.Data.OleDb.OleDbCommand
                Dim iJudges As Integer = 5

                OleDbCheckConnection()
                ocResults.Connection = frmMain.cnEventFile

                ' The command is reused for every athlete with its parameter reset. The ID is
                ' bound positionally to the "?" placeholder, as OLE DB requires.
                For Each Athlete As DictionaryEntry In slAthletes
                    Dim strData() As String = Split(Athlete.Value, strDelim)
                    ocResults.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = ?"
                    ocResults.Parameters.Clear()
                    ocResults.Parameters.AddWithValue("@ID", Trim(strData(0)))
                    drResults = ocResults.ExecuteReader

                    Do While drResults.Read
                        ' Always copies from the base ValroDex_JudgeN columns. A null column
                        ' becomes empty text, and athletes without boxes are skipped by the empty
                        ' Catch.
                        For i As Integer = 1 To iJudges

                            Try
                                ' Each assignment raises TextChanged, so the copied values are
                                ' normalised, their column is rechecked, and Save is disabled.
                                ' Nothing is written to the database here.
                                CType(Controls(strData(0) & "_Judge" & i), TextBox).Text = drResults("ValroDex_Judge" & i).ToString
                            Catch ex As Exception

                            End Try
                        Next
                    Loop
                    drResults.Close()
                Next

                ocResults = Nothing
            End If
        End If
    End Sub
End Class
