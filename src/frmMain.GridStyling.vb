Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Module Variables"

    'Database connections

    'What programs are we set up for?

    'Statistics

    ''' <summary>The three grids' font, made once so that each restyle sets the same one.</summary>
    Private ReadOnly fntGrid As New Font(SystemFonts.MessageBoxFont.FontFamily, 10)

    'Column width

    'Is there a file loaded?

#End Region

#Region "Grid Display"

    ''' <summary>
    ''' Works through gridRegistrations in one pass per row, then configures the grid, then sizes
    ''' the columns. Each row gets a number in its header, one style picked from its flags, and
    ''' images for its switch cells. The row loop also fills liWidths per column name, and the
    ''' closing width loop reads it back. Call it after the registrations data is in the grid,
    ''' because the loop reads named cells such as RecordStatus, CPA_Number and HeightVal.
    ''' </summary>
    Private Sub StyleRegistrationsGrid()
        'Handles the formatting and cleanup of the main DataGrid

        Dim liWidths As New SortedList

        ' Both switches are read once before the row loop, from OverallOverride and
        ' IFBBProCardSwitches. They then decide whether switch images are filled per row and
        ' whether those image columns are shown.
        Dim bOverallOn As Boolean = False
        Dim bIFBBProOn As Boolean = False

        ' These three styles are shared by reference between rows, so every row that gets a style
        ' holds the same instance. Assigning a row's DefaultCellStyle replaces the whole style, so
        ' whichever assignment comes last in the loop wins.
        Dim oRowStatusStyle As DataGridViewCellStyle
        Dim oRowStatusBoldStyle As DataGridViewCellStyle
        Dim oHeightMissingStatusStyle As DataGridViewCellStyle

        ' Holds the pieces of CPA_Class split on "-". Only the first piece is compared against the
        ' physique class names.
        Dim sClassInfo As String()

        'Set up our cell style(s)

        'ROW STATUS MODIFIED
        oRowStatusStyle = New DataGridViewCellStyle
        ' Used for RecordStatus "1": bold text on the colTableRowModified background. The font is
        ' built from gridRegistrations.Font as it stands before the font is reset further down.
        With oRowStatusStyle
            .Font = New Font(Me.gridRegistrations.Font.FontFamily, Me.gridRegistrations.Font.SizeInPoints, FontStyle.Bold)
            .ForeColor = Color.Black
            .SelectionForeColor = Color.Black
            .BackColor = modConstants.colTableRowModified
        End With

        'ROW STATUS BOLD (no background colour)
        oRowStatusBoldStyle = New DataGridViewCellStyle
        ' Bold only, with no BackColor set, so the grid's row and alternating-row backgrounds
        ' still show through. It is used for RecordStatus "2" and for IFBB rows that have a height
        ' but no HeightLocked value.
        With oRowStatusBoldStyle
            .Font = New Font(Me.gridRegistrations.Font.FontFamily, Me.gridRegistrations.Font.SizeInPoints, FontStyle.Bold)
            .ForeColor = Color.Black
            .SelectionForeColor = Color.Black
        End With

        'REQUIRED HEIGHT TO DISPLAY MISSING
        oHeightMissingStatusStyle = New DataGridViewCellStyle
        ' Background-only style marking a row whose CPA_Number is blank or null, or an IFBB
        ' physique row with no height. It has no bold font.
        With oHeightMissingStatusStyle
           .BackColor = System.Drawing.ColorTranslator.FromHtml("#f59393")
           .ForeColor = Color.Black
           .SelectionForeColor = Color.Black
        End With

        'End set up cell style(s)

        'Check whether they are using the normal Overall Designation System
        bOverallOn = OverallOverride()

        'Check whether they are going to perform the IFBB Pro Card switches.
        bIFBBProOn = IFBBProCardSwitches()

        ' Everything from here to End With acts on gridRegistrations, including the per-row loop
        ' that runs before the grid-level settings below.
        With gridRegistrations

            'Font
            .Font = fntGrid

            'set up the row height rather than letting it auto-size
            .RowTemplate.Height = CInt(.Font.Height * 1.5)

            'Resize the Row Header Column
            'NOTE: The "main" row header font (the Rows.DefaultCellStyle.Font setting) is controlled
            'elsewhere in the code because we re-set the font based on the current theme (which had not
            'been loaded yet).
            'NOTE: Because of issues with the grid and font sizes > 10 (when the column width got too wide)
            'we now always fix the font at 10 and sort of expect the Windows DPI scale to kick in when
            'the app is resized.  The original concern doesn't seem to be happening anymore.
            'NOTE: Speaking of font sizes, if you do get the "invalid font size" exception again, set a conditional
            'breakpoint on the two exit subs in modFonts, and debug that function to find the problem font.
            'NOTE: We can no longer use the static row header column width because of the issue with the font
            'sizing controls in the menu.  To keep the display looking normal the optimum row header column
            'width varies with the font being used to display the column values.  Dynamically setting the
            'width before re-drawing the grid (and row header column) prevents the column width changing with
            'every re-draw.

            For Each oRow As DataGridViewRow In .Rows
                ' Row headers are numbered from 1, so the row at Index 0 shows "1". They are
                ' rewritten on every restyle so the numbers follow the current row order.
                oRow.HeaderCell.Value = (oRow.Index + 1).ToString
                'Update the font on the existing rows as well (in case the theme has changed and the DataGridView
                'font[Name/Size] has been changed)
                oRow.HeaderCell.Style.Font = .Font

                ' RecordStatus "1" or "2" sets both a style and the CPA_ClassInfo text. Any other
                ' value, or null, leaves the row's style and CPA_ClassInfo unchanged.
                If Not IsDBNull(oRow.Cells("RecordStatus").Value) Then
                    If oRow.Cells("RecordStatus").Value.ToString = "1" Then
                        oRow.DefaultCellStyle = oRowStatusStyle
                        oRow.Cells("CPA_ClassInfo").Value = modConstants.strStatisticianAdded
                    ElseIf oRow.Cells("RecordStatus").Value.ToString = "2" Then
                        oRow.DefaultCellStyle = oRowStatusBoldStyle
                        oRow.Cells("CPA_ClassInfo").Value = modConstants.strStatisticianModified
                    End If
                End If

                ' This check runs after RecordStatus, so a missing CPA_Number overrides it. For
                ' example, a row with RecordStatus "1" and a blank CPA_Number ends up with the
                ' height-missing style, while CPA_ClassInfo still holds strStatisticianAdded.
                If Not IsDBNull(oRow.Cells("CPA_Number").Value) Then
                    If Trim(CStr(oRow.Cells("CPA_Number").Value)) = "" Then
                        oRow.DefaultCellStyle = oHeightMissingStatusStyle
                    End If
                Else
                    oRow.DefaultCellStyle = oHeightMissingStatusStyle
                End If

                ' bIFBBProMode is the public field, separate from bIFBBProOn, which came from
                ' IFBBProCardSwitches. Only this field controls the height checks and the
                ' HeightDisplay column.
                If bIFBBProMode Then
                    'IFBB Styles and formatting
                    sClassInfo = Split(oRow.Cells("CPA_Class").Value.ToString, "-")
                    ' For example, "Men's Physique - Open" splits into "Men's Physique " and "
                    ' Open". The first piece, trimmed and upper-cased, becomes "MEN'S PHYSIQUE"
                    ' and matches. A value with no "-" is compared whole.
                    If Trim(sClassInfo(0)).ToUpper = "MEN'S CLASSIC PHYSIQUE" Or Trim(sClassInfo(0)).ToUpper = "MEN'S PHYSIQUE" Then
                        ' In these two classes height decides the last style: no height gives the
                        ' height-missing style, and a height without HeightLocked gives bold. Both
                        ' override anything set above.
                        If Not IsDBNull(oRow.Cells("HeightVal").Value) Then
                            If Trim(CStr(oRow.Cells("HeightVal").Value)) = "" Then
                                oRow.DefaultCellStyle = oHeightMissingStatusStyle
                            ElseIf Trim(Convert.ToString(oRow.Cells("HeightLocked").Value)) = "" Then
                                oRow.DefaultCellStyle = oRowStatusBoldStyle
                            End If
                        Else
                            ' A null height is replaced by an empty string. The row is then marked
                            ' the same way as a blank height.
                            oRow.Cells("HeightVal").Value = ""
                            oRow.DefaultCellStyle = oHeightMissingStatusStyle
                        End If
                    End If
                End If

                ' A flag value of "1" shows switch_on; any other text, including empty, shows
                ' switch_off. A null flag is first replaced by an empty string, so it reads as off
                ' from then on.
                If bOverallOn Then
                    If Not IsDBNull(oRow.Cells("ValroDex_Overall").Value) Then
                        If Trim(CStr(oRow.Cells("ValroDex_Overall").Value)) = "1" Then
                            oRow.Cells("ValroDex_Overall_Image").Value = My.Resources.switch_on
                        Else
                            oRow.Cells("ValroDex_Overall_Image").Value = My.Resources.switch_off
                        End If
                    Else
                        oRow.Cells("ValroDex_Overall").Value = ""
                        oRow.Cells("ValroDex_Overall_Image").Value = My.Resources.switch_off
                    End If
                End If

                'IFBB Pro Card switches
                'Note that if performing the IFBB Pro Card switches is not turned on, this cell and column will never have been added to the grid,
                'so the value never really gets set on run-time processing (like importing registrations and changing switch values and re-styling
                'the grid with "live" data).
                If bIFBBProOn Then
                    ' Same pattern as the overall switch, but "1" shows the switch_pro image
                    ' instead of switch_on.
                    If Not IsDBNull(oRow.Cells("MW_IFBB_Pro").Value) Then
                        If Trim(CStr(oRow.Cells("MW_IFBB_Pro").Value)) = "1" Then
                            oRow.Cells("MW_IFBB_Pro_Image").Value = My.Resources.switch_pro
                        Else
                            oRow.Cells("MW_IFBB_Pro_Image").Value = My.Resources.switch_off
                        End If
                    Else
                        oRow.Cells("MW_IFBB_Pro").Value = ""
                        oRow.Cells("MW_IFBB_Pro_Image").Value = My.Resources.switch_off
                    End If
                End If

                ' Unlike the two switches above, the DONE image is filled for every row whatever
                ' the mode. Only "1" counts as done, shown as switch_yes; anything else shows
                ' switch_no.
                If Not IsDBNull(oRow.Cells("Processed").Value) Then
                    If Trim(CStr(oRow.Cells("Processed").Value)) = "1" Then
                        oRow.Cells("ProcessedImage").Value = My.Resources.switch_yes
                    Else
                        oRow.Cells("ProcessedImage").Value = My.Resources.switch_no
                    End If
                Else
                    oRow.Cells("Processed").Value = ""
                    oRow.Cells("ProcessedImage").Value = My.Resources.switch_no
                End If

                'optimal col widths
                modCommon.GetMaxStringWidth(liWidths, "Athlete_Notes", .Font, Convert.ToString(oRow.Cells("Athlete_Notes").Value))
                ' HeightDisplay is measured only in IFBB mode, which matches the column being
                ' shown only in that mode further down.
                If bIFBBProMode Then
                    modCommon.GetMaxStringWidth(liWidths, "HeightDisplay", .Font, CStr(oRow.Cells("HeightDisplay").Value))
                End If
                ' liWidths is keyed by column name. After the loop, the width loop looks up a
                ' visible column's name here and falls back to the column's current Width when the
                ' name is missing.
                modCommon.GetMaxStringWidth(liWidths, "DOB", .Font, Convert.ToString(oRow.Cells("DOB").Value))
                modCommon.GetMaxStringWidth(liWidths, "CPA_Class", .Font, Convert.ToString(oRow.Cells("CPA_Class").Value))
                modCommon.GetMaxStringWidth(liWidths, "Full_Name", .Font, CStr(oRow.Cells("Full_Name").Value))
                modCommon.GetMaxStringWidth(liWidths, "CPA_Athlete_Number", .Font, Convert.ToString(oRow.Cells("CPA_Athlete_Number").Value))

            Next

            '
            'NOTE: It is impractical to use the column width auto-size to display the grid.
            'Need to measure widths and set column width statically.
            '
            .Columns("CPA_Athlete_Number").DefaultCellStyle.Font = New Font(.Font.FontFamily, .Font.SizeInPoints, FontStyle.Bold)

            ' NOTE: Make sure you don't set the DefaultCellStyle of the row.
            'Change the cellstyle.padding of the header (adds space between the border and text)
            .RowTemplate.DefaultHeaderCellType = GetType(clsCustomRowHeaderCell)
            ' The row headers are auto-sized to all headers once, then resizing is switched off at
            ' the end of the settings. The width is therefore fixed for the current font until the
            ' next restyle recomputes it.
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            .RowHeadersDefaultCellStyle.Padding = New Padding(0)

            ' This stops a later data-source binding from generating columns. The columns already
            ' present, and the image columns added below, stay as they are.
            .AutoGenerateColumns = False

            'Other theme-based settings
            .BackgroundColor = modConstants.colGridBackground
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .DefaultCellStyle.SelectionBackColor = modConstants.colTableRowSelect
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = modConstants.colTableAlternatingRow
            .RowHeadersVisible = True

            If .Rows.Count > 0 Then .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders) ' Mono throws on an empty grid
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' The column header height is fixed at twice modCommon.iMenuFontColHdrSize, so it
            ' follows the menu font setting rather than the grid font.
            .ColumnHeadersHeight = modCommon.iMenuFontColHdrSize * 2

            .BorderStyle = BorderStyle.None
            .ShowCellToolTips = False

            'add columns if they don't exist (dynamically)
            If Not .Columns.Contains("ProcessedImage") Then
                Dim oImgCol As New DataGridViewImageColumn
                oImgCol.Name = "ProcessedImage"
                .Columns.Add(oImgCol)
            End If

            If Not .Columns.Contains("ValroDex_Overall_Image") Then
                Dim oImgCol As New DataGridViewImageColumn
                oImgCol.Name = "ValroDex_Overall_Image"
                .Columns.Add(oImgCol)
            End If

            ' Hidden columns keep their values. The row loop above still reads and writes several
            ' of them, such as CPA_Number, RecordStatus and HeightVal.
            .Columns("ID").Visible = False
            .Columns("CPA_Number").Visible = False
            .Columns("Last_Name").Visible = False
            .Columns("First_Name").Visible = False
            .Columns("Full_Name").HeaderText = "NAME"
            .Columns("Email_Address").Visible = False
            .Columns("Phone_Number").Visible = False
            .Columns("Address_Street").Visible = False
            .Columns("Address_Street2").Visible = False
            .Columns("Address_City").Visible = False
            .Columns("Address_Province").Visible = False
            .Columns("Address_PostalCode").Visible = False
            .Columns("Address_Country").Visible = False

            .Columns("DOB").HeaderText = "AGE"
            .Columns("CPA_Class").HeaderText = "CLASS"
            .Columns("CPA_Class_Code").Visible = False
            .Columns("CPA_ClassInfo").Visible = False

            .Columns("Athlete_Notes").HeaderText = "NOTES"
            .Columns("Processed").Visible = False
            .Columns("ValroDex_Overall").Visible = False
            .Columns("MW_IFBB_Pro").Visible = False
            .Columns("CPA_Athlete_Number").HeaderText = "#"

            .Columns("ShowSortOrder").Visible = False
            .Columns("RecordStatus").Visible = False

            .Columns("ProcessedImage").HeaderText = "DONE"
            .Columns("ValroDex_Overall_Image").HeaderText = "OVERALL OVERRIDE"
            .Columns("MW_IFBB_Pro_Image").HeaderText = "IFBB PRO CARD"

            .Columns("HeightVal").Visible = False
            .Columns("HeightLocked").Visible = False
            .Columns("HeightRequired").Visible = False
            If bIFBBProMode Then
                .Columns("HeightDisplay").HeaderText = "HEIGHT"
            Else
                .Columns("HeightDisplay").Visible = False
            End If

            ' Each assignment of DisplayIndex 0 pushes the earlier ones right, so the final
            ' left-to-right order is the reverse of these lines. That order is: #, NAME, CLASS,
            ' AGE, HEIGHT, NOTES, OVERALL OVERRIDE, IFBB PRO CARD, followed by the remaining
            ' visible columns such as DONE.
            .Columns("MW_IFBB_Pro_Image").DisplayIndex = 0
            .Columns("ValroDex_Overall_Image").DisplayIndex = 0

            .Columns("Athlete_Notes").DisplayIndex = 0
            .Columns("HeightDisplay").DisplayIndex = 0
            .Columns("DOB").DisplayIndex = 0
            .Columns("CPA_Class").DisplayIndex = 0
            .Columns("Full_Name").DisplayIndex = 0
            .Columns("CPA_Athlete_Number").DisplayIndex = 0

            ' With Programmatic mode, clicking the header of a switch column does not sort it on
            ' its own. Sorting only happens where code calls it.
            .Columns("ProcessedImage").SortMode = DataGridViewColumnSortMode.Programmatic
            .Columns("ValroDex_Overall_Image").SortMode = DataGridViewColumnSortMode.Programmatic
            .Columns("MW_IFBB_Pro_Image").SortMode = DataGridViewColumnSortMode.Programmatic

            .Columns("CPA_Athlete_Number").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("CPA_Athlete_Number").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("DOB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DOB").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            ' The overall image column is shown only when OverallOverride returned True. Its cells
            ' were filled in the row loop under the same condition.
            If bOverallOn Then
                .Columns("ValroDex_Overall_Image").Visible = True
            Else
                .Columns("ValroDex_Overall_Image").Visible = False
            End If

            If bIFBBProOn Then
                .Columns("MW_IFBB_Pro_Image").Visible = True
            Else
                .Columns("MW_IFBB_Pro_Image").Visible = False
            End If

            'Column Optimal Widths
            For Each oCol As DataGridViewColumn In .Columns
                ' iColumnWidth is a form field, but here it only carries one column's width from
                ' lookup to assignment. StyleClassesGrid uses it the same way.
                If oCol.Visible = True Then
                    oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Select Case oCol.Name
                        Case "ValroDex_Overall_Image", "MW_IFBB_Pro_Image", "ProcessedImage"
                            ' All three switch columns take the width of the switch_no image,
                            ' because that image is shown in every column of this kind.
                            iColumnWidth = My.Resources.switch_no.Width
                        Case Else
                            If liWidths.ContainsKey(oCol.Name) Then
                                iColumnWidth = CInt(liWidths.Item(oCol.Name))
                            Else
                                iColumnWidth = oCol.Width
                            End If
                    End Select

                    ' The header text, measured in modCommon.fntColHdr, sets a minimum width. For
                    ' example, if a switch image is 40 wide and "DONE" measures 45, the width
                    ' becomes 45 and the column is set to 48.
                    If iColumnWidth < TextRenderer.MeasureText(oCol.HeaderCell.Value.ToString, modCommon.fntColHdr).Width Then
                        iColumnWidth = TextRenderer.MeasureText(oCol.HeaderCell.Value.ToString, modCommon.fntColHdr).Width
                    End If
                    Select Case oCol.Name
                        Case "ValroDex_Overall_Image", "MW_IFBB_Pro_Image", "ProcessedImage"
                            ' Image columns get 3 pixels of padding and text columns get 6. A NAME
                            ' column measured at 150 therefore becomes 156.
                            oCol.Width = iColumnWidth + 3
                        Case Else
                            oCol.Width = iColumnWidth + 6
                    End Select
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Same grid settings and width method as the registrations grid, but without row styles or
    ''' switch images. Only ClassGroup, ClassName and Count are measured for width.
    ''' </summary>
    Private Sub StyleClassesGrid()
        'Handles the formatting and cleanup of the classes DataGrid

        Dim liWidths As New SortedList
        Dim oRow As DataGridViewRow
        Dim oCol As DataGridViewColumn

        With gridClasses
            'Font
            .Font = fntGrid

            ' NOTE: Make sure you don't set the DefaultCellStyle of the row.
            'Change the cellstyle.padding of the header (adds space between the border and text)
            .RowTemplate.DefaultHeaderCellType = GetType(clsCustomRowHeaderCell)
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            .RowHeadersDefaultCellStyle.Padding = New Padding(0)

            .AutoGenerateColumns = False

            .BackgroundColor = modConstants.colGridBackground
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .DefaultCellStyle.SelectionBackColor = modConstants.colTableRowSelect
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = modConstants.colTableAlternatingRow
            .RowHeadersVisible = True

            If .Rows.Count > 0 Then .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders) ' Mono throws on an empty grid
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = modCommon.iMenuFontColHdrSize * 2

            .BorderStyle = BorderStyle.None
            .ShowCellToolTips = False

            'Loop through rows and get length of each field to create optimal col width
            For Each oRow In .Rows

                ' These fill liWidths by column name, for the width loop at the end of this
                ' method.
                modCommon.GetMaxStringWidth(liWidths, "ClassGroup", .Font, Convert.ToString(oRow.Cells("ClassGroup").Value))
                modCommon.GetMaxStringWidth(liWidths, "ClassName", .Font, Convert.ToString(oRow.Cells("ClassName").Value))
                modCommon.GetMaxStringWidth(liWidths, "Count", .Font, CStr(oRow.Cells("Count").Value))

            Next

            .Columns("ID").Visible = False
            .Columns("ClassOrder").Visible = False
            .Columns("RecordStatus").Visible = False
            .Columns("ClassCode").Visible = False
            .Columns("ClassInfo").Visible = False

            ' ClassInfo is given a header text even though it is hidden above. It only matters if
            ' that column is shown again.
            .Columns("ClassGroup").HeaderText = "CATEGORY"
            .Columns("ClassName").HeaderText = "CLASS"
            .Columns("ClassInfo").HeaderText = "NOTES"

            .Columns("Count").HeaderText = "COUNT"

            ' The reverse-order DisplayIndex pattern leaves CATEGORY, CLASS, COUNT from left to
            ' right.
            .Columns("Count").DisplayIndex = 0
            .Columns("ClassName").DisplayIndex = 0
            .Columns("ClassGroup").DisplayIndex = 0

            ' With NotSortable, clicking a header does nothing, so the rows keep the order they
            ' were loaded in.
            .Columns("Count").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("ClassInfo").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("ClassName").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("ClassGroup").SortMode = DataGridViewColumnSortMode.NotSortable

            'Column Optimal Widths
            For Each oCol In .Columns
                If oCol.Visible = True Then
                    oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    ' A visible column with no measured entry keeps its current width. Every
                    ' column is at least as wide as its header text, plus 6 pixels.
                    If liWidths.ContainsKey(oCol.Name) Then
                        iColumnWidth = CInt(liWidths.Item(oCol.Name))
                    Else
                        iColumnWidth = oCol.Width
                    End If

                    If iColumnWidth < TextRenderer.MeasureText(oCol.HeaderCell.Value.ToString, modCommon.fntColHdr).Width Then
                        iColumnWidth = TextRenderer.MeasureText(oCol.HeaderCell.Value.ToString, modCommon.fntColHdr).Width
                    End If

                    oCol.Width = iColumnWidth + 6
                End If
            Next

        End With
    End Sub

#End Region

#Region "General"

    ''' <summary>
    ''' Recomputes iAthleteCount and iRegistrationsCount from MW_Registrations and then repaints
    ''' pnMenu_Stats. It uses cnEventFile when a file is loaded and sets both counts to zero
    ''' otherwise.
    ''' </summary>
    Public Sub RefreshCounts()
       'Updates the statistic variables

       If frmMain.bEventFileLoaded Then

          ' One command object is reused for both queries. Each reader is closed before the next
          ' ExecuteReader on the same connection.
          Dim cmdTemp As New OleDb.OleDbCommand
          Dim drTemp As OleDb.OleDbDataReader

          'Registrations - Total Athletes
          modOleDb.OleDbCheckConnection()
          cmdTemp.Connection = cnEventFile
          ' An athlete is a distinct combination of Email_Address, First_Name and Last_Name. For
          ' example, two registrations with the same email and name count as 1 athlete and 2
          ' registrations. The same email with a different first name counts as 2 athletes.
          ' COUNT([Email_Address]) leaves out combinations whose email is null.
          cmdTemp.CommandText = "SELECT COUNT([Email_Address]) AS [ATHLETE_COUNT] FROM (SELECT DISTINCT [Email_Address], [First_Name], [Last_Name] FROM [MW_Registrations])"
          drTemp = cmdTemp.ExecuteReader()
          ' Both are single-value aggregate queries, so one Read reaches the only row.
          drTemp.Read()
          iAthleteCount = CInt(drTemp.Item("ATHLETE_COUNT").ToString)
          drTemp.Close()

          'Registrations - Total registrations
          cmdTemp.CommandText = "SELECT COUNT(*) AS [REGISTRATIONS_COUNT] FROM [MW_Registrations]"
          ' COUNT(*) counts every registration row, including rows with a null email, so this
          ' total can exceed the athlete count.
          drTemp = cmdTemp.ExecuteReader()
          drTemp.Read()
          iRegistrationsCount = CInt(drTemp.Item("REGISTRATIONS_COUNT").ToString)
          drTemp.Close()

          ' The command is disposed once both counts are read. The connection is left open because
          ' cnEventFile belongs to the form.
          cmdTemp.Dispose()
          cmdTemp = Nothing

       Else
          ' With no event file loaded, both statistics read zero, and the panel is still refreshed
          ' below.
          iAthleteCount = 0
          iRegistrationsCount = 0
       End If

       'Refresh the menu panel
       pnMenu_Stats.Refresh()

    End Sub

#End Region

#Region "Window Designer Controls"

#End Region

End Class
