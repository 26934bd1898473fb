''' <summary>
''' Makes the whole cell of its row the clickable content area of the check box.
''' </summary>
Friend NotInheritable Class VerificationActionCell
    Inherits DataGridViewCheckBoxCell

    Protected Overrides Function GetContentBounds(graphics As Drawing.Graphics, style As DataGridViewCellStyle, rowIndex As Integer) As Drawing.Rectangle
        ' A negative row index or a detached cell keeps the base bounds. Otherwise the bounds span
        ' the column width and row height from the cell origin, and SharedRow reads the height
        ' without unsharing the row.
        If rowIndex < 0 OrElse DataGridView Is Nothing OrElse OwningColumn Is Nothing Then
            Return MyBase.GetContentBounds(graphics, style, rowIndex)
        End If
        Return New Drawing.Rectangle(0, 0, OwningColumn.Width, DataGridView.Rows.SharedRow(rowIndex).Height)
    End Function
End Class
