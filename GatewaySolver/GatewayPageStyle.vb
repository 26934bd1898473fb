Friend Module GatewayPageStyle
	''' <summary>
	''' These fonts are shared by every control styled here and this module never disposes them, so
	''' callers must not dispose them either.
	''' </summary>
	Friend ReadOnly BodyFont As Font = New Font("Segoe UI", 9.5F, FontStyle.Regular)
	Friend ReadOnly EmphasisFont As Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
	Private ReadOnly HeadingFont As Font = New Font("Segoe UI Semibold", 16.0F, FontStyle.Regular)
	Private ReadOnly TableHeadingFont As Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)

	''' <summary>
	''' Each colour property reads SystemInformation.HighContrast again on every get, so a cached
	''' value goes stale after a high-contrast toggle; the normal values are fixed RGB tints.
	''' </summary>
	Friend ReadOnly Property Canvas As Color
		Get
			If SystemInformation.HighContrast Then Return SystemColors.Control
			Return Color.FromArgb(247, 249, 252)
		End Get
	End Property

	Friend ReadOnly Property Surface As Color
		Get
			If SystemInformation.HighContrast Then Return SystemColors.Window
			Return Color.White
		End Get
	End Property

	Friend ReadOnly Property HeaderBack As Color
		Get
			If SystemInformation.HighContrast Then Return SystemColors.Control
			Return Color.FromArgb(232, 238, 247)
		End Get
	End Property

	Friend ReadOnly Property HeaderText As Color
		Get
			If SystemInformation.HighContrast Then Return SystemColors.ControlText
			Return Color.FromArgb(43, 61, 92)
		End Get
	End Property

	Friend ReadOnly Property Ink As Color
		Get
			If SystemInformation.HighContrast Then Return SystemColors.WindowText
			Return Color.FromArgb(33, 37, 41)
		End Get
	End Property

	Friend ReadOnly Property Accent As Color
		Get
			If SystemInformation.HighContrast Then Return SystemColors.Highlight
			Return Color.FromArgb(43, 87, 154)
		End Get
	End Property

	''' <summary>
	''' The header docks to the top and has up to three columns: a fixed 5-pixel accent bar,
	''' optional artwork, then a stretching text block with title and description. A null or empty
	''' artwork name, or one with no matching embedded PNG, leaves out the picture column. The
	''' header recolours itself through its own SystemColorsChanged handler.
	''' </summary>
	Friend Function CreateHeader(title As String, description As String, Optional artwork As String = Nothing) As Control
		Dim header As New TableLayoutPanel With {
			.Name = "PageHeader",
			.AutoSize = True,
			.Dock = DockStyle.Top,
			.ColumnCount = 2,
			.RowCount = 1,
			.Margin = Padding.Empty,
			.Padding = Padding.Empty,
			.TabStop = False
		}
		' Column 0 holds the accent bar; textColumn starts at 1 and moves to 2 only when the
		' artwork really loads.
		header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 5.0F))
		Dim textColumn As Integer = 1

		If Not String.IsNullOrEmpty(artwork) Then
			' For example, artwork "Returns" looks up "GatewaySolver.Menu.Returns.png"; a missing
			' resource gives Nothing and is skipped.
			Using stream = GetType(GatewayPageStyle).Assembly.GetManifestResourceStream("GatewaySolver.Menu." & artwork & ".png")
				If stream IsNot Nothing Then
					Dim icon As New PictureBox With {
						.Name = "PageHeaderArtwork",
						.TabStop = False,
						.Size = New Size(42, 42),
						.SizeMode = PictureBoxSizeMode.Zoom,
						.Margin = New Padding(14, 6, 0, 6),
						.Anchor = AnchorStyles.Left,
						.AccessibleRole = AccessibleRole.None
					}
					' Copying into a new Bitmap lets the stream and the decoded source be released
					' when the Using blocks end, because an image read from a stream depends on
					' that stream staying open.
					Using source = Image.FromStream(stream)
						icon.Image = New Bitmap(source)
					End Using
					' The picture box owns the copied bitmap and releases it when the box is
					' disposed.
					Dim artworkImage = icon.Image
					AddHandler icon.Disposed, Sub() artworkImage.Dispose()
					header.ColumnCount = 3
					header.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
					header.Controls.Add(icon, 1, 0)
					textColumn = 2
				End If
			End Using
		End If
		' The last percent column takes all remaining width, so the text block stretches in both
		' the two-column and the three-column layout.
		header.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))

		Dim accentBar As New Panel With {
			.Dock = DockStyle.Fill,
			.Size = New Size(1, 1),
			.Margin = Padding.Empty,
			.TabStop = False
		}

		' The left padding drops to 10 when artwork is present, because the picture already brings
		' a 14-pixel left margin; without artwork it is 16.
		Dim text As New TableLayoutPanel With {
			.AutoSize = True,
			.Dock = DockStyle.Fill,
			.ColumnCount = 1,
			.RowCount = 2,
			.Margin = Padding.Empty,
			.Padding = New Padding(If(textColumn = 2, 10, 16), 8, 16, 9),
			.TabStop = False
		}
		text.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))

		Dim titleLabel As New Label With {
			.Name = "PageTitle",
			.Text = title,
			.Font = HeadingFont,
			.AutoSize = True,
			.UseMnemonic = False,
			.Margin = Padding.Empty,
			.AccessibleRole = AccessibleRole.StaticText
		}
		Dim descriptionLabel As New Label With {
			.Name = "PageInstructions",
			.Text = description,
			.AutoSize = True,
			.Dock = DockStyle.Fill,
			.UseMnemonic = False,
			.Margin = New Padding(0, 2, 0, 0),
			.AccessibleRole = AccessibleRole.StaticText
		}
		text.Controls.Add(titleLabel, 0, 0)
		text.Controls.Add(descriptionLabel, 0, 1)
		header.Controls.Add(accentBar, 0, 0)
		header.Controls.Add(text, textColumn, 0)

		' fitText caps both labels at the text panel's inner width so the AutoSize labels wrap
		' instead of widening. For example, a 600-pixel client width with 16+16 padding gives 568.
		' Math.Max keeps the width at least 1 when the panel collapses, and the comparison skips
		' reassigning when the width has not changed.
		Dim fitText = Sub()
						  Dim width = Math.Max(1, text.ClientSize.Width - text.Padding.Horizontal)
						  If descriptionLabel.MaximumSize.Width <> width Then
							  titleLabel.MaximumSize = New Size(width, 0)
							  descriptionLabel.MaximumSize = New Size(width, 0)
						  End If
					  End Sub
		Dim applyColours = Sub()
							   header.BackColor = HeaderBack
							   titleLabel.ForeColor = HeaderText
							   ' In high contrast the description uses ControlText, not Ink's
							   ' WindowText, to match the Control-coloured header background.
							   descriptionLabel.ForeColor = If(SystemInformation.HighContrast, SystemColors.ControlText, Ink)
							   accentBar.BackColor = Accent
						   End Sub
		AddHandler text.SizeChanged, Sub() fitText()
		' Only the header listens for colour changes; this single handler recolours the labels and
		' the bar, and the direct call below covers the starting state.
		AddHandler header.SystemColorsChanged, Sub() applyColours()
		applyColours()

		Return header
	End Function

	''' <summary>
	''' Sizing is set once. Colours go through PaintButton now and on every system colour or Enabled
	''' change, so the look follows both. primary chooses the filled accent style over the outlined
	''' surface style.
	''' </summary>
	Friend Sub StyleButton(button As Button, Optional primary As Boolean = False)
		button.AutoSize = True
		button.MinimumSize = New Size(0, 30)
		button.Padding = New Padding(7, 2, 7, 2)
		Dim apply = Sub() PaintButton(button, primary, SystemInformation.HighContrast)
		AddHandler button.SystemColorsChanged, Sub() apply()
		AddHandler button.EnabledChanged, Sub() apply()
		apply()
	End Sub

	''' <summary>
	''' High contrast returns drawing to the system style and skips custom colours. Otherwise a
	''' disabled button gets the muted look whatever primary is, and an enabled one is filled with
	''' Accent or, for a secondary button, with Surface and a grey border.
	''' </summary>
	Private Sub PaintButton(button As Button, primary As Boolean, highContrast As Boolean)
		If highContrast Then
			button.FlatStyle = FlatStyle.System
			button.BackColor = SystemColors.Control
			button.UseVisualStyleBackColor = True
			button.ForeColor = SystemColors.ControlText
			Return
		End If
		button.FlatStyle = FlatStyle.Flat
		button.UseVisualStyleBackColor = False
		If Not button.Enabled Then
			button.BackColor = HeaderBack
			button.ForeColor = SystemColors.GrayText
			button.FlatAppearance.BorderColor = Color.FromArgb(199, 208, 220)
			Return
		End If
		button.ForeColor = If(primary, Color.White, HeaderText)
		button.BackColor = If(primary, Accent, Surface)
		button.FlatAppearance.BorderColor = If(primary, Accent, Color.FromArgb(174, 187, 205))
		button.FlatAppearance.MouseOverBackColor = If(primary, Color.FromArgb(35, 73, 132), HeaderBack)
		button.FlatAppearance.MouseDownBackColor = If(primary, Color.FromArgb(30, 60, 108), Color.FromArgb(214, 228, 246))
	End Sub

	''' <summary>
	''' Fonts and padding are set once, while colours go through PaintTable now and after each
	''' system colour change. EnableHeadersVisualStyles is turned off so that the header colours set
	''' in PaintTable actually show.
	''' </summary>
	Friend Sub StyleTable(table As DataGridView)
		table.EnableHeadersVisualStyles = False
		table.BorderStyle = BorderStyle.None
		table.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
		table.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
		table.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
		table.ColumnHeadersDefaultCellStyle.Font = TableHeadingFont
		table.ColumnHeadersDefaultCellStyle.Padding = New Padding(8, 4, 8, 4)
		table.DefaultCellStyle.Padding = New Padding(8, 3, 8, 3)
		' Rows are made tall enough for the font and the cell padding; Mono does not size them itself.
		Dim fit = Sub() table.RowTemplate.Height = table.Font.Height + table.DefaultCellStyle.Padding.Vertical + 6
		AddHandler table.FontChanged, Sub() fit()
		fit()

		Dim apply = Sub() PaintTable(table, SystemInformation.HighContrast)
		AddHandler table.SystemColorsChanged, Sub() apply()
		apply()
	End Sub

	''' <summary>
	''' Header selection colours equal the normal ones, so a clicked column header does not light
	''' up. Alternating rows use Canvas only outside high contrast; in high contrast both row styles
	''' share the window background.
	''' </summary>
	Private Sub PaintTable(table As DataGridView, highContrast As Boolean)
		Dim background = If(highContrast, SystemColors.Window, Surface)
		Dim cellInk = If(highContrast, SystemColors.WindowText, Ink)
		Dim columnBack = If(highContrast, SystemColors.Control, HeaderBack)
		Dim columnText = If(highContrast, SystemColors.ControlText, HeaderText)

		table.BackgroundColor = background
		table.GridColor = If(highContrast, SystemColors.WindowText, Color.FromArgb(219, 226, 236))
		table.ColumnHeadersDefaultCellStyle.BackColor = columnBack
		table.ColumnHeadersDefaultCellStyle.ForeColor = columnText
		table.ColumnHeadersDefaultCellStyle.SelectionBackColor = columnBack
		table.ColumnHeadersDefaultCellStyle.SelectionForeColor = columnText
		table.DefaultCellStyle.BackColor = background
		table.DefaultCellStyle.ForeColor = cellInk
		table.AlternatingRowsDefaultCellStyle.BackColor = If(highContrast, background, Canvas)
		table.DefaultCellStyle.SelectionBackColor = If(highContrast, SystemColors.Highlight, Color.FromArgb(214, 228, 246))
		table.DefaultCellStyle.SelectionForeColor = If(highContrast, SystemColors.HighlightText, cellInk)
	End Sub
End Module
