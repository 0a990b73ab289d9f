' Runs the main window on a freshly built event file and checks what its document run, File menu
' exports and certificate command write: HTML read back as plain text, PDF headers, CSV lines,
' JSON, zip entries and the results text. OpenScored writes the classes, registrations and scores,
' and each Fact wraps its work in Ui.Run and closes the window in Finally. The menu clicks open
' modal forms and do not return until those close, so OnShown and Answer start WinForms timers
' before the click. Those timers tick inside the modal loop and act on the forms as they appear.
Imports System.Runtime.Serialization.Json
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Create Documents, the File menu exports and the certificates, on an event file scored as the
''' statistician scores it, each checked against that event's data.
''' </summary>
Public Class DocumentTests

    ''' <summary>
    ''' The event file of EventFiles with a Masters class sharing both Open athletes and a Bikini
    ''' Class B, all scored by five judges (Bikini Overall won by Cara), then opened with its
    ''' documents going to a new folder. DEBUG_DOCUMENTS keeps the HTML of each run, its folder on
    ''' the clipboard.
    ''' </summary>
    Private Shared Function OpenScored(ByRef strOut As String, Optional ByVal strOrgCode As String = "NPC", Optional ByVal sqlMore As String = "") As ValroDex.frmMain
        ' The rows are written through a connection of its own, which is closed before the main
        ' window opens the file, because an open connection holds the file exclusively.
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        EventFiles.Exec(cn, "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', 'DEBUG_DOCUMENTS', '1')")
        ' ProModeDocumentsAndResultsText passes "IFBB" here to get the Pro layouts, and every
        ' other caller keeps the default.
        EventFiles.Exec(cn, "UPDATE [MW_Settings] SET [ListValue] = ? WHERE [ListKey] = 'OrganizationCode'", strOrgCode)
        ' Masters gets class order 2 and Class B order 4, and the update at 589 gives Class A
        ' order 3, so the running order is Open, Masters, Class A, Class B. The numbered headings
        ' #1 to #4 in the assertions rely on this.
        EventFiles.Exec(cn, "INSERT INTO [MW_Classes] ([ClassCode], [ClassGroup], [ClassName], [ClassInfo], [ClassOrder], [ClassAwards], [RecordStatus]) VALUES ('MBB-M', 'MEN''S BODYBUILDING', 'Masters', '', '2', '5', '1'), ('BIK-B', 'BIKINI', 'Class B', '', '4', '5', '1')")
        ' Athletes 11 and 12 register again under the same numbers in Masters, which makes them
        ' crossovers of the Open class. DOB holds 35, and the Registration Data export shows it as
        ' the Age.
        EventFiles.Exec(cn, "INSERT INTO [MW_Registrations] ([CPA_Number], [First_Name], [Last_Name], [Email_Address], [Address_Country], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [RecordStatus]) VALUES " &
                        "('1001', 'Adam', 'Stone', 'adam@example.com', 'USA', '35', 'Men''s Bodybuilding - Masters', 'MBB-M', '11', '2', '1'), ('1002', 'Ben', 'Rivers', 'ben@example.com', 'USA', '35', 'Men''s Bodybuilding - Masters', 'MBB-M', '12', '2', '1'), " &
                        "('1004', 'Dana', 'Lake', 'dana@example.com', 'USA', '35', 'Bikini - Class B', 'BIK-B', '22', '4', '1')")
        ' Two statements go in one Exec, separated by a semicolon.
        EventFiles.Exec(cn, "UPDATE [MW_Registrations] SET [ShowSortOrder] = '3' WHERE [CPA_Class_Code] = 'BIK-A'; UPDATE [MW_Classes] SET [ClassOrder] = '3' WHERE [ClassCode] = 'BIK-A'")
        ' sqlMore runs on the same connection before it closes, so the rows it adds are in the
        ' file the main window opens.
        If sqlMore <> "" Then EventFiles.Exec(cn, sqlMore)
        cn.Close()
        Dim fm = EventFiles.OpenInMainWindow(strFile)
        ' Comes before the score updates below, which write the ValroDex_ columns of the open
        ' file.
        ValroDex.modCommon.AddStatsColumns()
        ' Placings per class (Open: Adam, Ben; Masters: Ben, Adam; Bikini A: Cara, Adam; B: Dana).
        For Each s In {({"MBB-O", "11", "1"}), ({"MBB-O", "12", "2"}), ({"MBB-M", "12", "1"}), ({"MBB-M", "11", "2"}), ({"BIK-A", "21", "1"}), ({"BIK-A", "11", "2"}), ({"BIK-B", "22", "1"})}
            ' Each judge gives the placing and the score is five times it. For example, placing 2
            ' gives judges 2 2 2 2 2 and score 10, as the Head Judge's Report assertion reads. The
            ' values bind to the ? marks in order: score, five judges, class code, athlete number.
            EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [ValroDex_Overall_Score] = '', [ValroDex_Score] = ?, [ValroDex_Judge1] = ?, [ValroDex_Judge2] = ?, [ValroDex_Judge3] = ?, [ValroDex_Judge4] = ?, [ValroDex_Judge5] = ? WHERE [CPA_Class_Code] = ? AND [CPA_Athlete_Number] = ?",
                            CStr(5 * CInt(s(2))), s(2), s(2), s(2), s(2), s(2), s(0), s(1))
        Next
        ' Athlete 21 is registered only in Bikini Class A, so this update marks just that row as
        ' the overall winner.
        EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [ValroDex_Overall] = '1', [ValroDex_Overall_Score] = '5' WHERE [CPA_Athlete_Number] = '21'")
        strOut = Path.Combine(Path.GetDirectoryName(strFile), "out")
        Directory.CreateDirectory(strOut)
        ' AssertPdfs and Export look for their files under this setting, so it must point at
        ' strOut before any document run.
        fm.slEventSettings("OutputPath") = strOut
        Return fm
    End Function

    ''' <summary>Runs act on the next form of type T once it is shown.</summary>
    Private Shared Sub OnShown(Of T As Form)(ByVal act As Action(Of T))
        ' A WinForms timer ticks on the UI thread, also while a modal form's message loop runs.
        ' That is why it can find a form opened by a click that has not yet returned.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' Only a visible form counts, so a form that has been built but
                                ' not yet shown is passed over.
                                Dim fmT = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                If fmT IsNot Nothing Then
                                    ' The timer stops before act runs, because act may open a
                                    ' modal form of its own. In that nested loop, a still-running
                                    ' timer would find the same form and run act again.
                                    tm.Stop()
                                    act(fmT)
                                End If
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>
    ''' Answers each modal window other than fmOver as it opens, in turn: a DialogResult closes it
    ''' with that result, a String clicks the button of that text (Save or OK of a file or folder
    ''' dialog). Gives the texts seen, as Ui.CloseNextDialog does.
    ''' </summary>
    Private Shared Function Answer(ByVal fmOver As Form, ParamArray answers() As Object) As List(Of String)
        Dim seen As New List(Of String)
        Dim fmLast As Form = Nothing
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' The predicate accepts any form, so the top dialog is answered
                                ' whatever its type.
                                Dim fmTop = Ui.TopDialog(Function(f) True)
                                ' fmLast keeps a window that is still closing from being counted
                                ' and answered on a second tick. fmOver is left alone because it
                                ' is the window the caller is already driving.
                                If fmTop Is Nothing OrElse fmTop Is fmOver OrElse fmTop Is fmLast Then Return
                                fmLast = fmTop
                                ' A message box keeps its text in the private field msgbox_text,
                                ' so seen records that text. Any other window is recorded by its
                                ' title.
                                Dim fiText = fmTop.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                seen.Add(If(fiText IsNot Nothing, fiText.GetValue(fmTop), fmTop.Text))
                                ' The timer stops once the last answer has been taken, and this
                                ' tick still goes on to answer that last window.
                                If seen.Count = answers.Length Then tm.Stop()
                                ' A window without the button expected is cancelled, so a test fails rather than hangs.
                                Dim btn = fmTop.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = answers(seen.Count - 1).ToString())
                                ' A DialogResult answer is matched by its name first, so
                                ' DialogResult.OK clicks a button reading "OK" when there is one.
                                ' A String answer with no matching button closes the window as
                                ' Cancel.
                                If btn IsNot Nothing Then btn.PerformClick() Else fmTop.DialogResult = If(TypeOf answers(seen.Count - 1) Is DialogResult, answers(seen.Count - 1), DialogResult.Cancel)
                            End Sub
        tm.Start()
        ' The list is returned at once and fills as windows open, so callers read it only after
        ' the click that raised those windows has returned.
        Return seen
    End Function

    ''' <summary>
    ''' Create Documents as the user runs it from the Actions menu: choose the phase (and legacy
    ''' CSV), Create, OK the kept-HTML note, No to View Output. Gives the messages and the folder
    ''' holding the run's HTML.
    ''' </summary>
    Private Shared Function CreateDocuments(ByVal fm As ValroDex.frmMain, ByVal bFinals As Boolean, Optional ByVal bCSV As Boolean = False, Optional ByVal prepare As Action(Of ValroDex.frmCreateDocuments) = Nothing) As Tuple(Of List(Of String), String)
        ' Stays Nothing if frmCreateDocuments never shows, and the Tuple then carries Nothing.
        Dim seen As List(Of String) = Nothing
        OnShown(Of ValroDex.frmCreateDocuments)(Sub(d)
                                                    If bFinals Then d.rbFinals.Checked = True Else d.rbPrejudging.Checked = True
                                                    d.cbPDFFiles.Checked = True
                                                    d.cbCSVFiles.Checked = bCSV
                                                    If prepare IsNot Nothing Then prepare(d)
                                                    ' Answer is started before Create with d as fmOver,
                                                    ' so the Create Documents form itself is skipped. OK
                                                    ' goes to the note about the kept HTML, and No to
                                                    ' the View Output question.
                                                    seen = Answer(d, DialogResult.OK, DialogResult.No)
                                                    d.btnCreate.PerformClick()
                                                    ' A full progress bar after Create shows that every
                                                    ' step of the run was reached.
                                                    Assert.Equal(d.pbProgress.Maximum, d.pbProgress.Value)
                                                    ' Closing the form lets PerformClick at 660 return.
                                                    d.btnCancel.PerformClick()
                                                End Sub)
        fm.CreateDocumentsToolStripMenuItem.PerformClick()
        ' The trailing backslash is trimmed so Path.Combine joins the file names onto the folder
        ' cleanly.
        Return Tuple.Create(seen, Clipboard.GetText().TrimEnd("\"c))
    End Function

    ''' <summary>The text of an HTML document, tags and styles removed, spaces collapsed.</summary>
    Private Shared Function PlainText(ByVal strHtml As String) As String
        ' Styles and scripts are dropped whole, so their contents cannot match an assertion, and
        ' (?s) lets the match span several lines.
        Dim s = Regex.Replace(File.ReadAllText(strHtml), "(?s)<style.*?</style>|<script.*?</script>", "")
        ' Each tag becomes a space so that adjacent cells stay apart, and entities are decoded
        ' after that. &nbsp; decodes to a no-break space, which \s also collapses. For example,
        ' "<td>1</td><td>&nbsp;</td><td>11</td>" reads "1 11" once trimmed.
        Return Regex.Replace(Net.WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]+>", " ")), "\s+", " ")
    End Function

    Private Shared Sub AssertPdfs(ByVal strOut As String, ParamArray names() As String)
        For Each strName In names
            ' Files are named after the event of the file built by EventFiles.
            Dim b = File.ReadAllBytes(Path.Combine(strOut, "Spring Classic - " & strName & ".pdf"))
            ' Only the four-byte header is checked, so a file shorter than four bytes throws
            ' rather than failing the Assert.
            Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(b, 0, 4))
        Next
    End Sub

    <Fact>
    Public Sub PrejudgingDocumentsListTheClassesWithCrossovers()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut)
                   Try
                       ' Runs prejudging with the CSV option on.
                       Dim run = CreateDocuments(fm, False, True)
                       ' The first message comes from the kept-HTML run. Six documents means the
                       ' four PDFs below plus the two CSV files read at 690 and 691.
                       Assert.Equal({"Temp Path Copied!", "6 Documents created!" & vbNewLine & vbNewLine & "View Output now?"}, run.Item1)
                       AssertPdfs(strOut, "Competitor List & Schedule", "Expeditor Sheet", "Crossover Report (Prejudging)", "Scorecards")
                       ' In the Masters block both names are in parentheses, because both athletes
                       ' are also entered in Open.
                       Assert.Contains("#1. Men's Bodybuilding - Open (2) Competitor # Name 11 Adam Stone 12 Ben Rivers #2. Men's Bodybuilding - Masters (2) Competitor # Name 11 (Adam Stone) 12 (Ben Rivers) #3. Bikini - Class A (2) Competitor # Name 11 Adam Stone 21 Cara Hill #4. Bikini - Class B (1) Competitor # Name 22 Dana Lake", PlainText(Path.Combine(run.Item2, "competitor_list.html")))
                       Assert.Contains("12 Ben Rivers - (MBB: Open , Masters) #2. Men's Bodybuilding - Masters (2)", PlainText(Path.Combine(run.Item2, "expeditor_sheet.html")))
                       ' The Masters class is the second class, so its scorecard is numbered 2.
                       Assert.Contains("Class: MEN'S BODYBUILDING - MASTERS Competition: SPRING CLASSIC Comp # Placing Comp # Placing 11 12 INITIALS: ATHLETE COUNT: 2 SCORECARD #: 2", PlainText(Path.Combine(run.Item2, "scorecards.html")))
                       Assert.Contains("CROSSOVER REPORT Athlete # Category Class #1 Placing Class #2 Placing 11 Men's Bodybuilding Open 1 Masters 2 12 Men's Bodybuilding Open 2 Masters 1", PlainText(Path.Combine(run.Item2, "crossovers.html")))
                       ' The CSV lines are joined with "|" so that one Contains can span two
                       ' consecutive lines.
                       Assert.Contains("""MEN'S BODYBUILDING - Masters"",""11"",""Adam Stone"",""Open"",""2""|""MEN'S BODYBUILDING - Masters"",""12"",""Ben Rivers"",""Open""", String.Join("|", File.ReadAllLines(Path.Combine(strOut, "Spring Classic - Statisticians Report.csv"))))
                       Assert.Contains("""12"",""MEN'S BODYBUILDING"",""Open"",""2"",""Masters"",""1""", File.ReadAllText(Path.Combine(strOut, "Spring Classic - Crossovers.csv")))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub FinalsDocumentsShowThePlacingsInOrder()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut)
                   Try
                       ' Eve is added to Class B with score 999 and no judge scores, which the
                       ' reports show as NS.
                       EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_Registrations] ([CPA_Number], [First_Name], [Last_Name], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [ValroDex_Score]) VALUES ('1005', 'Eve', 'Park', '30', 'Bikini - Class B', 'BIK-B', '30', '4', '999')")
                       Dim run = CreateDocuments(fm, True)
                       ' Six documents here are the six PDFs checked on the next line.
                       Assert.StartsWith("6 Documents created!", run.Item1(1))
                       AssertPdfs(strOut, "Head Judge's Report", "Final Placings with Overalls", "MC Sheet", "Expeditor Finals Sheet", "Crossover Conflict Report (Finals)", "Overall Scorecards")
                       ' Place 1 with five judges at 1 gives score 5, and place 2 gives 10, the
                       ' same placings that OpenScored wrote.
                       Assert.Contains("HEAD JUDGE'S REPORT JUDGE COUNT: 5 DROP HIGH/LOW: NO #1. Men's Bodybuilding - Open (2) Place Comp # Name J1 J2 J3 J4 J5 Score 1 11 Adam Stone 1 1 1 1 1 5 2 12 Ben Rivers 2 2 2 2 2 10 #2. Men's Bodybuilding - Masters (2) Place Comp # Name J1 J2 J3 J4 J5 Score 1 12 Ben Rivers 1 1 1 1 1 5 2 11 Adam Stone 2 2 2 2 2 10 #3.", PlainText(Path.Combine(run.Item2, "final_placings.html")))
                       ' Eve's judge cells hold &nbsp;, so in plain text her NS place is followed
                       ' directly by her NS score. FinalsListClass shows 999 as NS in both the
                       ' Place and Score cells.
                       Assert.Contains("#4. Bikini - Class B (2) Place Comp # Name J1 J2 J3 J4 J5 Score 1 22 Dana Lake 1 1 1 1 1 5 NS 30 Eve Park NS", PlainText(Path.Combine(run.Item2, "final_placings.html")))
                       ' The Final Placings blocks show no judge or score columns, and Cara's
                       ' overall win is marked by the word Overall after her name.
                       Assert.Contains("FINAL PLACINGS #1. Men's Bodybuilding - Open (2) Place Comp # Name 1 11 Adam Stone 2 12 Ben Rivers #2. Men's Bodybuilding - Masters (2) Place Comp # Name 1 12 Ben Rivers 2 11 Adam Stone #3. Bikini - Class A (2) Place Comp # Name 1 21 Cara Hill Overall 2 11 Adam Stone #4. Bikini - Class B (2) Place Comp # Name 1 22 Dana Lake NS 30 Eve Park", PlainText(Path.Combine(run.Item2, "final_placings_overalls.html")))
                       Assert.Contains("MC SHEET #1. Men's Bodybuilding - Open (2) Competitor # Order Reverse Placings Order # Name Placing # - Name 11 Adam Stone 2 #12 - Ben Rivers 12 Ben Rivers 1 #11 - Adam Stone", PlainText(Path.Combine(run.Item2, "mc_sheet.html")))
                       ' Class B counts only Dana here, although Eve is also registered in it.
                       Assert.Contains("#4. Bikini - Class B (1) # Name 22 Dana Lake Bikini Overall (2)", PlainText(Path.Combine(run.Item2, "exp_finals_sheet.html")))
                       Assert.Contains("CROSSOVER CONFLICT REPORT Athlete # Category Class #1 Placing Class #2 Placing 11 Men's Bodybuilding Open 1 Masters 2", PlainText(Path.Combine(run.Item2, "crossovers.html")))
                       ' The overall scorecard lists the class winners 21 and 22 of Bikini.
                       Assert.Contains("OVERALL SCORECARD Class: BIKINI OVERALL Competition: SPRING CLASSIC Comp # Placing Comp # Placing 21 22", PlainText(Path.Combine(run.Item2, "overall_scorecards.html")))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ProModeDocumentsAndResultsText()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut, "IFBB")
                   Try
                       Dim run = CreateDocuments(fm, False, True)
                       ' Pro mode creates five documents where the same file in the default mode
                       ' gives six.
                       Assert.StartsWith("5 Documents created!", run.Item1(1))
                       AssertPdfs(strOut, "Competitor List & Schedule", "Expeditor Sheet", "Scorecards")
                       Assert.Contains("""Athlete #"",""Category"",""Class #1"",""Placing"",""Class #2"",""Placing""", File.ReadAllText(Path.Combine(strOut, "Spring Classic - Crossovers.csv")))
                       ' Final scores of the open class: complete only when every athlete has one.
                       Dim sqlFinal = "UPDATE [MW_Registrations] SET [ValroDex_Overall_Score] = ? WHERE [CPA_Class_Code] = 'MBB-O' AND [CPA_Athlete_Number] = ?"
                       ' Only one of the two open-class athletes has a final score yet.
                       EventFiles.Exec(fm.cnEventFile, sqlFinal, "1", "12")
                       Assert.False(ValroDex.modCommon.HasAllProFinalScores("MBB"))
                       EventFiles.Exec(fm.cnEventFile, sqlFinal, "2", "11")
                       Assert.True(ValroDex.modCommon.HasAllProFinalScores("MBB"))
                       ' The finals run now has final scores for the whole open class.
                       run = CreateDocuments(fm, True)
                       Assert.StartsWith("5 Documents created!", run.Item1(1))
                       AssertPdfs(strOut, "Head Judge's Report", "MC Sheet", "Expeditor Finals Sheet", "Final Scorecards", "Final Results")
                       ' Adam has judging 5 (placing 1 times 5) and finals 2, total 7, place 1.
                       ' Ben has 10 plus 1, total 11, place 2. Masters is not a split class, so
                       ' its finals cell is blank and Ben reads judging 5, total 5, place 1.
                       Assert.Contains("MEN'S BODYBUILDING - OPEN (2) No NAME COUNTRY JUDGING FINALS TOTAL PLACE 11 Adam Stone USA 5 2 7 1 12 Ben Rivers USA 10 1 11 2 MEN'S BODYBUILDING - MASTERS (2) No NAME COUNTRY JUDGING FINALS TOTAL PLACE 12 Ben Rivers USA 5 5 1", PlainText(Path.Combine(run.Item2, "final_placings_overalls.html")))
                       ' Send Data's silent run adds the results text.
                       Dim d As New ValroDex.frmCreateDocuments With {.bSilentMode = True, .strOutputFolderOverride = strOut}
                       ' The silent run writes its files into strOutputFolderOverride, which is
                       ' why the results text is read from strOut.
                       d.ShowDialog(fm)
                       Dim strText = File.ReadAllText(Path.Combine(strOut, "Spring Classic - IFBB Pro League Results.txt"))
                       ' The wide table repeats the seven Pro cells of each row. The rows are
                       ' joined with Environment.NewLine because each one is added by AppendLine.
                       Assert.Contains("<tr><td>11</td><td>Adam Stone</td><td>USA</td><td>5</td><td>2</td><td>7</td><td>1</td></tr>" & Environment.NewLine & "<tr><td>12</td><td>Ben Rivers</td><td>USA</td><td>10</td><td>1</td><td>11</td><td>2</td></tr>", strText)
                       ' The compact table puts the place first, then number, name and country.
                       Assert.Contains("<tr><td>1</td><td>22</td><td>Dana Lake</td><td>USA</td></tr>", strText)
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub BioSheetShowsTheCustomFieldsChosen()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   ' A custom field definition is tab-separated: key, label, type and one more
                   ' value. The custom values are tied to a registration by email address.
                   Dim fm = OpenScored(strOut, sqlMore:="INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', 'CustomFieldsInfo', 'HOMETOWN" & vbTab & "Hometown" & vbTab & "TEXT" & vbTab & "x'); " &
                                                        "INSERT INTO [MW_CustomFields] ([Email_Address], [Custom_Fields]) VALUES ('cara@example.com', 'HOMETOWN = Waco')")
                   Try
                       Dim run = CreateDocuments(fm, False, prepare:=Sub(d)
                                                                         ' Started inside prepare, before the options click
                                                                         ' that opens frmCustomFields modally.
                                                                         OnShown(Of ValroDex.frmCustomFields)(Sub(c)
                                                                                                                   CType(c.gbCheckboxes.Controls("HOMETOWN"), CheckBox).Checked = True
                                                                                                                   c.btnSetFields.PerformClick()
                                                                                                               End Sub)
                                                                         d.btnCompetitorListOptions.PerformClick()
                                                                         ' Once a field is chosen, the competitor list option
                                                                         ' changes to the bio sheet.
                                                                         Assert.Equal("- Competitor Bio Sheet", d.lblCompetitorList.Text)
                                                                     End Sub)
                       AssertPdfs(strOut, "Competitor Bio Sheet")
                       ' Athletes 11 and 12 have no stored value, so their Hometown line is empty.
                       Assert.Contains("COMPETITOR BIO SHEET (CUSTOM FIELD INCLUDED FOR MC) #1. Men's Bodybuilding - Open (2) 11 Athlete: Adam Stone Hometown: 12 Athlete: Ben Rivers Hometown:", PlainText(Path.Combine(run.Item2, "competitor_list.html")))
                       ' Cara's value is found through her email address from the event file.
                       Assert.Contains("21 Athlete: Cara Hill Hometown: Waco #4.", PlainText(Path.Combine(run.Item2, "competitor_list.html")))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub MissingScoresAndNoCategoryAreRefused()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut)
                   Try
                       ' Athlete 22 is the only one in Bikini Class B, so that class now has a
                       ' missing score.
                       EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [ValroDex_Score] = '' WHERE [CPA_Athlete_Number] = '22'")
                       OnShown(Of ValroDex.frmCreateDocuments)(Sub(d)
                                                                   Assert.False(d.rbFinals.Enabled)
                                                                   Assert.Equal("1 Registration is missing a score", d.lblFinalsMessage.Text)
                                                                   Dim boxes = d.gbCategories.Controls.OfType(Of CheckBox)().ToList()
                                                                   ' The form will not leave every category unchecked:
                                                                   ' after each box is cleared, the last one is checked
                                                                   ' again.
                                                                   boxes.ForEach(Sub(c) c.Checked = False)
                                                                   Assert.True(boxes.Last().Checked)
                                                                   boxes(0).Checked = True
                                                                   ' Checking the first box before clearing the last
                                                                   ' keeps at least one category checked at every step.
                                                                   boxes.Last().Checked = False
                                                                   ' Only Men's Bodybuilding is left, and it is all scored.
                                                                   Assert.True(d.rbFinals.Enabled)
                                                                   d.btnCancel.PerformClick()
                                                               End Sub)
                       ' The callback cancels the form, so this click returns without creating
                       ' anything.
                       fm.CreateDocumentsToolStripMenuItem.PerformClick()
                       ' Started after the Create Documents form has closed, so the only window it
                       ' meets is the export's error message.
                       Dim seen = Answer(fm, DialogResult.OK)
                       fm.ExportResultsDataToolStripMenuItem.PerformClick()
                       Assert.Equal("Error: All prejudging scores must be entered to export Results data" & vbCrLf & vbCrLf & "1 Score is missing", seen.Single())
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub MembershipNumberWarningCanCancelTheRun()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut)
                   Try
                       ' A blank membership number on athlete 22 raises the warning once Create is
                       ' clicked.
                       EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [CPA_Number] = '' WHERE [CPA_Athlete_Number] = '22'")
                       Dim strSeen As String = Nothing
                       OnShown(Of ValroDex.frmCreateDocuments)(Sub(d)
                                                                   ' Nested inside the first callback so it is armed
                                                                   ' before the Create click that opens the warning.
                                                                   OnShown(Of ValroDex.frmMembershipNumWarning)(Sub(w)
                                                                                                                    strSeen = w.lblContent.Text
                                                                                                                    w.btnCancel.PerformClick()
                                                                                                                End Sub)
                                                                   ' Returns after the warning's Cancel has stopped the
                                                                   ' run.
                                                                   d.btnCreate.PerformClick()
                                                                   d.btnCancel.PerformClick()
                                                               End Sub)
                       fm.CreateDocumentsToolStripMenuItem.PerformClick()
                       Assert.StartsWith("The selected classes include 1 Athlete with no Membership Number.", strSeen)
                       ' Cancelling at the warning leaves the output folder empty.
                       Assert.Empty(Directory.GetFiles(strOut))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    ''' <summary>Runs a File menu export, saving under the name it offers, and gives the file's lines.</summary>
    Private Shared Function Export(ByVal fm As ValroDex.frmMain, ByVal mi As ToolStripMenuItem, ByVal strName As String) As String()
        ' "Save" clicks the save dialog's button under the offered name, and the next window,
        ' which names the file, is answered No.
        Dim seen = Answer(fm, "Save", DialogResult.No)
        mi.PerformClick()
        Dim strFile = Path.Combine(fm.slEventSettings("OutputPath"), "Spring Classic - " & strName)
        ' That second window's text holds the full path in single quotes.
        Assert.Contains("'" & strFile & "'", seen(1))
        Return File.ReadAllLines(strFile)
    End Function

    <Fact>
    Public Sub CsvExportsMatchTheEventData()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut)
                   Try
                       Dim rows = Export(fm, fm.ExportRegistrationsDataToolstripMenuItem, "Registration Data.csv")
                       ' The file starts with a UTF-8 byte order mark, which is stripped before
                       ' comparing.
                       Assert.Equal("""Athlete #"",""Class"",""First Name"",""Last Name"",""Member Number"",""Phone Number"",""Country"",""Age"",""Notes"",""ClassIndex"",""Total Score"",""Placing""", rows(0).TrimStart(ChrW(&HFEFF)))
                       ' Ben's Masters row has class index 2, total 5 and placing 1.
                       Assert.Contains("""12"",""Men's Bodybuilding - Masters"",""Ben"",""Rivers"",""1002"","""",""USA"",""35"","""",""2"",""5"",""1""", rows)
                       ' A custom value keeps its own equals sign, and the line break after it is passed over.
                       EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', 'CustomFieldsInfo', 'NOTE" & vbTab & "Note" & vbTab & "TEXT" & vbTab & "x')")
                       ' The value ends with a line break, and its own equals sign is part of it.
                       EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_CustomFields] ([Email_Address], [Custom_Fields]) VALUES ('ben@example.com', ?)", "NOTE = a=b" & vbCrLf)
                       File.Delete(Path.Combine(strOut, "Spring Classic - Registration Data.csv"))
                       rows = Export(fm, fm.ExportRegistrationsDataToolstripMenuItem, "Registration Data.csv")
                       Assert.Contains("""12"",""Men's Bodybuilding - Masters"",""Ben"",""Rivers"",""1002"","""",""USA"",""35"","""",""2"",""5"",""1"",""a=b""", rows)
                       rows = Export(fm, fm.ExportClassRunningOrderToolStripMenuItem, "Class Running Order.csv")
                       ' Lines after the first list each category and then its classes in running
                       ' order, with a blank line between categories.
                       Assert.Equal({"""Class Running Order""", "", """MEN'S BODYBUILDING""", """Open""", """Masters""", "", """BIKINI""", """Class A""", """Class B"""}, rows.Skip(1))
                       rows = Export(fm, fm.ExportClassCountsToolStripMenuItem, "Class Counts.csv")
                       Assert.Equal({"""Class"",""Count""", "", """MEN'S BODYBUILDING""", """Open"",""2""", """Masters"",""2""", "", """BIKINI""", """Class A"",""2""", """Class B"",""1"""}, rows.Skip(1))
                       rows = Export(fm, fm.ExportResultsDataToolStripMenuItem, "Results.csv")
                       Assert.Equal({"""Bikini - Class A"","""","""","""","""","""","""",""""", """#"",""First Name"",""Last Name"",""Country"",""Score"",""Placing"","""",""""", """21"",""Cara"",""Hill"",""USA"",""5"",""1"",""OVERALL"",""""", """11"",""Adam"",""Stone"",""USA"",""10"",""2"","""",""""", ""}, rows.Skip(12).Take(5))
                       rows = Export(fm, fm.ExportAwardsListToolStripMenuItem, "Awards List.csv")
                       Assert.Equal({"""Bikini - Class B"","""","""","""","""","""","""",""""", """#"",""First Name"",""Last Name"",""Country""", """22"",""Dana"",""Lake"",""USA""", ""}, rows.Skip(17))
                       ' The workbook template goes to the folder chosen (the output folder offered).
                       Dim seen = Answer(fm, "OK", DialogResult.No)
                       fm.ExportManualScorecardToolStripMenuItem.PerformClick()
                       ' The saved workbook must match the embedded resource byte for byte.
                       Assert.Equal(ValroDex.My.Resources.NPC_Manual_Scorecard, File.ReadAllBytes(Path.Combine(strOut, "Bridelia - Manual Scorecard Template.xlsx")))
                       ' The Top 5 sheet has a block for each class of eight or more.
                       For i = 31 To 36
                           ' Six more entries bring Class A from two athletes to eight, the only
                           ' class that reaches that size.
                           EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_Registrations] ([First_Name], [Last_Name], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder]) VALUES ('X', 'Y', 'Bikini - Class A', 'BIK-A', ?, '3')", CStr(i))
                       Next
                       ' The two test judges are stored as settings rows whose keys are their
                       ' numbers.
                       EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('TestJudges', '1', 'Pat Green'), ('TestJudges', '2', 'Lee Moss')")
                       rows = Export(fm, fm.ExportTestJudgeTop5SheetToolStripMenuItem, "Test Judge Top 5.csv")
                       ' Blank lines are filtered out. The Class A block then has a header row
                       ' naming both judges' columns, five "-" rows for places 1 to 5, and a row
                       ' with the judge names.
                       Assert.Equal({"""Spring Classic (May 2, 2026)""", """Bikini - Class A (8 Competitors)""", """Test Judge #1 Top 5"",""Test Judge #2 Top 5""", """-"",""-""", """-"",""-""", """-"",""-""", """-"",""-""", """-"",""-""", """Pat Green"",""Lee Moss"""}, rows.Where(Function(r) r <> "").Select(Function(r) r.TrimStart(ChrW(&HFEFF))))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub JsonAndZipExportsListTheAthletes()
        Ui.Run(Sub()
                   Dim strOut As String = Nothing
                   Dim fm = OpenScored(strOut)
                   Try
                       ' Save goes to the file dialog, and OK to the message that follows it.
                       Dim seen = Answer(fm, "Save", DialogResult.OK)
                       fm.ExportNPCNewsOnlineDataToolStripMenuItem.PerformClick()
                       ' The JSON is read through the XML view that JsonReaderWriterFactory gives,
                       ' so each key becomes an element of that name.
                       Dim xJson = XElement.Load(JsonReaderWriterFactory.CreateJsonReader(File.ReadAllBytes(Path.Combine(strOut, "Spring Classic - NPC News Online Results.json")), XmlDictionaryReaderQuotas.Max))
                       Assert.Equal("SC2026", xJson.Element("contest_code").Value)
                       Dim cara = xJson.Element("entries").Elements().Single(Function(x) x.Element("athlete").Element("last_name").Value = "Hill")
                       ' Cara has one placing: Bikini, Class A, placement 1, and overall true.
                       Assert.Equal({"1003", "21", "Bikini", "Class A", "1", "true"}, {cara.Element("athlete").Element("member_id").Value, cara.Element("athlete").Element("competitor_number").Value, cara.Element("placings").Elements().Single().Element("division").Value, cara.Element("placings").Elements().Single().Element("class").Value, cara.Element("placings").Elements().Single().Element("placement").Value, cara.Element("placings").Elements().Single().Element("overall").Value})
                       ' Athlete 11 has three placings: Open, Masters and Bikini Class A.
                       Assert.Equal(3, xJson.Element("entries").Elements().Single(Function(x) x.Element("athlete").Element("competitor_number").Value = "11").Element("placings").Elements().Count())
                       ' A registration added after scoring (no score yet) makes a roster without placings.
                       EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_Registrations] ([First_Name], [Last_Name], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder]) VALUES ('Eve', 'Park', 'Bikini - Class B', 'BIK-B', '30', '4')")
                       ' The first OK answers the missing-score note, which now comes before the
                       ' save dialog.
                       seen = Answer(fm, DialogResult.OK, "Save", DialogResult.OK)
                       fm.ExportNPCNewsOnlineDataToolStripMenuItem.PerformClick()
                       Assert.StartsWith("Please Note: 1 scores are missing.", seen(0))
                       ' With a score missing, the export goes to a different file name.
                       xJson = XElement.Load(JsonReaderWriterFactory.CreateJsonReader(File.ReadAllBytes(Path.Combine(strOut, "Spring Classic - NPC News Online Results (No Placings).json")), XmlDictionaryReaderQuotas.Max))
                       ' The roster lists 11, 12, 21 and 22, and the unscored Eve is not among
                       ' them.
                       Assert.Equal({"11", "12", "21", "22"}, xJson.Element("entries").Elements().Select(Function(x) x.Element("athlete").Element("competitor_number").Value))
                       Assert.All(xJson.Descendants("placement"), Sub(x) Assert.Equal("", x.Value))
                       ' Men's Bodybuilding comes again after Bikini in running order; a class without " - " has no folder.
                       EventFiles.Exec(fm.cnEventFile, "INSERT INTO [MW_Registrations] ([First_Name], [Last_Name], [CPA_Class], [CPA_Athlete_Number], [ShowSortOrder], [ValroDex_Score]) VALUES ('Gus', 'Hart', 'Men''s Bodybuilding - Open', '13', '5', '5'), ('Hal', 'Ray', 'Posing Routine', '14', '6', '5')")
                       seen = Answer(fm, "Save", DialogResult.No)
                       fm.CreateNPCNewsOnlineZipFoldersToolStripMenuItem.PerformClick()
                       Using zip = Ionic.Zip.ZipFile.Read(Path.Combine(strOut, "Spring Classic - NPC News Online Zip Folders.zip"))
                           ' Folders are numbered in running order, and athlete numbers are padded
                           ' to four digits (11 becomes 0011). Gus's folder comes last even though
                           ' Open is folder 01, and Hal has no folder.
                           Assert.Equal({"01 - Men's Bodybuilding/", "01 - Men's Bodybuilding/01 - Open/", "01 - Men's Bodybuilding/01 - Open/0011 - Adam Stone/", "01 - Men's Bodybuilding/01 - Open/0012 - Ben Rivers/",
                                         "01 - Men's Bodybuilding/02 - Masters/", "01 - Men's Bodybuilding/02 - Masters/0011 - Adam Stone/", "01 - Men's Bodybuilding/02 - Masters/0012 - Ben Rivers/", "02 - Bikini/", "02 - Bikini/01 - Class A/",
                                         "02 - Bikini/01 - Class A/0011 - Adam Stone/", "02 - Bikini/01 - Class A/0021 - Cara Hill/", "02 - Bikini/02 - Class B/", "02 - Bikini/02 - Class B/0022 - Dana Lake/", "01 - Men's Bodybuilding/01 - Open/0013 - Gus Hart/"}, zip.EntryFileNames)
                       End Using
                       ' A file not yet scored has no score column: every registration gets its folder.
                       EventFiles.Exec(fm.cnEventFile, "ALTER TABLE [MW_Registrations] DROP COLUMN [ValroDex_Score]")
                       File.Delete(Path.Combine(strOut, "Spring Classic - NPC News Online Zip Folders.zip"))
                       seen = Answer(fm, "Save", DialogResult.No)
                       fm.CreateNPCNewsOnlineZipFoldersToolStripMenuItem.PerformClick()
                       Using zip = Ionic.Zip.ZipFile.Read(Path.Combine(strOut, "Spring Classic - NPC News Online Zip Folders.zip"))
                           ' Eve, who has no score, gets her folder once the score column is gone.
                           Assert.Contains("02 - Bikini/02 - Class B/0030 - Eve Park/", zip.EntryFileNames)
                       End Using
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub CertificatesPdfIsMadeWhenCalled()
        Ui.Run(Sub()
                   ' A file with final scores only: no prejudging score column yet.
                   Dim strFile = EventFiles.NewEventFile()
                   ' Opened straight from the template, with no prior scoring, so neither
                   ' certificate command is offered at first.
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       Assert.False(fm.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Visible)
                       Assert.False(fm.CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Visible)
                       ' Only the final score column is added, so the file has no prejudging score
                       ' column.
                       EventFiles.Exec(fm.cnEventFile, "ALTER TABLE [MW_Registrations] ADD COLUMN [ValroDex_Overall_Score] VARCHAR(255)")
                       ' Athlete 12 gets 999 and every other row gets an empty final score.
                       EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [ValroDex_Overall_Score] = CASE [CPA_Athlete_Number] WHEN '12' THEN '999' ELSE '' END")
                       fm.slEventSettings("OutputPath") = Path.GetDirectoryName(strFile)
                       Dim seen = Answer(fm, DialogResult.OK)
                       ' Called directly, with an empty argument, and not through the menu.
                       fm.CreateNPCWorldwideRegionalCertificates("")
                       ' The message quotes the PDF's full path inside the output folder.
                       Assert.Equal("Done creating NPC Worldwide Regional Certificates:" & vbNewLine & vbNewLine & """" & Path.GetDirectoryName(strFile) & "\Spring Classic - NPC Worldwide Regional Certificates.pdf""", seen.Single())
                       AssertPdfs(Path.GetDirectoryName(strFile), "NPC Worldwide Regional Certificates")
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub OutputFolderDefaultsToANewFolderOnTheDesktop()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(EventFiles.NewEventFile())
                   ' A unique folder under the temp path stands in for the desktop, so nothing
                   ' real is touched.
                   Dim strDesktop = Path.Combine(Path.GetTempPath(), "valrodex-" & Guid.NewGuid().ToString("N"), "Desktop")
                   ' Read before the removal below so the Finally block can put it back.
                   Dim strSetting = fm.objSettings.GetSetting("DEF_RPTH")
                   Try
                       ' With no default report path, GetOutputPath has to fall back to the
                       ' desktop.
                       fm.objSettings.slApplicationSettings.Remove("DEF_RPTH")
                       ' The desktop folder is looked up from this variable, so it now points at
                       ' the unique folder.
                       Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", strDesktop)
                       Dim strOut = ValroDex.modCommon.GetOutputPath()
                       ' The expected path is joined with a backslash, not with Path.Combine.
                       Assert.Equal(strDesktop & "\Bridelia Documents", strOut)
                       Assert.True(Directory.Exists(Path.Combine(strDesktop, "Bridelia Documents")))
                   Finally
                       Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
                       ' Restored only when there was a value to restore.
                       If strSetting <> "" Then fm.objSettings.slApplicationSettings("DEF_RPTH") = strSetting
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub
End Class
