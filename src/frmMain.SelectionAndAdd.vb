Imports Ionic.Zip
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'this part contains the UI event logic...

    ''' <summary>
    ''' Runs when the athlete selection changes. With a row selected, it enables every command and
    ''' writes the athlete's number and name into the add-registration, edit and remove captions.
    ''' With no row selected, it disables the commands and restores generic captions. It ends with
    ''' the shared final-score check.
    ''' </summary>
    Private Sub gridAthletes_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridAthletes.SelectionChanged
        'enable/disable record modification controls/menu items
        If gridAthletes.SelectedRows.Count <> 0 Then
            'enable all controls...
            ActionsToolStripMenuItem.Enabled = True
            ' Unlike the classes handler, this branch checks no mode flags. Selecting any athlete
            ' enables all nine commands, including in pro mode, where AddObject then asks for
            ' confirmation.
            btnAddToolbar.Enabled = True
            btnAddContext.Enabled = True
            AddToolStripMenuItem.Enabled = True
            btnEditToolbar.Enabled = True
            btnEditContext.Enabled = True
            EditToolStripMenuItem.Enabled = True
            btnDeleteToolbar.Enabled = True
            btnDeleteContext.Enabled = True
            DeleteToolStripMenuItem.Enabled = True

            'reset add/edit/remove text based on the selected athlete...
            With gridAthletes.SelectedRows(0)
                ' Each cell is trimmed, and then the joined name is trimmed again, so a blank
                ' first or last name leaves no stray space. For example, number " 12 ", first
                ' "Ann" and last "" give "Add Registration for Athlete '#12: Ann'...".
                btnAddToolbar.Text = "Add Registration for Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                btnAddToolbar.ToolTipText = "Add Registration for Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                btnAddContext.Text = "Add Registration for Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                ' Only the toolbar buttons repeat the caption as a tooltip. Context-menu and
                ' Actions-menu tooltips are always cleared.
                btnAddContext.ToolTipText = ""
                AddToolStripMenuItem.Text = "Add Registration for Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                AddToolStripMenuItem.ToolTipText = ""
                ' The edit captions use the same number-and-name pattern as the add captions and
                ' also end in "..."; the remove captions below drop the trailing dots.
                btnEditToolbar.Text = "Edit Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                btnEditToolbar.ToolTipText = "Edit Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                btnEditContext.Text = "Edit Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                btnEditContext.ToolTipText = ""
                EditToolStripMenuItem.Text = "Edit Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'..."
                EditToolStripMenuItem.ToolTipText = ""
                ' The remove captions name the athlete so the user can see which record the remove
                ' command acts on before clicking.
                btnDeleteToolbar.Text = "Remove Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'"
                btnDeleteToolbar.ToolTipText = "Remove Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'"
                btnDeleteContext.Text = "Remove Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'"
                btnDeleteContext.ToolTipText = ""
                DeleteToolStripMenuItem.Text = "Remove Athlete '#" + Trim(.Cells("CPA_Athlete_Number").Value.ToString) + ": " & Trim(Trim(.Cells("First_Name").Value.ToString) & " " & Trim(.Cells("Last_Name").Value.ToString)) & "'"
                DeleteToolStripMenuItem.ToolTipText = ""
            End With
        Else
            'disable all controls...
            btnAddToolbar.Enabled = False
            ' The nine commands are disabled here, but ActionsToolStripMenuItem keeps whatever
            ' state it had.
            btnAddContext.Enabled = False
            AddToolStripMenuItem.Enabled = False
            btnEditToolbar.Enabled = False
            btnEditContext.Enabled = False
            EditToolStripMenuItem.Enabled = False
            btnDeleteToolbar.Enabled = False
            btnDeleteContext.Enabled = False
            DeleteToolStripMenuItem.Enabled = False

            'reset text to defaults
            btnAddToolbar.Text = "Add Registration for Athlete..."
            btnAddToolbar.ToolTipText = "Add Registration for Athlete..."
            btnAddContext.Text = "Add Registration for Athlete..."
            btnAddContext.ToolTipText = ""
            AddToolStripMenuItem.Text = "Add Registration for Athlete..."
            AddToolStripMenuItem.ToolTipText = ""
            ' The generic captions match the wording of the per-athlete captions minus the number
            ' and name, so a later selection only appends to a familiar label.
            btnEditToolbar.Text = "Edit Athlete..."
            btnEditToolbar.ToolTipText = "Edit Athlete..."
            btnEditContext.Text = "Edit Athlete..."
            btnEditContext.ToolTipText = ""
            EditToolStripMenuItem.Text = "Edit Athlete..."
            EditToolStripMenuItem.ToolTipText = ""
            btnDeleteToolbar.Text = "Remove Athlete"
            btnDeleteToolbar.ToolTipText = "Remove Athlete"
            btnDeleteContext.Text = "Remove Athlete"
            btnDeleteContext.ToolTipText = ""
            DeleteToolStripMenuItem.Text = "Remove Athlete"
            DeleteToolStripMenuItem.ToolTipText = ""
        End If
        ' The same final-score check closes all three selection handlers, so any selection change
        ' in any grid refreshes it. HasProFinals takes no argument, so the result does not depend
        ' on which row is selected.
        If bIFBBProMode Then
            If HasProFinals() Then
                btnEnterFinalScores.Enabled = True
                EnterFinalScoresToolStripMenuItem.Enabled = True
            Else
                btnEnterFinalScores.Enabled = False
                EnterFinalScoresToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the class selection changes. Add, edit and remove are gated by pro/admin mode, and
    ''' edit and remove also depend on the selected row's RecordStatus. Captions name the selected
    ''' class group and name. The same final-score check as the other grids follows.
    ''' </summary>
    Private Sub gridClasses_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridClasses.SelectionChanged
        'enable/disable record modification controls/menu items
        If gridClasses.SelectedRows.Count <> 0 Then
            'enable all controls...
            ActionsToolStripMenuItem.Enabled = True
            ' Not binds tighter than Or, so this reads (Not bIFBBProMode) Or bNPCAdminMode. Adding
            ' is blocked only in pro mode without admin: pro=True with admin=False gives False,
            ' and pro=True with admin=True gives True.
            If Not bIFBBProMode Or bNPCAdminMode Then
                btnAddToolbar.Enabled = True
                btnAddContext.Enabled = True
                AddToolStripMenuItem.Enabled = True
            Else
                btnAddToolbar.Enabled = False
                btnAddContext.Enabled = False
                AddToolStripMenuItem.Enabled = False
            End If

            ' Edit and remove need both RecordStatus "1" and the same mode rule as adding. The
            ' cell value is compared as text, so a numeric 1 matches via ToString. For example,
            ' status "2" keeps both commands disabled even for an admin.
            If gridClasses.SelectedRows(0).Cells("RecordStatus").Value.ToString = "1" And (Not bIFBBProMode Or bNPCAdminMode) Then
                btnEditToolbar.Enabled = True
                btnEditContext.Enabled = True
                EditToolStripMenuItem.Enabled = True
                btnDeleteToolbar.Enabled = True
                btnDeleteContext.Enabled = True
                DeleteToolStripMenuItem.Enabled = True
            Else
                btnEditToolbar.Enabled = False
                btnEditContext.Enabled = False
                EditToolStripMenuItem.Enabled = False
                btnDeleteToolbar.Enabled = False
                btnDeleteContext.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
            End If
            ' The add caption never names the selected class, although AddObject passes that row's
            ' group and name to the class dialog.
            btnAddToolbar.Text = "Add Class..."
            btnAddToolbar.ToolTipText = "Add Class..."
            btnAddContext.Text = "Add Class..."
            btnAddContext.ToolTipText = ""
            AddToolStripMenuItem.Text = "Add Class..."
            AddToolStripMenuItem.ToolTipText = ""

            With gridClasses.SelectedRows(0)
                ' Captions are rewritten even when edit and remove were just disabled. For
                ' example, ClassGroup "Men" and ClassName "Open" give "Edit Class 'Men -
                ' Open'...".
                btnEditToolbar.Text = "Edit Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'..."
                btnEditToolbar.ToolTipText = "Edit Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'..."
                btnEditContext.Text = "Edit Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'..."
                btnEditContext.ToolTipText = ""
                EditToolStripMenuItem.Text = "Edit Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'..."
                EditToolStripMenuItem.ToolTipText = ""

                btnDeleteToolbar.Text = "Remove Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'"
                btnDeleteToolbar.ToolTipText = "Remove Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'"
                btnDeleteContext.Text = "Remove Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'"
                btnDeleteContext.ToolTipText = ""
                DeleteToolStripMenuItem.Text = "Remove Class '" & .Cells("ClassGroup").Value.ToString & " - " & .Cells("ClassName").Value.ToString & "'"
                DeleteToolStripMenuItem.ToolTipText = ""
            End With
        Else
            'disable all controls...
            btnAddToolbar.Enabled = False
            ' With no class selected, all nine commands are disabled, so a class cannot be added
            ' until a row is selected.
            btnAddContext.Enabled = False
            AddToolStripMenuItem.Enabled = False
            btnEditToolbar.Enabled = False
            btnEditContext.Enabled = False
            EditToolStripMenuItem.Enabled = False
            btnDeleteToolbar.Enabled = False
            btnDeleteContext.Enabled = False
            DeleteToolStripMenuItem.Enabled = False

            'reset text to defaults
            btnAddToolbar.Text = "Add Class..."
            btnAddToolbar.ToolTipText = "Add Class..."
            btnAddContext.Text = "Add Class..."
            btnAddContext.ToolTipText = ""
            AddToolStripMenuItem.Text = "Add Class..."
            AddToolStripMenuItem.ToolTipText = ""
            btnEditToolbar.Text = "Edit Class..."
            btnEditToolbar.ToolTipText = "Edit Class..."
            btnEditContext.Text = "Edit Class..."
            btnEditContext.ToolTipText = ""
            EditToolStripMenuItem.Text = "Edit Class..."
            EditToolStripMenuItem.ToolTipText = ""
            btnDeleteToolbar.Text = "Remove Class"
            btnDeleteToolbar.ToolTipText = "Remove Class"
            btnDeleteContext.Text = "Remove Class"
            btnDeleteContext.ToolTipText = ""
            DeleteToolStripMenuItem.Text = "Remove Class"
            DeleteToolStripMenuItem.ToolTipText = ""
        End If
        ' This is the same final-score refresh as in the athlete and registration handlers,
        ' applied only in pro mode.
        If bIFBBProMode Then
            If HasProFinals() Then
                btnEnterFinalScores.Enabled = True
                EnterFinalScoresToolStripMenuItem.Enabled = True
            Else
                btnEnterFinalScores.Enabled = False
                EnterFinalScoresToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the registration selection changes. With a row selected, it enables every command
    ''' with no mode checks and names the registration in the edit and remove captions. Otherwise it
    ''' disables them and restores generic captions, then runs the final-score check.
    ''' </summary>
    Private Sub gridRegistrations_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridRegistrations.SelectionChanged
        If gridRegistrations.SelectedRows.Count <> 0 Then
            'enable all controls...
            ActionsToolStripMenuItem.Enabled = True
            ' No pro/admin gating is applied here, so registration commands stay available in pro
            ' mode, unlike class commands.
            btnAddToolbar.Enabled = True
            btnAddContext.Enabled = True
            AddToolStripMenuItem.Enabled = True
            btnEditToolbar.Enabled = True
            btnEditContext.Enabled = True
            EditToolStripMenuItem.Enabled = True
            btnDeleteToolbar.Enabled = True
            btnDeleteContext.Enabled = True
            DeleteToolStripMenuItem.Enabled = True

            ' The add caption stays generic because a new registration is not tied to the selected
            ' one.
            btnAddToolbar.Text = "Add Registration..."
            btnAddToolbar.ToolTipText = "Add Registration..."
            btnAddContext.Text = "Add Registration..."
            btnAddContext.ToolTipText = ""
            AddToolStripMenuItem.Text = "Add Registration..."
            AddToolStripMenuItem.ToolTipText = ""

            With gridRegistrations.SelectedRows(0)
                ' Unlike the athlete captions, these cells are not trimmed, so padding in the data
                ' shows in the caption. For example, number 12, Full_Name "Ann Lee" and CPA_Class
                ' "Open" give "Edit Registration '#12 Ann Lee: Open'...".
                btnEditToolbar.Text = "Edit Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'..."
                btnEditToolbar.ToolTipText = "Edit Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'..."
                btnEditContext.Text = "Edit Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'..."
                btnEditContext.ToolTipText = ""
                EditToolStripMenuItem.Text = "Edit Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'..."
                EditToolStripMenuItem.ToolTipText = ""

                btnDeleteToolbar.Text = "Remove Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'"
                btnDeleteToolbar.ToolTipText = "Remove Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'"
                btnDeleteContext.Text = "Remove Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'"
                btnDeleteContext.ToolTipText = ""
                DeleteToolStripMenuItem.Text = "Remove Registration '#" & .Cells("CPA_Athlete_Number").Value.ToString & " " & .Cells("Full_Name").Value.ToString & ": " & .Cells("CPA_Class").Value.ToString & "'"
                DeleteToolStripMenuItem.ToolTipText = ""
            End With
        Else
            'disable all controls...
            btnAddToolbar.Enabled = False
            ' This no-selection branch mirrors the other two grids: disable the nine commands and
            ' fall back to generic registration captions.
            btnAddContext.Enabled = False
            AddToolStripMenuItem.Enabled = False
            btnEditToolbar.Enabled = False
            btnEditContext.Enabled = False
            EditToolStripMenuItem.Enabled = False
            btnDeleteToolbar.Enabled = False
            btnDeleteContext.Enabled = False
            DeleteToolStripMenuItem.Enabled = False

            'reset text to defaults
            btnAddToolbar.Text = "Add Registration..."
            btnAddToolbar.ToolTipText = "Add Registration..."
            btnAddContext.Text = "Add Registration..."
            btnAddContext.ToolTipText = ""
            AddToolStripMenuItem.Text = "Add Registration..."
            AddToolStripMenuItem.ToolTipText = ""
            btnEditToolbar.Text = "Edit Registration..."
            btnEditToolbar.ToolTipText = "Edit Registration..."
            btnEditContext.Text = "Edit Registration..."
            btnEditContext.ToolTipText = ""
            EditToolStripMenuItem.Text = "Edit Registration..."
            EditToolStripMenuItem.ToolTipText = ""
            btnDeleteToolbar.Text = "Remove Registration"
            btnDeleteToolbar.ToolTipText = "Remove Registration"
            btnDeleteContext.Text = "Remove Registration"
            btnDeleteContext.ToolTipText = ""
            DeleteToolStripMenuItem.Text = "Remove Registration"
            DeleteToolStripMenuItem.ToolTipText = ""
        End If
        ' The final-score refresh repeats here so that switching to the registrations list keeps
        ' those commands current too.
        If bIFBBProMode Then
            If HasProFinals() Then
                btnEnterFinalScores.Enabled = True
                EnterFinalScoresToolStripMenuItem.Enabled = True
            Else
                btnEnterFinalScores.Enabled = False
                EnterFinalScoresToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' The menu, toolbar and context add commands all funnel into AddObject, so the pro-mode
    ''' warning and the key dispatch apply the same way to each.
    ''' </summary>
    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        AddObject()
    End Sub
    Private Sub btnAddToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToolbar.Click
        AddObject()
    End Sub
    Private Sub btnAddContext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddContext.Click
        AddObject()
    End Sub
    ''' <summary>
    ''' Shared add action. In pro mode without admin, it first asks for confirmation. It then opens
    ''' the dialog matching strActiveMenuItemKey, sized and laid out from the event settings and
    ''' mode flags, and seeded from the selected grid row where one exists. Both dialogs are shown
    ''' modally, so the code after ShowDialog runs once they close.
    ''' </summary>
    Private Sub AddObject()
        ' bOk starts True so that outside pro mode, or with admin, the dispatch runs without
        ' asking.
        Dim bOk As Boolean = True
        ' Only a Yes result from the warning dialog proceeds. No, Cancel or closing the window
        ' leaves bOk False, and nothing is opened.
        If bIFBBProMode And Not bNPCAdminMode Then
            bOk = False
            Dim frmWarning As New frmProDataEditWarning
            With frmWarning
                .StartPosition = FormStartPosition.CenterParent
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                    bOk = True
                End If
            End With
            frmWarning.Dispose()
        End If
        If bOk Then
            Select Case strActiveMenuItemKey
                Case "ATHLETES"
                    ' Adds a registration for the athlete selected in the athletes list, flagging
                    ' the dialog as opened from athletes.
                    Dim frmReg As New frmRegistration
                    With frmReg
                        'NPC event: don't display the heights group-box...
                        If slEventSettings("InternationalEvent") = "Y" Or bNPCAdminMode Then
                            .lblCountry.Visible = True
                            .cbCountry.Visible = True
                            .Height = 580
                            ' The height group box is shown only when both pro and admin flags are
                            ' set, an athlete row is selected and ProAthleteHeight returns True for
                            ' its number. The dialog grows by the box's height, for example 580 + 60 =
                            ' 640.
                            If bIFBBProMode And bNPCAdminMode AndAlso gridAthletes.SelectedRows.Count > 0 Then
                                If ProAthleteHeight(gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) Then
                                    .Height = .Height + .gbHeight.Height
                                    .gbHeight.Visible = True
                                End If
                            End If
                        Else
                            ' The national layout hides the country fields, shrinks GroupBox2 by
                            ' 46 and starts from height 535 before any height box is added.
                            .lblCountry.Visible = False
                            .cbCountry.Visible = False
                            .GroupBox2.Height = .GroupBox2.Height - 46
                            'don't display the heights group in national/veteran mode...
                            .Height = 535
                            If bIFBBProMode And bNPCAdminMode AndAlso gridAthletes.SelectedRows.Count > 0 Then
                                If ProAthleteHeight(gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) Then
                                    .Height = .Height + .gbHeight.Height
                                    .gbHeight.Visible = True
                                End If
                            End If
                            ' The notes label and box take the Y positions of the hidden country
                            ' label and combo, closing the gap they leave. X is kept.
                            .lblNotes.Location = New System.Drawing.Point(.lblNotes.Location.X, .lblCountry.Location.Y)
                            .txtNotes.Location = New System.Drawing.Point(.txtNotes.Location.X, .cbCountry.Location.Y)
                        End If
                        .StartPosition = FormStartPosition.CenterParent
                        .bFromAthletes = True
                        ' The athlete number is passed only when a row is selected. Otherwise
                        ' strFromAthleteNumber keeps the dialog's default.
                        If gridAthletes.SelectedRows.Count > 0 Then
                            .strFromAthleteNumber = gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString
                        End If
                        ' This is reset before the dialog so that a True left over from an earlier
                        ' add cannot move focus.
                        bRegFromAthletes = False
                        .ShowDialog(Me)
                        If bRegFromAthletes Then
                            gridRegistrations.Focus()
                        End If
                        ' Restores the default cursor once the modal dialog has closed.
                        Cursor.Current = Cursors.Default
                    End With
                    frmReg.Dispose()
                Case "CLASSES"
                    ' The selected row's ClassGroup and ClassName are handed over as strCategory
                    ' and strInsertAfter. With no row selected, both keep the dialog's defaults.
                    Dim frmClass As New frmClass
                    With frmClass
                        If gridClasses.SelectedRows.Count > 0 Then
                            .strCategory = gridClasses.SelectedRows(0).Cells("ClassGroup").Value.ToString
                            .strInsertAfter = gridClasses.SelectedRows(0).Cells("ClassName").Value.ToString
                        End If
                        .StartPosition = FormStartPosition.CenterParent
                        .ShowDialog(Me)
                    End With
                    frmClass.Dispose()
                Case "REGISTRATIONS"
                    'add a registration for a selected athlete...
                    Dim frmReg As New frmRegistration
                    With frmReg
                        'NPC event: don't display the heights group-box...
                        If slEventSettings("InternationalEvent") = "Y" Or bNPCAdminMode Then
                            .lblCountry.Visible = True
                            .cbCountry.Visible = True
                            .Height = 580
                            If bIFBBProMode And bNPCAdminMode AndAlso gridRegistrations.SelectedRows.Count > 0 Then
                                If ProAthleteHeight(gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) Then
                                    .Height = .Height + .gbHeight.Height
                                    .gbHeight.Visible = True
                                End If
                            End If
                        Else
                            .lblCountry.Visible = False
                            .cbCountry.Visible = False
                            ' In the national layout, height is derived from the combo instead of
                            ' fixed. For example, a combo height of 21 gives 565 - 26 = 539.
                            .Height = 565 - (.cbCountry.Height + 5)
                            'don't display the heights group in national/veteran mode...
                            If bIFBBProMode And bNPCAdminMode AndAlso gridRegistrations.SelectedRows.Count > 0 Then
                                If ProAthleteHeight(gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString) Then
                                    .Height = .Height + .gbHeight.Height
                                    .gbHeight.Visible = True
                                End If
                            End If
                            ' GroupBox2 shrinks by the combo height plus 25, which is 46 for a
                            ' 21-pixel combo, matching the fixed 46 used in the athletes case.
                            .GroupBox2.Height = .GroupBox2.Height - (.cbCountry.Height + 25)
                            .lblNotes.Location = New System.Drawing.Point(.lblNotes.Location.X, .lblCountry.Location.Y)
                            .txtNotes.Location = New System.Drawing.Point(.txtNotes.Location.X, .cbCountry.Location.Y)
                        End If

                        ' The dialog is centred on this form and shown modally, with this form as
                        ' its owner.
                        .StartPosition = FormStartPosition.CenterParent
                        .ShowDialog(Me)
                        Cursor.Current = Cursors.Default
                    End With
                    frmReg.Dispose()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The menu, toolbar and context edit commands all call EditObject, so they act identically.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        EditObject()
    End Sub
    Private Sub btnEditToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditToolbar.Click
        EditObject()
    End Sub
    Private Sub btnEditContext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditContext.Click
        EditObject()
    End Sub
End Class
