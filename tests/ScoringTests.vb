' Drives the scoring screens end to end on a real event file. Each test builds a file with
' ScoringFile, Reg and AddColumns, then opens it in the main window through EnterScores or Ui.Run
' and clicks a menu item. Each modal window a click will open is handled by a callback registered
' beforehand with InDialog, Opening or AnswerNext, because PerformClick blocks until that window
' closes. The callbacks record values in local variables and keep the first failure in exInDialog.
' Rethrow raises that failure once the click returns, and the asserts then compare recorded texts,
' grid rows and the columns read back with Column.
Imports System.Reflection

''' <summary>
''' Scoring: Enter Scores and its blocks, the judges' calculators, the tie breaker, the placings
''' preview and the score import, driven through the forms as the program opens them.
''' </summary>
Public Class ScoringTests

    ''' <summary>Five judges' placings for the Bikini athletes (IDs 3-7): Adam (4) and Cara (3) tie on 10.</summary>
    Private Shared ReadOnly TiedCard As New Dictionary(Of String, Integer()) From {
        {"3", {2, 3, 1, 2, 2}}, {"4", {1, 1, 2, 3, 3}}, {"5", {3, 2, 3, 1, 4}}, {"6", {4, 4, 5, 5, 1}}, {"7", {5, 5, 4, 4, 5}}}

    ''' <summary>
    ''' First exception caught inside a dialog callback; it is shared by every InDialog and cleared
    ''' by Rethrow, so each test must call Rethrow after its outermost click.
    ''' </summary>
    Private Shared exInDialog As Exception

#Region "Helpers"

    ''' <summary>
    ''' An event file with five Bikini athletes (IDs 3-7, numbers 21, 11, 22, 23, 24) and two in
    ''' Men's Bodybuilding - Open (IDs 1-2), then the statements given.
    ''' </summary>
    Private Shared Function ScoringFile(ParamArray sql() As String) As String
        ' The new file already holds athlete IDs 1-4, so the three Reg calls below become IDs 5-7.
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        For Each a In {({"Dana", "22"}), ({"Eve", "23"}), ({"Fay", "24"})}
            ' Every athlete added here gets show order 2 and athlete numbers 22, 23 and 24, in
            ' that order.
            Reg(cn, a(0), "Bikini - Class A", "BIK-A", a(1), "2")
        Next
        ' The extra statements run after the athletes are inserted, so they can update or rely on
        ' IDs 1-7.
        For Each s In sql
            EventFiles.Exec(cn, s)
        Next
        ' The connection is closed before returning so the program can open the file itself.
        cn.Close()
        Return strFile
    End Function

    ''' <summary>
    ''' Inserts one registration with parameters in placeholder order. The CPA number is "2"
    ''' followed by the athlete number, the email is the lower-cased first name, and the last name
    ''' is fixed.
    ''' </summary>
    Private Shared Sub Reg(ByVal cn As Object, ByVal strFirst As String, ByVal strClass As String, ByVal strCode As String, ByVal strNum As String, ByVal strOrder As String)
        EventFiles.Exec(cn, "INSERT INTO [MW_Registrations] ([CPA_Number], [First_Name], [Last_Name], [Email_Address], [Address_Country], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [RecordStatus]) VALUES (?, ?, 'Lane', ?, 'USA', '30', ?, ?, ?, ?, '1')",
                        "2" & strNum, strFirst, strFirst.ToLower() & "@example.com", strClass, strCode, strNum, strOrder)
    End Sub

    ''' <summary>Statements adding score columns (Enter Scores adds them when it opens), so a file can hold scores first.</summary>
    Private Shared Function AddColumns(ParamArray columns() As String) As IEnumerable(Of String)
        ' Column names are spliced into the SQL text, so they must be plain identifiers.
        Return columns.Select(Function(c) "ALTER TABLE [MW_Registrations] ADD COLUMN [" & c & "] VARCHAR(255)")
    End Function

    ''' <summary>Runs act on the next modal window; a failure there closes that window and is thrown again by Rethrow.</summary>
    Private Shared Sub InDialog(ByVal act As Action(Of Form))
        ' The callback is queued before the click that shows the window, since that click does not
        ' return until the window closes.
        Ui.OnNextDialog(Sub(f)
                            Try
                                act(f)
                            Catch ex As Exception
                                ' Only the first failure is kept; a later one from a nested dialog
                                ' would otherwise hide the root cause.
                                If exInDialog Is Nothing Then exInDialog = ex
                                ' Closing the window lets the blocked PerformClick return, so the
                                ' test reaches Rethrow instead of hanging.
                                f.Close()
                            End Try
                        End Sub)
    End Sub

    ''' <summary>
    ''' Clears the stored failure before throwing, so the next test starts clean. The original is
    ''' kept as the inner exception.
    ''' </summary>
    Private Shared Sub Rethrow()
        Dim ex = exInDialog
        exInDialog = Nothing
        If ex IsNot Nothing Then Throw New Exception(ex.Message, ex)
    End Sub

    ''' <summary>Opens the file in the main window, runs a score-entry menu item and acts in the dialog it opens.</summary>
    Private Shared Sub EnterScores(ByVal strFile As String, ByVal fnMenu As Func(Of ValroDex.frmMain, ToolStripMenuItem), ByVal act As Action(Of ValroDex.frmEnterScores))
        ' The main window is closed in Finally, so a failed assert does not leave it open for the
        ' next test.
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       ' The callback is registered before the menu click, which opens Enter
                       ' Scores modally.
                       InDialog(Sub(f) act(DirectCast(f, ValroDex.frmEnterScores)))
                       fnMenu(fm).PerformClick()
                       Rethrow()
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    ''' <summary>The block of a class or overall group, with its tab selected as the user would.</summary>
    Private Shared Function Block(ByVal f As ValroDex.frmEnterScores, ByVal strClass As String) As ValroDex.ucScoreClass
        ' Each tab holds a panel named after the tab plus "_Panel", and the blocks sit directly in
        ' that panel. First throws if no block has that class name.
        Dim uc = f.objTabs.TabPages.Cast(Of TabPage).SelectMany(Function(tp) tp.Controls(tp.Name & "_Panel").Controls.OfType(Of ValroDex.ucScoreClass)()).First(Function(b) b.strClassName = strClass)
        ' The block's parent is the panel and the panel's parent is the tab page, so two Parent
        ' steps reach the tab to select.
        f.objTabs.SelectedTab = DirectCast(uc.Parent.Parent, TabPage)
        Return uc
    End Function

    ''' <summary>Clicks a button that opens a dialog (a calculator, the preview...) and acts in it.</summary>
    Private Shared Sub Opening(ByVal btn As Button, ByVal act As Action(Of Object))
        ' The dialog is passed on as Object so callers can reach its members through late binding.
        InDialog(Sub(f) act(f))
        btn.PerformClick()
    End Sub

    ''' <summary>Types placings into a calculator's card: athlete ID to one placing per judge.</summary>
    Private Shared Sub Fill(ByVal calc As Object, ByVal card As Dictionary(Of String, Integer()))
        For Each kv In card
            For j = 1 To kv.Value.Length
                ' Boxes are named athlete ID, "_Judge" and the 1-based judge number. For example,
                ' TiedCard's "3" row puts 2 in 3_Judge1 and 3 in 3_Judge2.
                calc.objJudgesScores.Controls(kv.Key & "_Judge" & j).Text = kv.Value(j - 1).ToString()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Answers each of the next n modal windows (frmNotification or a MessageBox) with result; the
    ''' function gives their texts, each followed by " // ".
    ''' </summary>
    Private Shared Function AnswerNext(Optional ByVal n As Integer = 1, Optional ByVal result As DialogResult = DialogResult.OK) As Func(Of String)
        ' Collects the texts of the windows answered so far. The returned function reads it later,
        ' after the windows have closed.
        Dim sb As New Text.StringBuilder
        ' The timer polls every 200 ms on the UI thread. It still fires while a modal loop runs,
        ' so it can answer windows that a click has made blocking.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' A message box is recognised by a non-public instance field named
                                ' msgbox_text. The "handled" tag keeps a window that is still
                                ' closing from being counted twice.
                                Dim f = Ui.TopDialog(Function(x) x.Tag IsNot "handled" AndAlso (TypeOf x Is ValroDex.frmNotification OrElse x.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing))
                                If f Is Nothing Then Exit Sub
                                Dim fiText = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                f.Tag = "handled"
                                ' A notification is recorded as title, "|", then message, which is
                                ' the form the asserts compare with.
                                sb.Append(If(fiText IsNot Nothing, fiText.GetValue(f), f.Controls.Find("lblTitle", True)(0).Text & "|" & f.Controls.Find("lblMessage", True)(0).Text)).Append(" // ")
                                n -= 1
                                ' The timer stops after the n-th window, so later windows are left
                                ' for other handlers.
                                If n = 0 Then tm.Stop()
                                f.DialogResult = result
                            End Sub
        tm.Start()
        Return Function() sb.ToString()
    End Function

    ''' <summary>Clicks a button of a form by name (the calculators' buttons are Friend, out of late binding's reach).</summary>
    Private Shared Sub Press(ByVal f As Control, ByVal strButton As String)
        ' Find searches nested containers; indexing (0) throws if no control has that name.
        DirectCast(f.Controls.Find(strButton, True)(0), Button).PerformClick()
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' Depth-first: each control is followed by all of its descendants.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    Private Shared Function Texts(ByVal uc As Control, ByVal strSuffix As String, ParamArray ids() As String) As String
        ' Looks only among the direct children of uc. A missing box throws instead of returning an
        ' empty string.
        Return String.Join(",", ids.Select(Function(id) uc.Controls(id & strSuffix).Text))
    End Function

    Private Shared Function Rows(ByVal grid As DataGridView, ParamArray columns() As String) As String
        ' Rows are joined with ";" and cells with " ". An empty cell becomes an empty string,
        ' which is why rows such as "1 11 11" have no trailing value.
        Return String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", columns.Select(Function(c) r.Cells(c).Value))))
    End Function

    ''' <summary>
    ''' Clicks a PDF button; tells whether a new temp folder (where the reports work) now holds that
    ''' PDF. A message the click shows is closed and counts as no PDF.
    ''' </summary>
    Private Shared Function MakesPdf(ByVal btn As Button, ByVal strPdf As String) As Boolean
        ' Folders that already exist are ignored, so only a folder created by this click can
        ' count.
        Dim before = Directory.GetDirectories(Path.GetTempPath())
        ' The owner form is remembered so the timer does not close the form the button lives on.
        Dim fOwner = btn.FindForm(), bMessage = False
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                Dim fTop = Ui.TopDialog(Function(f) True)
                                If fTop IsNot Nothing AndAlso fTop IsNot fOwner Then
                                    ' Any other top window is taken to be a message. Answering it
                                    ' lets the click return, and the call then reports no PDF.
                                    bMessage = True
                                    fTop.DialogResult = DialogResult.OK
                                End If
                            End Sub
        tm.Start()
        btn.PerformClick()
        tm.Stop()
        ' True only if no message appeared and a folder created since the snapshot contains a file
        ' with that exact name.
        Return Not bMessage AndAlso Directory.GetDirectories(Path.GetTempPath()).Except(before).Any(Function(d) File.Exists(Path.Combine(d, strPdf)))
    End Function

    Private Shared Function Column(ByVal strFile As String, ByVal strColumn As String, ParamArray ids() As String) As String
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        Try
            ' IDs are spliced into the SQL text, so callers pass numeric strings. A null value
            ' joins as an empty string, as in "7,8,,".
            Return String.Join(",", ids.Select(Function(id) EventFiles.Scalar(cn, "SELECT [" & strColumn & "] FROM [MW_Registrations] WHERE [ID] = " & id)))
        Finally
            cn.Close()
        End Try
    End Function

#End Region

    <Fact>
    Public Sub PrejudgingTieIsBrokenSubmittedSavedAndPreviewedInOrder()
        ' Uses the default athletes only. The assertions rely on athlete IDs 3-7 having numbers
        ' 21, 11, 22, 23 and 24.
        Dim strFile = ScoringFile()
        ' strSaved holds AnswerNext's reader and is only called after the dialogs have closed.
        Dim strTie As String = "", strSaved As Func(Of String) = Nothing, strPreview As String = ""
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Dim uc = Block(f, "Bikini - Class A")
                        Opening(uc.btnScoreCalculator,
                                Sub(calc)
                                    Assert.IsType(Of ValroDex.frmJudgesScorecards)(calc)
                                    Fill(calc, TiedCard)
                                    ' The tie dialog is expected to open from Calculate, so its
                                    ' handler is registered before the calculator's button is
                                    ' pressed.
                                    InDialog(Sub(ft)
                                                 ' Read before Accept: ID 3 ranks 1 relative, and ID
                                                 ' 4 ranks 2 with a +1 adjustment, which turns its 10
                                                 ' into 11.
                                                 strTie = Rows(DirectCast(ft, ValroDex.frmBreakTies).gridTieDetails, "Name", "Relative", "Adjustment")
                                                 Press(ft, "btnAccept")
                                             End Sub)
                                    Press(calc, "btnCalculate")
                                    ' Sums of the five placings: ID 5 is 3+2+3+1+4=13, ID 6 is
                                    ' 4+4+5+5+1=19 and ID 7 is 5+5+4+4+5=23. ID 4 takes 11 after
                                    ' the tie break.
                                    Assert.Equal("10,11,13,19,23", Texts(calc.objJudgesScores, "_Score", "3", "4", "5", "6", "7"))
                                    ' The score changed by the tie break is marked in this colour.
                                    Assert.Equal(ColorTranslator.FromHtml("#99e2ff"), calc.objJudgesScores.Controls("4_Score").BackColor)
                                    Press(calc, "btnSave")
                                End Sub)
                        ' Saving the calculator copies its totals into the block's score boxes.
                        Assert.Equal("10,11,13,19,23", Texts(uc, "_Score", "3", "4", "5", "6", "7"))
                        ' Registered before Save so its confirmation message is answered and
                        ' recorded.
                        strSaved = AnswerNext()
                        f.btnSave.PerformClick()
                        Opening(uc.btnPreviewPlacings,
                                Sub(fp)
                                    strPreview = Rows(DirectCast(fp, ValroDex.frmPlacingsPreview).gridPlacingsPreview, "Placing", "Athlete Number", "Score")
                                    fp.Close()
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
        Assert.Equal("Cara Hill 1 ;Adam Stone 2 +1", strTie)
        Assert.Equal("Scores Saved // ", strSaved())
        ' Lowest total places first: ID 3 (#21) with 10, then ID 4 (#11) with 11, then the rest in
        ' score order.
        Assert.Equal("1 21 10;2 11 11;3 22 13;4 23 19;5 24 23", strPreview)
        Assert.Equal("10,11,13,19,23", Column(strFile, "ValroDex_Score", "3", "4", "5", "6", "7"))
        ' Each judge's placing for ID 4 is stored in its own judge column, matching TiedCard's
        ' {1,1,2,3,3}.
        Assert.Equal("1,1,2,3,3", String.Join(",", Enumerable.Range(1, 5).Select(Function(j) Column(strFile, "ValroDex_Judge" & j, "4"))))
    End Sub

    <Fact>
    Public Sub CalculateRefusesIncompleteDuplicateAndGappedSheets()
        Dim strFile = ScoringFile()
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Opening(Block(f, "Bikini - Class A").btnScoreCalculator,
                                Sub(calc)
                                    ' card is typed as Control so the indexing below is
                                    ' early-bound.
                                    Dim card As Control = calc.objJudgesScores
                                    card.Controls("3_Judge1").Text = "a0"
                                    ' A value that is not all digits is rejected as a whole, so
                                    ' "a0" leaves the box empty.
                                    Assert.Equal("", card.Controls("3_Judge1").Text)
                                    card.Controls("3_Judge1").Text = "2"
                                    Dim seen = AnswerNext()
                                    Press(calc, "btnCalculate")
                                    ' With only one box filled, every athlete is listed as
                                    ' incomplete, sorted by athlete number rather than ID.
                                    Assert.Equal("Incomplete scores for athletes|#11 - Adam Stone" & vbNewLine & "#21 - Cara Hill" & vbNewLine & "#22 - Dana Lane" & vbNewLine & "#23 - Eve Lane" & vbNewLine & "#24 - Fay Lane" & vbNewLine & " // ", seen())

                                    Fill(calc, TiedCard)
                                    card.Controls("5_Judge2").Text = "01"
                                    ' Leading zeros are dropped, so "01" becomes 1, which equals
                                    ' ID 4's judge-2 placing in TiedCard.
                                    Assert.Equal("1", card.Controls("5_Judge2").Text)
                                    ' The clash is shown at once by colouring the other box with
                                    ' the same value.
                                    Assert.Equal(ColorTranslator.FromHtml("#ff8d8d"), card.Controls("4_Judge2").BackColor)
                                    seen = AnswerNext()
                                    Press(calc, "btnCalculate")
                                    Assert.Equal("Error with Judge #2 Scores|Duplicate scores values found (""1"") // ", seen())

                                    card.Controls("5_Judge2").Text = "2"
                                    card.Controls("6_Judge3").Text = "25"
                                    ' Placings are capped at 16, so 25 becomes 16.
                                    Assert.Equal("16", card.Controls("6_Judge3").Text)
                                    seen = AnswerNext()
                                    Press(calc, "btnCalculate")
                                    ' Judge 3's column is now 1, 2, 3, 16, 4: no duplicates, but
                                    ' the values skip from 4 to 16.
                                    Assert.Equal("Error with Judge #3 Scores|Incontiguous score values // ", seen())
                                    Assert.Equal(",,,,", Texts(card, "_Score", "3", "4", "5", "6", "7"))
                                    ' After any refusal the score boxes stay empty and Save stays
                                    ' disabled, so no partial card can be saved.
                                    Assert.False(calc.Controls.Find("btnSave", True)(0).Enabled)
                                    Press(calc, "btnCancel")
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
    End Sub

    <Fact>
    Public Sub TieBreakerCancelKeepsTheTieAndRankSumTieCannotBeBroken()
        Dim strFile = ScoringFile()
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Opening(Block(f, "Bikini - Class A").btnScoreCalculator,
                                Sub(calc)
                                    Dim card As Control = calc.objJudgesScores
                                    Fill(calc, TiedCard)
                                    Dim seen As Func(Of String) = Nothing
                                    InDialog(Sub(ft)
                                                 ' Registered inside the tie dialog so it answers the
                                                 ' message that cancelling the tie break shows.
                                                 seen = AnswerNext()
                                                 Press(ft, "btnCancel")
                                             End Sub)
                                    Press(calc, "btnCalculate")
                                    ' After cancelling, the pair is reported as one tie and both
                                    ' scores keep 10.
                                    Assert.StartsWith("1 Tie Found!|", seen())
                                    Assert.Equal("10,10", Texts(card, "_Score", "3", "4"))
                                    ' An unbroken tie is shown in red.
                                    Assert.Equal(ColorTranslator.FromHtml("#ff8d8d"), card.Controls("3_Score").BackColor)

                                    ' Cara, Adam and Dana tie on 10 with equal rank sums.
                                    Fill(calc, New Dictionary(Of String, Integer()) From {
                                         {"3", {1, 2, 3, 1, 3}}, {"4", {2, 3, 1, 2, 2}}, {"5", {3, 1, 2, 3, 1}}, {"6", {4, 4, 4, 5, 5}}, {"7", {5, 5, 5, 4, 4}}})
                                    ' Two messages are expected: the failed automatic break, then
                                    ' the tie count.
                                    seen = AnswerNext(2)
                                    Press(calc, "btnCalculate")
                                    ' In this card IDs 3, 4 and 5 each sum to 10 and their rank
                                    ' counts match, so no automatic order exists.
                                    Assert.Matches("^Tie Found!\|Note: The automatic Tie Breaker failed.* // 2 Ties Found!\|.* // $", seen().Replace(vbCrLf, " "))
                                    ' No tie dialog is shown when the automatic break fails.
                                    Assert.DoesNotContain(Application.OpenForms.OfType(Of ValroDex.frmBreakTies)(), Function(x) x.Visible)
                                    Assert.Equal("10,10,10", Texts(card, "_Score", "3", "4", "5"))
                                    Press(calc, "btnCancel")
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
    End Sub

    <Fact>
    Public Sub ScoreBoxesTakeDigitsWithinBoundsColourTiesAndCloseAsksToSave()
        Dim strFile = ScoringFile()
        Dim seen As Func(Of String) = Nothing
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Dim uc = Block(f, "Bikini - Class A")
                        Dim box = Function(id As String) uc.Controls(id & "_Score")
                        ' The label pairs the single-class maximum of 80 with 16th place; the
                        ' fitness test shows 240 for the same place.
                        Assert.Equal("80 = ""16th Place""", f.Label2.Text)
                        Dim kp As New KeyPressEventArgs("x"c)
                        ' The key handler marks a letter as handled, so it is never typed.
                        Ui.Raise(box("3"), "OnKeyPress", kp)
                        Assert.True(kp.Handled)
                        ' Text set directly is filtered to its digits, so "1x2" becomes 12.
                        box("3").Text = "1x2"
                        For Each kv In {({"4", "2"}), ({"5", "500"}), ({"6", "999"}), ({"7", "888"})}
                            box(kv(0)).Text = kv(1)
                            ' Bounds are applied when focus is lost: 2 rises to 5 and 500 falls to
                            ' 80. 999 and 888 are accepted as they are.
                            Ui.Raise(box(kv(0)), "OnLostFocus", EventArgs.Empty)
                        Next
                        Assert.Equal("12,5,80,999,888", Texts(uc, "_Score", "3", "4", "5", "6", "7"))
                        box("4").Text = "12"
                        ' Box 4 now equals box 3 at 12, so box 3 turns red.
                        Assert.Equal(ColorTranslator.FromHtml("#ff8d8d"), box("3").BackColor)
                        seen = AnswerNext()
                        uc.btnPreviewPlacings.PerformClick()
                        ' Preview is refused while a red tie remains.
                        Assert.Equal("Error: All ties must be broken before placings can be calculated // ", seen())
                        box("4").Text = "80"
                        ' IDs 4 and 5 now both hold 80, yet box 4 turns white, so 80 is not
                        ' treated as a tie.
                        Assert.Equal(ColorTranslator.FromHtml("#ffffff"), box("4").BackColor)

                        box("3").Focus()
                        Ui.Raise(box("3"), "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Down))
                        ' Arrow keys follow the display order by athlete number: below #21 (ID 3)
                        ' comes #22 (ID 5), not ID 4 (#11).
                        Assert.Same(box("5"), uc.ActiveControl)
                        Ui.Raise(box("5"), "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Up))
                        Assert.Same(box("3"), uc.ActiveControl)
                        ' Cancel with unsaved changes asks to save; Yes is answered to that
                        ' question and to the save confirmation.
                        seen = AnswerNext(2, DialogResult.Yes)
                        f.btnCancel.PerformClick()
                    End Sub)
        Assert.Equal("Save changes before closing? // Scores Saved // ", seen())
        ' The file holds the values as the boxes show them after filtering and bounds, not as
        ' typed.
        Assert.Equal("12,80,80,999,888", Column(strFile, "ValroDex_Score", "3", "4", "5", "6", "7"))
    End Sub

    <Fact>
    Public Sub NoShowAndDisqualifiedGetNoPlacingsRowAndComeLastInThePreview()
        ' Fay (DQ below) is #134, 111 above Eve's #23 (NS).
        Dim strFile = ScoringFile("UPDATE [MW_Registrations] SET [CPA_Athlete_Number] = '134' WHERE [ID] = 7")
        ' After the number change the athletes are IDs 3-7 with numbers 21, 11, 22, 23 and 134.
        Dim strPreview As String = ""
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Dim uc = Block(f, "Bikini - Class A")
                        ' ID 5 is left empty to trigger the refusal below. IDs 6 and 7 get the
                        ' values that the preview shows as NS and DQ.
                        For Each kv In {({"3", "12"}), ({"4", "11"}), ({"5", ""}), ({"6", "999"}), ({"7", "888"})}
                            uc.Controls(kv(0) & "_Score").Text = kv(1)
                        Next
                        Dim seen = AnswerNext()
                        uc.btnPreviewPlacings.PerformClick()
                        Assert.Equal("Error: All scores must be entered before placings can be calculated // ", seen())
                        uc.Controls("5_Score").Text = "80"
                        Opening(uc.btnScoreCalculator,
                                Sub(calc)
                                    ' The calculator counts only the three athletes with placeable
                                    ' scores, and ID 6 gets no judge boxes.
                                    Assert.EndsWith("(3)", calc.objJudgesScores.Controls.Find("lblClassName", True)(0).Text)
                                    Assert.Null(calc.objJudgesScores.Controls("6_Judge1"))
                                    Press(calc, "btnCancel")
                                End Sub)
                        Opening(uc.btnPreviewPlacings,
                                Sub(fp)
                                    strPreview = Rows(DirectCast(fp, ValroDex.frmPlacingsPreview).gridPlacingsPreview, "Placing", "Athlete Number", "Score")
                                    fp.Close()
                                End Sub)
                        ' Clearing the changes flag stops Cancel from asking to save.
                        f.bChangesMade = False
                        f.btnCancel.PerformClick()
                    End Sub)
        ' 80 is placed as 16th. DQ comes before NS even though #134 is above #23.
        Assert.Equal("1 11 11;2 21 12;16 22 80;DQ 134 DQ;NS 23 NS", strPreview)
    End Sub

    <Fact>
    Public Sub SevenNineAndElevenJudgeCalculatorsDropExtremesWhenSet()
        ' Judge 1 ranks the class backwards; every other judge ranks it 21, 11, 22, 23, 24.
        Dim card = Function(n As Integer) New Dictionary(Of String, Integer()) From {
            {"3", {5}.Concat(Enumerable.Repeat(1, n - 1)).ToArray()}, {"4", {4}.Concat(Enumerable.Repeat(2, n - 1)).ToArray()}, {"5", {3}.Concat(Enumerable.Repeat(3, n - 1)).ToArray()},
            {"6", {2}.Concat(Enumerable.Repeat(4, n - 1)).ToArray()}, {"7", {1}.Concat(Enumerable.Repeat(5, n - 1)).ToArray()}}
        Dim strFile = ScoringFile()
        Dim strTotals As String = ""
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Dim uc = Block(f, "Bikini - Class A")
                        ' Each pair sets the judge count and whether extremes are dropped. Five
                        ' judges with dropping is run last.
                        For Each m In {({"11", "0"}), ({"11", "1"}), ({"9", "1"}), ({"7", "1"}), ({"5", "1"})}
                            ValroDex.modOleDb.FileSetting("ScoreCalc", m(0))
                            ValroDex.modOleDb.FileSetting("DropHighLow", m(1))
                            Opening(uc.btnScoreCalculator,
                                    Sub(calc)
                                        ' Five judges use the base calculator; other counts use
                                        ' the type whose name ends in that count.
                                        Assert.Equal(If(m(0) = "5", "frmJudgesScorecards", "frmJudgesScorecards_" & m(0)), calc.GetType().Name)
                                        Fill(calc, card(CInt(m(0))))
                                        Press(calc, "btnCalculate")
                                        Press(calc, "btnSave")
                                    End Sub)
                            ' Totals after each save are appended, giving five groups separated by
                            ' ";".
                            strTotals &= Texts(uc, "_Score", "3", "4", "5", "6", "7") & ";"
                        Next
                        f.bChangesMade = False
                        f.btnCancel.PerformClick()
                    End Sub)
        ' Without dropping, eleven judges give ID 3 5+10×1=15. With dropping, seven, nine and
        ' eleven judges all total 5, e.g. seven judges {5,1,1,1,1,1,1} less the 5 and one 1. Five
        ' judges drop to three 1s, giving 3.
        Assert.Equal("15,24,33,42,51;5,10,15,20,25;5,10,15,20,25;5,10,15,20,25;3,6,9,12,15;", strTotals)
    End Sub

    <Fact>
    Public Sub FitnessScoreIsRoundOnePlusTwiceRoundTwo()
        Dim strFile = ScoringFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        For Each a In {({"Iris", "31"}), ({"June", "32"}), ({"Kim", "33"}), ({"Lea", "34"})}
            ' These four get IDs 8-11 and numbers 31-34.
            Reg(cn, a(0), "Women's Fitness - Open", "WFIT-O", a(1), "3")
        Next
        cn.Close()
        ' Every judge gives each athlete the same placing, so an athlete's total is five times
        ' that placing.
        Dim ranks = Function(p As Integer()) New Dictionary(Of String, Integer()) From {
            {"8", Enumerable.Repeat(p(0), 5).ToArray()}, {"9", Enumerable.Repeat(p(1), 5).ToArray()}, {"10", Enumerable.Repeat(p(2), 5).ToArray()}, {"11", Enumerable.Repeat(p(3), 5).ToArray()}}
        Dim strPreview As String = ""
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Dim uc = Block(f, "Women's Fitness - Open")
                        ' The 16th-place score is 240 here against 80 for a single-round class.
                        Assert.Equal("240 = ""16th Place""", f.Label2.Text)
                        ' In this class the scorecard button opens the round-1 card, as the class
                        ' label confirms.
                        Opening(uc.btnPrintScorecard,
                                Sub(calc)
                                    Assert.EndsWith("*ROUND 1 - TWO-PIECE* (4)", calc.objJudgesScores.Controls.Find("lblClassName", True)(0).Text)
                                    Fill(calc, ranks({1, 2, 3, 4}))
                                    Press(calc, "btnCalculate")
                                    Press(calc, "btnSave")
                                End Sub)
                        ' Saving round 1 fills no score boxes, which stay empty until round 2.
                        Assert.Equal(",,,", Texts(uc, "_Score", "8", "9", "10", "11"))
                        Opening(uc.btnScoreCalculator,
                                Sub(calc)
                                    Fill(calc, ranks({4, 3, 2, 1}))
                                    Press(calc, "btnCalculate")
                                    Press(calc, "btnSave")
                                End Sub)
                        ' Scores are R1 + 2×R2: ID 8 has 5 + 2×20 = 45 and ID 11 has 20 + 2×5 =
                        ' 30.
                        Assert.Equal("45,40,35,30", Texts(uc, "_Score", "8", "9", "10", "11"))
                        Opening(uc.btnPreviewPlacings,
                                Sub(fp)
                                    Dim grid = DirectCast(fp, ValroDex.frmPlacingsPreview).gridPlacingsPreview
                                    strPreview = Rows(grid, "Placing", "Athlete Number", "R1", "R2", "Score")
                                    ' No score cell gets a font of its own.
                                    Assert.All(grid.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Null(r.Cells("Score").Style.Font))
                                    fp.Close()
                                End Sub)
                        f.bChangesMade = False
                        f.btnCancel.PerformClick()
                    End Sub)
        ' R2 is shown doubled (ID 11: R2 placings total 5, shown as 10), and the lowest total
        ' places first.
        Assert.Equal("1 34 20 10 30;2 33 15 20 35;3 32 10 30 40;4 31 5 40 45", strPreview)
        ' The R2 column stores the undoubled sums, and judge placings for round 2 go to columns
        ' ending in "_R2".
        Assert.Equal("5,10,15,20|20,15,10,5|4,3,2,1", Column(strFile, "ValroDex_Score_R1", "8", "9", "10", "11") & "|" & Column(strFile, "ValroDex_Score_R2", "8", "9", "10", "11") & "|" & Column(strFile, "ValroDex_Judge1_R2", "8", "9", "10", "11"))
    End Sub

    <Fact>
    Public Sub AutoFillTestJudgeCardAndATieOnSixteenthPlacesInALargeClass()
        ' The columns and the settings row give the test judge "Tess Judge" a card to store.
        Dim strFile = ScoringFile(AddColumns("TestJudge_TJ1", "TestJudge_TJ1_R2", "TestJudge_Overall_TJ1").Concat({
                                  "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('TestJudges', 'TJ1', 'Tess Judge')"}).ToArray())
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        For i = 1 To 17
            ' The Figure athletes get IDs 8-24 and numbers 41-57.
            Reg(cn, "Fig" & i, "Figure - Open", "FIG-O", (40 + i).ToString(), "3")
        Next
        cn.Close()
        ' Figure athletes are IDs 8-24; 0 leaves a placing for Auto-Fill, which gives 10 and 12 judge
        ' 1's 16th places and 23 and 24 the other judges'. 10, 11 and 12 then tie on 22.
        Dim card As New Dictionary(Of String, Integer()) From {{"10", {0, 1, 2, 1, 2}}, {"11", {10, 3, 3, 3, 3}}, {"12", {0, 2, 1, 2, 1}}, {"23", {14, 0, 0, 0, 0}}, {"24", {15, 0, 0, 0, 0}}}
        ' judge1 uses 1-13 except 10, which goes to ID 11. The other judges place these twelve 4
        ' to 15.
        Dim ids = {8, 9, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22}, judge1 = {13, 12, 11, 9, 8, 7, 6, 5, 4, 3, 2, 1}
        For k = 0 To 11
            card.Add(ids(k).ToString(), {judge1(k), 4 + k, 4 + k, 4 + k, 4 + k})
        Next
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Opening(Block(f, "Figure - Open").btnScoreCalculator,
                                Sub(calc)
                                    Dim bClosed = False
                                    ' Records whether the calculator closes, so the test can check
                                    ' it stays open after the tie messages.
                                    AddHandler DirectCast(calc, Form).FormClosed, Sub() bClosed = True
                                    Dim timer = DirectCast(GetType(ValroDex.frmJudgesScorecards).GetField("_timerTestJudges", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(calc), Timer)
                                    ' The test-judge timer is on while the calculator is open and
                                    ' no test-judge card has been saved.
                                    Assert.True(timer.Enabled)
                                    Fill(calc, card)
                                    Press(calc, "btnAutoFill")
                                    ' Auto-Fill puts 16 into each empty placing: judge 1 for IDs
                                    ' 10 and 12, and judges 2-5 for IDs 23 and 24.
                                    Assert.Equal("16,10,16,16", Texts(calc.objJudgesScores, "_Judge1", "10", "11", "12") & "," & calc.objJudgesScores.Controls("24_Judge5").Text)
                                    Opening(DirectCast(calc.Controls.Find("btnTestJudgeScores", True)(0), Button),
                                            Sub(ftj)
                                                Dim tj As Control = ftj.objJudgesScores
                                                ' The judge label keeps the test judge's name in its
                                                ' Tag.
                                                Assert.Equal("Tess Judge", tj.Controls.Find("lblJudge1", True)(0).Tag)
                                                tj.Controls("8_Judge1").Text = "2"
                                                Press(ftj, "btnAutoFill")
                                                ' Auto-Fill gives the empty box 16 here as well.
                                                Assert.Equal("2,16", Texts(tj, "_Judge1", "8", "9"))
                                                Press(ftj, "btnSave")
                                            End Sub)
                                    ' Saving the test-judge card stops the timer.
                                    Assert.False(timer.Enabled)
                                    Dim seen = AnswerNext(2)
                                    Press(calc, "btnCalculate")
                                    Assert.Matches("^Tie Found!\|Note: Ties cannot be broken automatically when the tie includes scores of 16th place\..* // 2 Ties Found!\|.* // $", seen().Replace(vbCrLf, " "))
                                    ' ID 10 has 16+1+2+1+2=22, ID 11 has 10+3×4=22 and ID 12 has
                                    ' 16+2+1+2+1=22. ID 23 has 14+4×16=78 and ID 24 has
                                    ' 15+4×16=79.
                                    Assert.Equal("22,22,22,78,79", Texts(calc.objJudgesScores, "_Score", "10", "11", "12", "23", "24"))
                                    Assert.False(bClosed)
                                    Press(calc, "btnCancel")
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
        ' The test-judge placings reach the file from the test-judge card's Save.
        Assert.Equal("2,16", Column(strFile, "TestJudge_TJ1", "8", "9"))
        ' The judge-1 placings in the file are the values shown after Auto-Fill, although both the
        ' calculator and Enter Scores are left with Cancel.
        Assert.Equal("16,10", Column(strFile, "ValroDex_Judge1", "10", "11"))
    End Sub

    <Fact>
    Public Sub OverallGroupsTheClassWinnersAndSavesTheirOverallScores()
        ' The score columns are created first so the updates below can run, and Class B is added
        ' so the overall group has two classes.
        Dim strFile = ScoringFile(AddColumns("ValroDex_Score", "ValroDex_Overall_Score").Concat({
                                  "INSERT INTO [MW_Classes] ([ClassCode], [ClassGroup], [ClassName], [ClassInfo], [ClassOrder], [ClassAwards], [RecordStatus]) VALUES ('BIK-B', 'BIKINI', 'Class B', '', '3', '5', '1')"}).ToArray())
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' The two Class B athletes get IDs 8 and 9.
        Reg(cn, "Gina", "Bikini - Class B", "BIK-B", "25", "3")
        Reg(cn, "Hope", "Bikini - Class B", "BIK-B", "26", "3")
        For Each kv In {({"3", "10"}), ({"4", "11"}), ({"5", "13"}), ({"6", "19"}), ({"7", "23"}), ({"8", "7"}), ({"9", "9"})}
            ' Every athlete gets overall score 5, so the later clearing of non-winners can be
            ' seen.
            EventFiles.Exec(cn, "UPDATE [MW_Registrations] SET [ValroDex_Score] = ?, [ValroDex_Overall_Score] = '5' WHERE [ID] = " & kv(0), kv(1))
        Next
        cn.Close()
        Dim strSaved As Func(Of String) = Nothing
        Dim bPdfs As Boolean
        EnterScores(strFile, Function(fm) fm.EnterOverallScoresToolStripMenuItem,
                    Sub(f)
                        Assert.Equal("Enter Overall Scores", f.Text)
                        Dim uc = Block(f, "Bikini Overall")
                        ' Only the class winners are listed: ID 3 (#21, 10 in Class A) and ID 8
                        ' (#25, 7 in Class B).
                        Assert.Equal("2|21,3|25", String.Join(",", uc.slAthletes.Keys.Cast(Of String)))
                        ' Checks that the scorecard button lies fully inside its parent.
                        Assert.True(uc.btnPrintScorecard.Parent.ClientRectangle.Contains(uc.btnPrintScorecard.Bounds))
                        Opening(uc.btnScoreCalculator,
                                Sub(calc)
                                    Fill(calc, New Dictionary(Of String, Integer()) From {{"3", {1, 1, 1, 2, 2}}, {"8", {2, 2, 2, 1, 1}}})
                                    Press(calc, "btnCalculate")
                                    Press(calc, "btnSave")
                                End Sub)
                        ' Sums: ID 3 has 1+1+1+2+2=7 and ID 8 has 2+2+2+1+1=8.
                        Assert.Equal("7,8", Texts(uc, "_Score", "3", "8"))
                        ' And, unlike AndAlso, evaluates both operands, so both buttons are
                        ' clicked even when the first fails.
                        bPdfs = MakesPdf(uc.btnPrintScorecard, "overall-scorecard.pdf") And MakesPdf(uc.btnPrintOverallGroup, "overall-group.pdf")
                        strSaved = AnswerNext()
                        f.btnSave.PerformClick()
                        f.btnCancel.PerformClick()
                    End Sub)
        Assert.Equal("Overall Scores Saved // ", strSaved())
        ' A PDF is expected exactly when the file at GetChromePath exists.
        Assert.Equal(File.Exists(ValroDex.modCommon.GetChromePath()), bPdfs)
        ' Non-winners 4 and 9 lose the overall score of 5 they were given.
        Assert.Equal("7,8,,", Column(strFile, "ValroDex_Overall_Score", "3", "8", "4", "9"))
        Assert.Equal("1,2", Column(strFile, "ValroDex_Overall_Judge1", "3", "8"))
    End Sub

    <Fact>
    Public Sub ProFinalCardCopiesTheJudgingPlacingsAndSavesTheFinalsScores()
        Dim judges = Enumerable.Range(1, 5).Select(Function(j) "ValroDex_Judge" & j)
        ' The settings update switches the organization code, which gives the screens the
        ' judging/finals naming asserted below.
        Dim strFile = ScoringFile(AddColumns(judges.Concat({"ValroDex_Score"}).ToArray()).Concat({
                                  "UPDATE [MW_Settings] SET [ListValue] = 'IFBB' WHERE [ListKey] = 'OrganizationCode'",
                                  "UPDATE [MW_Registrations] SET [ValroDex_Score] = CASE [ID] WHEN 1 THEN '5' ELSE '10' END, " & String.Join(", ", judges.Select(Function(c) "[" & c & "] = CASE [ID] WHEN 1 THEN '1' ELSE '2' END"))}).ToArray())
        Dim strPreview As String = ""
        EnterScores(strFile, Function(fm) fm.EnterFinalScoresToolStripMenuItem,
                    Sub(f)
                        Assert.Equal("Enter Final Scores", f.Text)
                        Dim uc = Block(f, "Men's Bodybuilding - Open")
                        Opening(uc.btnScoreCalculator,
                                Sub(calc)
                                    Dim seen = AnswerNext(1, DialogResult.Yes)
                                    Press(calc, "btnCopyScores")
                                    Assert.Equal("Copy all scores from 'Judging' scores? // ", seen())
                                    ' After copying, judge 3 has ID 1 at 1 and ID 2 at 2, as in
                                    ' the judging columns.
                                    Assert.Equal("1,2", Texts(calc.objJudgesScores, "_Judge3", "1", "2"))
                                    calc.objJudgesScores.Controls("1_Judge3").Text = "2"
                                    calc.objJudgesScores.Controls("2_Judge3").Text = "1"
                                    Press(calc, "btnCalculate")
                                    Press(calc, "btnSave")
                                End Sub)
                        ' Swapping judge 3 gives ID 1 1+1+2+1+1=6 and ID 2 2+2+1+2+2=9.
                        Assert.Equal("6,9", Texts(uc, "_Score", "1", "2"))
                        Opening(uc.btnPreviewPlacings,
                                Sub(fp)
                                    strPreview = Rows(DirectCast(fp, ValroDex.frmPlacingsPreview).gridPlacingsPreview, "Placing", "Athlete Number", "R1", "R2", "Score")
                                    fp.Close()
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
        ' R1 is the judging score, R2 the finals score and Score their sum: 5+6=11 and 10+9=19.
        Assert.Equal("1 11 5 6 11;2 12 10 9 19", strPreview)
        ' Finals scores are stored in the overall-score column.
        Assert.Equal("6,9", Column(strFile, "ValroDex_Overall_Score", "1", "2"))
    End Sub

    <Fact>
    Public Sub PreviewSortsByPlacingCopiesAndExportsForPrint()
        ' Scores are 30 minus ID, so IDs 3-7 get 27 down to 23, and ID 7 (#24, 23) places first.
        Dim strFile = ScoringFile(AddColumns("ValroDex_Score").Concat({"UPDATE [MW_Registrations] SET [ValroDex_Score] = CAST(30 - [ID] AS TEXT)"}).ToArray())
        Dim strSorted As String = "", strCopied As String = ""
        Dim bPdf As Boolean
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Opening(Block(f, "Bikini - Class A").btnPreviewPlacings,
                                Sub(fp)
                                    Dim grid = DirectCast(fp, ValroDex.frmPlacingsPreview).gridPlacingsPreview
                                    ' A left click on the Placing header, sent through the grid's
                                    ' protected handler.
                                    Ui.Raise(grid, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(grid.Columns("Placing").Index, -1, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                                    strSorted = Rows(grid, "Placing")
                                    Dim seen = AnswerNext()
                                    Press(fp, "btnCopy")
                                    Assert.Equal("Placings Preview data copied to clipboard! // ", seen())
                                    strCopied = Clipboard.GetText()
                                    bPdf = MakesPdf(DirectCast(fp.Controls.Find("btnExportForPrint", True)(0), Button), "class-results.pdf")
                                    Assert.True(fp.Visible)
                                    Press(fp, "btnClose")
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
        ' The grid starts in placing order, so this one click is expected to reverse it.
        Assert.Equal("5;4;3;2;1", strSorted)
        ' The copied text is the class name, a tab-separated header, then the rows in the order
        ' now shown.
        Assert.StartsWith("Bikini - Class A" & vbCrLf & "Placing" & vbTab & "Competitor #" & vbTab & "Name" & vbTab & "Score" & vbCrLf & "5" & vbTab & "21" & vbTab & "Cara Hill" & vbTab & "27" & vbCrLf, strCopied)
        Assert.Equal(File.Exists(ValroDex.modCommon.GetChromePath()), bPdf)
    End Sub

    <Fact>
    Public Sub ImportCopiesTheScoresOfAnotherFileOfTheSameContest()
        Dim strFile = ScoringFile()
        ' The source gets scores of 30 minus ID and judge-1 placings equal to the ID, so copied
        ' values can be traced to their rows.
        Dim strSource = ScoringFile(AddColumns({"ValroDex_Score", "ValroDex_Overall", "ValroDex_Overall_Score"}.Concat(Enumerable.Range(1, 11).SelectMany(Function(j) {"ValroDex_Judge" & j, "ValroDex_Overall_Judge" & j})).ToArray()).Concat({
                                    "UPDATE [MW_Registrations] SET [ValroDex_Score] = CAST(30 - [ID] AS TEXT), [ValroDex_Judge1] = CAST([ID] AS TEXT)"}).ToArray())
        Dim strSeen As Func(Of String) = Nothing
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       InDialog(Sub(fi)
                                    Dim seen As Func(Of String) = Nothing
                                    ' Types a path into the file dialog's editable combo and
                                    ' clicks Open. bRefused registers a reader for the refusal
                                    ' message.
                                    Dim browse = Sub(strPick As String, bRefused As Boolean)
                                                     InDialog(Sub(fd)
                                                                  Descendants(fd).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPick
                                                                  If bRefused Then seen = AnswerNext()
                                                                  Descendants(fd).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                                              End Sub)
                                                     ' Browse opens the file dialog, so its handler is
                                                     ' queued first.
                                                     Press(fi, "btnBrowseMWE")
                                                 End Sub
                                    ' The file that is already open is refused.
                                    browse(strFile, True)
                                    Assert.StartsWith("Error: You have selected the same file", seen())
                                    ' A contest code that does not match the source file is
                                    ' refused, and Import stays disabled.
                                    fm.strLicenseContestCode = "SC2025"
                                    browse(strSource, True)
                                    Assert.StartsWith("Error: You have selected a Bridelia Event File for a different event.", seen())
                                    Assert.False(fi.Controls.Find("btnImport", True)(0).Enabled)
                                    fm.strLicenseContestCode = "SC2026"
                                    ' With a matching contest code the file is accepted and its
                                    ' path is shown.
                                    browse(strSource, False)
                                    Assert.Equal(strSource, fi.Controls.Find("txtImportMWESpec", True)(0).Text)
                                    ' Two messages are answered Yes: the overwrite warning and the
                                    ' success notice.
                                    strSeen = AnswerNext(2, DialogResult.Yes)
                                    Press(fi, "btnImport")
                                    ' After the import the Cancel button reads OK.
                                    Assert.Equal("&OK", fi.Controls.Find("btnCancel", True)(0).Text)
                                    Press(fi, "btnCancel")
                                End Sub)
                       ' The menu handler is private, so it is invoked through Ui.CallPrivate
                       ' instead of a menu click.
                       Ui.CallPrivate(fm, "ImportScoresToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                       Rethrow()
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
        Assert.Matches("^Warning: This process will import all scoring data.* // Scores Import Successful! // $", strSeen().Replace(vbCrLf, " "))
        ' IDs 3-5 receive the source's 27, 26, 25 and judge placings 3, 4, 5.
        Assert.Equal("27,26,25|3,4,5", Column(strFile, "ValroDex_Score", "3", "4", "5") & "|" & Column(strFile, "ValroDex_Judge1", "3", "4", "5"))
    End Sub

    <Fact>
    Public Sub ResultsForTheExportsReadTheClassAndAthleteNumber()
        ' IDs 1 and 2 end with score and overall score equal to their ID. The inserted #13 has
        ' score 3 and no overall score, and Class B's #25 has overall score 2.
        Dim strFile = ScoringFile(AddColumns("ValroDex_Score", "ValroDex_Overall_Score").Concat({"UPDATE [MW_Registrations] SET [ValroDex_Score] = CAST(30 - [ID] AS TEXT)",
            "INSERT INTO [MW_Registrations] ([First_Name], [Last_Name], [Email_Address], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [RecordStatus], [ValroDex_Score], [ValroDex_Overall_Score]) VALUES ('Gus', 'Lane', 'gus@example.com', '30', 'Men''s Bodybuilding - Open', 'MBB-O', '13', '1', '1', '3', '')",
            "UPDATE [MW_Registrations] SET [ValroDex_Score] = [ID], [ValroDex_Overall_Score] = [ID] WHERE [ID] < 3",
            "INSERT INTO [MW_Registrations] ([First_Name], [Last_Name], [Email_Address], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [RecordStatus], [ValroDex_Score], [ValroDex_Overall_Score]) VALUES ('Hal', 'Lane', 'hal@example.com', '30', 'Bikini - Class B', 'BIK-B', '25', '4', '1', '1', '2')",
            "UPDATE [MW_Registrations] SET [ValroDex_Overall_Score] = '5' WHERE [ID] = 7"}).ToArray())
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       ' ID 4 (#11) has 26, the fourth lowest of 27 to 23, so it places 4th.
                       Dim r = New ValroDex.clsResults With {.objConn = fm.cnEventFile}.GetContestResult("4", True, "Bikini - Class A")
                       Assert.Equal("11 Bikini Class A 4 26", String.Join(" ", r.strAthleteNum, r.strCategory, r.strClass, r.strPlacing, r.strTotalScore))
                       ' Fay wins Class A, but Hal of Class B has the better overall score.
                       r = New ValroDex.clsResults With {.objConn = fm.cnEventFile}.GetContestResult("7", True, "Bikini - Class A")
                       ' ID 7 wins its class with 23, but its overall score of 5 is above Class
                       ' B's 2.
                       Assert.Equal("1 False", r.strPlacing & " " & r.bOverall)
                       ' Pro Open: Ben's 2 + 2 ranks behind Adam's 1 + 1, and #13, out of the finals with 3, takes no place.
                       r = New ValroDex.clsResults With {.objConn = fm.cnEventFile, .bIFBBProMode = True}.GetContestResult("2", True, "Men's Bodybuilding - Open")
                       Assert.Equal("2", r.strPlacing)
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ProJudgingPreviewListsNoShowAndDisqualifiedWithDashes()
        Dim strFile = ScoringFile("UPDATE [MW_Settings] SET [ListValue] = 'IFBB' WHERE [ListKey] = 'OrganizationCode'")
        Dim strPreview As String = ""
        EnterScores(strFile, Function(fm) fm.EnterPrejudgingScoresToolStripMenuItem,
                    Sub(f)
                        Assert.Equal("Enter Judging Scores", f.Text)
                        Dim uc = Block(f, "Men's Bodybuilding - Open")
                        uc.Controls("1_Score").Text = "999"
                        uc.Controls("2_Score").Text = "888"
                        Opening(uc.btnPreviewPlacings,
                                Sub(fp)
                                    strPreview = Rows(DirectCast(fp, ValroDex.frmPlacingsPreview).gridPlacingsPreview, "Placing", "Athlete Number", "R1", "R2", "Score")
                                    fp.Close()
                                End Sub)
                        f.btnCancel.PerformClick()
                    End Sub)
        Assert.Equal("DQ 12 - - -;NS 11 - - -", strPreview)
        Assert.Equal("999,888", Column(strFile, "ValroDex_Score", "1", "2"))
    End Sub
End Class
