' Tests that drive the main window through a generated event file, as a user would with menus,
' toolbar, context menu, double-clicks and grid clicks. NewEvent builds on
' EventFiles.NewEventFile, and InView opens that file, switches to one view, runs the test body
' and always closes the window again. Dialogs are modal, so OnDialog must be registered before the
' click that opens one; its body runs inside the dialog, and any failure there is parked in the
' shared exDialog for InView to rethrow once the body returns. After InView, Query reopens the
' file on a fresh connection to check what was actually written.
Imports ValroDex

''' <summary>
''' Athletes, registrations and classes through the main window: add, edit and delete from the
''' menus, toolbar, right-click menu and double-click, the grid switches, member lookup, and the
''' code's own refusals.
''' </summary>
Public Class RegistrationTests

    ''' <summary>
    ''' A new event file with a country list, women's and men's groups (the registration dialog
    ''' lists only groups starting "MEN" or "WOMEN") and any extra 'Setting' rows (key, value, ...).
    ''' Athletes: #11 Adam (men's bodybuilding, women's bikini A), #12 Ben, #21 Cara (bikini A).
    ''' </summary>
    Private Shared Function NewEvent(ParamArray settings() As String) As String
        ' The base file has classes MBB-O and BIK-A and registrations for athletes 11, 12 and 21,
        ' with 11 in both classes, so four registrations for three athletes.
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = modOleDb.OleDbConnect(strFile)
        Dim sql = "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES (?, ?, ?)"
        ' The registrations carry 'USA' as their country, so a Countries list entry is added for
        ' that code.
        EventFiles.Exec(cn, sql, "Countries", "USA", "UNITED STATES")
        ' Extra settings come in key/value pairs, so callers pass an even count;
        ' NewEvent("OverallOverride", "1", "IFBBProSwitches", "1") writes two Setting rows.
        For i = 0 To settings.Length - 1 Step 2
            EventFiles.Exec(cn, sql, "Setting", settings(i), settings(i + 1))
        Next
        ' Every group name now starts with MEN or WOMEN, since the registration dialog offers no
        ' others; the base value 'BIKINI' would match neither.
        EventFiles.Exec(cn, "UPDATE [MW_Settings] SET [ListValue] = ? WHERE [ListKey] = 'ShowClassOrder'", "MEN'S BODYBUILDING" & vbCrLf & "MEN'S PHYSIQUE" & vbCrLf & "WOMEN'S BIKINI" & vbCrLf & "WOMEN'S FIGURE")
        ' BIK-A moves into the renamed women's group with order 3, after MEN'S PHYSIQUE at 2; the
        ' doubled quote escapes the apostrophe inside the SQL literal.
        EventFiles.Exec(cn, "UPDATE [MW_Classes] SET [ClassGroup] = 'WOMEN''S BIKINI', [ClassOrder] = '3' WHERE [ClassCode] = 'BIK-A'")
        ' The registrations' class label follows the renamed group so it matches the class row.
        EventFiles.Exec(cn, "UPDATE [MW_Registrations] SET [CPA_Class] = 'Women''s Bikini - Class A' WHERE [CPA_Class_Code] = 'BIK-A'")
        Dim sqlClass = "INSERT INTO [MW_Classes] ([ClassCode], [ClassGroup], [ClassName], [ClassInfo], [ClassOrder], [ClassAwards], [RecordStatus]) VALUES (?, ?, ?, '', ?, '5', '1')"
        ' With the three inserts below there are five classes ordered 1 to 5: MBB-O, MPH-O, BIK-A,
        ' BIK-B, FIG-O; the class tests count on these five.
        EventFiles.Exec(cn, sqlClass, "MPH-O", "MEN'S PHYSIQUE", "Open", "2")
        EventFiles.Exec(cn, sqlClass, "BIK-B", "WOMEN'S BIKINI", "Class B", "4")
        EventFiles.Exec(cn, sqlClass, "FIG-O", "WOMEN'S FIGURE", "Open", "5")
        cn.Close()
        Return strFile
    End Function

    ''' <summary>Opens the file, shows a view through its sidebar handler, runs the work, closes the window.</summary>
    Private Shared Sub InView(ByVal strFile As String, ByVal strView As String, ByVal work As Action(Of frmMain))
        ' The window is opened, used and closed within this one Ui.Run callback.
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       ' The view name picks the private sidebar handler, e.g. "Athletes" calls
                       ' pnMenu_Athletes_MouseClick.
                       Ui.CallPrivate(fm, "pnMenu_" & strView & "_MouseClick", Nothing, Nothing, True, True)
                       ' Cleared per test because the field is Shared, so a failure left by an
                       ' earlier test is not rethrown here.
                       exDialog = Nothing
                       work(fm)
                       ' A failed assertion inside a dialog is caught by OnDialog, so without this
                       ' rethrow the test could pass on its outer checks alone.
                       If exDialog IsNot Nothing Then Throw exDialog
                   Finally
                       ' In Finally so a failing test still closes the window and clears the
                       ' loaded flag, leaving the next test a fresh window.
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Holds the last failure from any dialog body; each caught exception overwrites it, so with
    ''' nested OnDialog calls the later one wins.
    ''' </summary>
    Private Shared exDialog As Exception

    ''' <summary>
    ''' Works the next dialog of type T once it shows, then cancels it if it is still open. A failure
    ''' inside is kept for InView to throw.
    ''' </summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal work As Action(Of T))
        ' Ui.OnNextDialog only hooks the next dialog to show, so this has to run before the action
        ' that opens it.
        Ui.OnNextDialog(Sub(f)
                            Try
                                ' If the next dialog is not a T the cast throws, and that is
                                ' stored like any other failure.
                                work(DirectCast(f, T))
                            Catch ex As Exception
                                exDialog = ex
                            End Try
                            ' A refused Add leaves the dialog open; setting DialogResult on a
                            ' shown modal form closes it, so the modal call that opened it returns
                            ' instead of waiting forever.
                            If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                        End Sub)
    End Sub

    ''' <summary>
    ''' Opens its own connection through the program's OleDbConnect and returns the first column of
    ''' the first row as text, or Nothing when there is no row; the connection is closed even if the
    ''' query throws.
    ''' </summary>
    Private Shared Function Query(ByVal strFile As String, ByVal strSql As String) As String
        Dim cn = modOleDb.OleDbConnect(strFile)
        Try
            Return EventFiles.Scalar(cn, strSql)
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>A left or right click on a grid cell, as the mouse gives it: the press, then the click.</summary>
    Private Shared Sub ClickCell(ByVal grid As DataGridView, ByVal strColumn As String, ByVal iRow As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        ' Column index comes from the column name; the point 5,5 lies inside the cell, and the
        ' inner MouseEventArgs carries the button, one click and no wheel movement.
        Dim e As New DataGridViewCellMouseEventArgs(grid.Columns(strColumn).Index, iRow, 5, 5, New MouseEventArgs(button, 1, 5, 5, 0))
        ' Raised through the grid's own protected On methods, press before click, so handlers that
        ' select on the press run before those acting on the click.
        Ui.Raise(grid, "OnCellMouseDown", e)
        Ui.Raise(grid, "OnCellMouseClick", e)
    End Sub

    ''' <summary>Selects one row, as a click on it does.</summary>
    Private Shared Sub SelectRow(ByVal grid As DataGridView, ByVal iRow As Integer)
        ' Clearing first leaves exactly one selected row, so SelectedRows(0) in the code under
        ' test is this row.
        grid.ClearSelection()
        grid.Rows(iRow).Selected = True
    End Sub

    ''' <summary>
    ''' Returns the index of the first row with that athlete number and, when given, that class
    ''' code; athlete 11 has two rows, so the code picks which one. First throws when nothing
    ''' matches.
    ''' </summary>
    Private Shared Function RowOf(ByVal grid As DataGridView, ByVal strAthleteNumber As String, Optional ByVal strClassCode As String = Nothing) As Integer
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("CPA_Athlete_Number").Value.ToString = strAthleteNumber AndAlso (strClassCode Is Nothing OrElse r.Cells("CPA_Class_Code").Value.ToString = strClassCode)).Index
    End Function

    <Fact>
    Public Sub AddRegistrationForNewAthlete()
        ' Plain event: four registrations, three athletes, five classes.
        Dim strFile = NewEvent()
        InView(strFile, "Registrations",
               Sub(fm)
                   ' Registered before the menu click because the dialog is modal and the click
                   ' returns only after it closes.
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    reg.txtAthleteNumber.Text = "30"
                                                    reg.txtFirstName.Text = "Dana"
                                                    reg.txtLastName.Text = "Moss"
                                                    reg.txtAge.Text = "28"
                                                    ' Pasted text: only the digits are kept.
                                                    reg.txtCPANumber.Text = "#2001"
                                                    ' Classes are offered as "GROUP - ClassName", in the
                                                    ' group's capitals.
                                                    reg.cbClass.Text = "WOMEN'S FIGURE - Open"
                                                    reg.btnAdd.PerformClick()
                                                End Sub)
                   fm.AddToolStripMenuItem.PerformClick()
                   ' Four registrations plus the new one make 5; the new athlete makes 4 athletes.
                   Assert.Equal(5, fm.gridRegistrations.Rows.Count)
                   Assert.Equal(4, fm.gridAthletes.Rows.Count)
                   ' The new registration is the selected row after the dialog closes.
                   Assert.Equal("30", fm.gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value)
               End Sub)
        ' Joined with || to check two columns at once: the class is stored as "Women's Figure -
        ' Open", not in the dialog's capitals, and "#2001" is kept as "2001".
        Assert.Equal("Women's Figure - Open|2001", Query(strFile, "SELECT [CPA_Class] || '|' || [CPA_Number] FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '30'"))
        ' The add is also written to MW_FileLog under the athlete's number.
        Assert.Equal("30", Query(strFile, "SELECT [AthleteNum] FROM [MW_FileLog] WHERE [LogType] = 'ADD REGISTRATION'"))
    End Sub

    <Fact>
    Public Sub AddRegistrationForSelectedAthlete()
        Dim strFile = NewEvent()
        InView(strFile, "Registrations",
               Sub(fm)
                   ' With a row selected before opening, the dialog shows btnLoadSelected to copy
                   ' that athlete in.
                   SelectRow(fm.gridRegistrations, RowOf(fm.gridRegistrations, "12"))
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    Assert.True(reg.btnLoadSelected.Visible)
                                                    reg.btnLoadSelected.PerformClick()
                                                    ' The athlete box shows "number. first last".
                                                    Assert.Equal("12. Ben Rivers", reg.cbAthlete.Text)
                                                    reg.cbClass.Text = "MEN'S PHYSIQUE - Open"
                                                    reg.btnAdd.PerformClick()
                                                End Sub)
                   ' The toolbar Add button leads to the same dialog as the menu item.
                   fm.btnAddToolbar.PerformClick()
                   Assert.Equal(5, fm.gridRegistrations.Rows.Count)
                   ' Still 3 athletes, because athlete 12 already existed.
                   Assert.Equal(3, fm.gridAthletes.Rows.Count)
               End Sub)
        ' The new registration copies the email from athlete 12's existing record.
        Assert.Equal("ben@example.com", Query(strFile, "SELECT [Email_Address] FROM [MW_Registrations] WHERE [CPA_Class_Code] = 'MPH-O'"))
    End Sub

    <Fact>
    Public Sub AddRegistrationFromAthletesViewSwitchesToRegistrations()
        Dim strFile = NewEvent()
        InView(strFile, "Athletes",
               Sub(fm)
                   ' Athlete 21 selected in the athletes grid before Add.
                   SelectRow(fm.gridAthletes, RowOf(fm.gridAthletes, "21"))
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    Assert.Equal("21. Cara Hill", reg.cbAthlete.Text)
                                                    ' Coming from the athletes view, the athlete is
                                                    ' filled in and the box is disabled.
                                                    Assert.False(reg.cbAthlete.Enabled)
                                                    reg.cbClass.Text = "WOMEN'S BIKINI - Class B"
                                                    reg.btnAdd.PerformClick()
                                                End Sub)
                   ' The context menu's Add button reaches the same dialog.
                   fm.btnAddContext.PerformClick()
                   ' Adding from the athletes view switches the window to registrations.
                   Assert.Equal("REGISTRATIONS", fm.strActiveMenuItemKey)
                   Assert.Equal(5, fm.gridRegistrations.Rows.Count)
               End Sub)
        Assert.Equal("cara@example.com", Query(strFile, "SELECT [Email_Address] FROM [MW_Registrations] WHERE [CPA_Class_Code] = 'BIK-B'"))
    End Sub

    <Fact>
    Public Sub EditRegistrationChangesClassWithCategoryUnlocked()
        Dim strFile = NewEvent()
        InView(strFile, "Registrations",
               Sub(fm)
                   ' Athlete 21 has a single registration, in BIK-A.
                   Dim iRow = RowOf(fm.gridRegistrations, "21")
                   SelectRow(fm.gridRegistrations, iRow)
                   ' Written straight to the file through the window's own connection after the
                   ' grid has loaded, so the check below shows the edit leaves columns it doesn't
                   ' touch.
                   EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [HeightVal] = '70' WHERE [CPA_Athlete_Number] = '21'")
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    Assert.Equal("Edit Registration", reg.Text)
                                                    ' Locked: only the original group is offered.
                                                    Assert.Equal({"WOMEN'S BIKINI - Class A", "WOMEN'S BIKINI - Class B"}, reg.cbClass.Items.Cast(Of String).ToArray())
                                                    ' Unlocking the category widens the class list to
                                                    ' every group.
                                                    reg.btnLockCategory.PerformClick()
                                                    Assert.Contains("WOMEN'S FIGURE - Open", reg.cbClass.Items.Cast(Of String))
                                                    reg.cbClass.Text = "WOMEN'S FIGURE - Open"
                                                    reg.txtNotes.Text = "Late entry"
                                                    reg.btnAdd.PerformClick()
                                                End Sub)
                   ' A double-click on a row's name cell opens Edit Registration for that row.
                   Ui.Raise(fm.gridRegistrations, "OnCellDoubleClick", New DataGridViewCellEventArgs(fm.gridRegistrations.Columns("Full_Name").Index, iRow))
                   ' The row is found again by number rather than reusing iRow; its code is now
                   ' FIG-O.
                   Assert.Equal("FIG-O", fm.gridRegistrations.Rows(RowOf(fm.gridRegistrations, "21")).Cells("CPA_Class_Code").Value)
               End Sub)
        ' The notes changed with the class are written; the height, not shown, is kept.
        Assert.Equal("Women's Figure - Open|1|Late entry|70", Query(strFile, "SELECT [CPA_Class] || '|' || [RecordStatus] || '|' || [Athlete_Notes] || '|' || [HeightVal] FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '21'"))
        ' The edit is logged under the athlete's number.
        Assert.Equal("21", Query(strFile, "SELECT [AthleteNum] FROM [MW_FileLog] WHERE [LogType] = 'EDIT REGISTRATION'"))
    End Sub

    <Fact>
    Public Sub EditAthleteRewritesAllTheirRegistrations()
        Dim strFile = NewEvent()
        InView(strFile, "Athletes",
               Sub(fm)
                   ' Athlete 11 has two registrations, so the edit has to reach both.
                   SelectRow(fm.gridAthletes, RowOf(fm.gridAthletes, "11"))
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    ' From the athletes view, Edit opens the same form
                                                    ' titled "Edit Athlete".
                                                    Assert.Equal("Edit Athlete", reg.Text)
                                                    ' Both the number (11 to 15) and the surname change.
                                                    reg.txtAthleteNumber.Text = "15"
                                                    reg.txtLastName.Text = "Stoner"
                                                    reg.btnAdd.PerformClick()
                                                End Sub)
                   fm.EditToolStripMenuItem.PerformClick()
                   ' The edited athlete stays selected and shows the new surname.
                   Assert.Equal("Stoner", fm.gridAthletes.SelectedRows(0).Cells("Last_Name").Value)
               End Sub)
        ' Both of athlete 11's former registrations now carry number 15 and the new surname, so
        ' the count is 2.
        Assert.Equal("2", Query(strFile, "SELECT COUNT(*) FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '15' AND [Last_Name] = 'Stoner'"))
    End Sub

    <Fact>
    Public Sub AddAndEditClass()
        Dim strFile = NewEvent()
        InView(strFile, "Classes",
               Sub(fm)
                   ' The first class row is MBB-O, order 1; selecting it sets the new class's
                   ' category and position.
                   SelectRow(fm.gridClasses, 0)
                   OnDialog(Of frmClass)(Sub(fc)
                                             Assert.Equal("MEN'S BODYBUILDING", fc.cbCategory.Text)
                                             Assert.Equal("Open", fc.cbInsertAfter.Text)
                                             ' Typed in lower case; the grid shows it as "Novice".
                                             fc.txtClassName.Text = "novice"
                                             fc.btnAdd.PerformClick()
                                         End Sub)
                   fm.AddToolStripMenuItem.PerformClick()
                   ' The new class is selected after the add.
                   Dim row = fm.gridClasses.SelectedRows(0)
                   Assert.Equal("Novice", row.Cells("ClassName").Value)
                   ' Set outside the dialog to check that an edit keeps ClassOrderPro.
                   EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Classes] SET [ClassOrderPro] = '1-002' WHERE [ClassName] = 'Novice'")
                   OnDialog(Of frmClass)(Sub(fc)
                                             Assert.Equal("Edit Class", fc.Text)
                                             fc.txtClassName.Text = "Novice Tall"
                                             fc.btnAdd.PerformClick()
                                         End Sub)
                   ' Double-clicking the class row opens it as "Edit Class".
                   Ui.Raise(fm.gridClasses, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, row.Index))
                   Assert.Equal("Novice Tall", fm.gridClasses.SelectedRows(0).Cells("ClassName").Value)
               End Sub)
        ' A generated code "U-DEF-1", the selected class's group, an order of "1-001" (after the
        ' selected class, order "1") and the ClassOrderPro set above, unchanged by the edit.
        Assert.Equal("U-DEF-1|MEN'S BODYBUILDING|1-001|1-002", Query(strFile, "SELECT [ClassCode] || '|' || [ClassGroup] || '|' || [ClassOrder] || '|' || [ClassOrderPro] FROM [MW_Classes] WHERE [ClassName] = 'Novice Tall'"))
    End Sub

    <Fact>
    Public Sub DeleteRegistrationAthleteAndClassAfterConfirmation()
        Dim strFile = NewEvent()
        InView(strFile, "Registrations",
               Sub(fm)
                   ' Athlete 12 has one registration, so deleting it takes the athlete away too.
                   SelectRow(fm.gridRegistrations, RowOf(fm.gridRegistrations, "12"))
                   ' Answers the confirmation with Yes; seen() later returns the text it showed.
                   Dim seen = Ui.CloseNextDialog(DialogResult.Yes)
                   fm.DeleteToolStripMenuItem.PerformClick()
                   Assert.Contains("Delete Athlete #12: Ben Rivers's Registration", seen())
                   ' Four registrations less one leaves 3.
                   Assert.Equal(3, fm.gridRegistrations.Rows.Count)

                   ' The public handler switches the view without clicking the panel.
                   fm.pnMenu_Athletes_MouseClick(Nothing, Nothing, True)
                   SelectRow(fm.gridAthletes, RowOf(fm.gridAthletes, "11"))
                   seen = Ui.CloseNextDialog(DialogResult.Yes)
                   fm.btnDeleteToolbar.PerformClick()
                   ' Deleting an athlete lists every class they are in, each in brackets on its
                   ' own line.
                   Assert.Contains("[Men's Bodybuilding - Open]" & vbCrLf & "[Women's Bikini - Class A]", seen())
                   ' After 12's and 11's deletions only athlete 21 is left.
                   Assert.Equal(1, fm.gridAthletes.Rows.Count)

                   fm.pnMenu_Classes_MouseClick(Nothing, Nothing, True)
                   ' FIG-O has no registrations, so its delete goes ahead.
                   Dim iRow = fm.gridClasses.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ClassCode").Value = "FIG-O").Index
                   SelectRow(fm.gridClasses, iRow)
                   seen = Ui.CloseNextDialog(DialogResult.Yes)
                   fm.btnDeleteContext.PerformClick()
                   Assert.Contains("Delete Class [WOMEN'S FIGURE - Open]?", seen())
                   ' Five classes less one leaves 4.
                   Assert.Equal(4, fm.gridClasses.Rows.Count)
               End Sub)
        ' Only athlete 21's registration is left, so group_concat returns just "21".
        Assert.Equal("21", Query(strFile, "SELECT group_concat([CPA_Athlete_Number]) FROM [MW_Registrations]"))
        Assert.Equal("0", Query(strFile, "SELECT COUNT(*) FROM [MW_Classes] WHERE [ClassCode] = 'FIG-O'"))
    End Sub

    <Fact>
    Public Sub DoneSwitchTogglesAthleteWideInBothGrids()
        Dim strFile = NewEvent()
        Dim strDone As String = Nothing
        InView(strFile, "Athletes",
               Sub(fm)
                   ' DONE is an image column drawn as a switch, not a check box.
                   Assert.IsType(Of DataGridViewImageColumn)(fm.gridAthletes.Columns("ProcessedImage"))
                   ' One click on athlete 11's DONE cell in the athletes grid sets it on every
                   ' registration of that athlete.
                   ClickCell(fm.gridAthletes, "ProcessedImage", RowOf(fm.gridAthletes, "11"))
                   ' Read through the window's own connection before switching views, to see the
                   ' state after the first click.
                   strDone = EventFiles.Scalar(fm.cnEventFile, "SELECT group_concat([Processed]) FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '11'")
                   fm.pnMenu_Registrations_MouseClick(Nothing, Nothing, True)
                   ' A wide NOTES column leaves DONE cut at the grid's right edge; the mouse clicks there.
                   Dim grid = fm.gridRegistrations
                   ' Grows NOTES by the gap between the client width and the row header plus all
                   ' visible columns, plus 10; e.g. client 800, header 40, columns 700 gives +70,
                   ' so the columns fill 770 of a 760-pixel area.
                   grid.Columns("Athlete_Notes").Width += grid.ClientSize.Width - grid.RowHeadersWidth - grid.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) + 10
                   ' Lets the grid lay out the new width before the cell rectangle is measured.
                   Application.DoEvents()
                   ' With cutOverflow True the rectangle covers only the visible part of the cell,
                   ' so its centre is a point the mouse can reach.
                   Dim rc = grid.GetCellDisplayRectangle(grid.Columns("ProcessedImage").Index, RowOf(grid, "11", "BIK-A"), True)
                   Dim click As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
                   ' Raw mouse events, not cell events, so the grid's own hit-testing has to map
                   ' the point to the cut-off cell.
                   For Each strOn In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                       Ui.Raise(grid, strOn, click)
                   Next
               End Sub)
        ' After the athletes-grid click both of athlete 11's registrations read "1".
        Assert.Equal("1,1", strDone)
        ' The one click in the registrations grid cleared both registrations, leaving two empty
        ' values joined as ",".
        Assert.Equal(",", Query(strFile, "SELECT group_concat([Processed]) FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '11'"))
    End Sub

    <Fact>
    Public Sub OverallAndProCardSwitchesToggleAndLog()
        ' Both extra settings are on, and the two switch columns are clicked below.
        Dim strFile = NewEvent("OverallOverride", "1", "IFBBProSwitches", "1")
        InView(strFile, "Registrations",
               Sub(fm)
                   Dim iRow = RowOf(fm.gridRegistrations, "21")
                   ' Overall once (on); pro card twice (on, then off).
                   ClickCell(fm.gridRegistrations, "ValroDex_Overall_Image", iRow)
                   ClickCell(fm.gridRegistrations, "MW_IFBB_Pro_Image", iRow)
                   ClickCell(fm.gridRegistrations, "MW_IFBB_Pro_Image", iRow)
               End Sub)
        ' Overall stays "1"; pro card ends empty after its second click.
        Assert.Equal("1|", Query(strFile, "SELECT [ValroDex_Overall] || '|' || [MW_IFBB_Pro] FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '21'"))
        ' Each toggle writes its own log row, in click order.
        Assert.Equal("OVERALL OVERRIDE ON,IFBB PRO ON,IFBB PRO OFF", Query(strFile, "SELECT group_concat([LogType]) FROM [MW_FileLog] WHERE [AthleteNum] = '21'"))
    End Sub

    <Fact>
    Public Sub RightClickSelectsRowAndShowsMenuOnEachGrid()
        InView(NewEvent(), "Classes",
               Sub(fm)
                   ' Each pair is a view and a text column whose value appears in the context
                   ' menu's Edit caption.
                   For Each kv In {({"Classes", "ClassName"}), ({"Athletes", "Last_Name"}), ({"Registrations", "Full_Name"})}
                       Ui.CallPrivate(fm, "pnMenu_" & kv(0) & "_MouseClick", Nothing, Nothing, True, True)
                       ' The grid is found by name "grid" plus the view, searching child controls
                       ' too.
                       Dim grid = DirectCast(fm.Controls.Find("grid" & kv(0), True)(0), DataGridView)
                       ' A right-click on the second row selects it and opens the context menu.
                       ClickCell(grid, kv(1), 1, MouseButtons.Right)
                       Assert.True(fm.cmContextMenu.Visible)
                       Assert.Equal(1, grid.SelectedRows(0).Index)
                       Assert.Contains(grid.Rows(1).Cells(kv(1)).Value.ToString, fm.btnEditContext.Text)
                       ' Closed before the next view so each pass checks its own opening.
                       fm.cmContextMenu.Close()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ProModeAsksForConfirmationBeforeAdding()
        Dim strFile = NewEvent()
        Dim cn = modOleDb.OleDbConnect(strFile)
        ' OrganizationCode IFBB puts the window in the mode where an add first shows
        ' frmProDataEditWarning.
        EventFiles.Exec(cn, "UPDATE [MW_Settings] SET [ListValue] = 'IFBB' WHERE [ListKey] = 'OrganizationCode'")
        ' The same height listed twice, which the main window takes (first row wins).
        For Each kv In {({"70", "5'10""|178"}), ({"71", "5'11""|180"}), ({"70", "5'10""|178"})}
            EventFiles.Exec(cn, "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Heights', ?, ?)", kv(0), kv(1))
        Next
        cn.Close()
        InView(strFile, "Registrations",
               Sub(fm)
                   ' Continue stays disabled until the head judge box is ticked; OnDialog then
                   ' cancels the warning, so no registration dialog opens.
                   OnDialog(Of frmProDataEditWarning)(Sub(w) Assert.False(w.btnContinue.Enabled))
                   fm.AddToolStripMenuItem.PerformClick()
                   ' Stays -1 unless the registration dialog actually opens.
                   Dim iHeights = -1
                   OnDialog(Of frmProDataEditWarning)(Sub(w)
                                                          w.cbHeadJudgeAuth.Checked = True
                                                          ' Registered before Continue, since Continue opens
                                                          ' the registration dialog.
                                                          OnDialog(Of frmRegistration)(Sub(reg) iHeights = reg.cbHeight.Items.Count)
                                                          w.btnContinue.PerformClick()
                                                      End Sub)
                   fm.AddToolStripMenuItem.PerformClick()
                   ' Three height rows give 2 entries, the repeated "70" listed once.
                   Assert.Equal(2, iHeights)
               End Sub)
    End Sub

    <Fact>
    Public Sub MemberLookupOpensBrowserWindowThatClosesCleanly()
        ' Setting MemberLookupURL shows the lookup button in the registration dialog.
        Dim strFile = NewEvent("MemberLookupURL", "https://lookup.example/m/?auth=k")
        InView(strFile, "Registrations",
               Sub(fm)
                   SelectRow(fm.gridRegistrations, RowOf(fm.gridRegistrations, "12"))
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    Dim bClosed = False
                                                    ' Records whether the registration dialog closes
                                                    ' while the browser window is shut.
                                                    AddHandler reg.FormClosed, Sub() bClosed = True
                                                    Assert.True(reg.btnMemberLookup.Visible And reg.btnMemberLookup.Enabled)
                                                    reg.btnMemberLookup.PerformClick()
                                                    ' The browser form is published in a shared field;
                                                    ' this waits until it exists and has been activated.
                                                    WaitFor(Function() modCommon.frmBrowser IsNot Nothing AndAlso modCommon.frmBrowser.bActivated)
                                                    ' The URL ends in "&n=" and athlete 12's member
                                                    ' number, 1002.
                                                    Assert.EndsWith("&n=1002", modCommon.strBrowserURL)
                                                    Dim fb = modCommon.frmBrowser
                                                    ' Queued with BeginInvoke so the close runs from the
                                                    ' message loop that WaitFor pumps.
                                                    fb.BeginInvoke(New Action(AddressOf fb.Close))
                                                    ' Closing the browser clears the shared field.
                                                    WaitFor(Function() modCommon.frmBrowser Is Nothing)
                                                    ' The registration dialog stays open for the looked-up data.
                                                    Assert.False(bClosed)
                                                    ' The shared dialog reference still points at this
                                                    ' registration dialog.
                                                    Assert.Same(reg, modCommon.frmReg)
                                                End Sub)
                   ' Edit opens the registration dialog for athlete 12's selected row.
                   fm.EditToolStripMenuItem.PerformClick()
               End Sub)
    End Sub

    ''' <summary>Pumps the UI thread's messages until the condition holds (at most 20 s).</summary>
    Private Shared Sub WaitFor(ByVal cond As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        ' Polls every 50 ms, pumping messages between checks, and gives up after 20 s.
        Do Until cond() OrElse sw.ElapsedMilliseconds > 20000
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        ' Checked once more so a timeout fails the test instead of passing silently.
        Assert.True(cond())
    End Sub

    <Fact>
    Public Sub RegistrationDialogRefusesMissingFieldsAndDuplicates()
        InView(NewEvent(), "Registrations",
               Sub(fm)
                   OnDialog(Of frmRegistration)(Sub(reg)
                                                    ' With no argument CloseNextDialog just closes the
                                                    ' next message box; seen() gives its text.
                                                    Dim seen = Ui.CloseNextDialog()
                                                    reg.btnAdd.PerformClick()
                                                    ' An empty form lists all five missing fields, each
                                                    ' in brackets on its own line, in this order.
                                                    Assert.Contains("Please enter the following missing information:" & vbCrLf & vbCrLf & "[Athlete Number]" & vbCrLf & "[First Name]" & vbCrLf & "[Last Name]" & vbCrLf & "[Age]" & vbCrLf & "[Class]", seen())
                                                    reg.txtAthleteNumber.Text = "12"
                                                    reg.txtFirstName.Text = "Eve"
                                                    reg.txtLastName.Text = "Lane"
                                                    reg.txtAge.Text = "30"
                                                    reg.cbClass.Text = "WOMEN'S FIGURE - Open"
                                                    seen = Ui.CloseNextDialog()
                                                    reg.btnAdd.PerformClick()
                                                    ' Number 12 already belongs to an existing athlete.
                                                    Assert.Contains("Athlete Number '12' already assigned to 'Ben Rivers'", seen())
                                                    reg.txtAthleteNumber.Text = "40"
                                                    ' With a free athlete number, member number 1003
                                                    ' still clashes with athlete 21's record.
                                                    reg.txtCPANumber.Text = "1003"
                                                    seen = Ui.CloseNextDialog()
                                                    reg.btnAdd.PerformClick()
                                                    Assert.Contains("Member Number '1003' already registered with", seen())
                                                    ' Choosing athlete 12 with a class they already hold
                                                    ' is the last refusal.
                                                    reg.cbAthlete.Text = "12. Ben Rivers"
                                                    reg.cbClass.Text = "MEN'S BODYBUILDING - Open"
                                                    seen = Ui.CloseNextDialog()
                                                    reg.btnAdd.PerformClick()
                                                    Assert.Contains("is already registered for" & vbCrLf & vbCrLf & "[MEN'S BODYBUILDING - Open]", seen())
                                                End Sub)
                   fm.AddToolStripMenuItem.PerformClick()
                   ' Every add was refused, so the grid still has 4 registrations.
                   Assert.Equal(4, fm.gridRegistrations.Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClassDialogAndDeleteRefusals()
        InView(NewEvent(), "Classes",
               Sub(fm)
                   ' The first class row is MBB-O, group MEN'S BODYBUILDING, name "Open".
                   SelectRow(fm.gridClasses, 0)
                   OnDialog(Of frmClass)(Sub(fc)
                                             ' Parentheses are refused and listed quoted,
                                             ' separated by a comma.
                                             fc.txtClassName.Text = "Open (A)"
                                             Dim seen = Ui.CloseNextDialog()
                                             fc.btnAdd.PerformClick()
                                             Assert.Contains("Illegal characters found:" & vbCrLf & vbCrLf & "'(', ')'", seen())
                                             ' Lower-case "open" still clashes with the existing
                                             ' "Open" in the same group.
                                             fc.txtClassName.Text = "open"
                                             seen = Ui.CloseNextDialog()
                                             fc.btnAdd.PerformClick()
                                             Assert.Contains("Class [MEN'S BODYBUILDING - Open] already exists", seen())
                                         End Sub)
                   fm.AddToolStripMenuItem.PerformClick()
                   Dim seenDelete = Ui.CloseNextDialog()
                   ' With MBB-O still selected, delete is refused; athletes 11 and 12 are
                   ' registered in it.
                   fm.DeleteToolStripMenuItem.PerformClick()
                   Assert.Contains("Can't Delete Class [MEN'S BODYBUILDING - Open]", seenDelete())
                   ' Nothing added or deleted, so all 5 classes remain.
                   Assert.Equal(5, fm.gridClasses.Rows.Count)
               End Sub)
    End Sub
End Class
