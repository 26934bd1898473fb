Imports System.IO
Imports System.Globalization
Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' Lays out each statement in the batch as one or more pages. The cursor fields below carry the
''' position from one OnPrintPage call to the next, and the preview reuses the same drawing code by
''' restoring a remembered cursor before each page.
''' </summary>
Friend Class CisStatementDocument
	Inherits PrintDocument

	Private ReadOnly batch As CisStatementBatch
	''' <summary>
	''' The cursor is the statement being printed, its next unprinted row, and that statement's own
	''' page count, which restarts at 1 for every statement.
	''' </summary>
	Private statementIndex As Integer
	Private lineIndex As Integer
	Private pageNumber As Integer
	''' <summary>
	''' Wrapped rows of the current statement. Nothing means they are rebuilt on the next page.
	''' </summary>
	Private lines As List(Of PrintLine)
	''' <summary>
	''' Holds the cursor at the start of each preview page found so far. A page's start is only
	''' known once the page before it has been rendered, so pages are discovered in order from this
	''' first entry.
	''' </summary>
	Private ReadOnly previewPositions As New List(Of PreviewPosition) From {
		New PreviewPosition() With {.Page = 1}
	}
	''' <summary>
	''' Dates and "C2" amounts are formatted with this culture, so amounts appear in pounds with two
	''' decimals whatever the machine's culture is.
	''' </summary>
	Private Shared ReadOnly Uk As CultureInfo = CultureInfo.GetCultureInfo("en-GB")

	Public Sub New(statements As CisStatementBatch)
		batch = statements
		DocumentName = If(batch.IsGridDraft, "Draft CIS payment and deduction statements", "CIS payment and deduction statements")
		' Margins are in hundredths of an inch, so at 100 dpi they match the 65 and 60 pixel
		' margins used by RenderPreviewPage.
		DefaultPageSettings.Margins = New Margins(65, 65, 60, 60)
	End Sub

	Friend Function RenderPreviewPage(index As Integer, ByRef hasMore As Boolean) As Bitmap
		If index < 0 OrElse index >= previewPositions.Count Then Throw New ArgumentOutOfRangeException("index")
		Dim position = previewPositions(index)
		statementIndex = position.Statement
		lineIndex = position.Line
		pageNumber = position.Page
		' Clearing the rows forces OnPrintPage to rewrap the restored statement from its first row
		' list. The restored line index then points into that list.
		lines = Nothing
		' At 100 dpi, 827 by 1169 pixels is 8.27 by 11.69 inches, which is A4. The margin area is
		' therefore 697 by 1049 pixels.
		Dim bounds As New Rectangle(0, 0, 827, 1169)
		Dim marginBounds As New Rectangle(65, 60, bounds.Width - 130, bounds.Height - 120)
		Dim image As New Bitmap(bounds.Width, bounds.Height)
		Try
			image.SetResolution(100, 100)
			Using graphics0 As Graphics = Graphics.FromImage(image)
				graphics0.Clear(Color.White)
				graphics0.PageUnit = GraphicsUnit.Pixel
				graphics0.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
				Dim pageData As New PrintPageEventArgs(graphics0, marginBounds, bounds, Nothing)
				OnPrintPage(pageData)
				hasMore = pageData.HasMorePages
			End Using
			' Only rendering the last known page adds an entry, so revisiting earlier pages never
			' duplicates positions. After OnPrintPage, the cursor is the start of the next page.
			If hasMore AndAlso index + 1 = previewPositions.Count Then
				previewPositions.Add(New PreviewPosition() With {.Statement = statementIndex, .Line = lineIndex, .Page = pageNumber})
			End If
			Return image
		Catch
			' The caller never receives the bitmap on failure, so it is released here.
			image.Dispose()
			Throw
		End Try
	End Function

	Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
		' Nothing assigned to an Integer is 0, so printing starts at the first statement's first
		' row.
		statementIndex = Nothing
		lineIndex = Nothing
		pageNumber = 1
		lines = Nothing
		MyBase.OnBeginPrint(e)
	End Sub

	Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
		MyBase.OnPrintPage(e)
		If e.Cancel Then Return
		Dim bounds As Rectangle = e.MarginBounds
		' Rejects a margin area below 320 by 220 before any drawing is done.
		If bounds.Width < 320 OrElse bounds.Height < 220 Then Throw New InvalidDataException("The printable area is too small. Select a larger paper size or smaller margins.")
		Dim graphics0 As Graphics = e.Graphics
		' A printer page comes in hundredths of an inch, but Mono's printer output places text in points;
		' drawing the page in points keeps text, rules and layout boxes together. The preview draws in
		' pixels, and Mono hands every printed page the same Graphics, already set to points.
		If graphics0.PageUnit <> GraphicsUnit.Pixel Then
			graphics0.PageUnit = GraphicsUnit.Point
			bounds = Rectangle.Round(New RectangleF(bounds.X * 0.72F, bounds.Y * 0.72F, bounds.Width * 0.72F, bounds.Height * 0.72F))
		End If
		Dim statement = batch.Statements(statementIndex)
		Using title As New Font("Segoe UI", 19, FontStyle.Bold), heading As New Font("Segoe UI", 11, FontStyle.Bold),
		 body As New Font("Segoe UI", 10), footer As New Font("Segoe UI", 9),
		 divider As New Pen(Color.DarkGray)
			Dim right As New StringFormat With {.Alignment = StringAlignment.Far}
			Using right
				Dim left = bounds.Left
				Dim top = bounds.Top
				Dim width = bounds.Width
				' Every row advances by the same step, taken from the taller of the two fonts plus
				' 5, so bold and plain rows line up.
				Dim lineHeight = Math.Max(body.GetHeight(graphics0), heading.GetHeight(graphics0)) + 5
				graphics0.DrawString(If(batch.IsGridDraft, "DRAFT · Current monthly return grid", "Construction Industry Scheme"), footer, Brushes.Black, left, top)
				If batch.Duplicate Then graphics0.DrawString("Duplicate", heading, Brushes.Black, New RectangleF(left, top, width, lineHeight), right)
				top += footer.GetHeight(graphics0) + 5
				Dim headline = "Payment and deduction statement"
				Dim headlineSize = graphics0.MeasureString(headline, title, CInt(width))
				graphics0.DrawString(headline, title, Brushes.Black, New RectangleF(left, top, width, headlineSize.Height + 3))
				top += headlineSize.Height + 4
				graphics0.DrawString("Tax month ending " + batch.MonthEnding.ToString("d MMMM yyyy", Uk), body, Brushes.Black, left, top)
				top += lineHeight
				' Continuation pages repeat the UTR so a loose page can be matched to its
				' subcontractor.
				If pageNumber > 1 Then
					graphics0.DrawString("Continued for subcontractor UTR " + statement.Utr, footer, Brushes.Black, left, top)
					top += lineHeight
				End If
				graphics0.DrawLine(divider, left, top, bounds.Right, top)
				top += 8
				' Rows are built once, on a statement's first page, and kept across its
				' continuation pages so lineIndex stays valid.
				If lines Is Nothing Then
					lines = BuildLines(graphics0, width, statement, heading, body)
				End If
				Dim firstLine = lineIndex
				' Rows must end above the footer text plus a 12-pixel gap.
				Dim footerTop = bounds.Bottom - footer.GetHeight(graphics0) - 12
				While lineIndex < lines.Count
					Dim line = lines(lineIndex)
					Dim gap = If(line.StartSection, 8, 0)
					' A row is deferred to the next page if it would cross footerTop. For example,
					' a section heading with lineHeight 25 at top 990 needs 990+8+25=1023, so it
					' moves on when footerTop is 1020.
					If top + gap + lineHeight > footerTop Then Exit While
					top += gap
					Dim font = If(line.Bold, heading, body)
					' The rule sits 3 pixels above a total row to set it off from the amounts
					' above.
					If line.Total Then graphics0.DrawLine(divider, left, top - 3, bounds.Right, top - 3)
					graphics0.DrawString(line.Text, font, Brushes.Black, left, top)
					' Values are right-aligned across the full width. AddAmount already narrowed
					' the caption so the two cannot overlap.
					If line.Value IsNot Nothing Then graphics0.DrawString(line.Value, font, Brushes.Black, New RectangleF(left, top, width, lineHeight + 3), right)
					top += lineHeight
					lineIndex += 1
				End While
				' If not even one row fits, the page would repeat its header forever, so printing
				' stops with an error.
				If firstLine = lineIndex Then Throw New InvalidDataException("The printer margins leave no space for statement details.")
				Dim footerBounds As New RectangleF(left, bounds.Bottom - footer.GetHeight(graphics0), width, footer.GetHeight(graphics0) + 5)
				graphics0.DrawString("Keep this statement with your CIS records.", footer, Brushes.Black, footerBounds)
				graphics0.DrawString("Page " & pageNumber, footer, Brushes.Black, footerBounds, right)
			End Using
		End Using
		' A finished statement moves the cursor to the next statement's page 1. Otherwise the same
		' statement continues on another page.
		If lineIndex = lines.Count Then
			statementIndex += 1
			lines = Nothing
			lineIndex = 0
			pageNumber = 1
		Else
			pageNumber += 1
		End If
		e.HasMorePages = statementIndex < batch.Statements.Count
	End Sub

	''' <summary>
	''' Flattens a statement into wrapped rows in a fixed order: contractor, subcontractor with one
	''' row per verification number, then the amounts. The final payable row uses the section font
	''' and is marked as the total.
	''' </summary>
	Private Function BuildLines(graphics0 As Graphics, width As Single, statement As CisPaymentStatement, section As Font, body As Font) As List(Of PrintLine)
		Dim output As New List(Of PrintLine) From {New PrintLine() With {.Text = "Contractor", .Bold = True, .StartSection = True}}
		AddText(output, graphics0, width, body, batch.ContractorName)
		AddText(output, graphics0, width, body, batch.Address)
		AddText(output, graphics0, width, body, "Employer PAYE reference   " + batch.EmployerReference)
		output.Add(New PrintLine() With {.Text = "Subcontractor", .Bold = True, .StartSection = True})
		AddText(output, graphics0, width, body, statement.Name)
		AddText(output, graphics0, width, body, "Unique Taxpayer Reference (UTR)   " + statement.Utr)
		For Each verificationNumber In statement.VerificationNumbers
			AddText(output, graphics0, width, body, "Higher-rate verification number   " + verificationNumber)
		Next
		output.Add(New PrintLine() With {.Text = "Payment and deduction", .Bold = True, .StartSection = True})
		AddAmount(output, graphics0, width, body, "Gross amount paid excluding VAT (A)", statement.Gross, False)
		AddAmount(output, graphics0, width, body, "Less cost of materials", statement.Materials, False)
		AddAmount(output, graphics0, width, body, "Amount liable to deduction", statement.Liable, False)
		AddAmount(output, graphics0, width, body, "Amount deducted (B)", statement.Deduction, False)
		AddAmount(output, graphics0, width, section, "Amount payable (A less B)", statement.Payable, True)
		Return output
	End Function

	''' <summary>
	''' Wraps the caption into the width left after the value and 15 pixels of spacing, then
	''' attaches the value to the first wrapped row. For example, a 60-pixel value in a 697-pixel
	''' width wraps the caption at 622. A total sets the section gap and rule on that row and bolds
	''' all of its rows.
	''' </summary>
	Private Shared Sub AddAmount(output As List(Of PrintLine), graphics0 As Graphics, width As Single, font As Font, caption As String, amount As Decimal, total As Boolean)
		Dim text = amount.ToString("C2", Uk)
		Dim valueWidth = graphics0.MeasureString(text, font).Width
		Dim index = output.Count
		AddText(output, graphics0, width - valueWidth - 15, font, caption)
		output(index).Value = text
		output(index).StartSection = total
		output(index).Total = total
		For i = index To output.Count - 1
			output(i).Bold = total
		Next
	End Sub

	''' <summary>
	''' Normalises every newline style to LF, trims each source line, and breaks it into rows by
	''' measuring how many characters fit. Blank source lines add no rows.
	''' </summary>
	Private Shared Sub AddText(output As List(Of PrintLine), graphics0 As Graphics, width As Single, font As Font, text As String)
		Using format As New StringFormat(StringFormat.GenericTypographic) With {.FormatFlags = StringFormatFlags.LineLimit}
			For Each source In text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(New String() {vbLf}, StringSplitOptions.None)
				Dim remainder = source.Trim()
				While remainder.Length > 0
					Dim measuredLines, measuredCharacters As Integer
					' The box is 1.45 font heights tall and LineLimit is set, so only characters
					' on one whole line are counted. The 4-pixel slack keeps text off the edge.
					graphics0.MeasureString(remainder, font, New SizeF(width - 4, font.GetHeight(graphics0) * 1.45), format, measuredCharacters, measuredLines)
					' Zero characters fitting means even one character is wider than the box, and
					' the loop would otherwise never end.
					If measuredCharacters = 0 Then Throw New InvalidDataException("The paper is too narrow for the statement. Choose a larger paper size.")
					output.Add(New PrintLine() With {.Text = remainder.Substring(0, measuredCharacters).TrimEnd()})
					remainder = remainder.Substring(measuredCharacters).TrimStart()
				End While
			Next
		End Using
	End Sub

	Private Class PrintLine
		Public Property Text As String
		Public Property Value As String
		Public Property Bold As Boolean
		Public Property StartSection As Boolean
		Public Property Total As Boolean
	End Class

	''' <summary>
	''' Holds the cursor at the start of one preview page.
	''' </summary>
	Private Structure PreviewPosition
		Public Statement, Line, Page As Integer
	End Structure
End Class
