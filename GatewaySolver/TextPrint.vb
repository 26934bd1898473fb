Imports System.Drawing.Printing

''' <summary>
''' Prints a block of text on the default printer in Font, wrapped within the page margins and
''' continued over as many pages as it needs. Print comes from PrintDocument.
''' </summary>
Public Class TextPrint
    Inherits PrintDocument

    Private ReadOnly _text As String
    ''' <summary>
    ''' Index of the first character not yet printed; OnBeginPrint resets it for each print run.
    ''' </summary>
    Private _position As Integer

    Public Property Font As Font = SystemFonts.DefaultFont

    Public Sub New(ByVal text As String)
        _text = If(text, "")
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        _position = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim remaining As String = _text.Substring(_position)
        Dim fitted, lines As Integer
        Dim bounds As RectangleF = e.MarginBounds
        ' A printer page comes in hundredths of an inch, but Mono's printer output places text in points;
        ' measuring and drawing the page in points keeps each line inside the margins.
        If e.Graphics.PageUnit <> GraphicsUnit.Pixel Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            bounds = New RectangleF(bounds.X * 0.72F, bounds.Y * 0.72F, bounds.Width * 0.72F, bounds.Height * 0.72F)
        End If
        e.Graphics.MeasureString(remaining, Font, bounds.Size, StringFormat.GenericDefault, fitted, lines)
        e.Graphics.DrawString(remaining, Font, Brushes.Black, bounds, StringFormat.GenericDefault)
        _position += fitted
        ' A page that fits nothing ends the run rather than printing blank pages forever.
        e.HasMorePages = fitted > 0 AndAlso _position < _text.Length
    End Sub

End Class
