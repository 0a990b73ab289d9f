' Drives the settings, test judge, schedule and awards, custom field, help, license and about
' dialogs through the main window on the UI thread, then checks what each one stored or showed.
' Most tests create a fresh event file, open it in the main window inside Ui.Run, click a menu
' item or button, and act on the modal form that opens through InDialog. Dialogs opened from
' inside a dialog are handled by nested InDialog calls, and Ui.CloseNextDialog records the text of
' a message box as it dismisses it. The asserts then read the file's settings, its columns or the
' per-user settings file. Tests that open an event file close the main window in a Finally, so a
' failed assert does not leave the window open.
Imports System.Reflection

''' <summary>
''' The Settings dialog (Settings menu and toolbar) with its test judges, schedule and awards, the
''' custom fields chosen in Create Documents, the Help menu, and what the program keeps for its
''' next run.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Clicks what opens a modal dialog and runs act on that dialog; a failure inside act closes
    ''' the dialog and is thrown here.
    ''' </summary>
    Private Shared Sub InDialog(ByVal opener As Action, ByVal act As Action(Of Form))
        ' A failure inside act is stored here instead of being rethrown inside the callback.
        ' Closing the form lets the modal call made by opener return, and the stored failure is
        ' then thrown from this method.
        Dim exAct As Exception = Nothing
        ' The handler is registered before the click because the click itself does not return
        ' until the dialog has closed.
        Ui.OnNextDialog(Sub(f)
                            Try
                                act(f)
                            Catch ex As Exception
                                exAct = ex
                                f.Close()
                            End Try
                        End Sub)
        opener()
        ' The wrapper keeps the original message and carries the original exception as its inner
        ' exception.
        If exAct IsNot Nothing Then Throw New Exception(exAct.Message, exAct)
    End Sub

    ''' <summary>
    ''' Builds the path of the per-user settings file under local application data: the program's
    ''' GUID followed by the given extension. The first test reads the "mws" one.
    ''' </summary>
    Private Shared Function SettingsFile(ByVal strExt As String) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Bridelia Statistician", ValroDex.modCommon.GetAssemblyGuid() & "." & strExt)
    End Function

    <Fact>
    Public Sub SavedSettingsAreThereAfterReopeningTheFileAndTheProgramAndCancelLeavesThem()
        Dim strFile = EventFiles.NewEventFile()
        ' The event file's own folder is used as the output path, so the value is a directory that
        ' exists.
        Dim strOut = Path.GetDirectoryName(strFile)
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   ' The user-level default report path lives outside the event file, so it is
                   ' saved here and restored in the Finally; otherwise this test's value would
                   ' remain for later runs.
                   Dim strOldDefault = fm.objSettings.GetSetting("DEF_RPTH")
                   Try
                       InDialog(AddressOf fm.OutputSettingsToolStripMenuItem.PerformClick,
                                Sub(f)
                                    Dim fs = DirectCast(f, ValroDex.frmSettings)
                                    fs.txtOutputPath.Text = strOut
                                    fs.rbAllEvents.Checked = True
                                    fs.rbScoreCalc_9.Checked = True
                                    fs.cbCreateOneScorecard.Checked = True
                                    fs.cbOverallOverride.Checked = True
                                    fs.cbDisableMastersOveralls.Checked = True
                                    fs.dtReportsDateOverride.Value = New Date(2026, 5, 9)
                                    fs.btnSave.PerformClick()
                                End Sub)
                       ' Only the 9 score option is chosen in the dialog, yet DropHighLow is
                       ' expected to be "1". DisableNoviceOveralls was not touched and stays "0",
                       ' the date is stored as year-month-day, and the event file's OutputPath
                       ' stays empty because the path goes to the user-level file.
                       For Each kv In {({"ScoreCalc", "9"}), ({"DropHighLow", "1"}), ({"CreateOneScorecard", "1"}), ({"OverallOverride", "1"}),
                                       ({"DisableMastersOveralls", "1"}), ({"DisableNoviceOveralls", "0"}), ({"ReportsDateOverride", "2026-05-09"}), ({"OutputPath", ""})}
                           Assert.Equal(kv(1), ValroDex.modOleDb.FileSetting(kv(0)))
                       Next
                       ' The output path is written to the per-user settings file as a KEY=value
                       ' line.
                       Assert.Contains("DEF_RPTH=" & strOut, File.ReadAllLines(SettingsFile("mws")))

                       ' The event file is reopened so the next dialog must load its values from
                       ' storage rather than from the form that was already open.
                       EventFiles.CloseMainWindow(fm)
                       fm = EventFiles.OpenInMainWindow(strFile)
                       Dim bShown As Boolean = False
                       ' This time the dialog is opened from the toolbar button, so both entry
                       ' points are covered.
                       InDialog(AddressOf fm.btnOutputSettings.PerformClick,
                                Sub(f)
                                    Dim fs = DirectCast(f, ValroDex.frmSettings)
                                    ' The checks are folded into a single flag and asserted after
                                    ' the dialog has closed.
                                    bShown = fs.rbScoreCalc_9.Checked And fs.cbCreateOneScorecard.Checked And fs.cbOverallOverride.Checked And
                                             fs.cbDisableMastersOveralls.Checked And fs.dtReportsDateOverride.Value = New Date(2026, 5, 9) And
                                             fs.rbAllEvents.Checked And fs.txtOutputPath.Text = strOut
                                    ' These changes are followed by Cancel, and the asserts below
                                    ' confirm the stored values are still the saved ones.
                                    fs.rbScoreCalc_5.Checked = True
                                    fs.cbCreateOneScorecard.Checked = False
                                    fs.btnCancel.PerformClick()
                                End Sub)
                       Assert.True(bShown)
                       Assert.Equal("9", ValroDex.modOleDb.FileSetting("ScoreCalc"))
                       Assert.Equal("1", ValroDex.modOleDb.FileSetting("CreateOneScorecard"))

                       ' The next run reads the settings and recent-files lists this run wrote.
                       Dim objNextRun As New ValroDex.clsSettings
                       objNextRun.GetSettings()
                       objNextRun.GetMRU()
                       Assert.Equal(strOut, objNextRun.GetSetting("DEF_RPTH"))
                       ' The MRU entry separates its fields with "|". Turning those into tabs and
                       ' checking the ending shows that the entry's last field is the full path of
                       ' this event file.
                       Assert.EndsWith(vbTab & strFile, objNextRun.slMRU(1).ToString.Replace("|", vbTab))
                   Finally
                       ' The old default is restored and saved before the window closes, so the
                       ' per-user file goes back to how it was.
                       fm.objSettings.AddOrUpdateSetting("DEF_RPTH", strOldDefault)
                       fm.objSettings.SaveSettings()
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub TestJudgesAddedEditedAndRemovedAreSavedWithTheirScoreColumns()
        Dim strFile = EventFiles.NewEventFile()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Dim strSeen As New List(Of String)
                   Try
                       InDialog(AddressOf fm.OutputSettingsToolStripMenuItem.PerformClick,
                                Sub(f)
                                    Dim fs = DirectCast(f, ValroDex.frmSettings)
                                    fs.TabControl1.SelectedTab = fs.SCORING
                                    ' The empty name comes first so the validation path runs
                                    ' before the two valid judges are added.
                                    For Each strName In {"", "ann lee", "bob ray"}
                                        InDialog(AddressOf fs.btnAddTestJudge.PerformClick,
                                                 Sub(fj)
                                                     Dim fa = DirectCast(fj, ValroDex.frmAddTestJudge)
                                                     fa.txtJudgeName.Text = strName
                                                     ' A capture is armed only for the empty name, so the
                                                     ' validation message box is dismissed and its text
                                                     ' recorded. A valid name's Save is expected to close
                                                     ' the add dialog.
                                                     Dim seen = If(strName = "", Ui.CloseNextDialog(), Nothing)
                                                     fa.btnSave.PerformClick()
                                                     ' In a single-line If, both statements after the
                                                     ' colon belong to the Then, so Cancel is clicked
                                                     ' only when the empty-name form stays open after its
                                                     ' message.
                                                     If seen IsNot Nothing Then strSeen.Add(seen()) : fa.btnCancel.PerformClick()
                                                 End Sub)
                                    Next
                                    ' The names were typed in lower case; the assert on strSeen(1)
                                    ' expects them shown capitalised.
                                    strSeen.Add(String.Join("|", fs.gridTestJudges.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("TestJudgeName").Value)))
                                    ' The current cell chooses which judge Edit and Remove act on:
                                    ' row 0 is edited here and row 1 is removed below.
                                    fs.gridTestJudges.CurrentCell = fs.gridTestJudges.Rows(0).Cells("TestJudgeName")
                                    InDialog(AddressOf fs.btnEditTestJudge.PerformClick,
                                             Sub(fj)
                                                 Dim fa = DirectCast(fj, ValroDex.frmAddTestJudge)
                                                 strSeen.Add(fa.Text & "|" & fa.txtJudgeName.Text)
                                                 fa.txtJudgeName.Text = "ann moss"
                                                 fa.btnSave.PerformClick()
                                             End Sub)
                                    fs.gridTestJudges.CurrentCell = fs.gridTestJudges.Rows(1).Cells("TestJudgeName")
                                    ' The confirmation prompt is answered with OK so the removal
                                    ' goes ahead; the capture has to be armed before the click
                                    ' that shows it.
                                    Dim seenRemove = Ui.CloseNextDialog(DialogResult.OK)
                                    fs.btnRemoveTestJudge.PerformClick()
                                    strSeen.Add(seenRemove())
                                    strSeen.Add(fs.lblTestJudges.Text)
                                    fs.btnSave.PerformClick()
                                End Sub)
                       ' strSeen holds, in order: the validation text, the grid names, the edit
                       ' dialog's title and name, the remove prompt, and the count label.
                       Assert.Contains("[Test Judge Name]", strSeen(0))
                       Assert.Equal("Ann Lee|Bob Ray", strSeen(1))
                       Assert.Equal("Edit Test Judge|Ann Lee", strSeen(2))
                       Assert.Contains("Remove Test Judge 'Bob Ray'?", strSeen(3))
                       Assert.Equal("Test Judges (1):", strSeen(4))
                       ' The judges are read back from the event file after Save, so the edit and
                       ' the removal must both have reached storage.
                       Dim slJudges = ValroDex.modOleDb.GetTestJudges()
                       Assert.Equal(1, slJudges.Count)
                       Assert.Equal("Ann Moss", slJudges.GetByIndex(0))
                       Dim slColumns = ValroDex.modOleDb.GetOleDbColumns("MW_Registrations")
                       ' Each judge gets three columns in the registrations table, named from its
                       ' key: for key k they are TestJudge_k, TestJudge_k_R2 and
                       ' TestJudge_Overall_k. The pattern is passed as the message so a failure
                       ' shows which one is missing.
                       For Each strColumn In {"TestJudge_{0}", "TestJudge_{0}_R2", "TestJudge_Overall_{0}"}
                           Assert.True(slColumns.ContainsKey(String.Format(strColumn, slJudges.GetKey(0))), strColumn)
                       Next
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ScheduleOrderAndClassAwardsAreSaved()
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' Adds a Novice class to the bodybuilding group so that group has two classes to reorder,
        ' with awards set to 5.
        EventFiles.Exec(cn, "INSERT INTO [MW_Classes] ([ClassCode], [ClassGroup], [ClassName], [ClassOrder], [ClassAwards], [RecordStatus]) VALUES ('MBB-N', 'MEN''S BODYBUILDING', 'Novice', '15', '5', '1')")
        cn.Close()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       InDialog(AddressOf fm.OutputSettingsToolStripMenuItem.PerformClick,
                                Sub(f)
                                    Dim fs = DirectCast(f, ValroDex.frmSettings)
                                    fs.TabControl1.SelectedTab = fs.SCHEDULE
                                    ' According to the asserted result, moving row 1 up puts
                                    ' BIKINI first. Row 1 is then the bodybuilding group, and
                                    ' selecting it again loads that group's classes into the class
                                    ' grid.
                                    fs.gridCategoryOrder.CurrentCell = fs.gridCategoryOrder.Rows(1).Cells("CategoryName")
                                    fs.btnCategoryUp.PerformClick()
                                    fs.gridCategoryOrder.CurrentCell = fs.gridCategoryOrder.Rows(1).Cells("CategoryName")
                                    ' Moving class row 1 up puts Novice ahead of Open, which the
                                    ' asserts show as 02-01 and 02-02.
                                    fs.gridClassOrder.CurrentCell = fs.gridClassOrder.Rows(1).Cells("ClassName")
                                    fs.btnClassUp.PerformClick()
                                    ' The award toggles are held in a private field and reached by
                                    ' reflection. Each element in pnMain is named "GROUP|Class".
                                    Dim objAwards = DirectCast(GetType(ValroDex.frmSettings).GetField("objAwardToggles", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fs), ValroDex.mw_AwardToggle)
                                    DirectCast(objAwards.pnMain.Controls("MEN'S BODYBUILDING|Open"), ValroDex.mw_AwardToggle_Element).rb3.Checked = True
                                    fs.btnSave.PerformClick()
                                End Sub)
                       Dim cnOpen = fm.cnEventFile
                       ' ClassOrder is "group position-class position" as two-digit numbers. For
                       ' example, the second group's first class is "02-01", and registrations
                       ' copy their class's value into ShowSortOrder.
                       Assert.Equal("01-01", EventFiles.Scalar(cnOpen, "SELECT [ClassOrder] FROM [MW_Classes] WHERE [ClassCode] = 'BIK-A'"))
                       Assert.Equal("02-01", EventFiles.Scalar(cnOpen, "SELECT [ClassOrder] FROM [MW_Classes] WHERE [ClassCode] = 'MBB-N'"))
                       Assert.Equal("02-02", EventFiles.Scalar(cnOpen, "SELECT [ClassOrder] FROM [MW_Classes] WHERE [ClassCode] = 'MBB-O'"))
                       Assert.Equal("01-01", EventFiles.Scalar(cnOpen, "SELECT [ShowSortOrder] FROM [MW_Registrations] WHERE [CPA_Class_Code] = 'BIK-A'"))
                       ' ShowClassOrder lists the group names one per line in their new order.
                       Assert.StartsWith("BIKINI" & vbCrLf & "MEN'S BODYBUILDING" & vbCrLf, ValroDex.modOleDb.FileSetting("ShowClassOrder"))
                       Assert.Equal("3", EventFiles.Scalar(cnOpen, "SELECT [ClassAwards] FROM [MW_Classes] WHERE [ClassCode] = 'MBB-O'"))
                       ' A class whose toggle was not changed keeps its awards value of 5.
                       Assert.Equal("5", EventFiles.Scalar(cnOpen, "SELECT [ClassAwards] FROM [MW_Classes] WHERE [ClassCode] = 'BIK-A'"))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ProShowSavesMeasurementUnitAndClassPosingAndOffersNoOverrides()
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' The organization code is changed before the file is opened, so the dialog loads in the
        ' mode the test name calls a pro show.
        EventFiles.Exec(cn, "UPDATE [MW_Settings] SET [ListValue] = 'IFBB' WHERE [ListKey] = 'OrganizationCode'")
        cn.Close()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   ' This starts as True so the Assert.False below also fails if the callback
                   ' never runs.
                   Dim bOverrideTab As Boolean = True
                   Try
                       InDialog(AddressOf fm.OutputSettingsToolStripMenuItem.PerformClick,
                                Sub(f)
                                    Dim fs = DirectCast(f, ValroDex.frmSettings)
                                    bOverrideTab = fs.TabControl1.TabPages.Contains(fs.OVERRIDE)
                                    fs.rbMetric.Checked = True
                                    fs.TabControl1.SelectedTab = fs.AWARDS
                                    Dim objAwards = DirectCast(GetType(ValroDex.frmSettings).GetField("objAwardToggles", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fs), ValroDex.mw_AwardToggle)
                                    ' Sets the posing count for one class only; the assert on
                                    ' MBB-O shows that other classes keep "10".
                                    DirectCast(objAwards.pnMain.Controls("BIKINI|Class A"), ValroDex.mw_AwardToggle_Element).cbPosing.SelectedItem = "7"
                                    fs.btnSave.PerformClick()
                                End Sub)
                       Assert.False(bOverrideTab)
                       Assert.Equal("M", ValroDex.modOleDb.FileSetting("MeasurementUnit"))
                       Assert.Equal("7", EventFiles.Scalar(fm.cnEventFile, "SELECT [ClassPosing] FROM [MW_Classes] WHERE [ClassCode] = 'BIK-A'"))
                       Assert.Equal("10", EventFiles.Scalar(fm.cnEventFile, "SELECT [ClassPosing] FROM [MW_Classes] WHERE [ClassCode] = 'MBB-O'"))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub CustomFieldsChosenInCreateDocumentsAreTheOnesIncluded()
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' Each record is key, label, type and flag separated by tabs, and records are separated by
        ' CRLF. This gives two stored custom fields.
        EventFiles.Exec(cn, "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', 'CustomFieldsInfo', ?)",
                        "SHIRT" & vbTab & "Shirt Size" & vbTab & "TEXT" & vbTab & "1" & vbCrLf & "DIET" & vbTab & "Diet" & vbTab & "TEXT" & vbTab & "1")
        cn.Close()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Dim strSeen As New List(Of String)
                   Try
                       InDialog(AddressOf fm.CreateDocumentsToolStripMenuItem.PerformClick,
                                Sub(f)
                                    Dim fd = DirectCast(f, ValroDex.frmCreateDocuments)
                                    ' The first pass cancels and the second sets the fields, with
                                    ' the same checkbox ticked both times. Only the second pass
                                    ' changes the count shown.
                                    For Each bSet In {False, True}
                                        InDialog(AddressOf fd.btnCompetitorListOptions.PerformClick,
                                                 Sub(fc)
                                                     Dim fcf = DirectCast(fc, ValroDex.frmCustomFields)
                                                     strSeen.Add(String.Join("|", fcf.gbCheckboxes.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                                     ' Each checkbox is named by its field key.
                                                     DirectCast(fcf.gbCheckboxes.Controls("SHIRT"), CheckBox).Checked = True
                                                     If bSet Then fcf.btnSetFields.PerformClick() Else fcf.btnCancel.PerformClick()
                                                 End Sub)
                                        strSeen.Add(fd.lblCustomFieldsIncluded.Text & fd.lblCompetitorList.Text)
                                    Next
                                    fd.btnCancel.PerformClick()
                                End Sub)
                       ' The list shows four fields, the two stored ones and two others, sorted by
                       ' label. The count goes from 0/4 after Cancel to 1/4 after Set, and the
                       ' document label changes with it; "&&" is how a label shows a literal
                       ' ampersand.
                       Assert.Equal({"Age|Diet|Notes|Shirt Size", "(0/4 Custom Fields)- Competitor List && Schedule", "Age|Diet|Notes|Shirt Size", "(1/4 Custom Fields)- Competitor Bio Sheet"}, strSeen)
                       ' The shared list of included fields holds only the key that was set.
                       Assert.Equal({"SHIRT"}, ValroDex.modConstants.slCustomFieldsIncluded.Keys.Cast(Of String))
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' The Help items hand their address to the desktop's opener; a stand-in opener early on the
    ''' PATH records what it was given.
    ''' </summary>
    <Fact>
    Public Sub HelpItemsHandTheirAddressToTheDesktop()
        ' Collects the addresses handed over by the four Help clicks.
        Dim opened = Ui.DesktopOpens(4, Sub() Ui.Run(Sub()
                                                         Dim fm = Ui.MainForm()
                                                         For Each mi In {fm.WhatsNewToolStripMenuItem, fm.DocumentationToolStripMenuItem, fm.SupportToolStripMenuItem, fm.BrideliaOnlineToolStripMenuItem}
                                                             mi.PerformClick()
                                                         Next
                                                     End Sub))
        ' The addresses are sorted ordinally before comparing, so the order of the clicks does not
        ' matter. The support mail subject includes the running build.
        Assert.Equal({"https://www.bridelia.com", "https://www.bridelia.example/stats", "https://www.bridelia.example/stats/section-9",
                      "mailto:support@vendor.example?subject=Bridelia Statistician Support (Rev. " & ValroDex.modCommon.GetApplicationBuild() & ")"},
                     opened.OrderBy(Function(s) s, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub LiveSupportWithoutTheSupportProgramSaysItIsNotFound()
        Ui.Run(Sub()
                   Dim fm = Ui.MainForm()
                   ' The capture is armed before the click so the not-found message box is
                   ' recorded and closed.
                   Dim seen = Ui.CloseNextDialog()
                   fm.RequestLiveSupportToolStripMenuItem.PerformClick()
                   Assert.Contains("Bridelia Live Support Module not found", seen())
               End Sub)
    End Sub

    <Fact>
    Public Sub LicenseInformationShowsTheEventLicenceOrNAInAdminMode()
        Dim strFile = EventFiles.NewEventFile()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Dim strSeen As New List(Of String)
                   Try
                       ' The license fields are set on the form directly, so the dialog only has
                       ' to show them.
                       fm.strLicenseContestName = "Spring Classic"
                       fm.strLicenseEffective = "2026-01-01"
                       fm.strLicenseExpiry = "2026-12-31"
                       For Each bAdmin In {False, True}
                           ' In admin mode the effective and expiry dates show "N/A" and the admin
                           ' label is visible; the event name is shown in both modes.
                           fm.bNPCAdminMode = bAdmin
                           InDialog(AddressOf fm.LicenseInformationToolStripMenuItem.PerformClick,
                                    Sub(f)
                                        Dim fl = DirectCast(f, ValroDex.frmLicenseInfo)
                                        strSeen.Add(String.Join("|", fl.lblEventName.Text, fl.lblEffective.Text, fl.lblExpiry.Text, fl.lblAdminMode.Visible))
                                        fl.btnClose.PerformClick()
                                    End Sub)
                       Next
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
                   ' This assert runs after the Finally, still inside Ui.Run, with one entry for
                   ' each mode.
                   Assert.Equal({"Spring Classic|2026-01-01|2026-12-31|False", "Spring Classic|N/A|N/A|True"}, strSeen)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheRunningBuild()
        Ui.Run(Sub()
                   Dim strSeen As String = Nothing
                   InDialog(AddressOf Ui.MainForm().AboutBrideliaStatisticianToolStripMenuItem.PerformClick,
                            Sub(f)
                                strSeen = DirectCast(f, ValroDex.frmAbout).lblVersion.Text
                                DirectCast(f, ValroDex.frmAbout).btnClose.PerformClick()
                            End Sub)
                   ' The label is "Version " followed by the running build.
                   Assert.Equal("Version " & ValroDex.modCommon.GetApplicationBuild(), strSeen)
               End Sub)
    End Sub
End Class
