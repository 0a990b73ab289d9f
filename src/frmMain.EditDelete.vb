Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits the selected row of the grid named by strActiveMenuItemKey. It first decides whether
    ''' editing is allowed, then opens frmRegistration or frmClass modally. For athletes and
    ''' registrations it also resizes and rearranges that form to suit the event settings.
    ''' </summary>
    Private Sub EditObject()

        'Edit the currently selected object (either an Athlete, a Class, or an Registration:

        Dim bCanEdit As Boolean = True

        ' In any other mode bCanEdit keeps its initial True and no dialog appears.
        If bIFBBProMode = True And bNPCAdminMode = False Then 'Warn that they shouldn't change Athlete data in any Pro Event

            ' Editing stays blocked unless the warning dialog returns Yes or the active key is the
            ' athletes list.
            bCanEdit = False

            ' This check trims and uppercases the key, so athlete edits skip the warning even when
            ' the key has padding or different case.
            If Trim(strActiveMenuItemKey).ToUpper <> "ATHLETES" Then '"Athletes" is allowed via GreenLight correction, we'll allow it.

                Dim f As New frmProDataEditWarning
                With f
                    .StartPosition = FormStartPosition.CenterParent
                    ' No, Cancel or closing the dialog all leave bCanEdit False.
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                        bCanEdit = True
                    End If
                End With
                f.Dispose()

            Else
                bCanEdit = True
            End If
        End If

        If bCanEdit = True Then

            Select Case strActiveMenuItemKey
                Case "ATHLETES"

                    ' With no row selected, nothing opens.
                    If gridAthletes.SelectedRows.Count > 0 Then

                        Dim f As New frmRegistration
                        With f
                            'Edit athlete mode:
                            .GroupBox3.Visible = False

                            'If it's an international event, let them see the country:
                            If slEventSettings.Item("InternationalEvent") = "Y" Or (bNPCAdminMode = True) Then
                                ' 490 is the base height for the layout with the country field
                                ' shown.
                                .Height = 490 'Expand so it fits
                                If bIFBBProMode = True Then
                                    ' When ProAthleteHeight returns True for this athlete number,
                                    ' the form grows by the height box's own height and the box
                                    ' moves down by that height plus 2. For example, a 60-pixel
                                    ' box makes the form 550 high and moves the box 62 pixels
                                    ' lower.
                                    If ProAthleteHeight(gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) = True Then
                                        .Height += .gbHeight.Height 'Expand the height for the Height box:
                                        .gbHeight.Location = New Point(.gbHeight.Location.X, .gbHeight.Location.Y + .gbHeight.Height + 2)
                                        .gbHeight.Visible = True
                                    End If
                                End If
                            Else
                                'Not an international event:
                                .cbCountry.Visible = False
                                .lblCountry.Visible = False
                                ' Removes the hidden country row from the base height. With a
                                ' 21-pixel combo, for example, the form becomes 490 - 41 = 449.
                                .Height = 490 - (.cbCountry.Height + 20)

                                If bIFBBProMode = True Then
                                    If ProAthleteHeight(gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) = True Then

                                        .Height += .gbHeight.Height 'Expand the height for the Height box:
                                        .gbHeight.Location = New Point(.gbHeight.Location.X, .gbHeight.Location.Y + .gbHeight.Height + 2)
                                        .gbHeight.Visible = True
                                    End If
                                End If

                                ' The notes label and box take over the country row's positions;
                                ' this still works because the hidden controls keep their
                                ' Location. GroupBox2 then shrinks by the combo height plus 15 to
                                ' close the gap.
                                .GroupBox2.Height = .GroupBox2.Height - (.cbCountry.Height + 15)
                                .lblNotes.Location = New Point(.lblNotes.Location.X, .lblCountry.Location.Y)
                                .txtNotes.Location = New Point(.txtNotes.Location.X, .cbCountry.Location.Y)
                            End If

                            ' Together with strFromAthleteNumber, this tells frmRegistration to
                            ' edit the athlete rather than a registration.
                            .bEditAthleteMode = True

                            .strFromAthleteNumber = gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString 'Show the athlete number for the class:

                            .StartPosition = FormStartPosition.CenterParent

                            ' The dialog is modal, so the cursor reset below runs only after it
                            ' closes.
                            .ShowDialog(Me)

                            'Change cursor back to normal
                            Cursor.Current = Cursors.Default

                        End With
                        f.Dispose()
                    End If

                Case "CLASSES"

                    If gridClasses.SelectedRows.Count > 0 Then

                        Dim f As New frmClass
                        With f
                            ' Passes the record ID, group and name so frmClass edits the selected
                            ' class.
                            .iEditRecordID = gridClasses.SelectedRows(0).Cells("ID").Value.ToString
                            .strCategory = gridClasses.SelectedRows(0).Cells("ClassGroup").Value.ToString
                            .strEditClassName = gridClasses.SelectedRows(0).Cells("ClassName").Value.ToString

                            ' strInsertAfter is the name of the row above when that row belongs to
                            ' the same ClassGroup (trimmed on both sides); otherwise it is
                            ' strInsertFirst. For example, with rows Bikini A, Bikini B, Physique
                            ' A: selecting Bikini B gives "Bikini A", while selecting Physique A
                            ' or Bikini A gives strInsertFirst.
                            If gridClasses.SelectedRows(0).Index <> 0 Then  'Not the first row in the grid, so add it under:
                                If Trim(gridClasses.Rows.Item(gridClasses.SelectedRows(0).Index - 1).Cells("ClassGroup").Value) = Trim(gridClasses.SelectedRows(0).Cells("ClassGroup").Value) Then
                                    .strInsertAfter = gridClasses.Rows.Item(gridClasses.SelectedRows(0).Index - 1).Cells("ClassName").Value.ToString
                                Else
                                    .strInsertAfter = strInsertFirst
                                End If
                            Else 'First row in the list, add it before that:
                                .strInsertAfter = strInsertFirst
                            End If

                            .StartPosition = FormStartPosition.CenterParent

                            .ShowDialog(Me)

                        End With
                        f.Dispose()
                    End If

                Case "REGISTRATIONS"

                    If gridRegistrations.SelectedRows.Count > 0 Then

                        Dim f As New frmRegistration
                        With f
                            ' This layout uses different numbers from the athlete path: 580 with
                            ' the country field, or 565 minus (combo height + 5) without it. Here
                            ' the height box is only shown and expanded, not moved.
                            If slEventSettings.Item("InternationalEvent") = "Y" Or (bNPCAdminMode = True) Then 'Don't allow IF State data input, but allow data input via NPC
                                .lblCountry.Visible = True
                                .cbCountry.Visible = True
                                .Height = 580 'Expand so it fits
                                If bIFBBProMode = True Then 'Show Competitor Height Field
                                    If ProAthleteHeight(gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) = True Then
                                        .Height += .gbHeight.Height 'Expand the height for the Height box:
                                        .gbHeight.Visible = True
                                    End If
                                End If
                            Else
                                .lblCountry.Visible = False
                                .cbCountry.Visible = False
                                .Height = 565 - (.cbCountry.Height + 5)

                                If bIFBBProMode = True Then
                                    If ProAthleteHeight(gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) = True Then
                                        .Height += .gbHeight.Height 'Expand the height for the Height box:
                                        .gbHeight.Visible = True
                                    End If
                                End If

                                ' Here the group box shrinks by the combo height plus 25, not plus
                                ' 15 as in the athlete layout.
                                .GroupBox2.Height = .GroupBox2.Height - (.cbCountry.Height + 25)
                                .lblNotes.Location = New Point(.lblNotes.Location.X, .lblCountry.Location.Y)
                                .txtNotes.Location = New Point(.txtNotes.Location.X, .cbCountry.Location.Y)
                            End If

                            ' frmRegistration edits the registration identified by this ID.
                            .strEditRegistrationID = gridRegistrations.SelectedRows(0).Cells("ID").Value.ToString

                            .StartPosition = FormStartPosition.CenterParent

                            .ShowDialog(Me)

                            'Change cursor back to normal
                            Cursor.Current = Cursors.Default

                        End With
                        f.Dispose()
                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' The context menu, the toolbar and btnDeleteContext all route to the same DeleteObject.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        'Context Menu
        DeleteObject()
    End Sub

    Private Sub btnDeleteToolbar_Click(sender As Object, e As EventArgs) Handles btnDeleteToolbar.Click
        'Toolbar:
        DeleteObject()
    End Sub

    Private Sub btnDeleteContext_Click(sender As Object, e As EventArgs) Handles btnDeleteContext.Click
        DeleteObject()
    End Sub

    ''' <summary>
    ''' Deletes the selected athlete's registrations, a class, or a single registration after a
    ''' confirmation message box. Every executed DELETE is passed to mw_DBLog, and then the affected
    ''' grids are reloaded through LoadData.
    ''' </summary>
    Private Sub DeleteObject()

        Dim bCanDelete As Boolean = True


        ' Unlike EditObject, this makes no exception for the athletes list, so every delete in
        ' this mode needs Yes from the warning dialog.
        If bIFBBProMode = True And bNPCAdminMode = False Then 'Warn that they shouldn't change Athlete data in any Pro Event

            bCanDelete = False

            Dim f As New frmProDataEditWarning
            With f
                .StartPosition = FormStartPosition.CenterParent
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                    bCanDelete = True
                End If
            End With
            f.Dispose()

        End If

        If bCanDelete = True Then


            Dim cmThis As New OleDbCommand
            Dim drThis As OleDbDataReader

            ' The connection is checked before the command is bound to cnEventFile.
            OleDbCheckConnection()
            cmThis.Connection = cnEventFile

            Select Case strActiveMenuItemKey
                Case "ATHLETES"

                    ' Keys are Val(ID), so the list sorts by numeric ID and not by the query's
                    ' ShowSortOrder. For example, IDs 12 and 3 are listed and deleted with 3
                    ' first. SortedList.Add throws if the same ID appears twice.
                    Dim slRegistrations As New SortedList

                    Dim strRegistrationList As String = ""
                    Dim strAthleteID As String = ""

                    'Get the current Athlete here:
                    If gridAthletes.SelectedRows.Count > 0 Then

                        ' The athlete number is compared as quoted text in the SELECT below.
                        strAthleteID = gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString


                        cmThis.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & MSAccessSafe(strAthleteID, True) & "' ORDER BY [ShowSortOrder] ASC"
                        drThis = cmThis.ExecuteReader

                        Do While drThis.Read = True
                            slRegistrations.Add(Val(drThis("ID")), drThis("CPA_Class").ToString)
                        Loop

                        drThis.Close()

                        Dim deThis As DictionaryEntry

                        For Each deThis In slRegistrations
                            strRegistrationList = strRegistrationList & "[" & deThis.Value & "]" & vbCrLf
                        Next

                        ' The "es" plural and " all Registrations" appear only when there is more
                        ' than one registration. With none, the list is empty, and answering Yes
                        ' deletes and logs nothing but still reloads the data.
                        If MessageBox.Show("Athlete #" & strAthleteID & ": " & Trim(gridAthletes.SelectedRows(0).Cells("First_Name").Value.ToString) & " " & Trim(gridAthletes.SelectedRows(0).Cells("Last_Name").Value.ToString) & vbCrLf & vbCrLf & "is Registered for the following class" & IIf(slRegistrations.Count > 1, "es", "") & ":" & vbCrLf & vbCrLf & strRegistrationList & vbCrLf & "Delete" & IIf(slRegistrations.Count > 1, " all Registrations", "") & "?" & vbCrLf & vbCrLf & "Note: This action can't be undone", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                            Dim deDelete As DictionaryEntry

                            ' Deleting an athlete here removes only that athlete's
                            ' MW_Registrations rows, one DELETE per ID, each logged with the
                            ' athlete number.
                            For Each deDelete In slRegistrations
                                cmThis.CommandText = "DELETE FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(deDelete.Key, True)
                                cmThis.ExecuteNonQuery()

                                mw_DBLog("DELETE ATHLETE", cmThis.CommandText, strAthleteID)
                            Next

                            cmThis.Dispose()
                            cmThis = Nothing

                            ' The same reload arguments are used after a registration delete,
                            ' since both paths change only MW_Registrations.
                            LoadData(True, True, False, False, True)


                        End If

                    End If

                Case "CLASSES"

                    Dim strRegistrationList As String = ""

                    If gridClasses.SelectedRows.Count > 0 Then

                        ' Only classes whose trimmed RecordStatus is "1" can be deleted; any other
                        ' status does nothing and shows no message.
                        If Trim(gridClasses.SelectedRows(0).Cells("RecordStatus").Value.ToString) = "1" Then

                            ' Registrations are matched to the class by ClassCode, sorted by name
                            ' for the error list.
                            cmThis.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class_Code] = '" & MSAccessSafe(gridClasses.SelectedRows(0).Cells("ClassCode").Value.ToString, True) & "' ORDER BY [Last_Name] ASC, [First_Name] ASC"
                            drThis = cmThis.ExecuteReader

                            Do While drThis.Read = True
                                strRegistrationList = strRegistrationList & "#" & Trim(drThis("CPA_Athlete_Number").ToString) & ": " & Trim(Trim(drThis("First_Name").ToString) & " " & Trim(drThis("Last_Name").ToString)) & vbCrLf
                            Loop

                            drThis.Close()

                            ' One registered athlete is enough to block the delete; the list names
                            ' them all.
                            If Trim(strRegistrationList) <> "" Then
                                MessageBox.Show("Can't Delete Class [" & gridClasses.SelectedRows(0).Cells("ClassGroup").Value.ToString & " - " & gridClasses.SelectedRows(0).Cells("ClassName").Value.ToString & "]:" & vbCrLf & vbCrLf & "The following Athletes are Registered: " & vbCrLf & vbCrLf & strRegistrationList, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Else

                                If MessageBox.Show("Delete Class [" & gridClasses.SelectedRows(0).Cells("ClassGroup").Value.ToString & " - " & gridClasses.SelectedRows(0).Cells("ClassName").Value.ToString & "]?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    ' The DELETE also requires RecordStatus '1', matching the grid
                                    ' check above.
                                    cmThis.CommandText = "DELETE FROM [MW_Classes] WHERE [ClassCode] = '" & MSAccessSafe(gridClasses.SelectedRows(0).Cells("ClassCode").Value.ToString, True) & "' AND [RecordStatus] = '1'"
                                    cmThis.ExecuteNonQuery()

                                    ' Class deletions carry no athlete number, so the third log
                                    ' argument is empty.
                                    mw_DBLog("DELETE CLASS", cmThis.CommandText, "")

                                    cmThis.Dispose()
                                    cmThis = Nothing

                                    LoadData(False, False, True, False, True)

                                End If

                            End If
                        End If
                    End If

                Case "REGISTRATIONS"

                    If gridRegistrations.SelectedRows.Count > 0 Then

                        ' These values are read before the prompt so the message and the log use
                        ' the row as it was selected.
                        Dim strRegistrationID As String = gridRegistrations.SelectedRows(0).Cells("ID").Value.ToString
                        Dim strRegistrationAthleteID As String = gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString
                        Dim strRegistrationAthleteName As String = gridRegistrations.SelectedRows(0).Cells("Full_Name").Value.ToString
                        Dim strRegistrationClassName As String = gridRegistrations.SelectedRows(0).Cells("CPA_Class").Value.ToString

                        If MessageBox.Show("Delete Athlete #" & strRegistrationAthleteID & ": " & strRegistrationAthleteName & "'s Registration for" & vbCrLf & vbCrLf & "[" & strRegistrationClassName & "]?" & vbCrLf & vbCrLf & "Note: This action can't be undone", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then


                            ' The ID is compared unquoted, as a number, unlike the quoted class
                            ' code and athlete number.
                            cmThis.CommandText = "DELETE FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strRegistrationID, True)
                            cmThis.ExecuteNonQuery()

                            mw_DBLog("DELETE REGISTRATION", cmThis.CommandText, strRegistrationAthleteID)

                            cmThis.Dispose()
                            cmThis = Nothing

                            LoadData(True, True, False, False, True)

                        End If

                    End If

            End Select
            If cmThis IsNot Nothing Then cmThis.Dispose()


        End If

    End Sub

    Private Sub btnOutputSettings_Click(sender As Object, e As EventArgs) Handles btnOutputSettings.Click
        ShowSettings()
    End Sub

    Private Sub OutputSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OutputSettingsToolStripMenuItem.Click
        ShowSettings()
    End Sub

    ''' <summary>
    ''' Checks the connection, then shows frmSettings modally, centred on this form.
    ''' </summary>
    Private Sub ShowSettings()

        OleDbCheckConnection()

        Dim f As New frmSettings

        With f

            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)

        End With
        f.Dispose()



    End Sub

    Private Sub BrideliaOnlineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrideliaOnlineToolStripMenuItem.Click
        ' Opens the website in the shell's default handler for the URL.
        System.Diagnostics.Process.Start(DesktopOpenInfo("https://www.bridelia.com"))
    End Sub

    ''' <summary>
    ''' Both export handlers call the same ExportRegistrationsToCSV.
    ''' </summary>
    Private Sub btnExportCSV_Click(sender As Object, e As EventArgs)
        ExportRegistrationsToCSV()
    End Sub

    Private Sub ExportToCSVToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ExportRegistrationsToCSV()
    End Sub

End Class
