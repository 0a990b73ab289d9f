Imports System.IO

Public Class frmMRU

    ''' <summary>
    ''' Guards the one-time selection in frmMRU_Shown so the first row is selected only on the first
    ''' Shown event.
    ''' </summary>
    Dim bShown As Boolean = False

    Private Sub frmMRU_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If bShown = False Then
            bShown = True
            Try
                ' Selecting a row raises SelectionChanged, which fills lblFilePath and sets
                ' btnOpenFolder for the first entry. An empty grid throws here, and the empty
                ' Catch ignores that.
                gridMRU.Rows(0).Selected = True
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub frmMRU_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no MRU entries at all, the form closes itself during Load instead of showing an
        ' empty list.
        If frmMain.objSettings.slMRU.Count > 0 Then
            Dim strItem() As String
            lblFilePath.Text = ""
            Dim objRow As DataRow

            Dim dt As New DataTable
            With dt.Columns
                .Add("LastOpened")
                .Add("EventName")
                .Add("EventFile")
                .Add("EventFileSpec")
            End With
            Dim i As Int32 = 0
            Dim iColSize As Integer = 0
            ' Each value is a pipe-delimited string. Entries are read in the collection's
            ' enumeration order, and values with fewer than four fields are skipped without
            ' counting.
            For Each kvp As DictionaryEntry In frmMain.objSettings.slMRU
                strItem = Split(kvp.Value, "|")
                If strItem.Length >= 4 Then
                    i += 1
                    ' The counter i keeps rising past five, but only the first five valid entries
                    ' become rows.
                    If i <= 5 Then

                        objRow = dt.NewRow
                        With objRow
                            ' For a value "x| y|Meet|C:\Ev\meet.qsf|z", the split gives five
                            ' fields, which passes the length check. This builds LastOpened "x y",
                            ' EventName "Meet", EventFile "meet" and EventFileSpec
                            ' "C:\Ev\meet.qsf". If both date fields are blank, the outer Trim
                            ' leaves an empty string rather than a lone space.
                            .Item("LastOpened") = Trim(Trim(strItem(0)) & " " & Trim(strItem(1)))
                            .Item("EventName") = Trim(strItem(2))
                            .Item("EventFile") = System.IO.Path.GetFileNameWithoutExtension(strItem(3))
                            .Item("EventFileSpec") = Trim(strItem(3))
                        End With
                        dt.Rows.Add(objRow)

                    End If
                End If
            Next
            ' i counts only accepted entries, so i > 0 means the table has at least one row.
            ' Otherwise the dialog closes.
            If i > 0 Then

                'load the grid
                gridMRU.DataSource = Nothing
                ' The grid creates its rows from this binding. The row loop below therefore
                ' numbers and sizes rows that already exist.
                gridMRU.DataSource = dt
                With gridMRU

                    .Font = New Font(SystemFonts.MessageBoxFont.FontFamily, 10)
                    For Each row As DataGridViewRow In .Rows
                        row.HeaderCell.Value = (row.Index + 1).ToString()
                        row.HeaderCell.Style.Font = .Font
                        ' The height is 1.5 times the font height, converted to Integer with
                        ' rounding. For example, a font height of 17 gives 25.5, which rounds to
                        ' 26.
                        row.Height = CType(gridMRU.Font.Height * 1.5, Integer)
                    Next

                    .ShowCellToolTips = False
                    .AllowDrop = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False
                    ' RowTemplate only affects rows created after this point, not the ones already
                    ' bound above.
                    .RowTemplate.DefaultHeaderCellType = GetType(clsCustomRowHeaderCell)
                    .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
                    .RowHeadersDefaultCellStyle.Padding = New Padding(0)
                    .AutoGenerateColumns = False
                    .BackgroundColor = colGridBackground
                    .AllowUserToResizeRows = False
                    .AllowUserToResizeColumns = False
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .DefaultCellStyle.SelectionBackColor = colTableRowSelect
                    .DefaultCellStyle.SelectionForeColor = Color.Black
                    .RowsDefaultCellStyle.BackColor = Color.White
                    .AlternatingRowsDefaultCellStyle.BackColor = colTableAlternatingRow
                    .RowHeadersVisible = True
                    ' The headers are sized once to fit their content, and then resizing is
                    ' switched off so that width stays fixed.
                    .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
                    .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersHeight = iMenuFontColHdrSize * 2
                    .ColumnHeadersDefaultCellStyle.Font = LoadMWFont(20, FontStyle.Regular)

                    .BorderStyle = BorderStyle.None
                    .RowHeadersVisible = False
                    .Columns("EventName").Visible = False
                    .Columns("EventFileSpec").Visible = False
                    .Columns("LastOpened").HeaderText = "LAST OPENED"
                    .Columns("EventFile").HeaderText = "EVENT FILE"


                    .Columns("LastOpened").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("EventFile").SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Columns are first sized to their cell contents. The loop below then widens
                    ' any visible column whose header text, measured in fntColHdr, is wider than
                    ' that.
                    .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
                    Dim g As Drawing.Graphics = .CreateGraphics()
                    For Each col As DataGridViewColumn In .Columns
                        If col.Visible Then
                            iColSize = col.Width
                            ' Setting AutoSizeMode to None keeps the computed width from being
                            ' recalculated later.
                            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            If iColSize < g.MeasureString(col.HeaderCell.Value.ToString, fntColHdr).Width Then
                                ' MeasureString returns a Single, which is rounded when assigned
                                ' to the Integer iColSize.
                                iColSize = g.MeasureString(col.HeaderCell.Value.ToString, fntColHdr).Width
                            End If
                            col.Width = iColSize
                        End If
                    Next
                    g.Dispose()
                    g = Nothing
                    ' EventFile then takes whatever width the other visible column leaves.
                    .Columns("EventFile").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .MultiSelect = False
                End With
            Else
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub gridMRU_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridMRU.CellDoubleClick
        ' Header cells report an index of -1, so double-clicks on headers do not open anything.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            btnOpen_Click(Nothing, Nothing)
        End If
    End Sub


    Private Sub gridMRU_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridMRU.SelectionChanged
        Try
            ' A Label treats "&" as a mnemonic prefix, so each ampersand is doubled to display
            ' literally. btnOpenFolder_Click reverses this before using the path.
            lblFilePath.Text = Trim(Path.GetDirectoryName(CType(gridMRU.SelectedRows(0).Cells("EventFileSpec").Value, String))).Replace("&", "&&")
            If Directory.Exists(Trim(Path.GetDirectoryName(CType(gridMRU.SelectedRows(0).Cells("EventFileSpec").Value, String)))) Then
                btnOpenFolder.Enabled = True
            Else
                btnOpenFolder.Enabled = False
            End If
        Catch ex As Exception
            ' Any failure leaves the label empty but keeps btnOpenFolder's previous Enabled state.
            ' Examples are no selected row or a null or invalid path.
            lblFilePath.Text = ""
        End Try
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        If gridMRU.SelectedRows.Count > 0 Then
            Dim strFile As String = ""
            ' The stored path is checked on disk at click time. A missing file produces the error
            ' message, and the dialog stays open.
            strFile = Trim(CType(gridMRU.SelectedRows(0).Cells("EventFileSpec").Value, String))
            If File.Exists(strFile) Then
                ' Hiding the form and pumping messages clears the dialog from the screen before
                ' the main form starts opening the file.
                Me.Opacity = 0
                Windows.Forms.Application.DoEvents()
                Me.Close()
                ' The chosen path is handed over through frmMain.strEventFileSpec before
                ' OpenBrideliaEventFile is called.
                frmMain.strEventFileSpec = strFile
                frmMain.OpenBrideliaEventFile()
            Else
                MessageBox.Show("Error:" & vbNewLine & vbNewLine & "Event File '" & Trim(CType(gridMRU.SelectedRows(0).Cells("EventFileSpec").Value, String)) & "' no longer exists!", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub


    Private Sub btnOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFolder.Click
        Try
            ' Handing a folder path to the desktop opens it in the file manager. Any exception,
            ' such as a folder removed since selection, is ignored.
            Process.Start(DesktopOpenInfo(lblFilePath.Text.Replace("&&", "&")))
        Catch ex As Exception

        End Try
    End Sub

End Class
