Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restyles every athlete row, then sets grid appearance, column headers, order, alignment and
    ''' widths, so it expects the bound data columns named below to exist. It can be called again
    ''' after a reload: row styles are cleared first and the image column is only added once.
    ''' </summary>
    Private Sub StyleAthletesGrid()

        ' These three style objects are shared by every row assigned to them, so changing one
        ' later changes all of those rows.
        Dim oStandardRowStyle_Modified As New DataGridViewCellStyle()
        Dim oStandardRowStyle_New As New DataGridViewCellStyle()
        Dim oStandardRowStyle_ExpiredCPA As New DataGridViewCellStyle()
        ' Filled by GetMaxStringWidth for each row, keyed by column name, and read back by name in
        ' the final width loop.
        Dim slColWidth As New SortedList

        ' Create styles for the rows.
        With oStandardRowStyle_Modified
            ' Built from the grid font before it is replaced further down, so these bold fonts
            ' take the family and size that were in place when the call began.
            .Font = New Font(Me.gridAthletes.Font.FontFamily, Me.gridAthletes.Font.SizeInPoints, FontStyle.Bold)
            .ForeColor = Color.Black
            .SelectionForeColor = Color.Black
            .BackColor = colTableRowModified
        End With
        ' No BackColor is set, so new rows keep the normal white or alternating background and
        ' differ only by bold text.
        With oStandardRowStyle_New
            .Font = New Font(Me.gridAthletes.Font.FontFamily, Me.gridAthletes.Font.SizeInPoints, FontStyle.Bold)
            .ForeColor = Color.Black
            .SelectionForeColor = Color.Black
        End With
        With oStandardRowStyle_ExpiredCPA
            .BackColor = ColorTranslator.FromHtml("#f59393")
            .ForeColor = Color.Black
            .SelectionForeColor = Color.Black
        End With
        With Me.gridAthletes
            .Font = fntGrid
            ' Affects rows created from the template afterwards; existing rows keep their height.
            .RowTemplate.Height = CInt(.Font.Height * 1.5)
            'Highlight modified rows & reset style for other rows
            For Each oRow As DataGridViewRow In .Rows

                ' Row headers show 1-based numbers, e.g. index 0 shows "1".
                oRow.HeaderCell.Value = (oRow.Index + 1).ToString
                oRow.HeaderCell.Style.Font = .Font


                ' Clears any style left from an earlier call before the checks below pick one.
                oRow.DefaultCellStyle = Nothing

                ' Later checks overwrite earlier ones: status first, then membership number, then
                ' height. A modified row ("1") with a blank member number ends up with the
                ' membership-warning style.
                If Not IsDBNull(oRow.Cells("RecordStatus").Value) Then
                    If oRow.Cells("RecordStatus").Value.ToString = "1" Then
                        oRow.DefaultCellStyle = oStandardRowStyle_Modified
                    ElseIf oRow.Cells("RecordStatus").Value.ToString = "2" Then
                        oRow.DefaultCellStyle = oStandardRowStyle_New
                    End If
                End If

                'If CPA membership is blank, set the row to be shown in pink
                If Not IsDBNull(oRow.Cells("CPA_Number").Value) Then
                    If Trim(CStr(oRow.Cells("CPA_Number").Value)) = "" Then
                        oRow.DefaultCellStyle = oStandardRowStyle_ExpiredCPA
                    End If
                Else
                    oRow.DefaultCellStyle = oStandardRowStyle_ExpiredCPA
                End If
                If bIFBBProMode Then
                    ' ToString on DBNull gives an empty string, so a null HeightRequired skips the
                    ' height checks.
                    If Trim(oRow.Cells("HeightRequired").Value.ToString).ToUpper = "Y" Then
                        If Not IsDBNull(oRow.Cells("HeightVal").Value) Then
                            ' A blank height gets the warning style. A height that is present but
                            ' has a blank HeightLocked is shown bold through the new-row style.
                            If Trim(oRow.Cells("HeightVal").Value) = "" Then
                                oRow.DefaultCellStyle = oStandardRowStyle_ExpiredCPA
                            ElseIf Trim(Convert.ToString(oRow.Cells("HeightLocked").Value)) = "" Then
                                oRow.DefaultCellStyle = oStandardRowStyle_New
                            End If
                        Else
                            ' Writes an empty string back into the bound cell in place of DBNull.
                            oRow.Cells("HeightVal").Value = ""
                            oRow.DefaultCellStyle = oStandardRowStyle_ExpiredCPA
                        End If
                    End If
                End If
                ' Only "1" shows switch_yes; any other value, including DBNull, shows switch_no.
                ' DBNull is also replaced with an empty string in the cell.
                If Not IsDBNull(oRow.Cells("Processed").Value) Then
                    If Trim(oRow.Cells("Processed").Value) = "1" Then
                        oRow.Cells("ProcessedImage").Value = My.Resources.switch_yes
                    Else
                        oRow.Cells("ProcessedImage").Value = My.Resources.switch_no
                    End If
                Else
                    oRow.Cells("Processed").Value = ""
                    oRow.Cells("ProcessedImage").Value = My.Resources.switch_no

                End If

                ' Records the widest text per column. HeightDisplay is only measured in pro mode,
                ' matching when that column is visible.
                GetMaxStringWidth(slColWidth, "CPA_Athlete_Number", .Font, Convert.ToString(oRow.Cells("CPA_Athlete_Number").Value))
                GetMaxStringWidth(slColWidth, "Last_Name", .Font, Convert.ToString(oRow.Cells("Last_Name").Value))
                GetMaxStringWidth(slColWidth, "First_Name", .Font, Convert.ToString(oRow.Cells("First_Name").Value))
                GetMaxStringWidth(slColWidth, "DOB", .Font, Convert.ToString(oRow.Cells("DOB").Value))
                If bIFBBProMode Then
                    GetMaxStringWidth(slColWidth, "HeightDisplay", .Font, Convert.ToString(oRow.Cells("HeightDisplay").Value))
                End If
                GetMaxStringWidth(slColWidth, "CPA_Number", .Font, Convert.ToString(oRow.Cells("CPA_Number").Value))
                GetMaxStringWidth(slColWidth, "Phone_Number", .Font, Convert.ToString(oRow.Cells("Phone_Number").Value))
                GetMaxStringWidth(slColWidth, "Address_Country", .Font, Convert.ToString(oRow.Cells("Address_Country").Value))
                GetMaxStringWidth(slColWidth, "Athlete_Notes", .Font, Convert.ToString(oRow.Cells("Athlete_Notes").Value))

            Next
            Me.gridAthletes.Columns("CPA_Athlete_Number").DefaultCellStyle.Font = New Font(.Font.FontFamily, .Font.SizeInPoints, FontStyle.Bold)

            ' Applies only to row header cells created after this point.
            .RowTemplate.DefaultHeaderCellType = GetType(ValroDex.clsCustomRowHeaderCell)

            ' Sizes headers to fit the row numbers, then disables resizing on the next lines so
            ' that width stays fixed.
            .RowHeadersWidthSizeMode = Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            .RowHeadersDefaultCellStyle.Padding = New Padding(0)

            'Set general style

            .AutoGenerateColumns = False

            .BackgroundColor = colGridBackground
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .DefaultCellStyle.SelectionBackColor = colTableRowSelect
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = colTableAlternatingRow
            .RowHeadersVisible = True
            If .Rows.Count > 0 Then .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders) ' Mono throws on an empty grid
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' Header height is twice iMenuFontColHdrSize and cannot change afterwards.
            .ColumnHeadersHeight = iMenuFontColHdrSize * 2
            .BorderStyle = BorderStyle.None
            .ShowCellToolTips = False

            ' Added only when missing, so repeated calls don't add a second DONE column.
            If Not .Columns.Contains("ProcessedImage") Then
                Dim oProcessedColumn As New DataGridViewImageColumn
                oProcessedColumn.Name = "ProcessedImage"
                .Columns.Add(oProcessedColumn)
            End If


            .Columns("RecordStatus").Visible = False
            .Columns("CPA_Number").HeaderText = "MEMBER #"
            .Columns("CPA_Number_Int").Visible = False
            .Columns("Last_Name").HeaderText = "LAST NAME"
            .Columns("First_Name").HeaderText = "FIRST NAME"
            .Columns("Email_Address").Visible = False
            .Columns("Phone_Number").HeaderText = "PHONE"
            .Columns("Address_Street").Visible = False
            .Columns("Address_Street2").Visible = False
            .Columns("Address_City").Visible = False
            .Columns("Address_Province").Visible = False
            .Columns("Address_PostalCode").Visible = False
            .Columns("Athlete_Notes").HeaderText = "NOTES"
            .Columns("Processed").Visible = False
            ' Either condition alone is enough to show the country column.
            If slEventSettings("InternationalEvent") = "Y" Or bNPCAdminMode Then
                .Columns("Address_Country").HeaderText = "COUNTRY"
            Else
                .Columns("Address_Country").Visible = False
            End If

            .Columns("HeightVal").Visible = False
            .Columns("HeightLocked").Visible = False
            .Columns("HeightRequired").Visible = False
            If bIFBBProMode Then
                .Columns("HeightDisplay").HeaderText = "HEIGHT"
            Else
                .Columns("HeightDisplay").Visible = False
            End If


            .Columns("DOB").HeaderText = "AGE"
            .Columns("CPA_Athlete_Number").HeaderText = "#"
            .Columns("ProcessedImage").HeaderText = "DONE"

            ' Each column set to index 0 pushes the previous ones right, so the final order is the
            ' reverse of these lines: #, LAST NAME, FIRST NAME, AGE, MEMBER #, HEIGHT, PHONE,
            ' COUNTRY, NOTES, DONE, then any other columns.
            .Columns("ProcessedImage").DisplayIndex = 0
            .Columns("Athlete_Notes").DisplayIndex = 0
            .Columns("Address_Country").DisplayIndex = 0
            .Columns("Phone_Number").DisplayIndex = 0
            .Columns("HeightDisplay").DisplayIndex = 0
            .Columns("CPA_Number").DisplayIndex = 0
            .Columns("DOB").DisplayIndex = 0
            .Columns("First_Name").DisplayIndex = 0
            .Columns("Last_Name").DisplayIndex = 0
            .Columns("CPA_Athlete_Number").DisplayIndex = 0


            ' With Programmatic sorting, a header click does not sort the grid by itself; any
            ' sorting of these two columns has to be done in code.
            .Columns("ProcessedImage").SortMode = DataGridViewColumnSortMode.Programmatic
            .Columns("CPA_Number").SortMode = DataGridViewColumnSortMode.Programmatic

            ' Cells and header are both right-aligned so the numbers line up with their heading;
            ' AGE and MEMBER # below follow the same pattern.
            .Columns("CPA_Athlete_Number").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("CPA_Athlete_Number").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("DOB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DOB").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("CPA_Number").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("CPA_Number").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Only visible columns are sized. AutoSizeMode None keeps the grid from recalculating
            ' the widths set here.
            For Each oColumn As DataGridViewColumn In .Columns
                If oColumn.Visible Then
                    oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                    'set the column width to the max value
                    If oColumn.Name <> "ProcessedImage" Then
                        If slColWidth.ContainsKey(oColumn.Name) Then
                            iColumnWidth = slColWidth(oColumn.Name)
                        Else
                            iColumnWidth = oColumn.Width
                        End If
                    Else
                        ' The DONE column is sized to the icon's pixel width rather than to any
                        ' text.
                        iColumnWidth = My.Resources.switch_no.Width
                    End If

                    'Check header text width
                    If iColumnWidth < TextRenderer.MeasureText(oColumn.HeaderCell.Value.ToString(), fntColHdr).Width Then
                        iColumnWidth = TextRenderer.MeasureText(oColumn.HeaderCell.Value.ToString(), fntColHdr).Width
                    End If

                    If oColumn.Name <> "ProcessedImage" Then
                        ' Text columns get 6 pixels of padding and the icon column 3, e.g. a
                        ' widest name of 80 pixels gives a column width of 86.
                        oColumn.Width = iColumnWidth + 6
                    Else
                        oColumn.Width = iColumnWidth + 3
                    End If

                End If
            Next

        End With

    End Sub


End Class
