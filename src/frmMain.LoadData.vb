Imports System.Data.OleDb
Imports Ionic.Zip
Imports System.Data.SqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Public Variables"

#End Region

#Region "Private Variables"

#End Region

#Region "Controls"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Each Boolean flag rebuilds one table. When all three are True, the grids are styled directly
    ''' and the context menu is resized. Otherwise the matching menu panel's click handler is
    ''' called, with bLockControls passed on. The classes step must run before registrations because
    ''' it fills the ClassInfo lookup.
    ''' </summary>
    Public Sub LoadData(ByVal bAthletes As Boolean, ByVal bRegistrations As Boolean, ByVal bClasses As Boolean, Optional ByVal bLockControls As Boolean = True, Optional ByVal bMaintainVerticalPosition As Boolean = True)

        If bEventFileLoaded = True Then

            Dim swLoad As New Stopwatch()
            swLoad.Start()

            Dim cm As New OleDbCommand
            Dim dtr As OleDbDataReader
            Dim dr As DataRow
            ' These stay 0 for every grid except the active one, and 0 is never restored, so only
            ' the grid on screen keeps its scroll position.
            Dim intAthletesGridFVSI As Integer = 0
            Dim intClassGridFVSI As Integer = 0
            Dim intRegistrationGridFVSI As Integer = 0
            Dim strAthletesSortInfo As String = ""

            ' Any failure while reading grid state is swallowed, and the reload continues with
            ' default positions.
            Try

                If Trim(strActiveMenuItemKey).ToUpper = "ATHLETES" Then

                    If gridAthletes.Rows.Count > 0 Then
                        intAthletesGridFVSI = gridAthletes.FirstDisplayedScrollingRowIndex
                    End If

                    If gridAthletes.SortedColumn Is Nothing = False Then
                        strAthletesSortInfo = gridAthletes.SortedColumn.Name & "|" & IIf(gridAthletes.SortOrder = SortOrder.Ascending, "ASC", "DESC")
                    End If

                ElseIf Trim(strActiveMenuItemKey).ToUpper = "REGISTRATIONS" Then

                    If gridRegistrations.Rows.Count > 0 Then
                        intRegistrationGridFVSI = gridRegistrations.FirstDisplayedScrollingRowIndex
                    End If

                ElseIf Trim(strActiveMenuItemKey).ToUpper = "CLASSES" Then

                    If gridClasses.Rows.Count > 0 Then
                        intClassGridFVSI = gridClasses.FirstDisplayedScrollingRowIndex
                    End If

                End If

            Catch ex As Exception

            End Try

            ' Maps a trimmed ClassCode to its display ClassInfo text. It is filled by either
            ' branch of the classes step and read for every registration row.
            Dim slRegistrationData As New SortedList

            Call OleDbCheckConnection()
            ' The returned list is looked up by column name, which lets event files lacking
            ' Address_Country or Athlete_Notes load with blanks instead of failing.
            Dim slRegistrationColumns As SortedList = GetOleDbColumns("MW_Registrations")

            ' One command is reused for every query. Each reader is closed before the next execute
            ' because ADO.NET allows only one open reader per connection.
            cm.Connection = cnEventFile

            If bAthletes = True Then

                ' ATHLETES DATATABLE
                Dim slAthletes As New SortedList
                ' Becomes "1" only when RecordStatus trims to exactly "1". A null or any other
                ' value counts as "0".
                Dim strAthleteStatus As String = ""

                dtAthletes = New DataTable
                With dtAthletes.Columns
                    .Add("CPA_Number")
                    .Add("CPA_Number_Int", GetType(Integer))
                    .Add("First_Name")
                    .Add("Last_Name")
                    .Add("Email_Address")
                    .Add("Phone_Number")
                    .Add("Address_Street")
                    .Add("Address_Street2")
                    .Add("Address_City")
                    .Add("Address_Province")
                    .Add("Address_PostalCode")
                    .Add("Address_Country")
                    .Add("DOB", GetType(Integer))
                    .Add("CPA_Athlete_Number", GetType(Integer))
                    .Add("HeightDisplay")
                    .Add("HeightVal")
                    .Add("HeightLocked")
                    .Add("HeightRequired")
                    .Add("RecordStatus")
                    .Add("Athlete_Notes")
                    .Add("Processed")
                    ' Bitmap, not Image: Mono's grid makes an image column only for a Bitmap column.
                    .Add("ProcessedImage", GetType(System.Drawing.Bitmap))
                End With

                ' Ordering by name means the first registration read for each person supplies that
                ' athlete row's contact and class fields. Later duplicates can only lower the
                ' status.
                cm.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [Last_Name] ASC, [First_Name] ASC"
                dtr = cm.ExecuteReader
                Try
                Do While dtr.Read

                    If IsDBNull(dtr("RecordStatus")) = False Then
                        If Trim((dtr("RecordStatus")).ToString) = "1" Then
                            strAthleteStatus = "1"
                        Else
                            strAthleteStatus = "0"
                        End If
                    Else
                        strAthleteStatus = "0"
                    End If

                    ' The key is trimmed and uppercased, so registrations whose email or names
                    ' differ only in case or surrounding spaces merge into one athlete.
                    If slAthletes.ContainsKey(Trim(dtr("Email_Address").ToString).ToUpper & strDelim & Trim(dtr("Last_Name").ToString).ToUpper & strDelim & Trim(dtr("First_Name").ToString).ToUpper) = False Then

                        slAthletes.Add(Trim(dtr("Email_Address").ToString).ToUpper & strDelim & Trim(dtr("Last_Name").ToString).ToUpper & strDelim & Trim(dtr("First_Name").ToString).ToUpper, strAthleteStatus)

                        dr = dtAthletes.NewRow()
                        dr.Item("CPA_Number") = dtr("CPA_Number")
                        ' Val reads the leading number, so "123A" gives 123 and an empty value
                        ' gives 0. The Integer column sorts numerically, unlike the text
                        ' CPA_Number.
                        dr.Item("CPA_Number_Int") = CInt(Val(dtr("CPA_Number").ToString))
                        dr.Item("Last_Name") = dtr("Last_Name")
                        dr.Item("First_Name") = dtr("First_Name")
                        dr.Item("Email_Address") = dtr("Email_Address")
                        dr.Item("Phone_Number") = dtr("Phone_Number")
                        dr.Item("Address_Street") = dtr("Address_Street")
                        dr.Item("Address_Street2") = dtr("Address_Street2")
                        dr.Item("Address_City") = dtr("Address_City")
                        dr.Item("Address_Province") = dtr("Address_Province")
                        dr.Item("Address_PostalCode") = dtr("Address_PostalCode")

                        If slRegistrationColumns.ContainsKey("Address_Country") = True Then
                            dr.Item("Address_Country") = dtr("Address_Country")
                        Else
                            dr.Item("Address_Country") = ""
                        End If

                        dr.Item("DOB") = dtr("DOB")
                        dr.Item("CPA_Athlete_Number") = dtr("CPA_Athlete_Number")
                        ' Val turns a blank or non-numeric height into 0 before formatting.
                        dr.Item("HeightDisplay") = mw_FormatHeight(Val(dtr("HeightVal").ToString))
                        dr.Item("HeightVal") = dtr("HeightVal")
                        dr.Item("HeightLocked") = dtr("HeightLocked")

                        If bIFBBProMode = True Then
                            ' Only the text before the first hyphen is compared. For example,
                            ' "Men's Physique - Class A" trims to "MEN'S PHYSIQUE" and matches.
                            Dim arrTemp() As String = Split(dtr("CPA_Class").ToString, "-")
                            If Trim(arrTemp(0)).ToUpper = "MEN'S CLASSIC PHYSIQUE" Or Trim(arrTemp(0)).ToUpper = "MEN'S PHYSIQUE" Then
                                dr.Item("HeightRequired") = "Y"
                            Else
                                dr.Item("HeightRequired") = ""
                            End If
                        Else
                            dr.Item("HeightRequired") = ""
                        End If

                        ' Left blank here. It is set to "1" after the loop only when every
                        ' registration of this person was active.
                        dr.Item("RecordStatus") = ""
                        dr.Item("Athlete_Notes") = dtr("Athlete_Notes")
                        ' Reading a column the file lacks throws, so a blank is stored instead.
                        Try
                            dr.Item("Processed") = dtr("Processed")
                        Catch ex As Exception
                            dr.Item("Processed") = ""
                        End Try
                        dtAthletes.Rows.Add(dr)

                    Else

                        ' Only "0" is ever written after a person's first row, so one inactive
                        ' registration downgrades the person for good. For example, statuses 1, 0,
                        ' 1 end as "0", and the athlete's RecordStatus stays blank.
                        If strAthleteStatus = "0" Then
                            slAthletes.Item(Trim(dtr("Email_Address").ToString).ToUpper & strDelim & Trim(dtr("Last_Name").ToString).ToUpper & strDelim & Trim(dtr("First_Name").ToString).ToUpper) = "0"
                        End If

                    End If

                Loop
                Finally
                dtr.Close()
                End Try

                For Each drAthlete As DataRow In dtAthletes.Rows
                    If slAthletes(Trim(drAthlete("Email_Address").ToString).ToUpper & strDelim & Trim(drAthlete("Last_Name").ToString).ToUpper & strDelim & Trim(drAthlete("First_Name").ToString).ToUpper) = "1" Then
                        drAthlete.Item("RecordStatus") = "1"
                    End If
                Next

                ' Sorting copies the view into a new table in that order. An invalid column makes
                ' the Sort assignment throw, and the unsorted table is kept.
                If Trim(strAthletesGridSortColumn) <> "" And Trim(strAthletesGridSortDirection) <> "" Then
                    Try
                        dtAthletes.DefaultView.Sort = Trim(strAthletesGridSortColumn) & " " & Trim(strAthletesGridSortDirection)
                        dtAthletes = dtAthletes.DefaultView.ToTable
                    Catch ex As Exception
                    End Try
                End If

                ' Mono drops a grid's columns when it is bound again with AutoGenerateColumns off.
                gridAthletes.AutoGenerateColumns = True
                gridAthletes.DataSource = dtAthletes

                ' Cleared so that a stale filter for this grid does not survive the reload.
                slCurrentFilter("ATHLETES") = ""
                ' With filter text present, FilterCurrentGrid is called, and the styling calls and
                ' scroll restore below are skipped.
                If tsTxtFilter.Enabled = True And Trim(tsTxtFilter.Text) <> "" Then
                    Call FilterCurrentGrid(Trim(tsTxtFilter.Text), False)
                Else
                    If bAthletes = True And bClasses = True And bRegistrations = True Then
                        Call StyleAthletesGrid()
                    Else
                        Call pnMenu_Athletes_MouseClick(pnMenu_Athletes, Nothing, True, bLockControls)
                    End If

                    If bMaintainVerticalPosition = True Then
                        Try
                            ' Setting a row index past the new row count throws. It is caught so
                            ' that a shorter reloaded list still loads.
                            If intAthletesGridFVSI > 0 Then
                                gridAthletes.FirstDisplayedScrollingRowIndex = intAthletesGridFVSI
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If

            End If

            If bClasses = True Then

                ' CLASSES DATATABLE
                dtClasses = New DataTable
                With dtClasses.Columns
                    .Add("ID")
                    .Add("ClassCode")
                    .Add("ClassGroup")
                    .Add("ClassName")
                    .Add("ClassInfo")
                    .Add("ClassOrder")
                    .Add("RecordStatus")
                    .Add("Count")
                End With

                ''''''BEGIN ADJUST MASTERS DESCRIPTION
                Dim slMastersAdjust As New SortedList
                ' Renames each Masters class whose ClassInfo states an age. For example, ClassInfo
                ' "(35 YR & Over)" turns the name into "Masters 35+".
                Dim strMastersAdjust As String = ""

                ' The exact match on 'Masters' means a class already renamed is no longer
                ' selected, so the age suffix is added only once per class.
                cm.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassName] = 'Masters'"
                dtr = cm.ExecuteReader
                Do While dtr.Read
                    ' Reset from ClassName on every row, so suffixes never accumulate across rows.
                    strMastersAdjust = dtr.Item("ClassName").ToString
                    ' Split with no delimiter splits on spaces. The first token holds the age and
                    ' the second must be YR.
                    Dim strTemp() As String = Split(dtr.Item("ClassInfo").ToString)
                    If strTemp.Length >= 2 Then
                        If Trim(strTemp(1)).ToUpper = "YR" Then
                            strMastersAdjust = strMastersAdjust & " " & strTemp(0).Replace("(", "") & "+"
                            ' The first row seen for a ClassCode decides its new name.
                            If slMastersAdjust.ContainsKey(Trim(dtr("ClassCode").ToString)) = False Then
                                slMastersAdjust.Add(Trim(dtr("ClassCode").ToString), strMastersAdjust)
                            End If
                        End If
                    End If
                Loop
                dtr.Close()

                Dim key As DictionaryEntry
                ' The updates run after the reader is closed, and they write to the event file, so
                ' the new names persist and are what the class query below reads.
                For Each key In slMastersAdjust
                    cm.CommandText = "UPDATE [MW_Classes] SET [ClassName] = '" & MSAccessSafe(key.Value, True) & "' WHERE [ClassCode] = '" & MSAccessSafe(key.Key, True) & "'"
                    cm.ExecuteNonQuery()
                Next
                ''''''END ADJUST MASTERS DESCRIPTION


                ' POPULATE CLASSDATA AND REGISTRATION DATA
                Dim arrClassOrder() As String = Split(slEventSettings("ShowClassOrder"), vbNewLine)
                Dim arrPhysiquePreview As New SortedList

                ' Only groups listed in ShowClassOrder are queried, so classes in unlisted groups
                ' get neither a grid row nor a ClassInfo entry.
                For Each strOrigClassGroup As String In arrClassOrder

                    cm.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & MSAccessSafe(strOrigClassGroup, True) & "' ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
                    dtr = cm.ExecuteReader
                    Do While dtr.Read
                        dr = dtClasses.NewRow
                        dr.Item("ID") = dtr("ID")
                        dr.Item("ClassCode") = dtr("ClassCode")
                        dr.Item("ClassGroup") = dtr("ClassGroup")
                        dr.Item("ClassName") = dtr("ClassName")
                        ' The three numeric character references are replaced with fraction
                        ' characters for display.
                        dr.Item("ClassInfo") = dtr("ClassInfo").ToString.Replace("&#188;", "¼").Replace("&#189;", "½").Replace("&#190;", "¾")
                        dr.Item("ClassOrder") = dtr("ClassOrder")
                        dr.Item("RecordStatus") = dtr("RecordStatus")
                        dr.Item("Count") = ""


                        ' In Men's Classic Physique, only the first class with a given name,
                        ' compared case-insensitively in ClassOrder then ClassCode order, is
                        ' shown. Later same-named classes are hidden from the grid.
                        Dim bClassNameSkip As Boolean = False
                        If Trim(strOrigClassGroup).ToUpper = "MEN'S CLASSIC PHYSIQUE" Then
                            Try
                                If arrPhysiquePreview.ContainsKey(Trim(dtr("ClassName")).ToUpper) = False Then
                                    arrPhysiquePreview.Add(Trim(dtr("ClassName")).ToUpper, Trim(dtr("ClassName")).ToUpper)
                                Else
                                    bClassNameSkip = True
                                End If
                            Catch ex As Exception
                                ' If the name check fails, the row is still shown.
                                bClassNameSkip = False
                            End Try
                        End If

                        If bClassNameSkip = False Then
                            dtClasses.Rows.Add(dr)
                        End If

                        ' This runs even for hidden rows, so registrations under a hidden class
                        ' code still find their ClassInfo. The first code seen wins.
                        If slRegistrationData.ContainsKey(Trim(dtr("ClassCode").ToString)) = False Then
                            slRegistrationData.Add(Trim(dtr("ClassCode").ToString), Trim(dtr("ClassInfo").ToString.Replace("&#188;", "¼").Replace("&#189;", "½").Replace("&#190;", "¾")))
                        End If

                    Loop
                    dtr.Close()

                Next

                gridClasses.AutoGenerateColumns = True
                gridClasses.DataSource = dtClasses

                ' A full reload only styles the grid. A partial reload goes through the Classes
                ' menu panel handler, which receives no mouse event arguments.
                If bAthletes = True And bClasses = True And bRegistrations = True Then
                    Call StyleClassesGrid()
                Else
                    Call pnMenu_Classes_MouseClick(pnMenu_Classes, Nothing, True, bLockControls)
                End If

                If bMaintainVerticalPosition = True Then
                    Try
                        If intClassGridFVSI > 0 Then
                            gridClasses.FirstDisplayedScrollingRowIndex = intClassGridFVSI
                        End If
                    Catch ex As Exception
                    End Try
                End If

            Else

                ' Without a classes reload, the lookup is built from every class regardless of
                ' group, so no registration's code is left out by ShowClassOrder.
                slRegistrationData = New SortedList

                cm.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
                dtr = cm.ExecuteReader
                Do While dtr.Read
                    If slRegistrationData.ContainsKey(Trim(dtr("ClassCode").ToString)) = False Then
                        slRegistrationData.Add(Trim(dtr("ClassCode").ToString), Trim(dtr("ClassInfo").ToString.Replace("&#188;", "¼").Replace("&#189;", "½").Replace("&#190;", "¾")))
                    End If
                Loop
                dtr.Close()

            End If

            If bRegistrations = True Then

                dtRegistrations = New DataTable
                With dtRegistrations.Columns
                    .Add("ID")
                    .Add("CPA_Number")
                    .Add("Last_Name")
                    .Add("First_Name")
                    .Add("Full_Name")
                    .Add("Email_Address")
                    .Add("Phone_Number")
                    .Add("Address_Street")
                    .Add("Address_Street2")
                    .Add("Address_City")
                    .Add("Address_Province")
                    .Add("Address_PostalCode")
                    .Add("Address_Country")
                    .Add("DOB")
                    .Add("CPA_Class")
                    .Add("CPA_ClassInfo")
                    .Add("CPA_Class_Code")
                    .Add("CPA_Athlete_Number", GetType(Integer))
                    .Add("Athlete_Notes")
                    .Add("HeightDisplay")
                    .Add("HeightVal")
                    .Add("HeightLocked")
                    .Add("HeightRequired")
                    .Add("ShowSortOrder")
                    .Add("RecordStatus")
                    .Add("Processed")
                    ' Bitmap, not Image: Mono's grid makes an image column only for a Bitmap column.
                    .Add("ProcessedImage", GetType(System.Drawing.Bitmap))
                    .Add("ValroDex_Overall")
                    .Add("ValroDex_Overall_Image", GetType(System.Drawing.Bitmap))
                    .Add("MW_IFBB_Pro")
                    .Add("MW_IFBB_Pro_Image", GetType(System.Drawing.Bitmap))
                End With

                ' POPULATE ATHLETE DATA
                cm.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
                ' VAL orders athlete numbers numerically within each ShowSortOrder, so 9 comes
                ' before 10.
                dtr = cm.ExecuteReader
                Do While dtr.Read
                    dr = dtRegistrations.NewRow()
                    dr.Item("ID") = dtr("ID")
                    dr.Item("CPA_Number") = dtr("CPA_Number")
                    dr.Item("Last_Name") = Trim(dtr("Last_Name").ToString)
                    dr.Item("First_Name") = Trim(dtr("First_Name").ToString)
                    ' The inner trims plus the outer one mean an empty first name gives just the
                    ' last name, with no leading space.
                    dr.Item("Full_Name") = Trim(Trim(dtr("First_Name").ToString) & " " & Trim(dtr("Last_Name").ToString))
                    dr.Item("Email_Address") = dtr("Email_Address")
                    dr.Item("Phone_Number") = dtr("Phone_Number")
                    dr.Item("Address_Street") = dtr("Address_Street")
                    dr.Item("Address_Street2") = dtr("Address_Street2")
                    dr.Item("Address_City") = dtr("Address_City")
                    dr.Item("Address_Province") = dtr("Address_Province")
                    dr.Item("Address_PostalCode") = dtr("Address_PostalCode")

                    If slRegistrationColumns.ContainsKey("Address_Country") = True Then
                        dr.Item("Address_Country") = dtr("Address_Country")
                    Else
                        dr.Item("Address_Country") = ""
                    End If

                    dr.Item("DOB") = dtr("DOB")
                    dr.Item("CPA_Class") = dtr("CPA_Class")
                    ' A class code missing from the lookup yields Nothing from the SortedList.
                    dr.Item("CPA_ClassInfo") = slRegistrationData(Trim(dtr("CPA_Class_Code").ToString))
                    dr.Item("CPA_Class_Code") = dtr("CPA_Class_Code")
                    dr.Item("CPA_Athlete_Number") = dtr("CPA_Athlete_Number")

                    ' Unlike Processed and the MW_ columns, this column's presence is checked
                    ' against the column list rather than caught.
                    If slRegistrationColumns.ContainsKey("Athlete_Notes") = True Then
                        dr.Item("Athlete_Notes") = dtr("Athlete_Notes")
                    Else
                        dr.Item("Athlete_Notes") = ""
                    End If

                    dr.Item("HeightDisplay") = mw_FormatHeight(Val(dtr("HeightVal").ToString))
                    dr.Item("HeightVal") = dtr("HeightVal")
                    dr.Item("HeightLocked") = dtr("HeightLocked")

                    ' Older files without this column make the reader throw, so a blank is stored.
                    Try
                        dr.Item("Processed") = dtr("Processed")
                    Catch ex As Exception
                        dr.Item("Processed") = ""
                    End Try
                    dr.Item("ShowSortOrder") = dtr("ShowSortOrder")
                    dr.Item("RecordStatus") = dtr("RecordStatus")

                    ' Same fallback for files without this column.
                    Try
                        dr.Item("ValroDex_Overall") = dtr("ValroDex_Overall")
                    Catch ex As Exception
                        dr.Item("ValroDex_Overall") = ""
                    End Try
                    ' Same fallback for files without this column.
                    Try
                        dr.Item("MW_IFBB_Pro") = dtr("MW_IFBB_Pro")
                    Catch ex As Exception
                        dr.Item("MW_IFBB_Pro") = ""
                    End Try
                    dtRegistrations.Rows.Add(dr)

                Loop
                dtr.Close()

                ' The saved sort is applied the same way as for athletes, and an invalid sort
                ' leaves the table in query order.
                If Trim(strRegistrationsGridSortColumn) <> "" And Trim(strRegistrationsGridSortDirection) <> "" Then
                    Try
                        dtRegistrations.DefaultView.Sort = Trim(strRegistrationsGridSortColumn) & " " & Trim(strRegistrationsGridSortDirection)
                        dtRegistrations = dtRegistrations.DefaultView.ToTable
                    Catch ex As Exception
                    End Try
                End If

                gridRegistrations.AutoGenerateColumns = True
                gridRegistrations.DataSource = dtRegistrations

                slCurrentFilter("REGISTRATIONS") = ""
                ' The same filter rule applies: existing filter text replaces the styling and
                ' scroll restore.
                If tsTxtFilter.Enabled = True And Trim(tsTxtFilter.Text) <> "" Then
                    Call FilterCurrentGrid(Trim(tsTxtFilter.Text), False)
                Else
                    If bAthletes = True And bClasses = True And bRegistrations = True Then
                        Call StyleRegistrationsGrid()
                    Else
                        Call pnMenu_Registrations_MouseClick(pnMenu_Registrations, Nothing, True, bLockControls)
                    End If

                    If bMaintainVerticalPosition = True Then
                        Try
                            If intRegistrationGridFVSI > 0 Then
                                gridRegistrations.FirstDisplayedScrollingRowIndex = intRegistrationGridFVSI
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If


            End If

            ' Only on a full reload, the context menu takes the athletes grid's font, and each
            ' item is 1.5 times the font height. For example, a font height of 16 gives items 24
            ' pixels high.
            If bAthletes = True And bClasses = True And bRegistrations = True Then
                cmContextMenu.Font = gridAthletes.Font
                For Each item As ToolStripItem In cmContextMenu.Items
                    item.Height = CInt(gridAthletes.Font.Height * 1.5)
                Next
            End If

            ' Counts are refreshed after every reload, whatever combination of tables was rebuilt.
            Call RefreshCounts()


            swLoad.Stop()


        End If

    End Sub

#End Region


End Class
