Imports System.Data.OleDb
Imports System.ComponentModel

Imports Ionic.Zip

Imports ValroDex.modOleDb
Imports ValroDex.clsAddress
Imports ValroDex.modCommon


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FilterToolbar sets every menu item and toolbar button from bEventFileLoaded. With no event
    ''' file open, only opening a file, exit, support, about and documentation stay usable. Once a
    ''' file is loaded, opening is disabled and the event commands come on. Add, Edit and Delete
    ''' stay disabled in both states, so whatever view enables them must do so after this runs.
    ''' pbEventLogo_MouseClick calls it each time the default panel is restored.
    ''' </summary>
    Public Sub FilterToolbar()
        ' No event file: every command that reads or writes event data is turned off, including
        ' the export, import, settings and score entry items.
        If bEventFileLoaded = False Then
            btnOpenFile.Enabled = True
            OpenBrideliaEventFileToolStripMenuItem.Enabled = True

            ImportScoresToolStripMenuItem.Enabled = False
            ExportRegistrationsDataToolstripMenuItem.Enabled = False
            ExportClassRunningOrderToolStripMenuItem.Enabled = False
            ExportClassCountsToolStripMenuItem.Enabled = False
            ExportResultsDataToolStripMenuItem.Enabled = False
            ExportAwardsListToolStripMenuItem.Enabled = False
            ExportNPCNewsOnlineDataToolStripMenuItem.Enabled = False
            CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Enabled = False
            ExportManualScorecardToolStripMenuItem.Enabled = False
            ExportTestJudgeTop5SheetToolStripMenuItem.Enabled = False
            ' The certificate menu item and its separator are hidden here. The loaded branch never
            ' touches their visibility, so after a file opens they stay as last set elsewhere.
            CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Enabled = False
            CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Visible = False
            ToolStripSeparator8.Visible = False
            SendToBrideliaToolStripMenuItem.Enabled = False
            ExitToolStripMenuItem.Enabled = True
            OutputSettingsToolStripMenuItem.Enabled = False
            SettingsToolStripMenuItem.Enabled = False
            AddToolStripMenuItem.Enabled = False
            EditToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
            EnterPrejudgingScoresToolStripMenuItem.Enabled = False
            EnterFinalScoresToolStripMenuItem.Enabled = False
            EnterOverallScoresToolStripMenuItem.Enabled = False
            CreateDocumentsToolStripMenuItem.Enabled = False
            ActionsToolStripMenuItem.Enabled = False
            SupportToolStripMenuItem.Enabled = True
            RequestLiveSupportToolStripMenuItem.Enabled = True
            AboutBrideliaStatisticianToolStripMenuItem.Enabled = True
            ' License information needs an open event, so it is disabled here and enabled in the
            ' loaded branch.
            LicenseInformationToolStripMenuItem.Enabled = False
            AboutToolStripMenuItem.Enabled = True

            btnOutputSettings.Enabled = False

            ' The toolbar Add, Edit and Delete buttons are off until a list view enables them.
            btnAddToolbar.Enabled = False
            btnEditToolbar.Enabled = False
            btnDeleteToolbar.Enabled = False
            btnEnterPrejudgingScores.Enabled = False
            btnEnterFinalScores.Enabled = False
            EnterFinalScoresToolStripMenuItem.Enabled = False
            btnEnterOverallScores.Enabled = False
            btnCreateDocuments.Enabled = False
            btnDocumentation.Enabled = True
            btnLiveSupport.Enabled = True

            btnSendData.Enabled = False
            DocumentationToolStripMenuItem.Enabled = True
        Else
            ' Event file loaded: opening another file is blocked and the export, import, settings,
            ' score and document commands are enabled.
            btnOpenFile.Enabled = False
            OpenBrideliaEventFileToolStripMenuItem.Enabled = False

            ImportScoresToolStripMenuItem.Enabled = True
            ExportRegistrationsDataToolstripMenuItem.Enabled = True
            ExportClassRunningOrderToolStripMenuItem.Enabled = True
            ExportClassCountsToolStripMenuItem.Enabled = True
            ExportResultsDataToolStripMenuItem.Enabled = True
            ExportAwardsListToolStripMenuItem.Enabled = True
            ExportNPCNewsOnlineDataToolStripMenuItem.Enabled = True
            CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Enabled = True
            ExportManualScorecardToolStripMenuItem.Enabled = True
            ExportTestJudgeTop5SheetToolStripMenuItem.Enabled = True
            SendToBrideliaToolStripMenuItem.Enabled = True
            ExitToolStripMenuItem.Enabled = True
            OutputSettingsToolStripMenuItem.Enabled = True
            SettingsToolStripMenuItem.Enabled = True
            AddToolStripMenuItem.Enabled = False
            EditToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
            EnterPrejudgingScoresToolStripMenuItem.Enabled = True
            EnterFinalScoresToolStripMenuItem.Enabled = True
            EnterOverallScoresToolStripMenuItem.Enabled = True
            CreateDocumentsToolStripMenuItem.Enabled = True
            ActionsToolStripMenuItem.Enabled = True
            SupportToolStripMenuItem.Enabled = True
            AboutBrideliaStatisticianToolStripMenuItem.Enabled = True
            LicenseInformationToolStripMenuItem.Enabled = True
            AboutToolStripMenuItem.Enabled = True

            btnOutputSettings.Enabled = True

            ' Add, Edit and Delete are disabled and their captions reset to plain "Add...",
            ' "Edit..." and "Delete...". The same caption goes on the toolbar button, the context
            ' menu entry and the main menu item. Only the toolbar button keeps a tooltip; the
            ' other two have theirs cleared.
            btnAddToolbar.Enabled = False
            btnEditToolbar.Enabled = False
            btnDeleteToolbar.Enabled = False
            btnAddToolbar.Text = "Add..."
            btnAddToolbar.ToolTipText = "Add..."
            btnAddContext.Text = "Add..."
            btnAddContext.ToolTipText = ""
            AddToolStripMenuItem.Text = "Add..."
            AddToolStripMenuItem.ToolTipText = ""
            btnEditToolbar.Text = "Edit..."
            btnEditToolbar.ToolTipText = "Edit..."
            btnEditContext.Text = "Edit..."
            btnEditContext.ToolTipText = ""
            EditToolStripMenuItem.Text = "Edit..."
            EditToolStripMenuItem.ToolTipText = ""
            btnDeleteToolbar.Text = "Delete..."
            btnDeleteToolbar.ToolTipText = "Delete..."
            btnDeleteContext.Text = "Delete..."
            btnDeleteContext.ToolTipText = ""
            DeleteToolStripMenuItem.Text = "Delete..."
            DeleteToolStripMenuItem.ToolTipText = ""
            ' Prejudging score entry is always available once a file is loaded.
            btnEnterPrejudgingScores.Enabled = True
            ' HasProFinals decides whether final score entry is offered. Both the button and the
            ' menu item follow its result, which overrides the menu item being switched on
            ' unconditionally a few lines above.
            If HasProFinals() Then
                btnEnterFinalScores.Enabled = True
                EnterFinalScoresToolStripMenuItem.Enabled = True
            Else
                btnEnterFinalScores.Enabled = False
                EnterFinalScoresToolStripMenuItem.Enabled = False
            End If
            ' Overall scores, documents, documentation and sending data do not depend on pro
            ' finals.
            btnEnterOverallScores.Enabled = True
            btnCreateDocuments.Enabled = True
            btnDocumentation.Enabled = True
            DocumentationToolStripMenuItem.Enabled = True
            btnSendData.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the about dialog modally, centred over the main window, and drops the reference once
    ''' it closes.
    ''' </summary>
    Private Sub AboutBrideliaStatisticianToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutBrideliaStatisticianToolStripMenuItem.Click
        Dim fmAbout As New frmAbout
        With fmAbout
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
        fmAbout = Nothing
    End Sub

    ''' <summary>
    ''' pbEventLogo_MouseClick returns the window to its default view. It clears
    ''' strActiveMenuItemKey, redraws the athletes, classes and registrations side-menu panels,
    ''' refreshes the toolbar and shows pnDefaultDisplay. Code can call it directly with e as
    ''' Nothing. It then resets only when bForce is True; with bForce False it does nothing.
    ''' </summary>
    Public Sub pbEventLogo_MouseClick(sender As Object, e As MouseEventArgs, Optional bForce As Boolean = False) Handles pbEventLogo.MouseClick
        ' A Nothing event means a call from code rather than a real mouse click, so e.Button must
        ' not be read.
        If e Is Nothing Then
            If bForce Then
                strActiveMenuItemKey = ""
                drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
                drawMenuItem(pnMenu_Classes, "CLASSES", False)
                drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)
                FilterToolbar()
                ShowPanel(pnDefaultDisplay, True)
            End If
            Exit Sub
        End If
        ' For real clicks, only the left button resets the view; right and middle clicks are
        ' ignored.
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' The same four steps as the forced path: clear the active key, redraw the three menu
        ' panels with False, rebuild the toolbar, then show the default panel.
        strActiveMenuItemKey = ""
        drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
        drawMenuItem(pnMenu_Classes, "CLASSES", False)
        drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)
        FilterToolbar()
        ShowPanel(pnDefaultDisplay, True)
    End Sub

    ''' <summary>
    ''' Only the column header row (RowIndex -1) is custom painted. Data cells return without
    ''' setting Handled, so the grid draws them itself.
    ''' </summary>
    Private Sub gridAthletes_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles gridAthletes.CellPainting
        If e.RowIndex = -1 Then
            paintHeaderCell(sender, e)
            Exit Sub
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same header-only rule as the athletes grid: row -1 goes to paintHeaderCell, and every other
    ''' cell is left to default painting.
    ''' </summary>
    Private Sub gridClasses_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gridClasses.CellPainting
        If e.RowIndex = -1 Then
            paintHeaderCell(sender, e)
            Exit Sub
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same header-only rule for the registrations grid.
    ''' </summary>
    Private Sub gridRegistrations_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gridRegistrations.CellPainting
        If e.RowIndex = -1 Then
            paintHeaderCell(sender, e)
            Exit Sub
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' paintHeaderCell draws the header caption itself in black with fntColHdr. It acts only when
    ''' the foreground part is being painted and the cell has a value. Otherwise Handled stays False
    ''' and the grid paints the header normally. Clipping to CellBounds keeps long captions from
    ''' running into the next header.
    ''' </summary>
    Private Sub paintHeaderCell(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex = -1 Then
            If (e.PaintParts And DataGridViewPaintParts.ContentForeground) <> 0 Then
                If Not e.Value Is Nothing Then
                    Dim b As Brush
                    b = New SolidBrush(Color.Black)
                    e.Graphics.SetClip(e.CellBounds)
                    ' Paints the background with False for the selection argument, so headers
                    ' never show the selection colour. The text is then drawn over it.
                    e.PaintBackground(e.CellBounds, False)
                    Dim TextPoint As Point
                    'Uses .8 of actual height to remove excess bottom spacing
                    If e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        ' For right alignment, x is the cell's right edge minus the measured text
                        ' width. For y, the cell is centred on 80% of the text height: top +
                        ' height/2 - textHeight*0.8/2. Example: top 0, height 30 and text height
                        ' 20 give 0 + 15 - 8 = 7.
                        TextPoint = New Point(CInt(e.CellBounds.Left + e.CellBounds.Width - e.Graphics.MeasureString(e.Value.ToString, fntColHdr).Width), CInt(e.CellBounds.Top + e.CellBounds.Height / 2 - e.Graphics.MeasureString(e.Value.ToString, fntColHdr).Height * 0.8 / 2))
                    Else
                        ' Every alignment other than MiddleRight is drawn flush with the cell's
                        ' left edge, using the same vertical formula.
                        TextPoint = New Point(e.CellBounds.Left, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 - e.Graphics.MeasureString(e.Value.ToString, fntColHdr).Height * 0.8 / 2))
                    End If
                    e.Graphics.DrawString(e.Value.ToString, fntColHdr, b, TextPoint)
                    ' Mono paints the rows with this same Graphics and keeps its clip, so it is cleared here.
                    e.Graphics.ResetClip()
                    b.Dispose()
                    b = Nothing
                    TextPoint = Nothing
                    ' Marking the event handled stops the grid from drawing its own caption over
                    ' the custom text.
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking an athlete row selects it and shows the shared context menu at the cursor. A
    ''' left click on the ProcessedImage cell toggles that athlete's Processed flag. Header clicks
    ''' (RowIndex -1) are ignored for both buttons.
    ''' </summary>
    Private Sub gridAthletes_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gridAthletes.CellMouseClick
        Select Case e.Button
            Case MouseButtons.Right
                If e.RowIndex >= 0 Then
                    Dim strAthleteName As String = ""
                    Dim strAthleteNumber As String = ""

                    ' The certificate item and its separator are hidden before the menu opens,
                    ' because the same menu is shared by all three grids.
                    ToolStripSeparator7.Visible = False
                    CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Visible = False
                    gridAthletes.Rows(e.RowIndex).Selected = True
                    Try
                        With cmContextMenu
                            ' The certificate caption is rebuilt only when both the ProQualifier
                            ' and ProShow event settings are "N". It is trimmed and takes the form
                            ' "#17: First Last". Any failure reading the settings or cells is
                            ' caught before Show, so in that case no menu appears.
                            If Trim(CStr(slEventSettings.Item("ProQualifier"))) = "N" And Trim(CStr(slEventSettings.Item("ProShow"))) = "N" Then
                                strAthleteName = Trim(gridAthletes.Rows(e.RowIndex).Cells.Item("First_Name").Value & " " & gridAthletes.Rows(e.RowIndex).Cells.Item("Last_Name").Value)
                                strAthleteNumber = Trim(gridAthletes.Rows(e.RowIndex).Cells.Item("CPA_Athlete_Number").Value)
                                CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Text = "Create NPC Worldwide Regional Certificate for Athlete '#" & strAthleteNumber & ": " & strAthleteName & "'"
                            End If
                            .Show(Cursor.Position)
                        End With
                    Catch ex As Exception
                    End Try
                End If
            Case MouseButtons.Left
                Dim strAthleteEmail As String = ""
                Dim strDoneFlag As String = ""
                If e.RowIndex >= 0 Then
                    ' Only the processed-image column reacts to a left click; other cells do
                    ' nothing here.
                    If e.ColumnIndex = gridAthletes.Columns("ProcessedImage").Index Then
                        strAthleteEmail = gridAthletes.Rows(e.RowIndex).Cells.Item("Email_Address").Value
                        ' Toggle rule: a trimmed value of "1" becomes an empty string. Any other
                        ' value, including DBNull, becomes "1".
                        If Not (IsDBNull(gridAthletes.Rows(e.RowIndex).Cells.Item("Processed").Value)) Then
                            If Trim(gridAthletes.Rows(e.RowIndex).Cells.Item("Processed").Value) = "1" Then
                                strDoneFlag = ""
                            Else
                                strDoneFlag = "1"
                            End If
                        Else
                            strDoneFlag = "1"
                        End If
                        Try
                            ' The flag is written through mw_UpdateDoneFlag, keyed by the
                            ' athlete's email, with the clicked row index passed along. Errors are
                            ' swallowed, so the re-sort below still runs.
                            mw_UpdateDoneFlag(strAthleteEmail, strDoneFlag, e.RowIndex)
                        Catch ex As Exception
                        End Try
                        Try
                            ' If the grid is currently sorted by Processed, it is sorted again in
                            ' the same direction so the changed row moves to its new place. Any
                            ' other sort column is left alone.
                            If gridAthletes.SortedColumn Is gridAthletes.Columns("Processed") Then
                                If gridAthletes.SortOrder = SortOrder.Ascending Then
                                    gridAthletes.Sort(gridAthletes.Columns.Item(gridAthletes.Columns.Item("Processed").Index), ListSortDirection.Ascending)
                                Else
                                    gridAthletes.Sort(gridAthletes.Columns.Item(gridAthletes.Columns.Item("Processed").Index), ListSortDirection.Descending)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        ' The sort handler is run directly with Nothing arguments, even when no
                        ' re-sort happened, so its follow-up work always runs after a toggle.
                        gridAthletes_Sorted(Nothing, Nothing)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The classes grid reacts only to a right click on a data row. It selects the row and shows
    ''' the shared context menu with the certificate entries hidden. Left clicks do nothing.
    ''' </summary>
    Private Sub gridClasses_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gridClasses.CellMouseClick
        Select Case e.Button
            Case MouseButtons.Right
                If e.RowIndex >= 0 Then
                    ToolStripSeparator7.Visible = False
                    CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Visible = False
                    gridClasses.Rows(e.RowIndex).Selected = True
                    With cmContextMenu
                        .Show(Cursor.Position)
                    End With
                End If
        End Select
    End Sub

    ''' <summary>
    ''' In the registrations grid, a right click behaves as in the classes grid. A left click on one
    ''' of three image columns toggles a flag on that registration: overall, pro or processed.
    ''' It runs when the button goes down: Mono scrolls the pressed cell of a grid wider than its
    ''' panel into view, too far, before the button comes up, so no click reached the switch.
    ''' </summary>
    Private Sub gridRegistrations_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gridRegistrations.CellMouseDown
        Select Case e.Button
            Case MouseButtons.Right
                If e.RowIndex >= 0 Then
                    ' Hides the certificate entries, as the other grids do, before showing the
                    ' shared menu.
                    ToolStripSeparator7.Visible = False
                    CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Visible = False

                    gridRegistrations.Rows(e.RowIndex).Selected = True
                    With cmContextMenu
                        .Show(Cursor.Position)
                    End With
                End If
            Case MouseButtons.Left
                Dim strCPAAthleteNumber As String = ""
                Dim strPaid As String = ""
                Dim strRegistrationID As String = ""

                If e.RowIndex >= 0 Then
                    'OVERALL SWITCH
                    If e.ColumnIndex = gridRegistrations.Columns("ValroDex_Overall_Image").Index Then
                        ' Overall switch. The registration ID and athlete number are read from the
                        ' clicked row. ValroDex_Overall is toggled with the same rule as elsewhere:
                        ' "1" becomes an empty string, and any other value or DBNull becomes "1".
                        strRegistrationID = gridRegistrations.Rows(e.RowIndex).Cells.Item("ID").Value
                        strCPAAthleteNumber = gridRegistrations.Rows(e.RowIndex).Cells.Item("CPA_Athlete_Number").Value

                        If Not (IsDBNull(gridRegistrations.Rows(e.RowIndex).Cells.Item("ValroDex_Overall").Value)) Then
                            If Trim(gridRegistrations.Rows(e.RowIndex).Cells.Item("ValroDex_Overall").Value) = "1" Then
                                strPaid = ""
                            Else
                                strPaid = "1"
                            End If
                        Else
                            strPaid = "1"
                        End If

                        'Update Database
                        Dim cmd As New OleDbCommand

                        'NOTE:
                        'Change to Registration value would be logged in mw_Log within the mw_Register function after it detected a difference. We won't be using that here, so manually log it.
                        With cmd
                            ' The update runs directly on cnEventFile, so the change is written to
                            ' the event database at once, before the grid or table is touched.
                            .Connection = cnEventFile
                            ' The ID is appended unquoted, so it is compared as a number. Example:
                            ' ID 42 with the flag currently "1" gives SET [ValroDex_Overall] = ''
                            ' WHERE [ID] = 42.
                            .CommandText = "UPDATE [MW_Registrations] SET [ValroDex_Overall] = '" & MSAccessSafe(strPaid, True) & "' WHERE [ID] = " & MSAccessSafe(strRegistrationID, True)
                            .ExecuteNonQuery()

                            ' Logs "OVERALL OVERRIDE ON" or "OFF" with the executed SQL and the
                            ' athlete number, because this path bypasses the usual change logging.
                            mw_DBLog("OVERALL OVERRIDE " & IIf(Trim(strPaid) = "1", "ON", "OFF"), .CommandText, strCPAAthleteNumber)
                        End With
                        cmd = Nothing

                        'Update gridRegistrations 
                        If Trim(strPaid) = "1" Then
                            ' The switch image follows the new value: switch_on for "1",
                            ' switch_off for empty.
                            gridRegistrations.Rows(e.RowIndex).Cells("ValroDex_Overall_Image").Value = My.Resources.switch_on
                        Else
                            gridRegistrations.Rows(e.RowIndex).Cells("ValroDex_Overall_Image").Value = My.Resources.switch_off
                        End If

                        'Update datatable copy
                        For Each tmpRow As System.Data.DataRow In dtRegistrations.Rows
                            ' Keeps dtRegistrations in step with the database without reloading
                            ' it. IDs are compared trimmed and case-insensitively, and only the
                            ' first match is changed.
                            If Trim(tmpRow.Item("ID")).ToUpper = Trim(strRegistrationID).ToUpper Then
                                tmpRow.Item("ValroDex_Overall") = Trim(strPaid)
                                Exit For
                            End If
                        Next

                    ElseIf e.ColumnIndex = gridRegistrations.Columns("MW_IFBB_Pro_Image").Index Then
                        'IFBB PRO SWITCH
                        strRegistrationID = gridRegistrations.Rows(e.RowIndex).Cells.Item("ID").Value
                        ' Pro switch: the same read, toggle, update, log, image and table steps as
                        ' the overall switch, applied to the MW_IFBB_Pro column.
                        strCPAAthleteNumber = gridRegistrations.Rows(e.RowIndex).Cells.Item("CPA_Athlete_Number").Value

                        If Not (IsDBNull(gridRegistrations.Rows(e.RowIndex).Cells.Item("MW_IFBB_Pro").Value)) Then
                            If Trim(gridRegistrations.Rows(e.RowIndex).Cells.Item("MW_IFBB_Pro").Value) = "1" Then
                                strPaid = ""
                            Else
                                strPaid = "1"
                            End If
                        Else
                            strPaid = "1"
                        End If

                        'Update Database
                        Dim cmd As New OleDbCommand

                        'NOTE:
                        'Change to Registration value would be logged in mw_Log within the mw_Register function after it detected a difference. We won't be using that here, so manually log it.
                        With cmd
                            .Connection = cnEventFile
                            ' The same statement shape as the overall update, with MW_IFBB_Pro as
                            ' the column set.
                            .CommandText = "UPDATE [MW_Registrations] SET [MW_IFBB_Pro] = '" & MSAccessSafe(strPaid, True) & "' WHERE [ID] = " & MSAccessSafe(strRegistrationID, True)
                            .ExecuteNonQuery()

                            ' The log action reads "IFBB PRO ON" or "IFBB PRO OFF".
                            mw_DBLog("IFBB PRO " & IIf(Trim(strPaid) = "1", "ON", "OFF"), .CommandText, strCPAAthleteNumber)
                        End With
                        cmd = Nothing

                        'Update gridRegistrations 
                        If Trim(strPaid) = "1" Then
                            ' Pro uses its own on image, switch_pro. Off shares switch_off with
                            ' the overall switch.
                            gridRegistrations.Rows(e.RowIndex).Cells("MW_IFBB_Pro_Image").Value = My.Resources.switch_pro
                        Else
                            gridRegistrations.Rows(e.RowIndex).Cells("MW_IFBB_Pro_Image").Value = My.Resources.switch_off
                        End If

                        'Update datatable copy
                        For Each tmpRow As System.Data.DataRow In dtRegistrations.Rows
                            ' Updates only the pro column of the first matching row in the
                            ' in-memory table.
                            If Trim(tmpRow.Item("ID")).ToUpper = Trim(strRegistrationID).ToUpper Then
                                tmpRow.Item("MW_IFBB_Pro") = Trim(strPaid)
                                Exit For
                            End If
                        Next
                        'PROCESSED        
                    ElseIf e.ColumnIndex = gridRegistrations.Columns("ProcessedImage").Index Then
                        ' Processed switch: the Email_Address value, not the ID, is what gets
                        ' passed on. It goes to mw_UpdateDoneFlag with -1 as the row index, unlike
                        ' the athletes grid, which passes the clicked row. No image, table or sort
                        ' update is done here, and errors are swallowed.
                        strRegistrationID = gridRegistrations.Rows(e.RowIndex).Cells.Item("Email_Address").Value
                        If Not (IsDBNull(gridRegistrations.Rows(e.RowIndex).Cells.Item("Processed").Value)) Then
                            If Trim(gridRegistrations.Rows(e.RowIndex).Cells.Item("Processed").Value) = "1" Then
                                strPaid = ""
                            Else
                                strPaid = "1"
                            End If
                        Else
                            strPaid = "1"
                        End If
                        Try
                            mw_UpdateDoneFlag(strRegistrationID, strPaid, -1)
                        Catch ex As Exception
                        End Try
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Prejudging entry: both mode flags False. The toolbar button and the menu item share this
    ''' call.
    ''' </summary>
    Private Sub EnterPrejudgingScores_Click(sender As Object, e As EventArgs) Handles btnEnterPrejudgingScores.Click
        EnterScores(False, False)
    End Sub

    Private Sub EnterPrejudgingScoresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterPrejudgingScoresToolStripMenuItem.Click
        EnterScores(False, False)
    End Sub

    ''' <summary>
    ''' Overall entry: bOverallMode True, bProFinalMode False.
    ''' </summary>
    Private Sub btnEnterOverallScores_Click(sender As Object, e As EventArgs) Handles btnEnterOverallScores.Click
        EnterScores(True, False)
    End Sub

    Private Sub EnterOverallScoresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterOverallScoresToolStripMenuItem.Click
        EnterScores(True, False)
    End Sub

    ''' <summary>
    ''' Pro final entry: bProFinalMode True. FilterToolbar only enables these controls when
    ''' HasProFinals returns True.
    ''' </summary>
    Private Sub btnEnterFinalScores_Click(sender As Object, e As EventArgs) Handles btnEnterFinalScores.Click
        EnterScores(False, True)
    End Sub

    Private Sub EnterFinalScoresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterFinalScoresToolStripMenuItem.Click
        EnterScores(False, True)
    End Sub

    ''' <summary>
    ''' EnterScores opens the score entry dialog modally, in the mode chosen by the two flags; both
    ''' False means prejudging. The flags must be set before ShowDialog so the dialog starts in the
    ''' right mode. A wait cursor is shown while the dialog runs.
    ''' </summary>
    Private Sub EnterScores(bOverallMode As Boolean, bProFinalMode As Boolean)
        ' The connection check runs before the dialog is created and shown.
        OleDbCheckConnection()
        Dim fmEnterScores As New frmEnterScores
        With fmEnterScores
            .StartPosition = FormStartPosition.CenterParent
            .bOverallMode = bOverallMode
            .bProFinalMode = bProFinalMode
            Me.Cursor = Cursors.WaitCursor
            ' Any exception out of the dialog is caught, so the cursor is always restored to
            ' default afterwards.
            Try
                .ShowDialog(Me)
            Catch ex As Exception
            End Try
        End With
        fmEnterScores = Nothing
        Me.Cursor = Cursors.Default
        ' Lets pending messages run so the main window repaints and shows the normal cursor
        ' straight after the dialog closes.
        Application.DoEvents()
    End Sub

    Private Sub CreateDocumentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateDocumentsToolStripMenuItem.Click
        CreateDocuments()
    End Sub

    Private Sub btnCreateDocuments_Click(sender As Object, e As EventArgs) Handles btnCreateDocuments.Click
        CreateDocuments()
    End Sub

    ''' <summary>
    ''' CreateDocuments checks the connection, then shows the document creation dialog modally over
    ''' the main window. Unlike EnterScores, it sets no wait cursor and catches no exceptions.
    ''' </summary>
    Private Sub CreateDocuments()
        OleDbCheckConnection()
        Dim fmCreateDocuments As New frmCreateDocuments
        With fmCreateDocuments
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
        fmCreateDocuments = Nothing
    End Sub

End Class
