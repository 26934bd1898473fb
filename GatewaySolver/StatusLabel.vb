<System.ComponentModel.Designer(GetType(StatusLabelDesigner))> Partial Class StatusLabel

#Region "Custom Properties"

    ''' <summary>
    ''' The collection is built with this control passed in; the constructor builds it again, so the
    ''' instance made here is replaced before use.
    ''' </summary>
    Private _Items As New StatusItemCollection(Me)

    ''' <summary>
    ''' The item drawn with a steel blue frame in OnPaint; OnSelectionChanged sets it, and it is
    ''' Nothing when no item is the designer's primary selection.
    ''' </summary>
    Private highlightedItem As StatusItem

    Private _pendingImage As Image
    Private _completeImage As Image
    ''' <summary>
    ''' Starts at the 12 by 12 minimum that the ImageSize setter enforces.
    ''' </summary>
    Private _imageSize As New Size(12, 12)
    ''' <summary>
    ''' Gap in pixels used around images, text and rows; it can only be read, through Pad.
    ''' </summary>
    Private _pad As Short = 3

    Private _TickColor As Color = Color.LimeGreen
    Private _SquareColor As Color = Color.CornflowerBlue

    ''' <summary>
    ''' Double buffering with all painting in WM_PAINT lets each row be drawn off screen first, so
    ''' OnPaint's per-item drawing shows without flicker; TabStop is off, so the control is skipped
    ''' when tabbing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        TabStop = False
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        _Items = New StatusItemCollection(Me)
        Me.Size = New Size(200, 100)

    End Sub


    ''' <summary>The system drawn tick color</summary>
    <System.ComponentModel.Category("Custom Properties"), System.ComponentModel.Description("The system drawn tick color")> _
    Public Property TickColor() As Color
        Get
            Return _TickColor
        End Get
        Set(ByVal value As Color)
            _TickColor = value
            ' A colour has no effect on row sizes, so a repaint is enough and no new layout is
            ' needed.
            Invalidate()
        End Set
    End Property


    ''' <summary>The system drawn box color</summary>
    <System.ComponentModel.Category("Custom Properties"), System.ComponentModel.Description("The system drawn box color")> _
    Public Property SquareColor() As Color
        Get
            Return _SquareColor
        End Get
        Set(ByVal value As Color)
            _SquareColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The padding between the outer bounds and the image/text</summary>
    <System.ComponentModel.Category("Custom Properties"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("The padding between the outer bounds and the image/text")> _
    Public ReadOnly Property Pad() As Short
        Get
            Return _pad
        End Get
    End Property

    ''' <summary>The default image size</summary>
    <System.ComponentModel.Category("Custom Properties"), System.ComponentModel.Description("The default image size")> _
    Public Property ImageSize() As Size
        Get
            Return _imageSize
        End Get
        Set(ByVal value As Size)
            ' A size is rejected if either side is under 12, so (20, 10) fails; the message box is
            ' shown and the old size is kept.
            If (value.Width < 12) Or (value.Height < 12) Then
                MsgBox("Minimum size is  '12, 12'")
                Exit Property
            End If
            _imageSize = value
            ' Row heights depend on the image height, so every row's bounds are computed again.
            CalculateLayout()
        End Set
    End Property


    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            ' Text measurements in CalculateLayout use this font, so the rows are measured again.
            CalculateLayout()
        End Set
    End Property

    ''' <summary>The image used for pending items</summary>
    <System.ComponentModel.Category("Custom Properties"), System.ComponentModel.Description("The image used for pending items")> _
    Public Property PendingImage() As Image
        Get
            Return _pendingImage
        End Get
        Set(ByVal value As Image)
            _pendingImage = value
            ' Images do not change row bounds, but CalculateLayout ends with Invalidate, so the
            ' new image is painted.
            CalculateLayout()
        End Set
    End Property

    ''' <summary>The image used for completed items</summary>
    <System.ComponentModel.Category("Custom Properties"), System.ComponentModel.Description("The image used for completed items")> _
    Public Property CompleteImage() As Image
        Get
            Return _completeImage
        End Get
        Set(ByVal value As Image)
            _completeImage = value
            CalculateLayout()
        End Set
    End Property

    ''' <summary>Returns a collection of all the status items</summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), _
    System.ComponentModel.Category("Data"), System.ComponentModel.Description("Returns a collection of all the status items")> _
    Public Property Items() As StatusItemCollection
        Get
            Return _Items
        End Get
        Set(ByVal Value As StatusItemCollection)
            _Items = Value
            CalculateLayout()
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Stacks one row per item from top to bottom and stores each row in item.Bounds. Text is
    ''' measured in bold, the style the running item is drawn in. Row height is the larger of text
    ''' and image height plus two pads. Row width is image width plus five pads plus text width.
    ''' With pad 3, a 12x12 image and text 80 wide and 15 high, the first row is (3, 3, 107, 21),
    ''' and the next row starts at y = 24.
    ''' </summary>
    Friend Sub CalculateLayout()
        Dim p As Short = Me.Pad
        Try
            For Each item As StatusItem In Me.Items
                Dim bounds As Size
                Using g As Graphics = Me.CreateGraphics, boldFont As New Font(Me.Font, FontStyle.Bold)
                    bounds = _
                        New Size(g.MeasureString(item.Text, boldFont).Width, _
                        g.MeasureString(item.Text, boldFont).Height)
                End Using
                ' An image taller than the text sets the row height, so the image stays inside the
                ' row.
                If Me.ImageSize.Height > bounds.Height Then
                    bounds.Height = Me.ImageSize.Height
                End If
                item.Bounds = New Rectangle(Me.Pad, p, Me.ImageSize.Width + Me.Pad * 3 + bounds.Width + Me.Pad * 2, bounds.Height + (Me.Pad * 2))
                p += bounds.Height + (Me.Pad * 2)
            Next
        Catch ex As Exception

        End Try
        ' Runs even when measuring throws, because the exception above is swallowed, so a repaint
        ' always happens.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Row bounds do not depend on the control's size; this recomputes them and repaints.
        CalculateLayout()
    End Sub

    ''' <summary>
    ''' For each item, draws the selection frame, then the status marker, then the text, all at
    ''' positions taken from the bounds CalculateLayout stored.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.PageUnit = GraphicsUnit.Pixel
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Dim redBrush As Brush = Nothing
        For Each s As StatusItem In Me.Items

            If Not redBrush Is Nothing Then redBrush.Dispose()
            redBrush = New SolidBrush(Color.SteelBlue)

            Dim bounds As Rectangle = s.Bounds
            If Me.highlightedItem Is s Then
                Using framePen As New Pen(redBrush)
                    e.Graphics.DrawRectangle(framePen, bounds)
                End Using
            End If
            Dim ScreenImage As Image = Nothing
            ' Horizontal offset of the text inside the row. It stays 0 for NotStarted items, which
            ' have no marker, so their text starts at the left edge.
            Dim yshort As Short = 0
            Select Case s.Status
                Case StatusItem.CurrentStatus.Complete
                    If Me.CompleteImage IsNot Nothing Then ScreenImage = Me.CompleteImage
                    yshort = Me.ImageSize.Width + (Me.Pad * 2)
                Case StatusItem.CurrentStatus.Pending
                    If Me.PendingImage IsNot Nothing Then ScreenImage = Me.PendingImage
                    yshort = Me.ImageSize.Width + (Me.Pad * 2)
                Case StatusItem.CurrentStatus.Running
                    ' Running items share the pending image.
                    If Me.PendingImage IsNot Nothing Then ScreenImage = Me.PendingImage
                    yshort = Me.ImageSize.Width + (Me.Pad * 2)
            End Select
            ' Centres the image vertically in the row. For a row 21 high and a 12 high image the
            ' offset is 10.5 - 6 = 4.5, which converts to 4.
            Dim ImageBounds As Rectangle = _
                New Rectangle(bounds.Left + Me.Pad, bounds.Top + ((bounds.Height / 2) - (Me.ImageSize.Height / 2)), Me.ImageSize.Width, Me.ImageSize.Height)

            ' NotStarted items get no image, box or tick.
            If s.Status <> StatusItem.CurrentStatus.NotStarted Then
                If Not ScreenImage Is Nothing Then
                    e.Graphics.DrawImage(ScreenImage, ImageBounds)
                Else
                    ' With no image, a square inset by Pad on each side is drawn, so a 12x12 image
                    ' area gives a 6x6 box.
                    Dim sb As Rectangle = New Rectangle(ImageBounds.Left + Pad, ImageBounds.Top + Pad, ImageBounds.Width - (Pad * 2), ImageBounds.Height - (Pad * 2))
                    Using squarePen As New Pen(Me.SquareColor, 1)
                        e.Graphics.DrawRectangle(squarePen, sb)
                    End Using
                End If
                ' Only a complete item without a CompleteImage gets the drawn shapes, laid over
                ' the box drawn above.
                If s.Status = StatusItem.CurrentStatus.Complete And Me.CompleteImage Is Nothing Then
                    ' One strip runs from near the top-left corner down to the bottom-right; the
                    ' next shape runs from the bottom-left up past the top-right. Both reach a few
                    ' pixels outside ImageBounds.
                    Dim points As Point() = New Point() _
                        {New Point(ImageBounds.Left - 2, ImageBounds.Top + 2), _
                         New Point(ImageBounds.Left + 2, ImageBounds.Top + 2), _
                         New Point(ImageBounds.Right - 2, ImageBounds.Bottom), _
                         New Point(ImageBounds.Right - 3, ImageBounds.Bottom)}
                    Using tickBrush As New SolidBrush(Me.TickColor)
                        e.Graphics.FillPolygon(tickBrush, points)
                        Dim points1 As Point() = New Point() _
                            {New Point(ImageBounds.Left + 1, ImageBounds.Bottom), _
                             New Point(ImageBounds.Right - 2, ImageBounds.Top - 1), _
                             New Point(ImageBounds.Right + 1, ImageBounds.Top - 1)}
                        e.Graphics.FillPolygon(tickBrush, points1)
                    End Using
                End If

            End If
            ' Measured in the regular font, so the text is centred with the same arithmetic used
            ' for the image.
            Dim Ytextshort As Short = CShort(e.Graphics.MeasureString(s.Text, Me.Font).Height)
            Dim Xtextshort As Short = CShort(e.Graphics.MeasureString(s.Text, Me.Font).Width)

            Dim textBounds As Rectangle = New Rectangle(bounds.Left + yshort + Pad, bounds.Top + ((bounds.Height / 2) - (Ytextshort / 2)), bounds.Right, bounds.Bottom)
            ' Only the running item is bold, the style that CalculateLayout sized every row for,
            ' and it gets trailing dots.
            If s.Status = StatusItem.CurrentStatus.Running Then
                Using textFont As New Font(Me.Font, FontStyle.Bold), textBrush As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(s.Text & " ...", textFont, textBrush, textBounds)
                End Using
            Else

                Using textFont As New Font(Me.Font, FontStyle.Regular), textBrush As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(s.Text, textFont, textBrush, textBounds)
                End Using
            End If

        Next
        If Not redBrush Is Nothing Then redBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Matches the designer's primary selection to an item by reference; if none matches, the
    ''' highlight is cleared. The selection service is used without a null check, so this relies on
    ''' the control being sited in a designer.
    ''' </summary>
    Friend Sub OnSelectionChanged()
        Dim newSelection As StatusItem = Nothing
        Dim svc As System.ComponentModel.Design.ISelectionService = GetService(GetType(System.ComponentModel.Design.ISelectionService))
        For Each s As StatusItem In Me.Items
            If svc.PrimarySelection Is s Then
                newSelection = s
                Exit For
            End If
        Next
        ' Repaints only when the highlighted item really changes.
        If newSelection IsNot highlightedItem Then
            highlightedItem = newSelection
            Invalidate()
        End If
    End Sub


    ''' <summary>
    ''' In the designer, a click inside a row makes that StatusItem the selected component. Rows are
    ''' stacked without overlap, so at most one row matches. The base call always runs, so MouseDown
    ''' is still raised.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.DesignMode = True Then
            For Each item As StatusItem In Me.Items
                Dim bounds As Rectangle = item.Bounds
                If bounds.Contains(e.X, e.Y) Then
                    Dim svc As System.ComponentModel.Design.ISelectionService = GetService(GetType(System.ComponentModel.Design.ISelectionService))

                    Dim newSelection As ArrayList = New ArrayList
                    newSelection.Add(item)
                    svc.SetSelectedComponents(newSelection)
                    Exit For
                End If

            Next
        End If
        MyBase.OnMouseDown(e)
    End Sub


End Class
