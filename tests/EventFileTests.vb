''' <summary>Opening, viewing, filtering and closing an event file through the main window.</summary>
Public Class EventFileTests

    ''' <summary>Opens through File > Open with the path preset, answering the message that shows.</summary>
    Private Shared Function OpenThroughMenu(ByVal strFile As String) As String
        ' The message text is captured here because the lambda passed to Ui.Run cannot return a
        ' value, so the function returns it after the run ends.
        Dim strSeen As String = Nothing
        Ui.Run(Sub()
                   Dim fm = Ui.MainForm()
                   fm.strEventFileSpec = strFile
                   ' The dialog watcher is armed before the click, since the message box appears
                   ' during PerformClick; the function it returns is read afterwards to get the
                   ' text that was shown.
                   Dim seen = Ui.CloseNextDialog()
                   fm.OpenBrideliaEventFileToolStripMenuItem.PerformClick()
                   strSeen = seen()
                   ' After a refused open, the form either never made a connection or has closed
                   ' it, and the preset path has been cleared to an empty string.
                   Assert.True(fm.cnEventFile Is Nothing OrElse fm.cnEventFile.State = ConnectionState.Closed)
                   Assert.Equal("", fm.strEventFileSpec)
               End Sub)
        Return strSeen
    End Function

    <Fact>
    Public Sub OpenRefusesFileWithoutLicenceData()
        ' A file fresh from NewEventFile has no licence data, so opening it from the menu reports
        ' that and goes no further.
        Assert.Contains("Software license data not found", OpenThroughMenu(EventFiles.NewEventFile()))
    End Sub

    <Fact>
    Public Sub OpenRefusesLockedFile()
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' Adding a FileLock setting of '1' changes the refusal to the expired-license message,
        ' even though the licence data is still absent.
        EventFiles.Exec(cn, "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', 'FileLock', '1')")
        cn.Close()
        Assert.Contains("license has expired", OpenThroughMenu(strFile))
    End Sub

    <Fact>
    Public Sub OpenRefusesFileForNewerVersion()
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' Raising the stored FileRev setting to a high revision makes the open refuse the file as
        ' belonging to a newer version.
        EventFiles.Exec(cn, "UPDATE [MW_Settings] SET [ListValue] = '99.01.01' WHERE [ListKey] = 'FileRev'")
        cn.Close()
        Ui.Run(Sub()
                   Dim fm = Ui.MainForm()
                   ' The connection is cleared before OpenBrideliaEventFile is called directly, so
                   ' the Null check afterwards shows that this call left no connection behind.
                   fm.cnEventFile = Nothing
                   fm.strEventFileSpec = strFile
                   Dim seen = Ui.CloseNextDialog()
                   fm.OpenBrideliaEventFile()
                   Assert.Contains("created for a newer version", seen())
                   Assert.Null(fm.cnEventFile)
               End Sub)
    End Sub

    <Fact>
    Public Sub FileHeldElsewhereCannotBeOpened()
        Dim strFile = EventFiles.NewEventFile()
        Dim cnHeld = ValroDex.modOleDb.OleDbConnect(strFile)
        ' While the first connection is still open, a second connect throws an
        ' ApplicationException saying the file cannot be opened exclusively.
        Dim ex = Assert.Throws(Of ApplicationException)(Function() ValroDex.modOleDb.OleDbConnect(strFile))
        Assert.Contains("cannot be opened exclusively", ex.Message)
        cnHeld.Close()
        ' Once the holder closes, connecting succeeds again, which shows the lock is released on
        ' close.
        ValroDex.modOleDb.OleDbConnect(strFile).Close()
        ' A file without the settings table is refused and let go, so a second try is refused alike.
        cnHeld = ValroDex.modOleDb.OleDbConnect(strFile)
        EventFiles.Exec(cnHeld, "DROP TABLE [MW_Settings]")
        cnHeld.Close()
        ' Both calls return Nothing, so the refused file was not left locked by the first attempt.
        Assert.Null(ValroDex.modOleDb.OleDbConnect(strFile))
        Assert.Null(ValroDex.modOleDb.OleDbConnect(strFile))
    End Sub

    <Fact>
    Public Sub LoadShowsGridsAndLogsOpenAndCloseFromExit()
        Dim strFile = EventFiles.NewEventFile()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   ' The counts 3, 2 and 4 are the rows that NewEventFile seeds into athletes,
                   ' classes and registrations.
                   Assert.Equal(3, fm.gridAthletes.Rows.Count)
                   Assert.Equal(2, fm.gridClasses.Rows.Count)
                   Assert.Equal(4, fm.gridRegistrations.Rows.Count)
                   Assert.True(fm.CreateDocumentsToolStripMenuItem.Enabled)
                   EventFiles.CloseMainWindow(fm)
               End Sub)
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' Ordering FILE log entries by ID, the earliest must be OPEN and the latest CLOSE, so
        ' closing the window writes its own log entry.
        Assert.Equal("OPEN", EventFiles.Scalar(cn, "SELECT [CommandText] FROM [MW_FileLog] WHERE [LogType] = 'FILE' ORDER BY [ID]"))
        Assert.Equal("CLOSE", EventFiles.Scalar(cn, "SELECT [CommandText] FROM [MW_FileLog] WHERE [LogType] = 'FILE' ORDER BY [ID] DESC"))
        cn.Close()
    End Sub

    ''' <summary>
    ''' One shared single left-click at (10, 10) is reused for every simulated click on panels, the
    ''' logo and the grid.
    ''' </summary>
    Private Shared ReadOnly LeftClick As New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)

    <Fact>
    Public Sub SidebarSwitchesViewsAndLogoReturnsHome()
        Dim strFile = EventFiles.NewEventFile()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       ' Raising the protected OnMouseClick directly runs the control's own click
                       ' handling, as if the user clicked the sidebar entry.
                       Ui.Raise(fm.pnMenu_Classes, "OnMouseClick", LeftClick)
                       Assert.True(fm.pnClassesGrid.Visible)
                       Ui.Raise(fm.pnMenu_Athletes, "OnMouseClick", LeftClick)
                       Assert.True(fm.pnAthletesGrid.Visible)
                       Assert.False(fm.pnClassesGrid.Visible)
                       ' Clicking the event logo shows the default display and hides the grid that
                       ' was visible.
                       Ui.Raise(fm.pbEventLogo, "OnMouseClick", LeftClick)
                       Assert.True(fm.pnDefaultDisplay.Visible)
                       Assert.False(fm.pnAthletesGrid.Visible)
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub FilterByAthleteNumberAndSortByHeader()
        Dim strFile = EventFiles.NewEventFile()
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       Ui.Raise(fm.pnMenu_Registrations, "OnMouseClick", LeftClick)
                       ' Typed as the user does: into the box found where it is drawn, a key at a time.
                       Dim box = DirectCast(fm.mwToolbar.GetItemAt(fm.tsTxtFilter.Bounds.X + 19, fm.tsTxtFilter.Bounds.Y + 13), ToolStripTextBox).TextBox
                       Dim type = Sub(strKeys As String)
                                      For Each c In strKeys
                                          Ui.CallPrivate(box, "WndProc", Message.Create(box.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero))
                                      Next
                                  End Sub
                       type("1")
                       ' After typing "1" alone, no registration matches, so the grid is empty.
                       Assert.Equal(0, fm.gridRegistrations.Rows.Count)
                       type("x1")
                       ' The typed "x" is not kept, so the box holds "11", and two registrations
                       ' match it.
                       Assert.Equal("11", fm.tsTxtFilter.Text)
                       Assert.Equal(2, fm.gridRegistrations.Rows.Count)
                       ' Next filter steps from 11 to 12, which matches a single registration.
                       fm.btnNextFilter.PerformClick()
                       Assert.Equal("12", fm.tsTxtFilter.Text)
                       Assert.Equal(1, fm.gridRegistrations.Rows.Count)
                       ' The stored number is changed straight in the database; the next step from
                       ' 12 still lands on "21", as the assertion below checks.
                       EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [CPA_Athlete_Number] = '21A' WHERE [CPA_Athlete_Number] = '21'")
                       fm.btnNextFilter.PerformClick()
                       Assert.Equal("21", fm.tsTxtFilter.Text)
                       fm.btnRemoveFilter.PerformClick()
                       ' Removing the filter brings back all four registrations.
                       Assert.Equal(4, fm.gridRegistrations.Rows.Count)

                       Ui.Raise(fm.pnMenu_Athletes, "OnMouseClick", LeftClick)
                       Dim grid = fm.gridAthletes
                       ' Reads the CPA_Number cells in the grid's current display order, so the
                       ' sort result can be compared as an array.
                       Dim numbers = Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("CPA_Number").Value.ToString()).ToArray()
                       ' Starting from a last-name sort, the first header click gives 1003 1002
                       ' 1001 and the second gives 1001 1002 1003.
                       grid.Sort(grid.Columns("Last_Name"), ComponentModel.ListSortDirection.Ascending)
                       For Each strOrder In {"1003 1002 1001", "1001 1002 1003"}
                           ' A row index of -1 marks the click as landing on the column header.
                           Ui.Raise(grid, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(grid.Columns("CPA_Number").Index, -1, 1, 1, LeftClick))
                           Assert.Equal(strOrder.Split(" "c), numbers())
                       Next
                       ' The upper left cell sorts by last name again.
                       Ui.Raise(grid, "OnMouseClick", LeftClick)
                       ' The last-name order puts athletes 1003, 1002, 1001 in that sequence.
                       Assert.Equal({"1003", "1002", "1001"}, numbers())
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub DropOnSidebarOpensOnlyEventFiles()
        Dim strFile = EventFiles.NewEventFile()
        ' A .txt file with the same base name sits next to the event file, so the two drops differ
        ' only by extension.
        Dim strOther = Path.ChangeExtension(strFile, ".txt")
        File.WriteAllText(strOther, "x")
        Ui.Run(Sub()
                   Dim fm = Ui.MainForm()
                   Dim seen = Ui.CloseNextDialog()
                   ' Dropping a file that is not an event file on the sidebar brings up the "not a
                   ' Bridelia Event file" message.
                   Ui.Raise(fm.pnSidebar, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {strOther}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                   Assert.Contains("is not a Bridelia Event file", seen())
                   seen = Ui.CloseNextDialog()
                   ' A drop on the default display panel is handled too; the event file passes the
                   ' type check and stops at the licence check.
                   Ui.Raise(fm.pnDefaultDisplay, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {strFile}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                   Assert.Contains("Software license data not found", seen())
               End Sub)
    End Sub

    <Fact>
    Public Sub RecentFilesDialogOpensTheChosenFile()
        Dim strFile = EventFiles.NewEventFile()
        ' DesktopOpens records the paths handed to the desktop while the action runs; the 1 is
        ' passed along with the action, and the list is checked at the end.
        Dim opened = Ui.DesktopOpens(1, Sub() Ui.Run(Sub()
                   ' Opening and closing the file once puts it in the recent-files list that the
                   ' dialog shows.
                   EventFiles.CloseMainWindow(EventFiles.OpenInMainWindow(strFile))
                   Dim fm = Ui.MainForm()
                   Dim seen As Func(Of String) = Nothing
                   ' The handler runs once the recent-files dialog shows, so the dialog's buttons
                   ' are driven from inside it.
                   Ui.OnNextDialog(Sub(fmMRU)
                                       Dim grid = DirectCast(fmMRU, ValroDex.frmMRU).gridMRU
                                       ' The dialog comes up with a row already selected, which is
                                       ' what Open acts on.
                                       Assert.Contains(grid.Rows.Cast(Of DataGridViewRow), Function(r) r.Selected)
                                       ' Open folder is the action whose path DesktopOpens
                                       ' captures; it is checked in the last line.
                                       DirectCast(fmMRU, ValroDex.frmMRU).btnOpenFolder.PerformClick()
                                       ' The watcher is armed before Open is clicked, because
                                       ' opening the chosen file raises the licence message.
                                       seen = Ui.CloseNextDialog()
                                       DirectCast(fmMRU, ValroDex.frmMRU).btnOpen.PerformClick()
                                   End Sub)
                   fm.RecentlyOpenedEventFilesToolStripMenuItem.PerformClick()
                   Application.DoEvents()
                   Assert.Contains("Software license data not found", seen())
               End Sub))
        ' Exactly one path was opened on the desktop: the folder that holds the event file.
        Assert.Equal({Path.GetDirectoryName(strFile)}, opened)
    End Sub
End Class
