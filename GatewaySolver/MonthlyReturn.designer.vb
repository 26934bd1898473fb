Partial Class MonthlyReturn
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonthlyReturn))
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.dgvSubbies = New DevComponents.DotNetBar.Controls.DataGridViewX
        Me.InternalRef = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FirstName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SecondName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Surname = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TradingName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TaxTreatmentStatus = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.UTR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CRN = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NINO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.VerificationNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TotalPaymentsMade = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DirectCostofMaterials = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TotalAmountDeducted = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnValidateGrid = New DevComponents.DotNetBar.ButtonX
        Me.GroupPanel2 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.cboMonthlyReturnPeriod = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.chkShowAll = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.cboEmploymentDeclaration = New System.Windows.Forms.ComboBox
        Me.lblEmploymentDeclaration = New System.Windows.Forms.Label
        Me.chkNil = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.cboVerificationDeclaration = New System.Windows.Forms.ComboBox
        Me.lblVerificationDeclaration = New System.Windows.Forms.Label
        Me.chkInactivity = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkInformationCorrect = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnDoCIS300 = New DevComponents.DotNetBar.ButtonX
        Me.btnSave = New DevComponents.DotNetBar.ButtonX
        Me.btnExport_GatewaySolver = New DevComponents.DotNetBar.ButtonItem
        Me.btnPaymentStatements = New DevComponents.DotNetBar.ButtonItem
        Me.btnLoad = New DevComponents.DotNetBar.ButtonX
        Me.btnImport_GatewaySolver = New DevComponents.DotNetBar.ButtonItem
        Me.btnImport_CIS333 = New DevComponents.DotNetBar.ButtonItem
        Me.btnImport_EasybuildCIS300 = New DevComponents.DotNetBar.ButtonItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdHelpOnline = New DevComponents.DotNetBar.ButtonX
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnDoCIS300_EasyBuild = New DevComponents.DotNetBar.ButtonX
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.EasyBuild_cmdHelpButton = New DevComponents.DotNetBar.ButtonX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOFD = New DevComponents.DotNetBar.ButtonX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.InputXMLFilepath = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.lvwProgress = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.Time = New System.Windows.Forms.ColumnHeader
        Me.Message = New System.Windows.Forms.ColumnHeader
        Me.EasyBuild_timePoll = New System.Windows.Forms.Timer(Me.components)
        Me.exPanel_Progress = New DevComponents.DotNetBar.ExpandablePanel
        Me.StatusLabel1 = New Gateway_Solver.StatusLabel
        Me.sti1_Checkingdata = New Gateway_Solver.StatusItem
        Me.sti2_CreatingIRMark = New Gateway_Solver.StatusItem
        Me.sti3_SendingMessage = New Gateway_Solver.StatusItem
        Me.sti4_PollingForResponse = New Gateway_Solver.StatusItem
        Me.sti5_ReadingResponse = New Gateway_Solver.StatusItem
        Me.ExpandableSplitter2 = New DevComponents.DotNetBar.ExpandableSplitter
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.btnImportDataFromMSSQL = New DevComponents.DotNetBar.ButtonItem
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        CType(Me.dgvSubbies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupPanel2.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.exPanel_Progress.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(956, 396)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Office2007Document
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.dgvSubbies)
        Me.TabControlPanel2.Controls.Add(Me.Panel3)
        Me.TabControlPanel2.Controls.Add(Me.Panel1)
        Me.TabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(956, 373)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'dgvSubbies
        '
        Me.dgvSubbies.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSubbies.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSubbies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubbies.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.InternalRef, Me.FirstName, Me.SecondName, Me.Surname, Me.TradingName, Me.TaxTreatmentStatus, Me.UTR, Me.CRN, Me.NINO, Me.VerificationNumber, Me.TotalPaymentsMade, Me.DirectCostofMaterials, Me.TotalAmountDeducted})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSubbies.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSubbies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSubbies.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvSubbies.Location = New System.Drawing.Point(1, 156)
        Me.dgvSubbies.Name = "dgvSubbies"
        Me.dgvSubbies.Size = New System.Drawing.Size(954, 216)
        Me.dgvSubbies.TabIndex = 8
        '
        'InternalRef
        '
        Me.InternalRef.HeaderText = "Internal Reference"
        Me.InternalRef.MaxInputLength = 20
        Me.InternalRef.Name = "InternalRef"
        Me.InternalRef.ToolTipText = "If you have an Internal Reference and it was imported, it will be shown here"
        Me.InternalRef.Visible = False
        '
        'FirstName
        '
        Me.FirstName.HeaderText = "First Name or Initial"
        Me.FirstName.MaxInputLength = 35
        Me.FirstName.Name = "FirstName"
        Me.FirstName.ToolTipText = "Enter the Subcontractor's Forename (if known)"
        '
        'SecondName
        '
        Me.SecondName.HeaderText = "Second Name"
        Me.SecondName.MaxInputLength = 35
        Me.SecondName.Name = "SecondName"
        Me.SecondName.ToolTipText = "Enter the Subcontractor's Second Name (if known)"
        '
        'Surname
        '
        Me.Surname.HeaderText = "Surname"
        Me.Surname.MaxInputLength = 35
        Me.Surname.Name = "Surname"
        Me.Surname.ToolTipText = "Enter the Subcontractor's Surname (if known)"
        '
        'TradingName
        '
        Me.TradingName.HeaderText = "Trading Name"
        Me.TradingName.MaxInputLength = 56
        Me.TradingName.Name = "TradingName"
        Me.TradingName.ToolTipText = "Enter the subcontractor Trading Name (if known"
        '
        'TaxTreatmentStatus
        '
        Me.TaxTreatmentStatus.HeaderText = "Tax Treatment Status"
        Me.TaxTreatmentStatus.Items.AddRange(New Object() {"net", "unmatched", "gross"})
        Me.TaxTreatmentStatus.Name = "TaxTreatmentStatus"
        Me.TaxTreatmentStatus.ToolTipText = "Choose a Tax Treatment Status which was used to calculate the CIS for this subcon" & _
            "tractor's payments (gross, net, or unmatched)"
        '
        'UTR
        '
        Me.UTR.HeaderText = "UTR"
        Me.UTR.MaxInputLength = 10
        Me.UTR.Name = "UTR"
        Me.UTR.ToolTipText = "Enter the Subcontractor's UTR (Unique Taxpayer Reference)"
        '
        'CRN
        '
        Me.CRN.HeaderText = "CRN"
        Me.CRN.MaxInputLength = 8
        Me.CRN.Name = "CRN"
        Me.CRN.ToolTipText = "Enter the Subcontractor's CRN (Company Registration Number)"
        '
        'NINO
        '
        Me.NINO.HeaderText = "NINO"
        Me.NINO.MaxInputLength = 9
        Me.NINO.Name = "NINO"
        Me.NINO.ToolTipText = "Enter the Subcontractor's NINO (National Insurance Number)"
        '
        'VerificationNumber
        '
        Me.VerificationNumber.HeaderText = "Verification Number"
        Me.VerificationNumber.MaxInputLength = 13
        Me.VerificationNumber.Name = "VerificationNumber"
        Me.VerificationNumber.ToolTipText = "Enter the Subcontractor's Verification Number (received from making a verificatio" & _
            "n)"
        '
        'TotalPaymentsMade
        '
        DataGridViewCellStyle2.Format = "£#.##"
        DataGridViewCellStyle2.NullValue = "0.00"
        Me.TotalPaymentsMade.DefaultCellStyle = DataGridViewCellStyle2
        Me.TotalPaymentsMade.HeaderText = "Total Payments Made"
        Me.TotalPaymentsMade.Name = "TotalPaymentsMade"
        Me.TotalPaymentsMade.ToolTipText = "Enter the Total Payments Made, GROSS (i.e. the total amount before deduction)"
        '
        'DirectCostofMaterials
        '
        DataGridViewCellStyle3.Format = "£#.##"
        DataGridViewCellStyle3.NullValue = "0.00"
        Me.DirectCostofMaterials.DefaultCellStyle = DataGridViewCellStyle3
        Me.DirectCostofMaterials.HeaderText = "Direct Cost of Materials"
        Me.DirectCostofMaterials.Name = "DirectCostofMaterials"
        Me.DirectCostofMaterials.ToolTipText = "Enter the total amount of materials"
        '
        'TotalAmountDeducted
        '
        DataGridViewCellStyle4.Format = "£#.##"
        DataGridViewCellStyle4.NullValue = "0.00"
        Me.TotalAmountDeducted.DefaultCellStyle = DataGridViewCellStyle4
        Me.TotalAmountDeducted.HeaderText = "Total Amount Deducted"
        Me.TotalAmountDeducted.Name = "TotalAmountDeducted"
        Me.TotalAmountDeducted.ToolTipText = "Enter the total amount of CIS deducted"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.btnValidateGrid)
        Me.Panel3.Controls.Add(Me.GroupPanel2)
        Me.Panel3.Controls.Add(Me.chkShowAll)
        Me.Panel3.Controls.Add(Me.GroupPanel1)
        Me.Panel3.Controls.Add(Me.btnDoCIS300)
        Me.Panel3.Controls.Add(Me.btnSave)
        Me.Panel3.Controls.Add(Me.btnLoad)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(1, 58)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(954, 98)
        Me.Panel3.TabIndex = 11
        '
        'btnValidateGrid
        '
        Me.btnValidateGrid.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnValidateGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnValidateGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValidateGrid.Image = CType(resources.GetObject("btnValidateGrid.Image"), System.Drawing.Image)
        Me.btnValidateGrid.Location = New System.Drawing.Point(752, 16)
        Me.btnValidateGrid.Name = "btnValidateGrid"
        Me.btnValidateGrid.Size = New System.Drawing.Size(76, 74)
        Me.SuperTooltip1.SetSuperTooltip(Me.btnValidateGrid, New DevComponents.DotNetBar.SuperTooltipInfo("Validate", "", resources.GetString("btnValidateGrid.SuperTooltip"), Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnValidateGrid.TabIndex = 121
        Me.btnValidateGrid.Text = "Validate Grid"
        '
        'GroupPanel2
        '
        Me.GroupPanel2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.GroupPanel2.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel2.Controls.Add(Me.LabelX2)
        Me.GroupPanel2.Controls.Add(Me.cboMonthlyReturnPeriod)
        Me.GroupPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel2.Location = New System.Drawing.Point(11, 6)
        Me.GroupPanel2.Name = "GroupPanel2"
        Me.GroupPanel2.Size = New System.Drawing.Size(226, 63)
        '
        '
        '
        Me.GroupPanel2.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel2.Style.BackColorGradientAngle = 90
        Me.GroupPanel2.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel2.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel2.Style.BorderBottomWidth = 1
        Me.GroupPanel2.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel2.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel2.Style.BorderLeftWidth = 1
        Me.GroupPanel2.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel2.Style.BorderRightWidth = 1
        Me.GroupPanel2.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel2.Style.BorderTopWidth = 1
        Me.GroupPanel2.Style.CornerDiameter = 4
        Me.GroupPanel2.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel2.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel2.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel2.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        '
        '
        Me.GroupPanel2.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.GroupPanel2.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GroupPanel2.TabIndex = 120
        Me.GroupPanel2.Text = "Choose your Monthly Return Period"
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(29, 12)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(57, 19)
        Me.LabelX2.TabIndex = 4
        Me.LabelX2.Text = "Tax Period"
        '
        'cboMonthlyReturnPeriod
        '
        Me.cboMonthlyReturnPeriod.DisplayMember = "Text"
        Me.cboMonthlyReturnPeriod.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboMonthlyReturnPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonthlyReturnPeriod.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMonthlyReturnPeriod.FormattingEnabled = True
        Me.cboMonthlyReturnPeriod.ItemHeight = 14
        Me.cboMonthlyReturnPeriod.Location = New System.Drawing.Point(92, 12)
        Me.cboMonthlyReturnPeriod.Name = "cboMonthlyReturnPeriod"
        Me.cboMonthlyReturnPeriod.Size = New System.Drawing.Size(113, 20)
        Me.SuperTooltip1.SetSuperTooltip(Me.cboMonthlyReturnPeriod, New DevComponents.DotNetBar.SuperTooltipInfo("Choose your Monthly Return Period", "", resources.GetString("cboMonthlyReturnPeriod.SuperTooltip"), CType(resources.GetObject("cboMonthlyReturnPeriod.SuperTooltip1"), System.Drawing.Image), Nothing, DevComponents.DotNetBar.eTooltipColor.Office2003, True, False, New System.Drawing.Size(0, 0)))
        Me.cboMonthlyReturnPeriod.TabIndex = 3
        Me.cboMonthlyReturnPeriod.WatermarkText = "Choose Month..."
        '
        'chkShowAll
        '
        '
        '
        '
        Me.chkShowAll.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkShowAll.Checked = True
        Me.chkShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll.CheckValue = "Y"
        Me.chkShowAll.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkShowAll.Location = New System.Drawing.Point(11, 74)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(196, 20)
        Me.chkShowAll.TabIndex = 11
        Me.chkShowAll.Text = "Show all fields"
        '
        'GroupPanel1
        '
        '
        '
        '
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.cboEmploymentDeclaration)
        Me.GroupPanel1.Controls.Add(Me.lblEmploymentDeclaration)
        Me.GroupPanel1.Controls.Add(Me.chkNil)
        Me.GroupPanel1.Controls.Add(Me.cboVerificationDeclaration)
        Me.GroupPanel1.Controls.Add(Me.lblVerificationDeclaration)
        Me.GroupPanel1.Controls.Add(Me.chkInactivity)
        Me.GroupPanel1.Controls.Add(Me.chkInformationCorrect)
        Me.GroupPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel1.Location = New System.Drawing.Point(243, 6)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(385, 95)
        '
        '
        '
        Me.GroupPanel1.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel1.Style.BackColorGradientAngle = 90
        Me.GroupPanel1.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel1.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderBottomWidth = 1
        Me.GroupPanel1.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel1.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderLeftWidth = 1
        Me.GroupPanel1.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderRightWidth = 1
        Me.GroupPanel1.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderTopWidth = 1
        Me.GroupPanel1.Style.CornerDiameter = 4
        Me.GroupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel1.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        '
        '
        Me.GroupPanel1.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.GroupPanel1.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GroupPanel1.TabIndex = 10
        Me.GroupPanel1.Text = "Declaration and Certificate"
        '
        'lblEmploymentDeclaration
        '
        Me.lblEmploymentDeclaration.AutoSize = True
        Me.lblEmploymentDeclaration.Location = New System.Drawing.Point(5, 28)
        Me.lblEmploymentDeclaration.Name = "lblEmploymentDeclaration"
        Me.lblEmploymentDeclaration.TabIndex = 2
        Me.lblEmploymentDeclaration.Text = "Employ&ment status"
        '
        'cboEmploymentDeclaration
        '
        Me.cboEmploymentDeclaration.AccessibleName = "Employment status"
        Me.cboEmploymentDeclaration.AccessibleDescription = "Choose Not declared, Yes or No for this monthly return."
        Me.cboEmploymentDeclaration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmploymentDeclaration.Items.AddRange(New Object() {"Not declared", "Yes", "No"})
        Me.cboEmploymentDeclaration.Location = New System.Drawing.Point(143, 25)
        Me.cboEmploymentDeclaration.Name = "cboEmploymentDeclaration"
        Me.cboEmploymentDeclaration.Size = New System.Drawing.Size(101, 21)
        Me.cboEmploymentDeclaration.SelectedIndex = 0
        Me.cboEmploymentDeclaration.TabIndex = 3
        Me.SuperTooltip1.SetSuperTooltip(Me.cboEmploymentDeclaration, New DevComponents.DotNetBar.SuperTooltipInfo("Employment Status Declaration", "", "Can you confirm that the employment status of each individual included on this re" & _
                        "turn has been considered and payments have not been made under contracts of em" & _
                        "ployment?", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        '
        'chkNil
        '
        Me.chkNil.AutoSize = True
        '
        '
        '
        Me.chkNil.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkNil.CheckBoxPosition = DevComponents.DotNetBar.eCheckBoxPosition.Right
        Me.chkNil.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNil.Location = New System.Drawing.Point(254, 27)
        Me.chkNil.Name = "chkNil"
        Me.chkNil.Size = New System.Drawing.Size(71, 16)
        Me.SuperTooltip1.SetSuperTooltip(Me.chkNil, New DevComponents.DotNetBar.SuperTooltipInfo("Nil Return", "", "Can you confirm that no payments have been made to subcontractors in the constr" & _
                        "uction industry in this period?", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.chkNil.TabIndex = 9
        Me.chkNil.Text = "Nil Return"
        '
        'lblVerificationDeclaration
        '
        Me.lblVerificationDeclaration.AutoSize = True
        Me.lblVerificationDeclaration.Location = New System.Drawing.Point(5, 4)
        Me.lblVerificationDeclaration.Name = "lblVerificationDeclaration"
        Me.lblVerificationDeclaration.TabIndex = 0
        Me.lblVerificationDeclaration.Text = "Subcontractor veri&fication"
        '
        'cboVerificationDeclaration
        '
        Me.cboVerificationDeclaration.AccessibleName = "Subcontractor verification"
        Me.cboVerificationDeclaration.AccessibleDescription = "Choose Not declared, Yes or No for this monthly return."
        Me.cboVerificationDeclaration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVerificationDeclaration.Items.AddRange(New Object() {"Not declared", "Yes", "No"})
        Me.cboVerificationDeclaration.Location = New System.Drawing.Point(143, 1)
        Me.cboVerificationDeclaration.Name = "cboVerificationDeclaration"
        Me.cboVerificationDeclaration.Size = New System.Drawing.Size(101, 21)
        Me.cboVerificationDeclaration.SelectedIndex = 0
        Me.cboVerificationDeclaration.TabIndex = 1
        Me.SuperTooltip1.SetSuperTooltip(Me.cboVerificationDeclaration, New DevComponents.DotNetBar.SuperTooltipInfo("Subcontractor Verification Declarations", "", "Can you confirm that every subcontractor included on this return has either been v" & _
                        "erified with HM Revenue & Customs, or has been included in previous CIS return " & _
                        "in this, or the previous two tax years?", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        '
        'chkInactivity
        '
        Me.chkInactivity.AutoSize = True
        '
        '
        '
        Me.chkInactivity.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkInactivity.CheckBoxPosition = DevComponents.DotNetBar.eCheckBoxPosition.Right
        Me.chkInactivity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInactivity.Location = New System.Drawing.Point(254, 3)
        Me.chkInactivity.Name = "chkInactivity"
        Me.chkInactivity.Size = New System.Drawing.Size(114, 16)
        Me.SuperTooltip1.SetSuperTooltip(Me.chkInactivity, New DevComponents.DotNetBar.SuperTooltipInfo("Inactivity Indicator", "", "Please indicate if you do not anticipate paying subcontractors in the next six m" & _
                        "onths", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.White, True, False, New System.Drawing.Size(0, 0)))
        Me.chkInactivity.TabIndex = 8
        Me.chkInactivity.Text = "Inactivity Indicator"
        '
        'chkInformationCorrect
        '
        '
        '
        '
        Me.chkInformationCorrect.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkInformationCorrect.CheckBoxPosition = DevComponents.DotNetBar.eCheckBoxPosition.Right
        Me.chkInformationCorrect.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInformationCorrect.Location = New System.Drawing.Point(20, 49)
        Me.chkInformationCorrect.Name = "chkInformationCorrect"
        Me.chkInformationCorrect.Size = New System.Drawing.Size(227, 16)
        Me.SuperTooltip1.SetSuperTooltip(Me.chkInformationCorrect, New DevComponents.DotNetBar.SuperTooltipInfo("Information Correct Declaration", "", resources.GetString("chkInformationCorrect.SuperTooltip"), Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.chkInformationCorrect.TabIndex = 7
        Me.chkInformationCorrect.Text = "Information Correct Declaration"
        '
        'btnDoCIS300
        '
        Me.btnDoCIS300.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDoCIS300.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDoCIS300.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDoCIS300.Image = CType(resources.GetObject("btnDoCIS300.Image"), System.Drawing.Image)
        Me.btnDoCIS300.Location = New System.Drawing.Point(834, 16)
        Me.btnDoCIS300.Name = "btnDoCIS300"
        Me.btnDoCIS300.Size = New System.Drawing.Size(112, 74)
        Me.SuperTooltip1.SetSuperTooltip(Me.btnDoCIS300, New DevComponents.DotNetBar.SuperTooltipInfo("Transmit Now", "For more information, visit www.returns-software.example", resources.GetString("btnDoCIS300.SuperTooltip"), CType(resources.GetObject("btnDoCIS300.SuperTooltip1"), System.Drawing.Image), Nothing, DevComponents.DotNetBar.eTooltipColor.Yellow))
        Me.btnDoCIS300.TabIndex = 122
        Me.btnDoCIS300.Text = "Transmit Now"
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.AutoExpandOnClick = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(580, 15)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(133, 34)
        Me.btnSave.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnExport_GatewaySolver, Me.btnPaymentStatements})
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save / Export Grid"
        '
        'btnExport_GatewaySolver
        '
        Me.btnExport_GatewaySolver.GlobalItem = False
        Me.btnExport_GatewaySolver.Image = CType(resources.GetObject("btnExport_GatewaySolver.Image"), System.Drawing.Image)
        Me.btnExport_GatewaySolver.Name = "btnExport_GatewaySolver"
        Me.btnExport_GatewaySolver.Text = "Export data to standard Gateway Solver file (*.CSV)"
        '
        'btnPaymentStatements
        '
        Me.btnPaymentStatements.GlobalItem = False
        Me.btnPaymentStatements.Name = "btnPaymentStatements"
        Me.btnPaymentStatements.Text = "Draft statements from current grid..."
        '
        'btnLoad
        '
        Me.btnLoad.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLoad.AutoExpandOnClick = True
        Me.btnLoad.Image = CType(resources.GetObject("btnLoad.Image"), System.Drawing.Image)
        Me.btnLoad.Location = New System.Drawing.Point(580, 56)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(133, 34)
        Me.btnLoad.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnImport_GatewaySolver, Me.btnImportDataFromMSSQL, Me.btnImport_CIS333, Me.btnImport_EasybuildCIS300})
        Me.btnLoad.TabIndex = 0
        Me.btnLoad.Text = "Load / Import Grid"
        '
        'btnImport_GatewaySolver
        '
        Me.btnImport_GatewaySolver.GlobalItem = False
        Me.btnImport_GatewaySolver.Image = CType(resources.GetObject("btnImport_GatewaySolver.Image"), System.Drawing.Image)
        Me.btnImport_GatewaySolver.Name = "btnImport_GatewaySolver"
        Me.btnImport_GatewaySolver.Text = "Import data from standard Gateway Solver file (*.CSV)"
        '
        'btnImport_CIS333
        '
        Me.btnImport_CIS333.GlobalItem = False
        Me.btnImport_CIS333.Image = CType(resources.GetObject("btnImport_CIS333.Image"), System.Drawing.Image)
        Me.btnImport_CIS333.Name = "btnImport_CIS333"
        Me.btnImport_CIS333.Text = "Import data from CIS333 (*.CSV)"
        '
        'btnImport_EasybuildCIS300
        '
        Me.btnImport_EasybuildCIS300.GlobalItem = False
        Me.btnImport_EasybuildCIS300.Image = CType(resources.GetObject("btnImport_EasybuildCIS300.Image"), System.Drawing.Image)
        Me.btnImport_EasybuildCIS300.Name = "btnImport_EasybuildCIS300"
        Me.btnImport_EasybuildCIS300.Text = "Import Easybuild CIS300 (*.XML)"
        Me.btnImport_EasybuildCIS300.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cmdHelpOnline)
        Me.Panel1.Controls.Add(Me.lblSubtitle)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(954, 57)
        Me.Panel1.TabIndex = 9
        '
        'cmdHelpOnline
        '
        Me.cmdHelpOnline.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdHelpOnline.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelpOnline.Image = CType(resources.GetObject("cmdHelpOnline.Image"), System.Drawing.Image)
        Me.cmdHelpOnline.Location = New System.Drawing.Point(897, 3)
        Me.cmdHelpOnline.Name = "cmdHelpOnline"
        Me.cmdHelpOnline.Size = New System.Drawing.Size(54, 24)
        Me.cmdHelpOnline.TabIndex = 118
        Me.cmdHelpOnline.Text = "Help!"
        '
        'lblSubtitle
        '
        '
        '
        '
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Location = New System.Drawing.Point(67, 23)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(717, 28)
        Me.lblSubtitle.TabIndex = 8
        Me.lblSubtitle.Text = "Enter one row per subcontractor. Review the figures and declarations before sendi" & _
            "ng the return."
        Me.lblSubtitle.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lblSubtitle.WordWrap = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(54, 50)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(63, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(491, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Create and Send CIS300 Monthly Return"
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "Send Monthly Return"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.btnDoCIS300_EasyBuild)
        Me.TabControlPanel1.Controls.Add(Me.Panel2)
        Me.TabControlPanel1.Controls.Add(Me.btnOFD)
        Me.TabControlPanel1.Controls.Add(Me.LabelX1)
        Me.TabControlPanel1.Controls.Add(Me.InputXMLFilepath)
        Me.TabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(956, 373)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'btnDoCIS300_EasyBuild
        '
        Me.btnDoCIS300_EasyBuild.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDoCIS300_EasyBuild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDoCIS300_EasyBuild.Image = CType(resources.GetObject("btnDoCIS300_EasyBuild.Image"), System.Drawing.Image)
        Me.btnDoCIS300_EasyBuild.Location = New System.Drawing.Point(415, 64)
        Me.btnDoCIS300_EasyBuild.Name = "btnDoCIS300_EasyBuild"
        Me.btnDoCIS300_EasyBuild.Size = New System.Drawing.Size(112, 53)
        Me.SuperTooltip1.SetSuperTooltip(Me.btnDoCIS300_EasyBuild, New DevComponents.DotNetBar.SuperTooltipInfo("Transmit Now", "For more information, visit www.returns-software.example", resources.GetString("btnDoCIS300_EasyBuild.SuperTooltip"), CType(resources.GetObject("btnDoCIS300_EasyBuild.SuperTooltip1"), System.Drawing.Image), Nothing, DevComponents.DotNetBar.eTooltipColor.Yellow))
        Me.btnDoCIS300_EasyBuild.TabIndex = 11
        Me.btnDoCIS300_EasyBuild.Text = "Transmit Now"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.EasyBuild_cmdHelpButton)
        Me.Panel2.Controls.Add(Me.LabelX3)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(954, 57)
        Me.Panel2.TabIndex = 10
        '
        'EasyBuild_cmdHelpButton
        '
        Me.EasyBuild_cmdHelpButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.EasyBuild_cmdHelpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EasyBuild_cmdHelpButton.Image = CType(resources.GetObject("EasyBuild_cmdHelpButton.Image"), System.Drawing.Image)
        Me.EasyBuild_cmdHelpButton.Location = New System.Drawing.Point(900, 3)
        Me.EasyBuild_cmdHelpButton.Name = "EasyBuild_cmdHelpButton"
        Me.EasyBuild_cmdHelpButton.Size = New System.Drawing.Size(54, 22)
        Me.EasyBuild_cmdHelpButton.TabIndex = 119
        Me.EasyBuild_cmdHelpButton.Text = "Help!"
        '
        'LabelX3
        '
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(67, 23)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(526, 28)
        Me.LabelX3.TabIndex = 9
        Me.LabelX3.Text = "If you are using EasyBuild, browse to the exported CIS300 Monthly Return .XML fil" & _
            "e, and select ""Transmit Now"" to send your pre-prepared monthly return to HM Reve" & _
            "nue && Customs"
        Me.LabelX3.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.LabelX3.WordWrap = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(54, 50)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(63, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(472, 24)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Import and transmit EasyBuild CIS300 Monthly Return XML"
        '
        'btnOFD
        '
        Me.btnOFD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOFD.BackColor = System.Drawing.Color.Transparent
        Me.btnOFD.Location = New System.Drawing.Point(381, 79)
        Me.btnOFD.Name = "btnOFD"
        Me.btnOFD.Size = New System.Drawing.Size(28, 21)
        Me.btnOFD.TabIndex = 2
        Me.btnOFD.Text = ".."
        '
        'LabelX1
        '
        Me.LabelX1.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(5, 80)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(124, 21)
        Me.LabelX1.TabIndex = 1
        Me.LabelX1.Text = "Input XML Filepath"
        Me.LabelX1.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'InputXMLFilepath
        '
        '
        '
        '
        Me.InputXMLFilepath.Border.Class = "TextBoxBorder"
        Me.InputXMLFilepath.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.InputXMLFilepath.Location = New System.Drawing.Point(135, 79)
        Me.InputXMLFilepath.Name = "InputXMLFilepath"
        Me.InputXMLFilepath.Size = New System.Drawing.Size(240, 21)
        Me.InputXMLFilepath.TabIndex = 0
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "EasyBuild Interface"
        Me.TabItem1.Tooltip = "EasyBuild customers should click here to use the integrated CIS300 Monthly Return"
        '
        'lvwProgress
        '
        '
        '
        '
        Me.lvwProgress.Border.Class = "ListViewBorder"
        Me.lvwProgress.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lvwProgress.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Time, Me.Message})
        Me.lvwProgress.DisabledBackColor = System.Drawing.Color.Empty
        Me.lvwProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwProgress.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwProgress.GridLines = True
        Me.lvwProgress.Location = New System.Drawing.Point(150, 26)
        Me.lvwProgress.Name = "lvwProgress"
        Me.lvwProgress.ShowItemToolTips = True
        Me.lvwProgress.Size = New System.Drawing.Size(806, 130)
        Me.lvwProgress.TabIndex = 4
        Me.lvwProgress.UseCompatibleStateImageBehavior = False
        Me.lvwProgress.View = System.Windows.Forms.View.Details
        '
        'Time
        '
        Me.Time.Text = "Time"
        Me.Time.Width = 120
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 600
        '
        'EasyBuild_timePoll
        '
        Me.EasyBuild_timePoll.Interval = 1000
        '
        'exPanel_Progress
        '
        '
        '
        '
        Me.exPanel_Progress.CanvasColor = System.Drawing.SystemColors.Control
        Me.exPanel_Progress.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.exPanel_Progress.Controls.Add(Me.lvwProgress)
        Me.exPanel_Progress.Controls.Add(Me.StatusLabel1)
        Me.exPanel_Progress.DisabledBackColor = System.Drawing.Color.Empty
        Me.exPanel_Progress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.exPanel_Progress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exPanel_Progress.Location = New System.Drawing.Point(0, 408)
        Me.exPanel_Progress.Name = "exPanel_Progress"
        Me.exPanel_Progress.Size = New System.Drawing.Size(956, 156)
        '
        '
        '
        Me.exPanel_Progress.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.exPanel_Progress.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.exPanel_Progress.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.exPanel_Progress.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.exPanel_Progress.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.exPanel_Progress.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.exPanel_Progress.Style.GradientAngle = 90
        Me.exPanel_Progress.TabIndex = 1
        Me.exPanel_Progress.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.exPanel_Progress.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.exPanel_Progress.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.exPanel_Progress.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.exPanel_Progress.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.exPanel_Progress.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.exPanel_Progress.TitleStyle.GradientAngle = 90
        Me.exPanel_Progress.TitleText = "Progress"
        '
        'StatusLabel1
        '
        Me.StatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.StatusLabel1.CompleteImage = Nothing
        Me.StatusLabel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.StatusLabel1.ImageSize = New System.Drawing.Size(12, 12)
        Me.StatusLabel1.Items.Add(Me.sti1_Checkingdata)
        Me.StatusLabel1.Items.Add(Me.sti2_CreatingIRMark)
        Me.StatusLabel1.Items.Add(Me.sti3_SendingMessage)
        Me.StatusLabel1.Items.Add(Me.sti4_PollingForResponse)
        Me.StatusLabel1.Items.Add(Me.sti5_ReadingResponse)
        Me.StatusLabel1.Location = New System.Drawing.Point(0, 26)
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.PendingImage = Nothing
        Me.StatusLabel1.Size = New System.Drawing.Size(150, 130)
        Me.StatusLabel1.SquareColor = System.Drawing.Color.CornflowerBlue
        Me.StatusLabel1.TabIndex = 3
        Me.StatusLabel1.Text = "StatusLabel1"
        Me.StatusLabel1.TickColor = System.Drawing.Color.LimeGreen
        '
        'sti1_Checkingdata
        '
        Me.sti1_Checkingdata.Name = ""
        Me.sti1_Checkingdata.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti1_Checkingdata.Text = "Checking data"
        '
        'sti2_CreatingIRMark
        '
        Me.sti2_CreatingIRMark.Name = ""
        Me.sti2_CreatingIRMark.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti2_CreatingIRMark.Text = "Creating IR Mark"
        '
        'sti3_SendingMessage
        '
        Me.sti3_SendingMessage.Name = ""
        Me.sti3_SendingMessage.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti3_SendingMessage.Text = "Sending message"
        '
        'sti4_PollingForResponse
        '
        Me.sti4_PollingForResponse.Name = ""
        Me.sti4_PollingForResponse.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti4_PollingForResponse.Text = "Polling for response"
        '
        'sti5_ReadingResponse
        '
        Me.sti5_ReadingResponse.Name = ""
        Me.sti5_ReadingResponse.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti5_ReadingResponse.Text = "Reading response"
        '
        'ExpandableSplitter2
        '
        Me.ExpandableSplitter2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ExpandableSplitter2.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter2.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemCheckedBackground
        Me.ExpandableSplitter2.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.Location = New System.Drawing.Point(0, 396)
        Me.ExpandableSplitter2.Name = "ExpandableSplitter2"
        Me.ExpandableSplitter2.Size = New System.Drawing.Size(956, 12)
        Me.ExpandableSplitter2.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter2.TabIndex = 11
        Me.ExpandableSplitter2.TabStop = False
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultTooltipSettings = New DevComponents.DotNetBar.SuperTooltipInfo("", "", "", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray)
        Me.SuperTooltip1.LicenseKey = ReleaseConfiguration.ControlLicence
        '
        'btnImportDataFromMSSQL
        '
        Me.btnImportDataFromMSSQL.GlobalItem = False
        Me.btnImportDataFromMSSQL.Image = CType(resources.GetObject("btnImportDataFromMSSQL.Image"), System.Drawing.Image)
        Me.btnImportDataFromMSSQL.Name = "btnImportDataFromMSSQL"
        Me.btnImportDataFromMSSQL.Text = "Import data from MS SQL"
        '
        'MonthlyReturn
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(956, 564)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ExpandableSplitter2)
        Me.Controls.Add(Me.exPanel_Progress)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(760, 558)
        Me.Name = "MonthlyReturn"
        Me.Text = "Monthly Return"
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        CType(Me.dgvSubbies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GroupPanel2.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.GroupPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.exPanel_Progress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
