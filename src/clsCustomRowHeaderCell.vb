Public Class clsCustomRowHeaderCell
    Inherits DataGridViewRowHeaderCell

    Protected Overrides Function GetPreferredSize(ByVal graphics As Graphics, ByVal cellStyle As DataGridViewCellStyle, ByVal rowIndex As Integer, ByVal constraintSize As Size) As Size

        '' Return The original size of the cell
        Dim originalSize As Size
        originalSize = MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)

        '' Retrieve the value of the cell that would be displayed by the control
        '' Formatting is applied
        Dim value As String
        value = [String].Format("{0}", Me.DataGridView.Rows(rowIndex).HeaderCell.FormattedValue)

        '' Measure the string This is All in pixels
        Dim measuredStringSize As Size
        measuredStringSize = TextRenderer.MeasureText(value, cellStyle.Font)

        '' Determine the total width of the Cell
        Dim padding As Padding
        padding = cellStyle.Padding

        '' Calculate and return the preferred size of the cell
        Return New Size(measuredStringSize.Width + padding.Left + padding.Right, originalSize.Height)

    End Function

    Protected Overrides Sub Paint(ByVal graphics As Graphics,
                                  ByVal clipBounds As Rectangle,
                                  ByVal cellBounds As Rectangle,
                                  ByVal rowIndex As Integer,
                                  ByVal cellState As DataGridViewElementStates,
                                  ByVal value As Object,
                                  ByVal formattedValue As Object,
                                  ByVal errorText As String,
                                  ByVal cellStyle As DataGridViewCellStyle,
                                  ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                  ByVal paintParts As DataGridViewPaintParts)

        '' Paint The Cell This is where the text is Drawn
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex,
                     cellState, value, formattedValue, errorText,
                     cellStyle, advancedBorderStyle,
                     (DataGridViewPaintParts.Background))

        '' Paint the borders
        MyBase.PaintBorder(graphics, clipBounds,
                           cellBounds, cellStyle, advancedBorderStyle)

        '' Draw the text
        TextRenderer.DrawText(graphics, [String].Format("{0}", formattedValue), cellStyle.Font,
                              cellBounds, cellStyle.ForeColor)

    End Sub

End Class
