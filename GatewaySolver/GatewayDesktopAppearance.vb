Imports System.Runtime.InteropServices

Friend Module GatewayDesktopAppearance
	''' <summary>
	''' value is passed ByRef as a 4-byte Integer, matching the size of 4 that ColourTitleBar
	''' passes.
	''' </summary>
	<DllImport("dwmapi.dll", EntryPoint:="DwmSetWindowAttribute")>
	Private Function DwmSetWindowAttribute(handle As IntPtr, attribute As Integer, ByRef value As Integer, size As Integer) As Integer
	End Function
	''' <summary>
	''' SelectedRow repeats the row-selection tint that GatewayPageStyle uses for tables.
	''' </summary>
	Private ReadOnly GridHeading As Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
	Private ReadOnly SoftBorder As Color = Color.FromArgb(202, 214, 229)
	Private ReadOnly SelectedRow As Color = Color.FromArgb(214, 228, 246)

	''' <summary>
	''' Attach recolours the form now and tints the title bar whenever a handle exists or is later
	''' created. It repeats both on every system colour change. The header is added on Shown, or at
	''' once if the form is already visible. CompleteWindow refuses a second header, so running both
	''' paths does no harm. The palette is applied again after Shown so that controls added while
	''' the form loads are also recoloured.
	''' </summary>
	Friend Sub Attach(window As Form, artwork As String)
		ApplyPalette(window, SystemInformation.HighContrast)
		AddHandler window.HandleCreated, Sub() ColourTitleBar(window)
		If window.IsHandleCreated Then ColourTitleBar(window)
		AddHandler window.SystemColorsChanged, Sub()
												   ' SystemColorsChanged can arrive while the form is
												   ' being torn down; no recolouring happens then.
												   If window.IsDisposed OrElse window.Disposing Then Return
												   ApplyPalette(window, SystemInformation.HighContrast)
												   ColourTitleBar(window)
											   End Sub
		AddHandler window.Shown, Sub()
									 CompleteWindow(window, artwork)
									 ApplyPalette(window, SystemInformation.HighContrast)
								 End Sub
		If window.Visible Then CompleteWindow(window, artwork)
	End Sub

	''' <summary>
	''' The method needs a live handle and a border; borderless forms are skipped. In high contrast
	''' both values are -1. Otherwise the caption background takes HeaderText and the text takes
	''' white, converted by ColorTranslator into Win32 colour order for attributes 35 and 36.
	''' </summary>
	Private Sub ColourTitleBar(window As Form)
		If Not window.IsHandleCreated OrElse window.FormBorderStyle = FormBorderStyle.None Then Return
		Dim captionBack = If(SystemInformation.HighContrast, -1, ColorTranslator.ToWin32(GatewayPageStyle.HeaderText))
		Dim captionText = If(SystemInformation.HighContrast, -1, ColorTranslator.ToWin32(Color.White))
		' A missing dwmapi library or entry point leaves the default title bar instead of
		' throwing, and the returned results are never checked.
		Try
			DwmSetWindowAttribute(window.Handle, 35, captionBack, 4)
			DwmSetWindowAttribute(window.Handle, 36, captionText, 4)
		Catch exception As DllNotFoundException
		Catch exception As EntryPointNotFoundException
		End Try
	End Sub

	''' <summary>
	''' A generated header is added only to resizable forms that have none yet, are not in the
	''' excluded list, are at least 370 by 240 client pixels, and have a caption. Every visible
	''' top-level control must be docked, and there must be one Fill control of a layout, list,
	''' text, grid or preview type. Any failed check returns silently, and the caption becomes the
	''' title with an empty description.
	''' </summary>
	Private Sub CompleteWindow(window As Form, artwork As String)
		If window.IsDisposed OrElse window.Disposing OrElse window.Controls.Find("PageHeader", True).Length > 0 Then Return
		Select Case window.GetType().Name
			' The match is on the runtime type's simple Name, so only these exact class names are
			' excluded.
			Case "MainMenu", "Options", "MyAccount", "Hmrc1046Form", "Verifications", "MonthlyReturn", "About", "StaticSplash", "HelpArticleWindow", "CustomAlert", "AuthenticationFailedMessage"
				Return
		End Select
		If window.FormBorderStyle <> FormBorderStyle.Sizable AndAlso window.FormBorderStyle <> FormBorderStyle.SizableToolWindow Then Return
		If window.ClientSize.Height < 240 OrElse window.ClientSize.Width < 370 OrElse String.IsNullOrWhiteSpace(window.Text) Then Return
		Dim visibleControls = window.Controls.Cast(Of Control)().Where(Function(c) c.Visible).ToArray()
		' A visible control that is not docked would not move for a top-docked header and would be
		' covered by it, so such forms are left alone.
		If visibleControls.Any(Function(c) c.Dock = DockStyle.None) Then Return
		Dim main = visibleControls.FirstOrDefault(Function(c) c.Dock = DockStyle.Fill)
		If main Is Nothing Then Return
		If Not TypeOf main Is TableLayoutPanel AndAlso Not TypeOf main Is FlowLayoutPanel AndAlso Not TypeOf main Is ListView AndAlso Not TypeOf main Is TextBoxBase AndAlso Not TypeOf main Is DataGridView AndAlso Not TypeOf main Is PrintPreviewControl Then Return
		Dim header = GatewayPageStyle.CreateHeader(window.Text, "", artwork)
		window.Controls.Add(header)
		' SendToBack makes the header dock before the existing controls, so it takes the outermost
		' top strip and the Fill control shrinks below it.
		header.SendToBack()
	End Sub

	''' <summary>
	''' The form background changes only when it has no image and is currently a neutral colour, so
	''' deliberately coloured forms keep their colour. Every top-level control is then walked
	''' recursively.
	''' </summary>
	Friend Sub ApplyPalette(window As Form, highContrast As Boolean)
		Dim main = If(highContrast, SystemColors.Control, GatewayPageStyle.Canvas)
		If window.BackgroundImage Is Nothing AndAlso IsNeutral(window.BackColor) Then window.BackColor = main
		For Each control As Control In window.Controls
			ApplyControl(control, highContrast)
		Next
	End Sub

	''' <summary>
	''' Both the system and the palette whites and greys count as neutral, so colours applied
	''' earlier can be swapped again after a later high-contrast toggle.
	''' </summary>
	Private Function IsNeutral(colour As Color) As Boolean
		Return colour = SystemColors.Control OrElse colour = SystemColors.Window OrElse colour = Color.White OrElse colour = GatewayPageStyle.Canvas OrElse colour = GatewayPageStyle.Surface
	End Function

	''' <summary>
	''' The control is recoloured by its type and then its children are visited. Grids and list
	''' views return early and skip their children. Only controls that are exactly Button are
	''' restyled; subclasses are untouched.
	''' </summary>
	Private Sub ApplyControl(control As Control, highContrast As Boolean)
		Dim surface = If(highContrast, SystemColors.Window, GatewayPageStyle.Surface)
		Dim canvas = If(highContrast, SystemColors.Control, GatewayPageStyle.Canvas)
		Dim ink = If(highContrast, SystemColors.ControlText, GatewayPageStyle.HeaderText)
		Dim border = If(highContrast, SystemColors.WindowText, SoftBorder)
		If TypeOf control Is DataGridView Then
			Dim grid = DirectCast(control, DataGridView)
			grid.EnableHeadersVisualStyles = False
			grid.ColumnHeadersDefaultCellStyle.ForeColor = ink
			grid.ColumnHeadersDefaultCellStyle.BackColor = If(highContrast, SystemColors.Control, GatewayPageStyle.HeaderBack)
			' A header font that is already set is kept; GridHeading only fills in when there is
			' none.
			If grid.ColumnHeadersDefaultCellStyle.Font Is Nothing Then grid.ColumnHeadersDefaultCellStyle.Font = GridHeading
			grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = grid.ColumnHeadersDefaultCellStyle.BackColor
			grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = ink
			grid.DefaultCellStyle.BackColor = surface
			grid.DefaultCellStyle.ForeColor = If(highContrast, SystemColors.WindowText, GatewayPageStyle.Ink)
			grid.AlternatingRowsDefaultCellStyle.BackColor = If(highContrast, surface, GatewayPageStyle.Canvas)
			grid.DefaultCellStyle.SelectionBackColor = If(highContrast, SystemColors.Highlight, SelectedRow)
			grid.DefaultCellStyle.SelectionForeColor = If(highContrast, SystemColors.HighlightText, GatewayPageStyle.Ink)
			grid.BackgroundColor = surface
			grid.GridColor = border
			Return
		ElseIf TypeOf control Is DevComponents.DotNetBar.Controls.GroupPanel Then
			Dim panel = DirectCast(control, DevComponents.DotNetBar.Controls.GroupPanel)
			panel.Style.BackColor = surface
			panel.Style.BackColor2 = canvas
			panel.Style.BorderColor = border
			panel.Style.TextColor = ink
		ElseIf TypeOf control Is DevComponents.DotNetBar.PanelEx Then
			Dim panel = DirectCast(control, DevComponents.DotNetBar.PanelEx)
			' A PanelEx with a background image keeps its own styling.
			If panel.BackgroundImage Is Nothing Then
				panel.Style.BackColor1.Color = surface
				panel.Style.BackColor2.Color = canvas
				panel.Style.BorderColor.Color = border
				panel.Style.ForeColor.Color = ink
			End If
		ElseIf TypeOf control Is TabPage Then
			Dim tab = DirectCast(control, TabPage)
			If IsNeutral(tab.BackColor) Then
				tab.UseVisualStyleBackColor = False
				tab.BackColor = surface
			End If
		ElseIf control.GetType() Is GetType(Button) AndAlso control.BackgroundImage Is Nothing Then
			Dim button = DirectCast(control, Button)
			If IsNeutral(button.BackColor) AndAlso button.Image Is Nothing Then
				If highContrast Then
					button.FlatStyle = FlatStyle.System
					button.UseVisualStyleBackColor = True
					button.ForeColor = SystemColors.ControlText
				Else
					button.FlatStyle = FlatStyle.Flat
					button.UseVisualStyleBackColor = False
					button.BackColor = surface
					button.ForeColor = ink
					button.FlatAppearance.BorderColor = border
					button.FlatAppearance.MouseOverBackColor = GatewayPageStyle.HeaderBack
					button.FlatAppearance.MouseDownBackColor = SelectedRow
				End If
			End If
		ElseIf TypeOf control Is ListView Then
			Dim view = DirectCast(control, ListView)
			If IsNeutral(view.BackColor) Then view.BackColor = surface
			' Only text that is in a system colour or is already Ink gets replaced, so custom text
			' colours survive.
			If view.ForeColor.IsSystemColor OrElse view.ForeColor = GatewayPageStyle.Ink Then view.ForeColor = If(highContrast, SystemColors.WindowText, GatewayPageStyle.Ink)
			Return
		ElseIf TypeOf control Is GroupBox Then
			If IsNeutral(control.BackColor) Then control.BackColor = surface
			If control.ForeColor.IsSystemColor OrElse control.ForeColor = GatewayPageStyle.HeaderText Then control.ForeColor = ink
		End If
		For Each child As Control In control.Controls
			ApplyControl(child, highContrast)
		Next
	End Sub
End Module
