''' <summary>
''' Lets the user pick the PAYE end-of-year return to prepare and opens its bulk importer modally
''' over this window, which stays open for another choice until Close.
''' </summary>
Public Class PAYE_ModeSelector

    Private Sub btnP35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP35.Click
        Using frmP35 As New P35andP14BulkImporter
            frmP35.ShowDialog(Me)
        End Using
    End Sub

End Class
