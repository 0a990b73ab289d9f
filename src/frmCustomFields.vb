''' <summary>
''' Builds one checkbox per entry of slCustomFields, ticking those already in
''' slCustomFieldsIncluded, and sizes and centres itself over frmParent on load. Set Included Fields
''' rebuilds slCustomFieldsIncluded from the ticked boxes and rewrites two labels on frmParent, so
''' frmParent must be assigned before the form is shown. Cancel closes without changing the list.
''' </summary>
Public Class frmCustomFields
    Public frmParent As frmCreateDocuments = Nothing

    Private Sub frmCustomFields_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim tnPos As Integer = 20
        Dim dctElement As DictionaryEntry = Nothing
        Dim cbxElement As CheckBox = Nothing
        Dim tsFieldName As String = ""

        ' Boxes stack down from y=20, each one placed directly below the previous box's height.
        For Each dctElement In slCustomFields
            cbxElement = New CheckBox
            With cbxElement
                .Name = Trim(dctElement.Key).ToUpper
                .AutoSize = True
                .Text = Trim(dctElement.Value).Replace(vbCr, "").Replace(vbLf, "")

                ' Matches on the untrimmed key, while the checkbox name is trimmed and
                ' upper-cased.
                If slCustomFieldsIncluded.ContainsKey(dctElement.Key) Then
                    .Checked = True
                Else
                    .Checked = False
                End If

            End With
            gbCheckboxes.Controls.Add(cbxElement)
            cbxElement.Location = New Point(20, tnPos)
            tnPos = tnPos + cbxElement.Height
            tsFieldName = Trim(dctElement.Key).ToUpper
        Next

        ' Grows the form by the last box's Y minus 10, so the group box, anchored top and bottom,
        ' stretches to show every box.
        Me.Height = Me.Height + (gbCheckboxes.Controls.Item(tsFieldName).Location.Y - 10)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        Try
            ' Any failure here, such as frmParent being Nothing, leaves the default location.
            Me.Location = New Point(frmParent.Location.X + ((frmParent.Width / 2) - (Me.Width / 2)), frmParent.Location.Y + ((frmParent.Height / 2) - (Me.Height / 2)))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSetFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFields.Click
        Dim dctElement As DictionaryEntry = Nothing
        ' Rebuilt from scratch, so unticked fields drop out.
        slCustomFieldsIncluded = New SortedList

        For Each dctElement In slCustomFields
            Try
                ' The name lookup ignores case, and a failed lookup is caught and skips the field.
                If CType(gbCheckboxes.Controls.Item(dctElement.Key), CheckBox).Checked Then
                    slCustomFieldsIncluded.Add(dctElement.Key, dctElement.Value)
                End If
            Catch ex As Exception
            End Try
        Next

        ' With 2 of 3 ticked this gives "(2/3 Custom Fields)", where the plural follows the total
        ' count.
        frmParent.lblCustomFieldsIncluded.Text = "(" & slCustomFieldsIncluded.Count & "/" & slCustomFields.Count & " Custom Field" & IIf(slCustomFields.Count = 1, "", "s") & ")"
        If slCustomFieldsIncluded.Count > 0 Then
            frmParent.lblCompetitorList.Text = "- Competitor Bio Sheet"
        Else
            ' The doubled ampersand shows as a single "&" in the label.
            frmParent.lblCompetitorList.Text = "- Competitor List && Schedule"
        End If

        Me.Close()
    End Sub
End Class
