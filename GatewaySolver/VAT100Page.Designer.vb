<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class VAT100Page
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VAT100Page))
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.chkFinalReturn = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.PeriodFrom = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.PeriodTo = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.VaT100Item9 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item8 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item7 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item6 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item5 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item4 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item3 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item2 = New Gateway_Solver.VAT100Item()
        Me.VaT100Item1 = New Gateway_Solver.VAT100Item()
        Me.VATPeriod = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.SuperValidator1 = New DevComponents.DotNetBar.Validator.SuperValidator()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Highlighter1 = New DevComponents.DotNetBar.Validator.Highlighter()
        CType(Me.PeriodFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PeriodTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VATPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'LabelX1
        Me.LabelX1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Green
        Me.LabelX1.Location = New System.Drawing.Point(10, 4)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(269, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "Value Added Tax Return (VAT100)"
        'LabelX2
        Me.LabelX2.ForeColor = System.Drawing.Color.Green
        Me.LabelX2.Location = New System.Drawing.Point(263, 35)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(113, 20)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "period from (optional):"
        'chkFinalReturn
        Me.chkFinalReturn.CheckBoxPosition = DevComponents.DotNetBar.eCheckBoxPosition.Right
        Me.chkFinalReturn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFinalReturn.Location = New System.Drawing.Point(325, 4)
        Me.chkFinalReturn.Name = "chkFinalReturn"
        Me.chkFinalReturn.Size = New System.Drawing.Size(268, 23)
        Me.chkFinalReturn.TabIndex = 11
        Me.chkFinalReturn.Text = "Is this return a final return? (VAT193)  "
        Me.chkFinalReturn.TextColor = System.Drawing.Color.Green
        'PeriodFrom
        Me.PeriodFrom.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.PeriodFrom.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.PeriodFrom.ButtonDropDown.Visible = True
        Me.PeriodFrom.Location = New System.Drawing.Point(382, 35)
        Me.PeriodFrom.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        Me.PeriodFrom.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.PeriodFrom.MonthCalendar.ClearButtonVisible = True
        Me.PeriodFrom.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PeriodFrom.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.PeriodFrom.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PeriodFrom.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.PeriodFrom.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.PeriodFrom.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.PeriodFrom.MonthCalendar.DisplayMonth = New Date(2009, 7, 1, 0, 0, 0, 0)
        Me.PeriodFrom.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.PeriodFrom.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.PeriodFrom.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        Me.PeriodFrom.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.PeriodFrom.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.PeriodFrom.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.PeriodFrom.MonthCalendar.TodayButtonVisible = True
        Me.PeriodFrom.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.PeriodFrom.Name = "PeriodFrom"
        Me.PeriodFrom.Size = New System.Drawing.Size(94, 20)
        Me.PeriodFrom.TabIndex = 13
        'LabelX3
        Me.LabelX3.ForeColor = System.Drawing.Color.Green
        Me.LabelX3.Location = New System.Drawing.Point(484, 34)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(11, 23)
        Me.LabelX3.TabIndex = 14
        Me.LabelX3.Text = "to"
        'PeriodTo
        Me.PeriodTo.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.PeriodTo.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.PeriodTo.ButtonDropDown.Visible = True
        Me.PeriodTo.Location = New System.Drawing.Point(499, 35)
        Me.PeriodTo.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        Me.PeriodTo.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.PeriodTo.MonthCalendar.ClearButtonVisible = True
        Me.PeriodTo.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PeriodTo.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.PeriodTo.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PeriodTo.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.PeriodTo.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.PeriodTo.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.PeriodTo.MonthCalendar.DisplayMonth = New Date(2009, 7, 1, 0, 0, 0, 0)
        Me.PeriodTo.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.PeriodTo.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.PeriodTo.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        Me.PeriodTo.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.PeriodTo.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.PeriodTo.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.PeriodTo.MonthCalendar.TodayButtonVisible = True
        Me.PeriodTo.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.PeriodTo.Name = "PeriodTo"
        Me.PeriodTo.Size = New System.Drawing.Size(94, 20)
        Me.PeriodTo.TabIndex = 15
        'VaT100Item9
        Me.VaT100Item9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item9.BoxNumber = 0.0R
        Me.VaT100Item9.BoxValue = "0"
        Me.VaT100Item9.Location = New System.Drawing.Point(9, 453)
        Me.VaT100Item9.Name = "VaT100Item9"
        Me.VaT100Item9.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item9.TabIndex = 10
        'VaT100Item8
        Me.VaT100Item8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item8.BoxNumber = 0.0R
        Me.VaT100Item8.BoxValue = "0"
        Me.VaT100Item8.Location = New System.Drawing.Point(9, 405)
        Me.VaT100Item8.Name = "VaT100Item8"
        Me.VaT100Item8.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item8.TabIndex = 9
        'VaT100Item7
        Me.VaT100Item7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item7.BoxNumber = 0.0R
        Me.VaT100Item7.BoxValue = "0"
        Me.VaT100Item7.Location = New System.Drawing.Point(9, 357)
        Me.VaT100Item7.Name = "VaT100Item7"
        Me.VaT100Item7.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item7.TabIndex = 8
        'VaT100Item6
        Me.VaT100Item6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item6.BoxNumber = 0.0R
        Me.VaT100Item6.BoxValue = "0"
        Me.VaT100Item6.Location = New System.Drawing.Point(10, 309)
        Me.VaT100Item6.Name = "VaT100Item6"
        Me.VaT100Item6.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item6.TabIndex = 7
        'VaT100Item5
        Me.VaT100Item5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item5.BoxNumber = 0.0R
        Me.VaT100Item5.BoxValue = "0"
        Me.VaT100Item5.Location = New System.Drawing.Point(10, 261)
        Me.VaT100Item5.Name = "VaT100Item5"
        Me.VaT100Item5.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item5.TabIndex = 6
        Me.VaT100Item5.TabStop = False
        'VaT100Item4
        Me.VaT100Item4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item4.BoxNumber = 0.0R
        Me.VaT100Item4.BoxValue = "0"
        Me.VaT100Item4.Location = New System.Drawing.Point(9, 213)
        Me.VaT100Item4.Name = "VaT100Item4"
        Me.VaT100Item4.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item4.TabIndex = 5
        'VaT100Item3
        Me.VaT100Item3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item3.BoxNumber = 0.0R
        Me.VaT100Item3.BoxValue = "0"
        Me.VaT100Item3.Location = New System.Drawing.Point(10, 165)
        Me.VaT100Item3.Name = "VaT100Item3"
        Me.VaT100Item3.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item3.TabIndex = 4
        Me.VaT100Item3.TabStop = False
        'VaT100Item2
        Me.VaT100Item2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item2.BoxNumber = 0.0R
        Me.VaT100Item2.BoxValue = "0"
        Me.VaT100Item2.Location = New System.Drawing.Point(10, 117)
        Me.VaT100Item2.Name = "VaT100Item2"
        Me.VaT100Item2.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item2.TabIndex = 3
        'VaT100Item1
        Me.VaT100Item1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VaT100Item1.BoxNumber = 0.0R
        Me.VaT100Item1.BoxValue = "0"
        Me.VaT100Item1.Location = New System.Drawing.Point(10, 69)
        Me.VaT100Item1.Name = "VaT100Item1"
        Me.VaT100Item1.Size = New System.Drawing.Size(584, 42)
        Me.VaT100Item1.TabIndex = 2
        'VATPeriod
        Me.VATPeriod.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.VATPeriod.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.VATPeriod.ButtonDropDown.Visible = True
        Me.VATPeriod.Location = New System.Drawing.Point(88, 35)
        Me.VATPeriod.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        Me.VATPeriod.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.VATPeriod.MonthCalendar.ClearButtonVisible = True
        Me.VATPeriod.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.VATPeriod.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.VATPeriod.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.VATPeriod.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.VATPeriod.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.VATPeriod.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.VATPeriod.MonthCalendar.DisplayMonth = New Date(2009, 7, 1, 0, 0, 0, 0)
        Me.VATPeriod.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.VATPeriod.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.VATPeriod.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        Me.VATPeriod.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.VATPeriod.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.VATPeriod.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.VATPeriod.MonthCalendar.TodayButtonVisible = True
        Me.VATPeriod.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.VATPeriod.Name = "VATPeriod"
        Me.VATPeriod.Size = New System.Drawing.Size(94, 20)
        Me.VATPeriod.TabIndex = 16
        'LabelX4
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX4.ForeColor = System.Drawing.Color.Green
        Me.LabelX4.Location = New System.Drawing.Point(10, 34)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(72, 23)
        Me.LabelX4.TabIndex = 17
        Me.LabelX4.Text = "VAT Period"
        'SuperValidator1
        Me.SuperValidator1.ContainerControl = Me
        Me.SuperValidator1.ErrorProvider = Me.ErrorProvider1
        Me.SuperValidator1.Highlighter = Me.Highlighter1
        Me.SuperValidator1.LicenseKey = ReleaseConfiguration.ControlLicence
        'ErrorProvider1
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.Icon = CType(resources.GetObject("ErrorProvider1.Icon"), System.Drawing.Icon)
        'Highlighter1
        Me.Highlighter1.ContainerControl = Me
        Me.Highlighter1.LicenseKey = ReleaseConfiguration.ControlLicence
        'VAT100Page
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.PeriodFrom)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.LabelX4)
        Me.Controls.Add(Me.PeriodTo)
        Me.Controls.Add(Me.VATPeriod)
        Me.Controls.Add(Me.chkFinalReturn)
        Me.Controls.Add(Me.VaT100Item9)
        Me.Controls.Add(Me.VaT100Item8)
        Me.Controls.Add(Me.VaT100Item7)
        Me.Controls.Add(Me.VaT100Item6)
        Me.Controls.Add(Me.VaT100Item5)
        Me.Controls.Add(Me.VaT100Item4)
        Me.Controls.Add(Me.VaT100Item3)
        Me.Controls.Add(Me.VaT100Item2)
        Me.Controls.Add(Me.VaT100Item1)
        Me.Controls.Add(Me.LabelX1)
        Me.Name = "VAT100Page"
        Me.Size = New System.Drawing.Size(598, 500)
        CType(Me.PeriodFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PeriodTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VATPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents VaT100Item1 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item2 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item3 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item4 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item5 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item6 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item7 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item8 As Gateway_Solver.VAT100Item
    Friend WithEvents VaT100Item9 As Gateway_Solver.VAT100Item
    Friend WithEvents chkFinalReturn As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents PeriodFrom As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PeriodTo As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents VATPeriod As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents SuperValidator1 As DevComponents.DotNetBar.Validator.SuperValidator
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Highlighter1 As DevComponents.DotNetBar.Validator.Highlighter

End Class
