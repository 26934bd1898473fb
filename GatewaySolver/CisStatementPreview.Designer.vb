Imports System.Drawing
Imports System.Windows.Forms

Partial Friend Class CisStatementPreview
	Inherits Form

	Private ReadOnly pageImage As New PictureBox() With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.DimGray, .AccessibleName = "A4 statement page preview", .TabStop = False}
	Private ReadOnly previousButton As New Button() With {.Text = "&Previous page", .AutoSize = True, .TabIndex = 0}
	Private ReadOnly nextButton As New Button() With {.Text = "&Next page", .AutoSize = True, .TabIndex = 1}
	Private ReadOnly currentPage As New Label() With {.AutoSize = True, .Margin = New Padding(12, 8, 12, 4), .AccessibleName = "Current preview page"}

	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing AndAlso pageImage.Image IsNot Nothing Then
			pageImage.Image.Dispose()
			pageImage.Image = Nothing
		End If
		MyBase.Dispose(disposing)
	End Sub
End Class
