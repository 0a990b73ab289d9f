Imports System.Text.RegularExpressions
Imports System.Drawing.ColorTranslator

Public Class ucScoreCardClass_Test
    ''' <summary>
    ''' Shown in the header label followed by the number of athletes who get a row, for example
    ''' "Class (5)".
    ''' </summary>
    Public strClassName As String = ""
    ''' <summary>
    ''' Must be filled before Load. Keys are the competitor numbers shown in the first column; in
    ''' overall mode a key holds at least two "|"-separated parts and the second is shown. Each
    ''' value is split on strDelim: field 0 is the registration ID, field 1 the name, and field 2
    ''' marks the athlete as excluded when it is "888" or "999".
    ''' </summary>
    Public slAthletes As SortedList = Nothing
    Public bOverallMode As Boolean = False
    Public bFitnessScoringMode As Boolean = False
    Public iFitnessScoringRound As Integer = 1
    ''' <summary>
    ''' Separates fields in athlete values, in the saved score string read from the database and in
    ''' the strings GetScores returns.
    ''' </summary>
    Dim strDelim As String = Chr(25)
    ''' <summary>
    ''' Maps each rendered athlete's trimmed ID to the top of that athlete's row.
    ''' </summary>
    Dim slIDs As New SortedList
    ''' <summary>
    ''' iX tracks the right edge of the last judge header; iY tracks the top of the next athlete
    ''' row.
    ''' </summary>
    Dim iX As Double = 0
    Dim iY As Double = 0
    Dim colNoScoreColor As Color = FromHtml("#ffdbdb")
    Dim colScoreColor As Color = FromHtml("#ffffff")
    Dim colErrorColor As Color = FromHtml("#ff8d8d")
    ''' <summary>
    ''' These hold the names of the first and last score cells so arrow navigation stops at the ends
    ''' of the grid.
    ''' </summary>
    Dim strFirstTextBoxName As String = ""
    Dim strLastTextBoxName As String = ""
    ''' <summary>
    ''' Maps each rendered athlete ID to its 1-based row number. GetNextCell and GetPreviousCell use
    ''' it to wrap from the end of one row to the next or previous row.
    ''' </summary>
    Dim slTextboxPrefixOrder As New SortedList
    Dim iTextBoxIndex As Integer = 0
    ''' <summary>
    ''' While True, TextChanged skips cleaning and clamping the text. SetUnplacedAthletes uses this
    ''' while it fills in blanks.
    ''' </summary>
    Dim bDisableTextChanged As Boolean = False
    ''' <summary>
    ''' Holds the position of every athlete who gets a row. Its count sets the header number and the
    ''' tab-order stride.
    ''' </summary>
    Dim slAthleteCheck As New SortedList
    ''' <summary>
    ''' Each key is added to the database column names for a judge. Each value is stored in the Tag
    ''' of that judge's header label and shown on Ctrl+click.
    ''' </summary>
    Dim slTestJudges As SortedList

    Private Sub ucScoreCardClass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        slTestJudges = GetTestJudges(True)

        Dim iJudgeNum, iCompNum, iCompCount As Integer
        Dim lblJudgeNum, lblNum As Label

        lblClassName.Left = pnTop.Left + (pnTop.Width) / 2 - lblClassName.Width / 2
        ' The first athlete row starts 5 pixels below the header row.
        iY = pnCompetitorNum.Top + pnCompetitorNum.Height + 5
        iX = pnJudge1.Left + pnJudge1.Width

        Dim dEntry As DictionaryEntry
        Dim aData As String()

        ' Only the designer-made first judge header exists before this point. It gets its Tag and
        ' click handler here, and headers 2 and up are created in the loop below.
        If slTestJudges.Count > 0 Then
            lblJudge1.Tag = slTestJudges.GetByIndex(0)
            AddHandler lblJudge1.Click, AddressOf lblJudge_Clicked
        End If

        ' With a single judge, the header panel is widened by one pixel here, the control by one
        ' pixel later, and each cell is narrowed by one pixel.
        If slTestJudges.Count = 1 Then
            pnJudge1.Width = pnJudge1.Width + 1
        End If

        ' Each new header starts one pixel left of the previous right edge so the borders overlap.
        ' The cursor then moves by Width - 1. For example, pnJudge1 at 483 with width 103 gives iX
        ' = 586, so judge 2 sits at 585, iX becomes 688, and judge 3 sits at 687.
        For iJudgeNum = 2 To slTestJudges.Count
            Dim pnJudge As New Panel
            With pnJudge
                .Name = "pnJudge" & CStr(iJudgeNum)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .BackColor = Color.FromKnownColor(KnownColor.Window)
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(iX - 1, pnJudge1.Location.Y)
                .Width = 103
                .Height = 23
                iX += .Width - 1
            End With

            lblJudgeNum = New Label
            With lblJudgeNum
                .Name = "lblJudge" & CStr(iJudgeNum)
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .Font = New Font("Segoe UI", 11)
                .Location = New Point(-1, -1)
                .Width = 200
                .Height = 20
                .Text = "Test Judge #" & iJudgeNum
                .Tag = slTestJudges.GetByIndex(iJudgeNum - 1)
            End With
            AddHandler lblJudgeNum.Click, AddressOf lblJudge_Clicked

            pnJudge.Controls.Add(lblJudgeNum)
            Me.Controls.Add(pnJudge)
        Next

        ' This trims the final one-pixel overlap. With three judges iX ends at 790, so the control
        ' becomes 789 wide.
        Me.Width = iX - 1
        If slTestJudges.Count = 1 Then
            Me.Width = Me.Width + 1
        End If

        iCompNum = 0
        ' The first pass only counts the athletes who will get a row. iCompCount must be known
        ' before any cell's TabIndex is set.
        For Each dEntry In slAthletes
            iCompNum += 1

            aData = Split(dEntry.Value, strDelim)
            If Trim(aData(2)) = "888" Or Trim(aData(2)) = "999" Then
            Else
                slAthleteCheck.Add(iCompNum, iCompNum)
            End If
        Next

        iCompCount = slAthleteCheck.Count

        lblClassName.Text = strClassName & " (" & slAthleteCheck.Count & ")"

        ' The second pass reads the saved placings for every athlete, including excluded ones, but
        ' builds a row only for athletes who are not excluded.
        iCompNum = 0
        For Each dEntry In slAthletes
            aData = Split(dEntry.Value, strDelim)

            Dim strData As String = ""

            Try
                Dim cmdLoadData As New OleDb.OleDbCommand
                OleDbCheckConnection()
                cmdLoadData.Connection = frmMain.cnEventFile
                cmdLoadData.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(aData(0), True)

                Using dataReader As OleDb.OleDbDataReader = cmdLoadData.ExecuteReader()
                While dataReader.Read()
                    ' The column read depends on the mode: "TestJudge_Overall_<key>" in overall
                    ' mode, "TestJudge_<key>_R2" in fitness round 2, and "TestJudge_<key>"
                    ' otherwise. A null column still gets its delimiter, so each position stays
                    ' tied to its judge. For example, with three judges and the second null, the
                    ' result is "3", an empty field, then "5".
                    If bOverallMode Then
                        For iJudgeNum = 1 To slTestJudges.Count
                            If Not IsDBNull(dataReader.Item("TestJudge_Overall_" & slTestJudges.GetKey(iJudgeNum - 1))) Then
                                strData &= dataReader.Item("TestJudge_Overall_" & slTestJudges.GetKey(iJudgeNum - 1)).ToString
                            End If

                            If iJudgeNum < slTestJudges.Count Then
                                strData &= strDelim
                            End If
                        Next
                    ElseIf bFitnessScoringMode And iFitnessScoringRound = 2 Then
                        For iJudgeNum = 1 To slTestJudges.Count
                            If Not IsDBNull(dataReader.Item("TestJudge_" & slTestJudges.GetKey(iJudgeNum - 1) & "_R2")) Then
                                strData &= dataReader.Item("TestJudge_" & slTestJudges.GetKey(iJudgeNum - 1) & "_R2").ToString
                            End If

                            If iJudgeNum < slTestJudges.Count Then
                                strData &= strDelim
                            End If
                        Next
                    Else
                        For iJudgeNum = 1 To slTestJudges.Count
                            If Not IsDBNull(dataReader.Item("TestJudge_" & slTestJudges.GetKey(iJudgeNum - 1))) Then
                                strData &= dataReader.Item("TestJudge_" & slTestJudges.GetKey(iJudgeNum - 1)).ToString
                            End If

                            If iJudgeNum < slTestJudges.Count Then
                                strData &= strDelim
                            End If
                        Next
                    End If
                End While

                dataReader.Close()
                End Using
                cmdLoadData = Nothing

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Excluded athletes add nothing to the control: no height, no labels and no cells.
            If Trim(aData(2)) = "888" Or Trim(aData(2)) = "999" Then
            Else
                iCompNum += 1

                Dim aScoreData() As String = Split(strData, strDelim)
                ReDim Preserve aScoreData(slTestJudges.Count - 1)
                Me.Height += pnCompetitorNum.Height + 5

                ' Each rendered row adds the height of the header panel plus 5 pixels to the
                ' control, matching the step added to iY at the end of the row.
                slIDs.Add(Trim(aData(0)), iY)

                lblNum = New Label
                Me.Controls.Add(lblNum)
                With lblNum
                    ' The "<ID>_Num" and "<ID>_Name" labels are centred under their header panels
                    ' once AutoSize has set their width.
                    .Name = Trim(aData(0)) & "_Num"

                    If bOverallMode Then
                        Dim strOverallData() As String = Split(dEntry.Key, "|")
                        .Text = Trim(strOverallData(1))
                    Else
                        .Text = Trim(dEntry.Key)
                    End If

                    .AutoSize = True
                    .Location = New Point(pnCompetitorNum.Left + (pnCompetitorNum.Width) / 2 - .Width / 2, iY + 5)
                    .Parent = Me
                End With

                Dim lblName As New Label
                Me.Controls.Add(lblName)
                With lblName
                    .Name = Trim(aData(0)) & "_Name"
                    .Text = Trim(aData(1))
                    .AutoSize = True
                    .Location = New Point(pnName.Left + (pnName.Width) / 2 - .Width / 2, iY + 5)
                    .Parent = Me
                End With

                Dim txtbox As TextBox

                ' Each cell is named "<ID>_Judge<n>". GetNextCell, GetPreviousCell and GetScores
                ' all build or parse this name pattern.
                For iJudgeNum = 1 To slTestJudges.Count
                    txtbox = New TextBox
                    Me.Controls.Add(txtbox)
                    With txtbox
                        ' strFirstTextBoxName is set only once, from the first row's first judge.
                        ' strLastTextBoxName is overwritten on every row, so it ends as the last
                        ' row's last judge.
                        If iJudgeNum = 1 And Trim(strFirstTextBoxName) = "" Then
                            strFirstTextBoxName = Trim(aData(0)) & "_Judge" & CStr(iJudgeNum)
                        End If

                        ' Each ID is numbered once, in row order, which gives the 1, 2, 3…
                        ' sequence that the wrap logic in GetNextCell and GetPreviousCell
                        ' searches.
                        If Not slTextboxPrefixOrder.ContainsKey(Trim(aData(0))) Then
                            iTextBoxIndex += 1

                            slTextboxPrefixOrder.Add(Trim(aData(0)), iTextBoxIndex)
                        End If

                        If iJudgeNum = slTestJudges.Count Then
                            strLastTextBoxName = Trim(aData(0)) & "_Judge" & CStr(iJudgeNum)
                        End If

                        .Name = Trim(aData(0)) & "_Judge" & CStr(iJudgeNum)
                        .Text = Trim(aScoreData(iJudgeNum - 1))

                        If Trim(.Text) = "" Then
                            .BackColor = colNoScoreColor
                        Else
                            .BackColor = colScoreColor
                        End If

                        .TextAlign = HorizontalAlignment.Center
                        ' Each cell takes its X position, width and height from the header panel
                        ' with the same judge number, so cells line up with their column.
                        .Location = New Point(Me.Controls("pnJudge" & CStr(iJudgeNum)).Location.X, iY + 2)
                        .Width = Me.Controls("pnJudge" & CStr(iJudgeNum)).Width

                        If slTestJudges.Count = 1 Then
                            .Width = .Width - 1
                        End If

                        .Height = Me.Controls("pnJudge" & CStr(iJudgeNum)).Height - 4
                        .Parent = Me
                        .TabStop = True
                        ' Tab order runs down a column rather than across a row. For example, with
                        ' 4 athletes and 3 judges, row 2 under judge 3 gets 2 + 4 × 2 = 10. Tab
                        ' moves down a judge's column and then to the top of the next column.
                        .TabIndex = (iCompNum + (iCompCount * (iJudgeNum - 1)))
                    End With

                    AddHandler txtbox.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                    AddHandler txtbox.KeyDown, AddressOf txtBox_KeyDown
                    AddHandler txtbox.KeyPress, AddressOf txtBox_KeyPress
                    AddHandler txtbox.TextChanged, AddressOf txtBox_TextChanged
                    AddHandler txtbox.Enter, AddressOf txtBox_GotFocus
                Next

                ' This moves to the next row by the same step added to the control height.
                iY += pnCompetitorNum.Height + 5
            End If
        Next
    End Sub

    Private Sub ucScoreCardClass_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lblClassName.Left = pnTop.Left + (pnTop.Width) / 2 - lblClassName.Width / 2
    End Sub

    ''' <summary>
    ''' Left and Right move across a row and wrap between rows through GetPreviousCell and
    ''' GetNextCell. Up and Down follow the column-major tab order. With Ctrl held, Left and Right
    ''' also copy a non-empty value into the target cell, but never across a row boundary.
    ''' </summary>
    Private Sub txtBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Select Case e.KeyValue
            Case Keys.Left
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then
                    Try
                        If My.Computer.Keyboard.CtrlKeyDown Then
                            If Not Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE1") And Not Trim(CType(sender, TextBox).Text) = "" Then
                                Try
                                    CType(Me.Controls(GetPreviousCell(Trim(CType(sender, TextBox).Name))), TextBox).Text = CType(sender, TextBox).Text
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' When no previous cell exists, the lookup finds no control and the
                        ' resulting exception is swallowed, so focus stays where it is.
                        Me.Controls(GetPreviousCell(Trim(CType(sender, TextBox).Name))).Focus()
                    Catch ex As Exception

                    End Try
                End If

            Case Keys.Up
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strFirstTextBoxName).ToUpper Then
                    Me.ParentForm.SelectNextControl(sender, False, True, True, True)
                End If

            Case Keys.Right
                If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then
                    Try
                        If My.Computer.Keyboard.CtrlKeyDown Then
                            If Not Trim(CType(sender, TextBox).Name).ToUpper.EndsWith("_JUDGE" & CStr(slTestJudges.Count)) And Not Trim(CType(sender, TextBox).Text) = "" Then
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

            ' Enter moves down like Down. KeyDown suppresses the key itself, so Enter adds nothing
            ' to the text box.
            Case Keys.Down, Keys.Enter : If Trim(CType(sender, TextBox).Name).ToUpper <> Trim(strLastTextBoxName).ToUpper Then Me.ParentForm.SelectNextControl(sender, True, True, True, True)
        End Select
    End Sub

    Private Sub txtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only digits and control characters such as Backspace reach the box. Pasted text is
        ' cleaned again in TextChanged.
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Cleaning the text: "0" or "00" become blank and "25" becomes "16", so a placing is blank or
    ''' between 1 and 16. Recolouring and enabling Save happen even when cleaning is disabled.
    ''' </summary>
    Private Sub txtBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bDisableTextChanged Then
            'Replace all non-numeric characters
            Dim rgx As New Regex("[^\d]")
            CType(sender, TextBox).Text = rgx.Replace(CType(sender, TextBox).Text, "")

            'Remove all default values and replace with blank
            If Val(Trim(CType(sender, TextBox).Text)) = 0 Then
                CType(sender, TextBox).Text = ""
            End If

            If Val(Trim(CType(sender, TextBox).Text)) > 16 Then
                CType(sender, TextBox).Text = "16"
            End If
        End If

        Try
            CheckScorecardScores(CType(sender, TextBox).Name)
        Catch ex As Exception
        End Try

        Try
            ' This expects the control to sit three levels below the scorecard form. With any
            ' other nesting, the cast fails and Save is simply not enabled.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards_Test).btnSave.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Selecting existing text means the next digit typed replaces the placing instead of
            ' being appended to it.
            If Not Trim(CType(sender, TextBox).Text) = "" Then
                With CType(sender, TextBox)
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblJudge_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        'Display judge name with CTRL+click
        If My.Computer.Keyboard.CtrlKeyDown Then
            Try
                Dim strMsgBox As String = ""
                strMsgBox = CType(sender, Label).Text & ": " & CType(sender, Label).Tag
                MessageBox.Show(strMsgBox, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Function GetNextCell(ByVal strCurrentCell As String) As String
        'Returns the textbox name of the cell to the right of the current cell
        'Example: 12_Judge2 will return 12_Judge3

        GetNextCell = ""

        ' The cell name is split on "_" into the ID and "JUDGEn". Splitting "JUDGEn" on "E" leaves
        ' the number, since "JUDGE" has its only E at the end.
        Dim aData() As String = Split(strCurrentCell, "_")

        ' From the last judge, the next cell is Judge1 of the row numbered one higher. On the last
        ' row no match exists and "" is returned.
        If aData(1).ToUpper = "JUDGE" & CStr(slTestJudges.Count) Then
            'Need to go to a new athlete name
            Dim iPrefixNum As Integer = slTextboxPrefixOrder(aData(0))
            Dim strNextPrefix As String = ""
            Dim dEntry As DictionaryEntry

            For Each dEntry In slTextboxPrefixOrder
                If dEntry.Value = iPrefixNum + 1 Then
                    strNextPrefix = dEntry.Key
                End If
            Next

            If Not Trim(strNextPrefix) = "" Then
                GetNextCell = strNextPrefix & "_Judge1"
            End If
        Else
            Dim aData2() As String = Split(aData(1).ToUpper, "E")

            GetNextCell = aData(0) & "_Judge" & CStr(CInt(Val(aData2(1))) + 1)
        End If
    End Function

    Private Function GetPreviousCell(ByVal strCurrentCell As String) As String
        'Returns the textbox name of the cell to the left of the current cell
        'Example: 12_Judge3 will return 12_Judge2

        GetPreviousCell = ""

        Dim aData() As String = Split(strCurrentCell, "_")

        ' From Judge1, the previous cell is the last judge of the row numbered one lower. On the
        ' first row "" is returned. Otherwise, for example, 12_Judge3 gives 12_Judge2.
        If aData(1).ToUpper = "JUDGE1" Then
            'Need to go to a new athlete name
            Dim iPrefixNum As Integer = slTextboxPrefixOrder(aData(0))
            Dim strPrevPrefix As String = ""
            Dim dEntry As DictionaryEntry

            For Each dEntry In slTextboxPrefixOrder
                If dEntry.Value = iPrefixNum - 1 Then
                    strPrevPrefix = dEntry.Key
                End If
            Next

            If Not Trim(strPrevPrefix) = "" Then
                GetPreviousCell = strPrevPrefix & "_Judge" & slTestJudges.Count
            End If
        Else
            Dim aData2() As String = Split(aData(1).ToUpper, "E")

            GetPreviousCell = aData(0) & "_Judge" & CStr(CInt(Val(aData2(1))) - 1)
        End If
    End Function

    ''' <summary>
    ''' Returns entries keyed like slAthletes, skipping excluded athletes. Each value is the ID
    ''' followed by every judge's placing, joined with strDelim. Blank cells give empty fields, for
    ''' example ID, "3", empty, "5".
    ''' </summary>
    Public Function GetScores() As SortedList
        Dim dsScores As New SortedList
        Dim dEntry As DictionaryEntry
        Dim aData() As String
        Dim strData As String
        Dim iJudgeNum As Integer

        For Each dEntry In slAthletes
            aData = Split(dEntry.Value, strDelim)
            If Trim(aData(2)) = "888" Or Trim(aData(2)) = "999" Then
            Else
                strData = ""
                strData = Trim(aData(0))

                For iJudgeNum = 1 To slTestJudges.Count
                    strData &= strDelim & Trim(CType(Me.Controls(aData(0) & "_Judge" & iJudgeNum), TextBox).Text)
                Next

                dsScores.Add(dEntry.Key, strData)
            End If
        Next

        Return dsScores
    End Function

    ''' <summary>
    ''' A value is flagged when it appears more than once, unless it equals iMaxScore. For example,
    ''' the values 3, 3, 5 flag both 3s. Zero or blank values never enter slScoreCounts, so they are
    ''' never flagged.
    ''' </summary>
    Public Sub SetScores(ByVal slScores As SortedList)
        Dim slScoreCounts As New SortedList
        Dim slWarned As New SortedList
        Dim colErrorColor As Color = FromHtml("#ff8d8d")
        Dim iMaxScore As Integer = GetScoreBounds(Score.Max)
        Dim dEntry As DictionaryEntry

        If bFitnessScoringMode Then
            ' In fitness mode the limit is tripled; for example, a bound of 16 becomes 48.
            iMaxScore = iMaxScore + (iMaxScore * 2)
        End If

        'Check for duplicate scores
        For Each dEntry In slScores
            If slScoreCounts.ContainsKey(CInt(Val(Trim(dEntry.Value)))) Then
                If Not slWarned.ContainsKey(CInt(Val(Trim(dEntry.Value)))) Then
                    If Not CInt(Val(Trim(dEntry.Value))) = iMaxScore Then
                        slWarned.Add(CInt(Val(Trim(dEntry.Value))), CInt(Val(Trim(dEntry.Value))))
                    End If
                End If
            Else
                If CInt(Val(Trim(dEntry.Value))) > 0 Then
                    slScoreCounts.Add(CInt(Val(Trim(dEntry.Value))), CInt(Val(Trim(dEntry.Value))))
                End If
            End If
        Next

        For Each dEntry In slScores
            Try
                ' Writes each value into the text box named key & "_Score", colours flagged values
                ' and resets the others to Color.Empty. A lookup or cast failure skips that entry.
                CType(Me.Controls.Item(dEntry.Key & "_Score"), TextBox).Text = Trim(dEntry.Value)
                If slWarned.ContainsKey(CInt(Val(Trim(dEntry.Value)))) Then
                    CType(Me.Controls.Item(dEntry.Key & "_Score"), TextBox).BackColor = colErrorColor
                Else
                    CType(Me.Controls.Item(dEntry.Key & "_Score"), TextBox).BackColor = Color.Empty
                End If
            Catch ex As Exception

            End Try
        Next

        Try
            ' Saving is delegated to the scorecard form that is three parents up. The call is
            ' skipped silently if that form is not there.
            CType(Me.Parent.Parent.Parent, frmJudgesScorecards_Test).SaveScoreCardScores()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every blank judge cell gets "16". TextChanged still fires for each one, so the cell is
    ''' recoloured as scored and Save is enabled, but cleaning is skipped.
    ''' </summary>
    Public Sub SetUnplacedAthletes()
        bDisableTextChanged = True

        Dim iControlNum As Integer

        Try
            For iControlNum = 0 To Me.Controls.Count - 1
                If TypeOf (Me.Controls.Item(iControlNum)) Is TextBox And (Me.Controls.Item(iControlNum).Name.Contains("_Judge")) Then
                    If Trim(CType(Me.Controls.Item(iControlNum), TextBox).Text) = "" Then
                        CType(Me.Controls.Item(iControlNum), TextBox).Text = "16"
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        ' The flag is cleared after the Try block, so it is reset even if filling stops on an
        ' exception.
        bDisableTextChanged = False
    End Sub

    ''' <summary>
    ''' Recolours one cell: white when it holds a value and the no-score colour when it is blank. An
    ''' empty name is ignored.
    ''' </summary>
    Private Sub CheckScorecardScores(ByVal strTextboxName As String)
        If Not Trim(strTextboxName) = "" Then
            Dim txtbox As TextBox
            txtbox = CType(Me.Controls(strTextboxName), TextBox)

            If Not Trim(txtbox.Text) = "" Then
                txtbox.BackColor = colScoreColor
            Else
                txtbox.BackColor = colNoScoreColor
            End If
        End If
    End Sub
End Class
