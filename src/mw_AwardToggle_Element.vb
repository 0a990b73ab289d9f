Public Class mw_AwardToggle_Element

    ''' <summary>
    ''' The container row; its colControlNames and pnMain are what the All buttons and the focus
    ''' moves use. When it is Nothing, those buttons and the posing drop-down close do nothing.
    ''' </summary>
    Public objParent As mw_AwardToggle = Nothing
    ''' <summary>
    ''' Set by any award radio button's CheckedChanged and cleared at the end of InitializeElement,
    ''' so it reflects only edits made after layout.
    ''' </summary>
    Public bChanged As Boolean = False
    ''' <summary>
    ''' The posing counterpart of bChanged, set by any text change in cbPosing and cleared by
    ''' InitializeElement in the same way.
    ''' </summary>
    Public bPosingChanged As Boolean = False
    ''' <summary>
    ''' Read only inside InitializeElement: it shows the POSING heading on group rows and the posing
    ''' drop-down on class rows. Changing it later has no effect until InitializeElement runs again.
    ''' </summary>
    Public bIFBBProMode As Boolean = False
    Private bTitleAwardsShifted As Boolean = False

    ''' <summary>
    ''' Chooses which of the four layouts InitializeElement applies to the row.
    ''' </summary>
    Public Enum mw_AwardToggle_ElementType
        AwardToggle = 1
        AwardGroup = 2
        AwardTitle = 3
        AwardSpacer = 4
    End Enum

    ''' <summary>
    ''' Defaults to a group row; it must be set before Load, because the layout is chosen from it
    ''' only then.
    ''' </summary>
    Public mwElementType As mw_AwardToggle_ElementType = mw_AwardToggle_ElementType.AwardGroup
    ''' <summary>
    ''' Only class rows use it: True gives a plain window-coloured row, False gives
    ''' colTableAlternatingRow.
    ''' </summary>
    Public bOddRow As Boolean = False

    ''' <summary>
    ''' Shown only on group rows; strClass and strClassCount are used only on class rows.
    ''' </summary>
    Public strCategory As String = ""
    Public strClass As String = ""
    Public strClassCount As String = ""

    ''' <summary>
    ''' Layout runs once on Load, so the type, texts and flags above must already be set when the
    ''' control is first shown.
    ''' </summary>
    Private Sub mw_AwardToggle_Element_Load(sender As Object, e As EventArgs) Handles Me.Load

        InitializeElement()

    End Sub

    ''' <summary>
    ''' Shows or hides and recolours the controls for the row type, then clears both change flags.
    ''' Any check or text change raised earlier, including one that set a starting selection, is
    ''' forgotten.
    ''' </summary>
    Public Sub InitializeElement()

        Dim slCatGroupOrder As New SortedList
        With slCatGroupOrder
            .Add("WOMEN'S FITNESS", "WOMEN'S FITNESS")
            .Add("MEN'S BODYBUILDING", "MEN'S BODYBUILDING")
            .Add("MEN'S 212 BODYBUILDING", "MEN'S 212 BODYBUILDING")
            .Add("MEN'S CLASSIC PHYSIQUE", "MEN'S CLASSIC PHYSIQUE")
            .Add("MEN'S WHEELCHAIR", "MEN'S WHEELCHAIR")
            .Add("WOMEN'S BODYBUILDING", "WOMEN'S BODYBUILDING")
            .Add("WOMEN'S PHYSIQUE", "WOMEN'S PHYSIQUE")
        End With

        Select Case mwElementType

            Case mw_AwardToggle_ElementType.AwardTitle

                With Me

                    .BackColor = Color.FromKnownColor(KnownColor.WindowText)
                    .pnLeft.BackColor = Color.FromKnownColor(KnownColor.WindowText)

                    .lblCategory.Visible = False
                    .lblClass.Visible = False

                    .pnRight.BackColor = Color.FromKnownColor(KnownColor.WindowText)

                    .rb3.Visible = False
                    .rb5.Visible = False
                    .rb6.Visible = False

                    .lblTitleAwards.Visible = False

                    .lblPosing.Visible = False
                    .cbPosing.Visible = False

                    ' Only the title row gets the All buttons; they are brought above the hidden
                    ' radio buttons that share the right panel.
                    .btnAll3.Visible = True
                    .btnAll3.BringToFront()
                    .btnAll5.Visible = True
                    .btnAll5.BringToFront()
                    .btnAll6.Visible = True
                    .btnAll6.BringToFront()

                End With

            ' A spacer row hides every label and input and keeps only its background colours.
            Case mw_AwardToggle_ElementType.AwardSpacer

                With Me

                    .BackColor = Color.FromKnownColor(KnownColor.WindowText)
                    .pnLeft.BackColor = Color.FromKnownColor(KnownColor.Window)
                    .lblCategory.Visible = False
                    .lblClass.Visible = False

                    .pnRight.BackColor = Color.FromKnownColor(KnownColor.Window)

                    .lblPosing.Visible = False
                    .cbPosing.Visible = False

                    .rb3.Visible = False
                    .rb5.Visible = False
                    .rb6.Visible = False
                    .lblTitleAwards.Visible = False

                End With

            Case mw_AwardToggle_ElementType.AwardGroup

                With Me

                    .BackColor = Color.FromKnownColor(KnownColor.WindowText)
                    .pnLeft.BackColor = Color.FromKnownColor(KnownColor.ControlDark)
                    .lblCategory.Text = strCategory
                    .lblCategory.Visible = True
                    .lblCategory.BringToFront()

                    .lblClass.Visible = False

                    .pnRight.BackColor = Color.FromKnownColor(KnownColor.ControlDark)

                    .rb3.Visible = False
                    .rb5.Visible = False
                    .rb6.Visible = False

                    .lblTitleAwards.ForeColor = Color.Black
                    ' The heading text is upper-cased in place, so "Awards" becomes "AWARDS".
                    .lblTitleAwards.Text = .lblTitleAwards.Text.ToUpper
                    .lblTitleAwards.Visible = True
                    .lblTitleAwards.BringToFront()
                    ' The shift is relative to the label's current position, so it is applied
                    ' only on the first call of InitializeElement on a group row.
                    If Not bTitleAwardsShifted Then
                        .lblTitleAwards.Location = New Point(.lblTitleAwards.Location.X + 5, .lblTitleAwards.Location.Y)
                        bTitleAwardsShifted = True
                    End If

                    If bIFBBProMode = True Then
                        Me.lblPosing.Visible = True
                        Me.lblPosing.BringToFront()
                    Else
                        Me.lblPosing.Visible = False
                    End If

                    .cbPosing.Visible = False

                End With

            ' A class row shows the three award radio buttons. Because they share one panel, at
            ' most one of them can be checked.
            Case mw_AwardToggle_ElementType.AwardToggle

                With Me

                    .BackColor = ColorTranslator.FromHtml("#a0a0a0")

                    If Me.bOddRow = True Then
                        .pnLeft.BackColor = Color.FromKnownColor(KnownColor.Window)
                    Else
                        .pnLeft.BackColor = colTableAlternatingRow
                    End If

                    .lblCategory.Visible = False
                    ' Val reads the count text. For example, strClass "Open" with strClassCount
                    ' "12" gives "Open (12)", while an empty or non-numeric count gives 0 and
                    ' shows just "Open".
                    .lblClass.Text = strClass & IIf(CInt(Val(strClassCount)) > 0, " (" & strClassCount & ")", "")
                    .lblClass.Visible = True
                    .lblClass.BringToFront()

                    If Me.bOddRow = True Then
                        .pnRight.BackColor = Color.FromKnownColor(KnownColor.Window)
                    Else
                        .pnRight.BackColor = colTableAlternatingRow
                    End If

                    .rb3.Visible = True
                    .rb5.Visible = True
                    .rb6.Visible = True

                    .lblTitleAwards.Visible = False

                    .lblPosing.Visible = False
                    ' The posing drop-down is offered only in pro mode. Its label stays hidden
                    ' here because the group row above carries the POSING heading.
                    If Me.bIFBBProMode = True Then
                        .cbPosing.Visible = True
                    Else
                        .cbPosing.Visible = False
                    End If

                End With

        End Select

        Me.bChanged = False
        Me.bPosingChanged = False

    End Sub

    ''' <summary>
    ''' Checking one radio button also unchecks the other, and both raise this kind of event, so
    ''' either side of a switch marks the row changed.
    ''' </summary>
    Private Sub rb3_CheckedChanged(sender As Object, e As EventArgs) Handles rb3.CheckedChanged

        Me.bChanged = True

    End Sub

    Private Sub rb5_CheckedChanged(sender As Object, e As EventArgs) Handles rb5.CheckedChanged

        Me.bChanged = True

    End Sub

    Private Sub rb6_CheckedChanged(sender As Object, e As EventArgs) Handles rb6.CheckedChanged

        Me.bChanged = True

    End Sub

    ''' <summary>
    ''' Checks the 3 button on every class row listed by the parent, skipping other row types. A row
    ''' whose 3 button was already checked raises no event, so its bChanged is left alone.
    ''' </summary>
    Private Sub btnAll3_Click(sender As Object, e As EventArgs) Handles btnAll3.Click

        If Me.objParent IsNot Nothing Then

            Try

                Dim oControl As mw_AwardToggle_Element = Nothing

                For Each strItem As String In Me.objParent.colControlNames

                    ' The lookup is by the trimmed name. A missing name gives Nothing, which then
                    ' throws on the next line, and the empty Catch ends the whole loop, leaving
                    ' later rows unchanged.
                    oControl = CType(Me.objParent.pnMain.Controls.Item(Trim(strItem)), mw_AwardToggle_Element)

                    If oControl.mwElementType = mw_AwardToggle_ElementType.AwardToggle Then
                        oControl.rb3.Checked = True
                    End If

                Next

            Catch ex As Exception

            End Try

            ' Focus moves to the parent panel after the bulk change. A failure here is ignored.
            Try
                Me.objParent.pnMain.Focus()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same as btnAll3_Click, but for the 5 button.
    ''' </summary>
    Private Sub btnAll5_Click(sender As Object, e As EventArgs) Handles btnAll5.Click

        If Me.objParent IsNot Nothing Then

            Try

                Dim oControl As mw_AwardToggle_Element = Nothing

                For Each strItem As String In Me.objParent.colControlNames

                    oControl = CType(Me.objParent.pnMain.Controls.Item(Trim(strItem)), mw_AwardToggle_Element)

                    If oControl.mwElementType = mw_AwardToggle_ElementType.AwardToggle Then
                        oControl.rb5.Checked = True
                    End If

                Next

            Catch ex As Exception

            End Try

            Try
                Me.objParent.pnMain.Focus()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same as btnAll3_Click, but for the 6 button.
    ''' </summary>
    Private Sub btnAll6_Click(sender As Object, e As EventArgs) Handles btnAll6.Click

        If Me.objParent IsNot Nothing Then

            Try

                Dim oControl As mw_AwardToggle_Element = Nothing

                For Each strItem As String In Me.objParent.colControlNames

                    oControl = CType(Me.objParent.pnMain.Controls.Item(Trim(strItem)), mw_AwardToggle_Element)

                    If oControl.mwElementType = mw_AwardToggle_ElementType.AwardToggle Then
                        oControl.rb6.Checked = True
                    End If

                Next

            Catch ex As Exception

            End Try

            Try
                Me.objParent.pnMain.Focus()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Moving focus off the closed combo box stops arrow keys and the mouse wheel from changing its
    ''' selection afterwards.
    ''' </summary>
    Private Sub cbPosing_DropDownClosed(sender As Object, e As EventArgs) Handles cbPosing.DropDownClosed

        If Me.objParent IsNot Nothing Then
            Try
                Me.objParent.pnMain.Focus()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The combo box is a drop-down list, so its text changes only when the selected item changes,
    ''' whether by the user or by code. Mono raises no TextChanged for a drop-down list, so a new
    ''' selection sets the flag too.
    ''' </summary>
    Private Sub cbPosing_TextChanged(sender As Object, e As EventArgs) Handles cbPosing.TextChanged, cbPosing.SelectedIndexChanged

        Me.bPosingChanged = True

    End Sub

End Class
