Imports System.Drawing

''' <summary>
''' Colours result rows by outcome. Color.Empty hands matched rows back to the grid's inherited
''' colours, so ApplyVerification also clears an earlier grey or green marking.
''' </summary>
Module FilingResultAppearance

    Friend Sub ApplyVerification(row As DataGridViewRow, unmatched As Boolean)
        row.DefaultCellStyle.BackColor = If(unmatched, Color.Gray, Color.Empty)
        row.DefaultCellStyle.ForeColor = If(unmatched, Color.Black, Color.Empty)
    End Sub

    Friend Sub ApplyAcceptedImport(row As DataGridViewRow)
        row.DefaultCellStyle.BackColor = Color.Green
        row.DefaultCellStyle.ForeColor = Color.White
    End Sub

End Module
