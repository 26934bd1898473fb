Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

''' <summary>
''' A dialog that shows one rendered page at a time, scaled by the picture box. Pages come from
''' RenderPreviewPage, and paging forward is only offered once the current page reports more pages.
''' </summary>
Friend Class CisStatementPreview

	Private ReadOnly document As CisStatementDocument
	''' <summary>
	''' The zero-based page currently shown.
	''' </summary>
	Private index As Integer

	Public Sub New(statementDocument As CisStatementDocument)
		document = statementDocument
		Name = "CisStatementPrintPreview"
		Text = "CIS statement print preview"
		Font = SystemFonts.MessageBoxFont
		StartPosition = FormStartPosition.CenterParent
		MinimumSize = New Size(490, 430)
		ClientSize = New Size(780, 730)
		Dim closeButton As New Button() With {.Text = "&Close", .DialogResult = DialogResult.Cancel, .AutoSize = True, .TabIndex = 2}
		Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .AutoSize = True, .Padding = New Padding(6)}
		buttons.Controls.AddRange(New Control() {previousButton, nextButton, currentPage, closeButton})
		Controls.Add(pageImage)
		Controls.Add(buttons)
		CancelButton = closeButton
		KeyPreview = True
		AddHandler previousButton.Click, Sub() ShowPage(index - 1)
		' Next is enabled only when the shown page had more pages, so the index requested here is
		' always one RenderPreviewPage already knows.
		AddHandler nextButton.Click, Sub() ShowPage(index + 1)
		' KeyPreview lets PageDown and PageUp reach the form first, and they act only when the
		' matching button is enabled.
		AddHandler KeyDown, Sub(sender, e)
			If e.KeyCode = Keys.Next AndAlso nextButton.Enabled Then
				nextButton.PerformClick()
				e.SuppressKeyPress = True
			ElseIf e.KeyCode = Keys.Prior AndAlso previousButton.Enabled Then
				previousButton.PerformClick()
				e.SuppressKeyPress = True
			End If
		End Sub
		ShowPage(0)
	End Sub

	Private Sub ShowPage(number As Integer)
		Dim hasMore As Boolean
		Dim image = document.RenderPreviewPage(number, hasMore)
		Dim previousImage = pageImage.Image
		pageImage.Image = image
		' The old bitmap is disposed only after it is replaced, so the picture box never holds a
		' disposed image.
		previousImage?.Dispose()
		index = number
		currentPage.Text = "A4 · Page " & (number + 1).ToString(CultureInfo.InvariantCulture)
		previousButton.Enabled = number > 0
		nextButton.Enabled = hasMore
	End Sub
End Class
