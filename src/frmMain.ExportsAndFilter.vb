Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Ionic.Zip

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick a folder, then writes an embedded workbook chosen by organization and
    ''' country into it under a fixed file name, and offers to open it.
    ''' </summary>
    Private Sub ExportManualScorecardTemplate()
        '
        Dim strExportLocation As String = ""
        Dim fbdExport As New FolderBrowserDialog

        Dim strDefaultPath As String = ""

        ' Check DB Connection
        OleDbCheckConnection()

        ' Logs the action before the dialog is shown, so it is recorded even if the user cancels.
        mw_DBLog("EXPORT MANUAL SCORECARD", "", "")

        With fbdExport
            ' Default Path
            strDefaultPath = GetOutputPath()

            ' Desktop
            .RootFolder = System.Environment.SpecialFolder.Desktop
            ' The stored output path is preselected only when it is non-blank and still exists;
            ' otherwise the dialog starts at its Desktop root.
            If Not Trim(strDefaultPath) = "" And System.IO.Directory.Exists(strDefaultPath) Then
                .SelectedPath = strDefaultPath
            End If

            ' Export to:
            .Description = "Export Manual Scorecard Excel Template to:"
            ' Make New Folder Button
            .ShowNewFolderButton = True

            ' Show the dialog/Get the output directory
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Left blank on Cancel, which makes the blank check below skip the whole export.
                strExportLocation = .SelectedPath
            End If
        End With

        ' Clean Up + Release Resources
        fbdExport = Nothing

        If Not Trim(strExportLocation) = "" Then

            ' Set Export File Name
            strExportLocation = strExportLocation & "\Bridelia - Manual Scorecard Template.xlsx"

            ' Write Manual Scorecard to Hard Drive
            Try

                ' The checks run in order: OrganizationCode "CPA" wins first, then a
                ' ContestCountry of "USA" (case-insensitive), and every other event gets the third
                ' resource. For example, a non-CPA event in "usa" gets NPC_Manual_Scorecard.
                Dim MS_Template() As Byte

                ' Check Organization Code
                If Trim(slEventSettings.Item("OrganizationCode")) = "CPA" Then
                    MS_Template = My.Resources.CPA_Manual_Scorecard
                ElseIf Trim(slEventSettings.Item("ContestCountry")).ToUpper = "USA" Then
                    MS_Template = My.Resources.NPC_Manual_Scorecard
                Else
                    MS_Template = My.Resources.NPCW_Manual_Scorecard
                End If

                ' The append flag is False, so an existing file with the same name is overwritten
                ' without a prompt.
                My.Computer.FileSystem.WriteAllBytes(strExportLocation, MS_Template, False)

                ' Open Prompt on completion
                If MessageBox.Show("Manual Scorecard Template Exported to: " & ControlChars.NewLine & ControlChars.NewLine & _
                                   "'" & strExportLocation & "'" & ControlChars.NewLine & ControlChars.NewLine & "Open for editing now?", _
                                   "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                    ' Open Excel with the newly exported file
                    Try

                        ' Opens the workbook with whatever application Windows associates with
                        ' .xlsx; a failure is reported separately so it is not shown as an export
                        ' error.
                        Process.Start(DesktopOpenInfo(strExportLocation))

                    Catch ex As Exception
                        MessageBox.Show("Error Opening Manual Scorecard Template: " & ControlChars.NewLine & ControlChars.NewLine & ex.Message, _
                                        "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If

            Catch ex As Exception
                ' Catches write errors, such as a read-only folder or the file being open
                ' elsewhere, and nothing is opened afterwards.
                MessageBox.Show("Error Exporting Manual Scorecard Template: " & ControlChars.NewLine & ControlChars.NewLine & ex.Message, _
                                "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Builds a zip that holds only empty folders, nested organization, then club, then athlete,
    ''' for every registration not marked 999 or 888. It first builds the tree in a unique temp
    ''' folder, then copies the zip to the chosen location.
    ''' </summary>
    Private Sub CreateNPCNewsOnlineZipFolders()
        '
        Dim strExportTempDir As String
        Dim strExportFileNameOnly As String = ""
        Dim strExportFilePath As String = ""
        Dim strDefaultPath As String = ""
        Dim sfd As New SaveFileDialog

        With sfd
            .Filter = "Zip File|*.zip"
            .Title = "Create NPC News Online Zip Folders"

            ' Default Path
            strDefaultPath = GetOutputPath()
            ' Falls back to the Desktop when the stored output path is blank or missing.
            If Not Trim(strDefaultPath) = "" And System.IO.Directory.Exists(strDefaultPath) Then
                .InitialDirectory = strDefaultPath
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If

            ' Prompt before overwriting files
            .OverwritePrompt = True
            ' Default filename to the Contest Name
            .FileName = FolderNameSafe(slEventSettings.Item("ContestName")) & " - " & _
                                       "NPC News Online Zip Folders"

            ' Show the dialog/Get the output file path
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                strExportFilePath = .FileName
            End If
        End With

        ' Cleanup
        sfd = Nothing

        ' Nothing selected
        If Trim(strExportFilePath) = "" Then
            ' Cancelling the dialog leaves the path blank and exits before any temp folder is
            ' created.
            Exit Sub
        End If

        ' === Check Export File Path ===
        ' Create "Working" Export Folder
        strExportTempDir = ""
        ' Random names are retried until one does not exist, so a stale folder from an earlier run
        ' is never reused.
        strExportTempDir = System.IO.Path.GetTempPath() & _
            System.IO.Path.GetRandomFileName
        Do While System.IO.Directory.Exists(strExportTempDir)
            strExportTempDir = System.IO.Path.GetTempPath() & _
                System.IO.Path.GetRandomFileName
        Loop

        ' Create temp folder, if necessary
        If Not System.IO.Directory.Exists(strExportTempDir) Then
            ' The Exists check is always False after the loop above, so the directory is always
            ' created here.
            System.IO.Directory.CreateDirectory(strExportTempDir)
        End If

        ' Add \ to the end of the temp folder path string
        strExportTempDir = strExportTempDir & "\"

        Dim sqlData As New OleDb.OleDbCommand

        ' Check DB Connection
        OleDbCheckConnection()

        mw_DBLog("CREATE NPC NEWS ONLINE ZIP FOLDERS", "", "")

        Dim ardData As OleDb.OleDbDataReader

        Dim strJunk() As String

        Dim slOrgs As New SortedList

        ' Loop
        Dim lngOrgCount As Int32 = 0
        Dim strOrgFolderName As String = ""
        Dim slClubs As New SortedList
        ' Each organization's own list of clubs
        Dim slOrgClubs As New SortedList
        Dim lngClubCount As Int32 = 0

        ' Club
        Dim strClubFolderName As String = ""

        ' Athlete
        Dim strAthleteFolderName As String = ""

        Dim zip As New Ionic.Zip.ZipFile

        Try

            ' Open Connection
            sqlData.Connection = cnEventFile

            ' 999 and 888 are compared as text. The sort by ShowSortOrder, then VAL of the athlete
            ' number, numbers folders in running order, with athletes sorted numerically (so 9
            ' comes before 10).
            sqlData.CommandText = "SELECT * FROM [MW_Registrations] "
            ' As in the CSV export, the exclusion needs the ValroDex_Score column.
            If GetOleDbColumns("MW_Registrations").ContainsKey("ValroDex_Score") Then
                sqlData.CommandText = sqlData.CommandText & "WHERE ([ValroDex_Score] <> '999' AND [ValroDex_Score] <> '888') "
            End If
            sqlData.CommandText = sqlData.CommandText & "ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"

            ' Execute the Query
            ardData = sqlData.ExecuteReader

            ' CPA_Class is split on " - " into an organization part and a club part; as in the
            ' CSV export, a row without both is skipped.
            Do While ardData.Read

                ' Organization/Club
                strJunk = Split(Trim(ardData.Item("CPA_Class").ToString), " - ")
                If strJunk.Length < 2 Then Continue Do

                ' New Organization?
                If Not slOrgs.ContainsKey(Trim(strJunk(0)).ToUpper) Then
                    ' Increment Counter
                    lngOrgCount += 1
                    ' Add Organization to the List, with its number
                    slOrgs.Add(Trim(strJunk(0)).ToUpper, lngOrgCount)

                    ' New Sub-List of Clubs
                    slOrgClubs.Add(Trim(strJunk(0)).ToUpper, New SortedList)
                End If
                ' An organization met again after another one keeps its number and its clubs;
                ' club numbering restarts at 01 within each organization.
                slClubs = slOrgClubs(Trim(strJunk(0)).ToUpper)

                ' Club names are compared trimmed and upper-cased, so "Open" and "OPEN" under one
                ' organization share one number and one folder.
                If Not slClubs.ContainsKey(Trim(strJunk(1)).ToUpper) Then
                    ' Add Club to the List, with the next number
                    slClubs.Add(Trim(strJunk(1)).ToUpper, slClubs.Count + 1)
                End If
                lngClubCount = slClubs(Trim(strJunk(1)).ToUpper)

                ' Organization "directory string" (when full exported path is created)
                strOrgFolderName = FolderNameSafe(slOrgs(Trim(strJunk(0)).ToUpper).ToString.PadLeft(2, "0") & " - " & Trim(strJunk(0).ToString))

                ' Create ZIP output path
                If Not System.IO.Directory.Exists(strExportTempDir & strOrgFolderName) Then
                    ' The temp tree on disk also records which zip directory entries already
                    ' exist; only a folder not yet created gets AddDirectoryByName, so each entry
                    ' is added once. Zip entry paths use "/" while disk paths use "\". Example:
                    ' the first organization "Bodybuilding" becomes "01 - Bodybuilding".
                    System.IO.Directory.CreateDirectory(strExportTempDir & strOrgFolderName)
                    ' ZIP
                    zip.AddDirectoryByName(strOrgFolderName)
                End If

                ' Club "directory string" (when full exported path is created)
                strClubFolderName = FolderNameSafe(lngClubCount.ToString.PadLeft(2, "0") & " - " & Trim(strJunk(1).ToString))

                ' Create ZIP output path
                If Not System.IO.Directory.Exists(strExportTempDir & strOrgFolderName & "\" & strClubFolderName) Then
                    System.IO.Directory.CreateDirectory(strExportTempDir & strOrgFolderName & "\" & strClubFolderName)
                    ' ZIP
                    zip.AddDirectoryByName(strOrgFolderName & "/" & strClubFolderName)
                End If

                ' Athlete "directory string" (when full exported path is created)
                strAthleteFolderName = FolderNameSafe(Trim(ardData.Item("CPA_Athlete_Number").ToString).PadLeft(4, "0") & " - " & _
                                                      Trim(ardData.Item("First_Name").ToString) & " " & _
                                                      Trim(ardData.Item("Last_Name").ToString))

                ' Create ZIP output path
                If Not System.IO.Directory.Exists(strExportTempDir & strOrgFolderName & "\" & strClubFolderName & "\" & strAthleteFolderName) Then
                    ' Athlete numbers are left-padded to four digits. For example, athlete 7, Jane
                    ' Doe, in the first club "Open" gives "01 - Bodybuilding/01 - Open/0007 - Jane
                    ' Doe".
                    System.IO.Directory.CreateDirectory(strExportTempDir & strOrgFolderName & "\" & strClubFolderName & "\" & strAthleteFolderName)
                    ' ZIP
                    zip.AddDirectoryByName(strOrgFolderName & "/" & strClubFolderName & "/" & strAthleteFolderName)
                End If

            Loop

            ' Close Athlete Recordset
            ardData.Close()

            ' (Sub)String out the File Path + Name
            strExportFileNameOnly = System.IO.Path.GetFileName(strExportFilePath)
            ' The chosen path is split so the zip can be saved under the same file name in the
            ' temp folder and copied to this directory afterwards.
            strExportFilePath = System.IO.Path.GetDirectoryName(strExportFilePath)

            ' Save Zip
            zip.Save(strExportTempDir & "\" & strExportFileNameOnly)

        Finally

            ' Cleanup
            If Not zip Is Nothing Then
                ' The Finally block disposes the zip even if the query or save throws, but any
                ' exception still propagates and skips the copy below.
                DirectCast(zip, IDisposable).Dispose()
            End If

        End Try

        ' Move the file
        If System.IO.File.Exists(strExportFilePath & "\" & strExportFileNameOnly) Then
            ' Overwrite Zip File if it already exists
            System.IO.File.Delete(strExportFilePath & "\" & strExportFileNameOnly)
        End If

        ' Move the File to the selected export location
        System.IO.File.Copy(strExportTempDir & "\" & strExportFileNameOnly, strExportFilePath & "\" & strExportFileNameOnly)

        ' Delete the temp export folder
        Try
            ' A failure to remove the temp folder is ignored, because the zip has already been
            ' copied by this point.
            System.IO.Directory.Delete(strExportTempDir, True)
        Catch ex As Exception

        End Try

        ' Loop Complete - Display Dialog
        If MessageBox.Show("'" & Trim(strExportFileNameOnly) & "'" & ControlChars.NewLine & ControlChars.NewLine & "successfully saved to" & ControlChars.NewLine & ControlChars.NewLine & _
                           "'" & Trim(strExportFilePath) & "'" & ControlChars.NewLine & ControlChars.NewLine & "View Output now?", _
                           "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            ' Open Output Folder in Explorer
            Try
                ' Opens the path returned by GetOutputPath in Explorer; errors, including a blank
                ' path, are swallowed.
                Process.Start(DesktopOpenInfo(strDefaultPath))
            Catch ex As Exception

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Keyboard shortcuts for the filter box: Ctrl+Right and Ctrl+Left step to the next or previous
    ''' filter by calling their button handlers directly, and Esc clears the filter.
    ''' </summary>
    Private Sub tsTxtFilter_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tsTxtFilter.KeyDown
        '
        ' CTRL [RIGHT ARROW] - Next Filter
        ' CTRL [LEFT ARROW] - Previous Filter
        '
        If e.Control Then
            If e.KeyCode = Keys.Right Then
                ' CTRL + RIGHT ARROW
                e.Handled = True
                btnNextFilter_Click(Nothing, Nothing)

            ElseIf e.KeyCode = Keys.Left Then
                ' CTRL + LEFT ARROW
                e.Handled = True
                btnPrevFilter_Click(Nothing, Nothing)

            End If

        Else
            ' == NON-CTRL FUNCTION KEYS ==

            ' ESC - Clear
            If e.KeyCode = Keys.Escape Then
                ' Esc only clears when the remove button is enabled, which matches when the box
                ' holds text.
                If btnRemoveFilter.Enabled Then
                    btnRemoveFilter_Click(Nothing, Nothing)
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Blocks typed characters other than digits and control keys; Backspace passes because it is a
    ''' control character.
    ''' </summary>
    Private Sub tsTxtFilter_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles tsTxtFilter.KeyPress
        '
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Digits can still arrive by paste, so the text is stripped again here. Assigning a changed
    ''' Text raises TextChanged again with the clean value. The repeat filter call is then skipped
    ''' because slCurrentFilter already holds that text.
    ''' </summary>
    Private Sub tsTxtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsTxtFilter.TextChanged
        '
        ' Applies to all characters that are not positive whole numbers. Change within the quotes to filter other characters.
        Dim rgxNonDigits As New System.Text.RegularExpressions.Regex("[^\d]")
        ' Replace all invalid characters, if necessary.
        tsTxtFilter.Text = rgxNonDigits.Replace(tsTxtFilter.Text, "")

        ' Filter Grid
        FilterCurrentGrid(tsTxtFilter.Text)

        ' The remove button follows the box only while it is enabled: it is on when the box has
        ' text and off when it is blank.
        If tsTxtFilter.Enabled Then
            If Trim(tsTxtFilter.Text) = "" Then
                btnRemoveFilter.Enabled = False
            Else
                btnRemoveFilter.Enabled = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Applies an exact athlete-number RowFilter to the DataTable behind the active grid, colours
    ''' the filter box red while a filter is on, and optionally re-runs the active menu panel's
    ''' click handler. It does nothing when the text equals that grid's stored filter.
    ''' </summary>
    Private Sub FilterCurrentGrid(ByVal strFilter As String, Optional ByVal bNoStyling As Boolean = False)
        '
        Dim dtTable As DataTable
        Dim dgvFilter As DataGridView = Nothing
        Dim strCurrentFilter As String = ""

        ' With any other menu key, dgvFilter stays Nothing and strCurrentFilter stays blank, so a
        ' blank filter is skipped and a non-blank one only runs the bookkeeping.
        If Trim(strActiveMenuItemKey).ToUpper = "ATHLETES" Then
            dgvFilter = gridAthletes
            strCurrentFilter = slCurrentFilter("ATHLETES")
        ElseIf Trim(strActiveMenuItemKey).ToUpper = "REGISTRATIONS" Then
            dgvFilter = gridRegistrations
            strCurrentFilter = slCurrentFilter("REGISTRATIONS")
        End If

        ' Trimmed text is compared, so "12" and " 12 " count as the same filter and cause no
        ' refresh.
        If Not Trim(strCurrentFilter) = Trim(strFilter) And Not bIsFiltering Then

            ' TrackBoolean
            bIsFiltering = True

            If Not dgvFilter Is Nothing Then
                If Not Trim(strFilter) = "" Then
                    dtTable = dgvFilter.DataSource
                    ' This is an equality test, not a prefix match: typing "1" shows only athlete
                    ' "1", not "12". Single quotes are doubled so the value cannot break the
                    ' filter expression.
                    dtTable.DefaultView.RowFilter = "[CPA_Athlete_Number] = '" & Trim(strFilter).Replace("'", "''") & "'"
                    ' Set Styling
                    tsTxtFilter.BackColor = ColorTranslator.FromHtml("#ec2727")
                    tsTxtFilter.ForeColor = Color.White
                Else
                    dtTable = dgvFilter.DataSource
                    dtTable.DefaultView.RowFilter = ""
                    ' Remove Styling
                    tsTxtFilter.BackColor = Color.White
                    tsTxtFilter.ForeColor = Color.Black
                End If
            End If

            ' Callers pass bNoStyling to skip re-invoking the panel click handler; the grid filter
            ' and box colours above are applied either way.
            If Not bNoStyling Then
                If Trim(strActiveMenuItemKey).ToUpper = "ATHLETES" Then
                    pnMenu_Athletes_MouseClick(pnMenu_Athletes, Nothing, True, False)
                ElseIf Trim(strActiveMenuItemKey).ToUpper = "REGISTRATIONS" Then
                    pnMenu_Registrations_MouseClick(pnMenu_Registrations, Nothing, True, False)
                End If
            End If

            ' Set Current Filter
            If Trim(strActiveMenuItemKey).ToUpper = "ATHLETES" Then
                ' The untrimmed text is stored, and the next comparison trims both sides.
                slCurrentFilter("ATHLETES") = strFilter
            ElseIf Trim(strActiveMenuItemKey).ToUpper = "REGISTRATIONS" Then
                slCurrentFilter("REGISTRATIONS") = strFilter
            End If

            ' REVERT BOOLEAN
            bIsFiltering = False

        End If

    End Sub

    ''' <summary>
    ''' Clearing the text raises TextChanged, which removes the row filter and disables this button.
    ''' </summary>
    Private Sub btnRemoveFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveFilter.Click
        '
        tsTxtFilter.Text = ""

    End Sub

    ''' <summary>
    ''' Shows the licence dialog modally, centred on this form, using the licence fields loaded into
    ''' this form.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        ' LICENSE INFORMATION
        ' --------------------

        ' Load FORM and then display it in the center of the parent form
        Dim fLicense As New frmLicenseInfo
        With fLicense

            ' Default to CENTERED ON PARENT
            .StartPosition = FormStartPosition.CenterParent

            ' Populate Text
            .lblEventName.Text = strLicenseContestName
            ' In admin mode the stored effective and expiry strings are never shown.
            If bNPCAdminMode Then
                .lblEffective.Text = "N/A"
                .lblExpiry.Text = "N/A"
                .lblAdminMode.Visible = True
            Else
                .lblEffective.Text = strLicenseEffective
                .lblExpiry.Text = strLicenseExpiry
                .lblAdminMode.Visible = False
            End If

            .ShowDialog(Me)

        End With

    End Sub


    ''' <summary>
    ''' Checks the database connection before opening the modal score import dialog.
    ''' </summary>
    Private Sub ImportScoresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportScoresToolStripMenuItem.Click
        ' IMPORT SCORES AND CALCULATED PLACINGS
        ' --------------------------------------

        ' Check DB Connection
        OleDbCheckConnection()

        ' Load FORM and then display it in the center of the parent form
        Dim fImportScores As New frmImportScores
        With fImportScores

            ' Default to CENTERED ON PARENT
            .StartPosition = FormStartPosition.CenterParent

            ' Modal, so this form is blocked until the import dialog closes.
            .ShowDialog(Me)

        End With

    End Sub

    Private Sub ExportManualScorecardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportManualScorecardToolStripMenuItem.Click
        ' EXPORT MANUAL SCORECARD TEMPLATE
        ' ---------------------------------
        ExportManualScorecardTemplate()

    End Sub

    Private Sub ExportRegistrationsDataToolstripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportRegistrationsDataToolstripMenuItem.Click
        ' EXPORT REGISTRATIONS DATA
        ' -------------------------
        ExportRegistrationsToCSV()

    End Sub

    Private Sub ExportTestJudgeTop5SheetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportTestJudgeTop5SheetToolStripMenuItem.Click
        '
        ' === EXPORT TEST JUDGE TOP 5 ===
        ExportTestJudgeTop5(True)

    End Sub


    Private Sub ExportClassRunningOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportClassRunningOrderToolStripMenuItem.Click
        '
        ' === EXPORT CLASS RUNNING ORDER ===
        ExportClassRunningOrderToCSV()

    End Sub

    ''' <summary>
    ''' Writes a CSV outline of the running order: the contest name, a title line, then each
    ''' organization in upper case after a blank line, followed by each of its clubs once. Athletes
    ''' themselves are not written.
    ''' </summary>
    Private Sub ExportClassRunningOrderToCSV()
        '
        Dim strJunk() As String
        Dim bContinue As Boolean = True
        Dim strClass As String = ""
        Dim strClub As String = ""
        Dim slUniqueClass As New SortedList
        Dim strLine As String
        Dim strExport As String = ""
        Dim strDefaultPath As String = ""

        ' Check DB Connection
        OleDbCheckConnection()

        mw_DBLog("EXPORT CLASS RUNNING ORDER", "", "")

        ' Initialize variables for the file export
        Dim sfd As New SaveFileDialog

        With sfd
            .Filter = "CSV File|*.csv"
            .Title = "Export Class Running Order"

            ' Default Path
            strDefaultPath = GetOutputPath()
            If Not Trim(strDefaultPath) = "" And System.IO.Directory.Exists(strDefaultPath) Then
                .InitialDirectory = strDefaultPath
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If

            ' Prompt before overwriting files
            .OverwritePrompt = True
            ' Default filename to the Contest Name
            .FileName = slEventSettings("ContestName") & " - Class Running Order"

            ' Show the dialog/Get the output file
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                strExport = .FileName
            End If
        End With

        ' Cleanup
        sfd = Nothing

        ' CONTINUE?
        If Not Trim(strExport) = "" Then
            ' Check if File exists...
            If System.IO.File.Exists(strExport) Then
                ' Delete...
                Try
                    ' The existing file is deleted up front, so a file locked by another program
                    ' stops the export here instead of failing inside the StreamWriter.
                    System.IO.File.Delete(strExport)

                Catch ex As Exception
                    ' bContinue stays False, so no writer is opened and nothing is written.
                    bContinue = False
                    MessageBox.Show("Error Overwriting CSV File: " & ControlChars.NewLine & ControlChars.NewLine & ex.Message, _
                                    "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

            ' CONTINUE?
            If bContinue Then

                ' Get File
                Dim w As IO.StreamWriter = New IO.StreamWriter(strExport, False, System.Text.Encoding.UTF8)

                Dim strBlankLine As String = ""

                ' Header Lines
                strLine = """" & slEventSettings("ContestName").ToString.Replace("""", """""") & """"
                ' The contest name is wrapped in quotes with inner quotes doubled, following CSV
                ' quoting; the organization and club lines below are wrapped in quotes without
                ' that doubling.
                w.WriteLine(strLine)

                strLine = """Class Running Order"""
                w.WriteLine(strLine)

                ' MW Columns object
                Dim sqlData As New OleDb.OleDbCommand
                Dim ardData As OleDb.OleDbDataReader

                Dim slColumns As SortedList

                ' Check DB Connection
                OleDbCheckConnection()

                ' === QUERY ALL ATHLETES ===
                ' --------------------------
                ' Get Source Columns from MW_Registrations Table
                slColumns = GetOleDbColumns("MW_Registrations")

                ' Open Connection
                sqlData.Connection = cnEventFile

                ' Exclude Athletes that have been scratched or marked as Not Participating
                sqlData.CommandText = "SELECT * FROM [MW_Registrations] "
                ' <> 999 - Scratched (excluded from MW backup)
                ' <> 888 - Not Participating
                If slColumns.ContainsKey("ValroDex_Score") Then
                    ' The 999/888 exclusion is added only when the table has an ValroDex_Score
                    ' column, so event files without it export every registration.
                    sqlData.CommandText = sqlData.CommandText & "WHERE ([ValroDex_Score] <> '999' AND [ValroDex_Score] <> '888') "
                End If
                ' Without a secondary key, rows with equal ShowSortOrder come back in whatever
                ' order the database returns them.
                sqlData.CommandText = sqlData.CommandText & "ORDER BY [ShowSortOrder] ASC"

                ' Execute the Query
                ardData = sqlData.ExecuteReader

                ' Headings depend only on row order. An organization line is written each time the
                ' organization differs from the previous row. A club line is written the first
                ' time each organization and club pair appears.
                Do While ardData.Read

                    ' An error in one row is swallowed, so that row is skipped and the export
                    ' carries on.
                    Try

                        ' Get two strings: Organization AND Club
                        strJunk = Split(Trim(ardData.Item("CPA_Class").ToString), " - ")

                        ' Rows whose CPA_Class has no " - " are ignored. Example: "Bodybuilding -
                        ' Open", "Bodybuilding - Masters", "Bodybuilding - Open" write a blank
                        ' line, "BODYBUILDING", "Open" and "Masters"; the third row adds nothing.
                        If strJunk.Length >= 2 Then
                            ' Active CLUB
                            strClub = Trim(strJunk(1))

                            ' Add Line per NEW ORGANIZATION
                            If Not Trim(strClass).ToUpper = Trim(strJunk(0)).ToUpper Then

                                ' Set the NEW ORGANIZATION
                                strClass = Trim(strJunk(0))

                                ' Add BLANK LINE
                                strLine = ""
                                w.WriteLine(strLine)

                                ' Add ORGANIZATION LINE
                                strLine = """" & strClass.ToUpper & """"
                                w.WriteLine(strLine)

                            End If

                            ' Add CLUB Line, if needed
                            If Not slUniqueClass.ContainsKey(Trim(strJunk(0)).ToUpper & "|" & Trim(strClub).ToUpper) Then
                                ' The key joins the upper-cased organization and club with "|", so
                                ' the same club name under two organizations gets a line under
                                ' each.
                                slUniqueClass.Add(Trim(strJunk(0)).ToUpper & "|" & Trim(strClub).ToUpper, Trim(strJunk(0)).ToUpper & "|" & Trim(strClub).ToUpper)
                                strLine = """" & strClub & """"
                                w.WriteLine(strLine)
                            End If

                        End If

                    Catch ex As Exception

                    End Try

                Loop

                ' Close Athlete Recordset
                ardData.Close()

                ' Close File
                w.Close()

                ' Loop Complete - Display Dialog
                If MessageBox.Show("Class Running Order data successfully exported to: " & ControlChars.NewLine & ControlChars.NewLine & _
                                   "'" & strExport & "'" & ControlChars.NewLine & ControlChars.NewLine & "Open file now?", _
                                   "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    ' Open CSV File
                    Try
                        ' Opens the CSV in the application associated with .csv; errors are shown
                        ' but the file stays written.
                        Process.Start(DesktopOpenInfo(strExport))
                    Catch ex As Exception
                        MessageBox.Show("Error opening File:" & ControlChars.NewLine & ControlChars.NewLine & _
                                        ex.Message, _
                                        "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If

            End If

        End If

    End Sub

    Private Sub ExportClassCountsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportClassCountsToolStripMenuItem.Click
        '
        ' === EXPORT CLASS COUNTS ===
        ExportClassCountsToCSV()

    End Sub

End Class
