Imports System.Data
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Ionic.Zip

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

#Region "Public / Private Vars"

    Structure COPYDATASTRUCT
        Public dwData As Integer
        Public cbData As Integer
        Public lpData As Integer
    End Structure

#End Region

#Region "Function - IsNPCAdmin"

    ''' <summary>
    ''' Returns True only when the current user's registry key Software\Bridelia holds
    ''' NPCBrideliaAdmin equal to "-1". Any exception, including a missing key, ends in the Catch and
    ''' leaves the result False.
    ''' </summary>
    Function IsNPCAdmin() As Boolean

        ' Check if the current user is an NPC MW Admin

        Dim blnRet As Boolean = False
        Dim rkSoftware As Microsoft.Win32.RegistryKey = Nothing

        Try
            ' The second argument False opens the key read-only; nothing here writes to the
            ' registry.
            rkSoftware = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Bridelia", False)
            If rkSoftware.GetValue("NPCBrideliaAdmin") = "-1" Then
                blnRet = True
            End If
        Catch ex As Exception
            If rkSoftware IsNot Nothing Then rkSoftware.Close()
            rkSoftware = Nothing
        End Try
        If rkSoftware IsNot Nothing Then rkSoftware.Close()

        Return blnRet

    End Function

#End Region

#Region "Grid Events (Athletes)"

    ''' <summary>
    ''' Runs after every sort, whether from our own Sort calls or the grid's. It re-runs the
    ''' athletes menu handler and the selection handler so both match the new row order. The layout
    ''' is suspended around them to batch the redraw.
    ''' </summary>
    Private Sub gridAthletes_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridAthletes.Sorted

        Me.gridAthletes.SuspendLayout()
        pnMenu_Athletes_MouseClick(Nothing, Nothing, True, False)
        Me.gridAthletes_SelectionChanged(Nothing, Nothing)
        Me.gridAthletes.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Clicks on ProcessedImage and CPA_Number sort by the Processed and CPA_Number_Int columns
    ''' instead. The direction comes from the grid-wide SortOrder, not from the clicked column. For
    ''' example, if the grid is sorted descending by Last_Name, the first click on ProcessedImage
    ''' sorts Processed ascending; otherwise it sorts descending.
    ''' </summary>
    Private Sub gridAthletes_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gridAthletes.ColumnHeaderMouseClick

        ' Flip the sort order ourselves because we want to hide the indicator, and I don't know of a way to hide it
        ' in columns we sort by other columns for. So don't use the column header indicator properties for these colums,
        ' and use our own instead

        If e.ColumnIndex = Me.gridAthletes.Columns("ProcessedImage").Index And e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.gridAthletes.SortOrder = SortOrder.Descending Then
                strAthletesGridSortColumn = "Processed"
                strAthletesGridSortDirection = "ASC"
                Me.gridAthletes.Sort(Me.gridAthletes.Columns(Me.gridAthletes.Columns("Processed").Index), ListSortDirection.Ascending)
            Else
                strAthletesGridSortColumn = "Processed"
                strAthletesGridSortDirection = "DESC"
                Me.gridAthletes.Sort(Me.gridAthletes.Columns(Me.gridAthletes.Columns("Processed").Index), ListSortDirection.Descending)
            End If
        ElseIf e.ColumnIndex = Me.gridAthletes.Columns("CPA_Number").Index And e.Button = Windows.Forms.MouseButtons.Left Then
            ' Same flip as above: a grid currently descending on any column gives ascending here,
            ' and anything else gives descending.
            If Me.gridAthletes.SortOrder = SortOrder.Descending Then
                strAthletesGridSortColumn = "CPA_Number_Int"
                strAthletesGridSortDirection = "ASC"
                Me.gridAthletes.Sort(Me.gridAthletes.Columns(Me.gridAthletes.Columns("CPA_Number_Int").Index), ListSortDirection.Ascending)
            Else
                strAthletesGridSortColumn = "CPA_Number_Int"
                strAthletesGridSortDirection = "DESC"
                Me.gridAthletes.Sort(Me.gridAthletes.Columns(Me.gridAthletes.Columns("CPA_Number_Int").Index), ListSortDirection.Descending)
            End If
        Else
            ' Flip the sort order ourselves
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' For ordinary columns we only record whatever column and order the grid reports
                ' when the handler runs. If SortedColumn is Nothing, reading Name throws, and the
                ' earlier values stay.
                Try
                    strAthletesGridSortColumn = Me.gridAthletes.SortedColumn.Name
                    strAthletesGridSortDirection = IIf(Me.gridAthletes.SortOrder = SortOrder.Ascending, "ASC", "DESC")
                Catch ex As Exception
                    ' Eat it
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Equal-sign comparisons chain left to right, so this reads as (ColumnIndex = ProcessedImage
    ''' index) = False. A double-click on any data row opens the editor unless it is on the
    ''' ProcessedImage column. Header rows (index -1) are ignored.
    ''' </summary>
    Private Sub gridAthletes_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridAthletes.CellDoubleClick

        If e.RowIndex >= 0 And e.ColumnIndex = Me.gridAthletes.Columns("ProcessedImage").Index = False Then
            Try
                ' Any exception raised by the editor is swallowed here, so a failed edit leaves
                ' the grid as it was.
                EditObject()
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub gridAthletes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridAthletes.CellClick

        ' If we click the missing upper left cell of the grid (which always has the actual header information), then sort by Last Name (ascending) but set blank variables.
        ' This prevents grid refreshes from sorting the grid, since blank variables say, don't sort.
        ' Sort by Name so they have a reference if they want to get their original sort order back.

        If e.RowIndex = -1 And e.ColumnIndex = -1 Then

            ' Sort raises gridAthletes.Sorted before returning, so the menu and selection refresh
            ' run while the old sort variables are still set. They are blanked only afterwards.
            Me.gridAthletes.Sort(Me.gridAthletes.Columns("Last_Name"), ListSortDirection.Ascending)
            strAthletesGridSortColumn = ""
            strAthletesGridSortDirection = ""

        End If

    End Sub

    ''' <summary>
    ''' Mono raises no CellClick for the upper left cell, only a MouseClick, so that click is handed
    ''' on to the grid's CellClick handler as row -1, column -1.
    ''' </summary>
    Private Sub grid_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gridAthletes.MouseClick, gridRegistrations.MouseClick
        If CType(sender, DataGridView).HitTest(e.X, e.Y).Type = DataGridViewHitTestType.TopLeftHeader Then
            If sender Is gridAthletes Then
                gridAthletes_CellClick(sender, New DataGridViewCellEventArgs(-1, -1))
            Else
                gridRegistrations_CellClick(sender, New DataGridViewCellEventArgs(-1, -1))
            End If
        End If
    End Sub

    Private Sub gridAthletes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridAthletes.KeyDown

        ' With Ctrl held, the arrow keys step the filter to the neighbouring athlete number.
        ' Handled stops the grid from also moving its current cell.
        If e.Control Then

            If e.KeyCode = 39 Then ' CTRL + RIGHT ARROW
                e.Handled = True
                btnNextFilter_Click(Nothing, Nothing)
            ElseIf e.KeyCode = 37 Then ' CTRL + LEFT ARROW
                e.Handled = True
                btnPrevFilter_Click(Nothing, Nothing)
            End If

        Else

            If e.KeyCode = 27 Then
                ' Do not let the ESC key remove columns from the grid view
                e.Handled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' PreviewKeyDown fires before KeyDown, so Escape clears the filter here even though KeyDown
    ''' then marks the key handled. Nothing happens when no filter is active, because the button is
    ''' then disabled.
    ''' </summary>
    Private Sub gridAthletes_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles gridAthletes.PreviewKeyDown

        If e.KeyCode = Keys.Escape Then
            If btnRemoveFilter.Enabled Then
                btnRemoveFilter_Click(Nothing, Nothing)
            End If
        End If

    End Sub

#End Region

#Region "Grid Events (Classes)"

    Private Sub gridClasses_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridClasses.CellDoubleClick

        If e.RowIndex >= 0 Then
            ' Only rows whose RecordStatus cell reads "1" can be opened for editing. Double-clicks
            ' on other class rows do nothing.
            If Me.gridClasses.Rows(e.RowIndex).Cells("RecordStatus").Value.ToString = "1" Then
                Try
                    EditObject()
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    Private Sub gridClasses_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridClasses.KeyDown

        If e.KeyCode = 27 Then
            ' Do not let the ESC key remove columns from the grid view
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Unlike the athletes and registrations grids, Escape in the classes grid does not clear the
    ''' filter.
    ''' </summary>
    Private Sub gridClasses_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles gridClasses.PreviewKeyDown

        If e.KeyCode = Keys.Escape Then
            ' Do nothing
        End If

    End Sub

#End Region

#Region "Grid Events (Registrations)"

    ''' <summary>
    ''' Same refresh as the athletes grid: after any sort, the registrations menu and selection
    ''' handlers are re-run inside a suspended layout.
    ''' </summary>
    Private Sub gridRegistrations_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridRegistrations.Sorted

        Me.gridRegistrations.SuspendLayout()
        pnMenu_Registrations_MouseClick(Nothing, Nothing, True, False)
        Me.gridRegistrations_SelectionChanged(Nothing, Nothing)
        Me.gridRegistrations.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Three image columns sort through their value columns: ProcessedImage to Processed,
    ''' ValroDex_Overall_Image to ValroDex_Overall, and MW_IFBB_Pro_Image to MW_IFBB_Pro. The
    ''' direction flips on the grid-wide SortOrder, so Descending gives ASC and anything else gives
    ''' DESC.
    ''' </summary>
    Private Sub gridRegistrations_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gridRegistrations.ColumnHeaderMouseClick

        ' Flip the sort order ourselves because we want to hide the indicator, and I don't know of a way to hide it
        ' in columns we sort by other columns for. So don't use the column header indicator properties for these colums,
        ' and use our own instead

        If e.ColumnIndex = Me.gridRegistrations.Columns("ProcessedImage").Index And e.Button = Windows.Forms.MouseButtons.Left Then
            ' Sort by Processed
            If Me.gridRegistrations.SortOrder = SortOrder.Descending Then
                strRegistrationsGridSortColumn = "Processed"
                strRegistrationsGridSortDirection = "ASC"
                Me.gridRegistrations.Sort(Me.gridRegistrations.Columns(Me.gridRegistrations.Columns("Processed").Index), ListSortDirection.Ascending)
            Else
                strRegistrationsGridSortColumn = "Processed"
                strRegistrationsGridSortDirection = "DESC"
                Me.gridRegistrations.Sort(Me.gridRegistrations.Columns(Me.gridRegistrations.Columns("Processed").Index), ListSortDirection.Descending)
            End If
        ElseIf e.ColumnIndex = Me.gridRegistrations.Columns("ValroDex_Overall_Image").Index And e.Button = Windows.Forms.MouseButtons.Left Then
            ' Sort by MW Stat's Overall column
            If Me.gridRegistrations.SortOrder = SortOrder.Descending Then
                strRegistrationsGridSortColumn = "ValroDex_Overall"
                strRegistrationsGridSortDirection = "ASC"
                Me.gridRegistrations.Sort(Me.gridRegistrations.Columns(Me.gridRegistrations.Columns("ValroDex_Overall").Index), ListSortDirection.Ascending)
            Else
                strRegistrationsGridSortColumn = "ValroDex_Overall"
                strRegistrationsGridSortDirection = "DESC"
                Me.gridRegistrations.Sort(Me.gridRegistrations.Columns(Me.gridRegistrations.Columns("ValroDex_Overall").Index), ListSortDirection.Descending)
            End If
        ElseIf e.ColumnIndex = Me.gridRegistrations.Columns("MW_IFBB_Pro_Image").Index And e.Button = Windows.Forms.MouseButtons.Left Then
            ' Sort by MW Stat's Pro Card column
            If Me.gridRegistrations.SortOrder = SortOrder.Descending Then
                strRegistrationsGridSortColumn = "MW_IFBB_Pro"
                strRegistrationsGridSortDirection = "ASC"
                Me.gridRegistrations.Sort(Me.gridRegistrations.Columns(Me.gridRegistrations.Columns("MW_IFBB_Pro").Index), ListSortDirection.Ascending)
            Else
                strRegistrationsGridSortColumn = "MW_IFBB_Pro"
                strRegistrationsGridSortDirection = "DESC"
                Me.gridRegistrations.Sort(Me.gridRegistrations.Columns(Me.gridRegistrations.Columns("MW_IFBB_Pro").Index), ListSortDirection.Descending)
            End If
        Else
            ' Flip the sort order ourselves
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Save the new sort 
                Try
                    ' If no column is sorted, SortedColumn is Nothing and this throws. The
                    ' previous sort values are then kept.
                    strRegistrationsGridSortColumn = Me.gridRegistrations.SortedColumn.Name
                    strRegistrationsGridSortDirection = IIf(Me.gridRegistrations.SortOrder = SortOrder.Ascending, "ASC", "DESC")
                Catch ex As Exception
                    ' Eat it
                End Try
            End If
        End If

    End Sub

    Private Sub gridRegistrations_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridRegistrations.CellDoubleClick

        ' Parsed as (ColumnIndex = ValroDex_Overall_Image index) = False. Here the column excluded
        ' from opening the editor is ValroDex_Overall_Image, and ProcessedImage double-clicks
        ' still open it.
        If e.RowIndex >= 0 And e.ColumnIndex = Me.gridRegistrations.Columns("ValroDex_Overall_Image").Index = False Then
            Try
                EditObject()
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub gridRegistrations_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridRegistrations.CellClick

        ' If we click the missing upper left cell of the grid (which always has the actual header information), then sort this by Show Order (ascending) but set blank variables.
        ' This prevents grid refreshes from sorting the grid, since blank variables say, don't sort.

        If e.RowIndex = -1 And e.ColumnIndex = -1 Then

            ' Don't sort by name. Leave default.
            Me.gridRegistrations.Sort(Me.gridRegistrations.Columns("ShowSortOrder"), ListSortDirection.Ascending)
            ' These are blanked after Sort has already raised gridRegistrations.Sorted, so that
            ' refresh sees the previous values.
            strRegistrationsGridSortColumn = ""
            strRegistrationsGridSortDirection = ""

        End If

    End Sub

    Private Sub gridRegistrations_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridRegistrations.KeyDown

        ' Ctrl+Right and Ctrl+Left run the same next and previous number steps as in the athletes
        ' grid, so the shortcut works from either list.
        If e.Control Then

            If e.KeyCode = 39 Then ' CTRL + RIGHT ARROW
                e.Handled = True
                btnNextFilter_Click(Nothing, Nothing)
            ElseIf e.KeyCode = 37 Then ' CTRL + LEFT ARROW
                e.Handled = True
                btnPrevFilter_Click(Nothing, Nothing)
            End If

        Else

            If e.KeyCode = 27 Then
                ' Do not let the ESC key remove columns from the grid view
                e.Handled = True
            End If

        End If

    End Sub

    Private Sub gridRegistrations_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles gridRegistrations.PreviewKeyDown

        If e.KeyCode = Keys.Escape Then
            If btnRemoveFilter.Enabled Then
                btnRemoveFilter_Click(Nothing, Nothing)
            End If
        End If

    End Sub

#End Region

#Region "What's New"

    ''' <summary>
    ''' Opens the documentation at the anchor "section-9" through OpenDocumentation.
    ''' </summary>
    Private Sub WhatsNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WhatsNewToolStripMenuItem.Click

        ' Open the documentation
        OpenDocumentation("section-9")

    End Sub

#End Region

#Region "Sub - mw_UpdateDoneFlag"

    ''' <summary>
    ''' Writes a new Processed value for every MW_Registrations row with the given Email_Address. It
    ''' then mirrors the value into both grids and both data tables. The database runs first, so an
    ''' exception from ExecuteNonQuery leaves the grids and tables unchanged. Only the trimmed text
    ''' "1" shows switch_yes; "0", "" or anything else shows switch_no.
    ''' </summary>
    Private Sub mw_UpdateDoneFlag(ByVal strUniqueID As String, ByVal strNewValue As String, Optional ByVal iAthletesRowIndex As Integer = -1)

        Dim cmdUpdateDoneFlag As New OleDbCommand
        Dim rowGridAthletes As DataGridViewRow
        Dim rowDataTableAthletes As DataRow
        Dim rowGridRegistrations As DataGridViewRow
        Dim rowDataTableRegistrations As DataRow

        ' Update the database

        cmdUpdateDoneFlag = New OleDbCommand
        With cmdUpdateDoneFlag
            .Connection = cnEventFile
            ' Both values pass through modOleDb.MSAccessSafe with True before being joined into
            ' the SQL text. The WHERE clause matches on Email_Address, so strUniqueID must be that
            ' address.
            .CommandText = "UPDATE [MW_Registrations] SET [Processed] = '" & modOleDb.MSAccessSafe(strNewValue, True) & "' WHERE [Email_Address] = '" & modOleDb.MSAccessSafe(strUniqueID, True) & "'"
            .ExecuteNonQuery()
        End With
        cmdUpdateDoneFlag = Nothing

        ' Update the grid
        ' Discovered that for some reason, performance is much faster when searching for the record this way than if you just set a pointer to row index...
        ' which is what we already have. Don't know why.

        If iAthletesRowIndex <> -1 Then
            ' Update just the single row
            If Trim(strNewValue) = "1" Then
                Me.gridAthletes.Rows(iAthletesRowIndex).Cells("ProcessedImage").Value = My.Resources.switch_yes
            Else
                Me.gridAthletes.Rows(iAthletesRowIndex).Cells("ProcessedImage").Value = My.Resources.switch_no
            End If
        Else
            ' Figure out which row to update
            For Each rowGridAthletes In Me.gridAthletes.Rows
                If UCase(Trim(rowGridAthletes.Cells("Email_Address").Value)) = UCase(Trim(strUniqueID)) Then
                    If Trim(strNewValue) = "1" Then
                        rowGridAthletes.Cells("ProcessedImage").Value = My.Resources.switch_yes
                    Else
                        rowGridAthletes.Cells("ProcessedImage").Value = My.Resources.switch_no
                    End If
                    Exit For
                End If
            Next
        End If

        ' Update the data table
        For Each rowDataTableAthletes In dtAthletes.Rows
            If UCase(Trim(rowDataTableAthletes("Email_Address"))) = UCase(Trim(strUniqueID)) Then
                rowDataTableAthletes("Processed") = Trim(strNewValue)
                Exit For
            End If
        Next

        ' There is no Exit For here, so every registration row for the email gets the new image.
        ' For example, two registrations for the same address both switch.
        For Each rowGridRegistrations In Me.gridRegistrations.Rows
            If UCase(Trim(rowGridRegistrations.Cells("Email_Address").Value)) = UCase(Trim(strUniqueID)) Then
                If Trim(strNewValue) = "1" Then
                    rowGridRegistrations.Cells("ProcessedImage").Value = My.Resources.switch_yes
                Else
                    rowGridRegistrations.Cells("ProcessedImage").Value = My.Resources.switch_no
                End If
            End If
        Next

        ' Update the data table
        For Each rowDataTableRegistrations In dtRegistrations.Rows
            If UCase(Trim(rowDataTableRegistrations("Email_Address"))) = UCase(Trim(strUniqueID)) Then
                rowDataTableRegistrations("Processed") = Trim(strNewValue)
            End If
        Next

    End Sub

#End Region

#Region "Form, Menu, and Button Events"

    Private Sub ShowMRU()

        Dim objF As frmMRU
        objF = New frmMRU
        With objF
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With

    End Sub

    Private Sub RecentlyOpenedEventFilesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentlyOpenedEventFilesToolStripMenuItem.Click
        ShowMRU()
    End Sub

    Public Sub NewVersion(ByVal strNewVersionRev As String)

        Dim objF As frmNewVersion
        objF = New frmNewVersion
        With objF
            .strNewVersionRev = strNewVersionRev
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With

    End Sub

#Region "Filters"

    ''' <summary>
    ''' Val reads the leading number of the filter text, giving 0 for empty or non-numeric text. The
    ''' query returns every athlete number below it in ascending order, and the loop keeps the last
    ''' one read, which is the largest number below. For example, numbers 3, 7, 12 with filter "10"
    ''' give 7.
    ''' </summary>
    Private Sub btnPrevFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevFilter.Click

        Dim rsAthleteNum As OleDbDataReader
        Dim iValue As Integer = 0
        Dim iNewValue As Integer = -1
        Dim cmdGetAthleteNum As New OleDbCommand

        iValue = Val(tsTxtFilter.Text)

        modOleDb.OleDbCheckConnection()
        cmdGetAthleteNum = New OleDbCommand
        With cmdGetAthleteNum
            .Connection = cnEventFile
            .CommandText = "SELECT [CPA_Athlete_Number] FROM [MW_Registrations] WHERE VAL([CPA_Athlete_Number]) < " & modOleDb.MSAccessSafe(CStr(iValue), True) & " ORDER BY VAL([CPA_Athlete_Number]) ASC"
        End With

        rsAthleteNum = cmdGetAthleteNum.ExecuteReader()
        While rsAthleteNum.Read()
            iNewValue = CInt(Val(rsAthleteNum("CPA_Athlete_Number").ToString))
        End While
        rsAthleteNum.Close()
        cmdGetAthleteNum = Nothing

        ' iNewValue stays -1 when no smaller number exists, for example filter "3" above. The
        ' filter text is then left unchanged.
        If iNewValue > -1 Then
            tsTxtFilter.Text = iNewValue
        End If
        ' Puts the caret at the end of the filter text. DoEvents then lets the messages queued by
        ' the text change run before the handler returns.
        tsTxtFilter.SelectionStart = tsTxtFilter.Text.Length
        tsTxtFilter.SelectionLength = 0
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Mirror of the previous button. The query returns numbers greater than the filter in
    ''' descending order, so the last row read is the smallest number above it. For example, numbers
    ''' 3, 7, 12 with filter "7" give 12. An empty filter counts as 0 and gives 3.
    ''' </summary>
    Private Sub btnNextFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextFilter.Click

        Dim rsAthleteNum As OleDbDataReader
        Dim iValue As Integer = 0
        Dim iNewValue As Integer = -1
        Dim cmdGetAthleteNum As New OleDbCommand

        iValue = Val(tsTxtFilter.Text)

        modOleDb.OleDbCheckConnection()
        cmdGetAthleteNum = New OleDbCommand
        With cmdGetAthleteNum
            .Connection = cnEventFile
            .CommandText = "SELECT [CPA_Athlete_Number] FROM [MW_Registrations] WHERE VAL([CPA_Athlete_Number]) > " & modOleDb.MSAccessSafe(CStr(iValue), True) & " ORDER BY VAL([CPA_Athlete_Number]) DESC"
        End With

        rsAthleteNum = cmdGetAthleteNum.ExecuteReader()
        While rsAthleteNum.Read()
            iNewValue = CInt(Val(rsAthleteNum("CPA_Athlete_Number").ToString))
        End While
        rsAthleteNum.Close()
        cmdGetAthleteNum = Nothing

        ' With no larger number, for example filter "12" above, iNewValue stays -1 and the text is
        ' kept.
        If iNewValue > -1 Then
            tsTxtFilter.Text = iNewValue
        End If
        tsTxtFilter.SelectionStart = tsTxtFilter.Text.Length
        tsTxtFilter.SelectionLength = 0
        System.Windows.Forms.Application.DoEvents()

    End Sub

#End Region

    ''' <summary>
    ''' Stores the downloaded text as the auth value of the member-lookup address. It is accepted
    ''' only when its length is 26 to 49 characters; shorter or longer replies change nothing.
    ''' Reading e.Result throws when the download failed or was cancelled, and the Catch then leaves
    ''' the settings as they were.
    ''' </summary>
    Private Sub objWeb_DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs) Handles objWeb.DownloadStringCompleted

        ' Get the result from a web site with a single authentication string.

        Try
            If e.Result.Length > 25 And e.Result.Length < 50 Then
                If slEventSettings.ContainsKey("MemberLookupURL") Then
                    ' An existing entry is overwritten, so a later successful download replaces
                    ' the earlier auth value.
                    slEventSettings.Item("MemberLookupURL") = "https://www.vendor-site.example/system/mlookup/?auth=" & e.Result
                Else
                    slEventSettings.Add("MemberLookupURL", "https://www.vendor-site.example/system/mlookup/?auth=" & e.Result)
                End If
            End If
        Catch ex As Exception
            ' Eat it
        End Try

        ' Dropping the client after each completion means a new WebClient must be created for
        ' another lookup download.
        objWeb = Nothing

    End Sub

#End Region

End Class
