<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class P11dBulkImportervb
    Inherits Gateway_Solver.BulkImporter

    'Form overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(P11dBulkImportervb))
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.dgvP11d = New DevComponents.DotNetBar.Controls.DataGridViewX()
    Me.btnAddSections = New DevComponents.DotNetBar.ButtonX()
    Me.btnImportP11d = New DevComponents.DotNetBar.ButtonX()
    Me.tabP11dSections = New DevComponents.DotNetBar.TabControl()
    Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionA = New Gateway_Solver.P11D_Section()
    Me.tabSectionA = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel9 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionG = New Gateway_Solver.P11D_Section()
    Me.tabSectionG = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel8 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionF = New Gateway_Solver.P11D_Section()
    Me.tabSectionF = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionB = New Gateway_Solver.P11D_Section()
    Me.tabSectionB = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel16 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionN = New Gateway_Solver.P11D_Section()
    Me.tabSectionN = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel15 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionM = New Gateway_Solver.P11D_Section()
    Me.tabSectionM = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel14 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionL = New Gateway_Solver.P11D_Section()
    Me.tabSectionL = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel13 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionK = New Gateway_Solver.P11D_Section()
    Me.tabSectionK = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel12 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionJ = New Gateway_Solver.P11D_Section()
    Me.tabSectionJ = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel11 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionI = New Gateway_Solver.P11D_Section()
    Me.tabSectionI = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel10 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionH = New Gateway_Solver.P11D_Section()
    Me.tabSectionH = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel7 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionE = New Gateway_Solver.P11D_Section()
    Me.tabSectionE = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel6 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionD = New Gateway_Solver.P11D_Section()
    Me.tabSectionD = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvSectionC = New Gateway_Solver.P11D_Section()
    Me.tabSectionC = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.btnImportP11db = New DevComponents.DotNetBar.ButtonX()
    Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.dgvCompany = New DevComponents.DotNetBar.Controls.DataGridViewX()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.tabFormSelector = New DevComponents.DotNetBar.TabControl()
    Me.TabControlPanel4 = New DevComponents.DotNetBar.TabControlPanel()
    Me.tabP11d = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel5 = New DevComponents.DotNetBar.TabControlPanel()
    Me.dgvP11db = New DevComponents.DotNetBar.Controls.DataGridViewX()
    Me.tabP11db = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.lblP11dTitle = New System.Windows.Forms.Label()
    Me.btnGenerateReturnXML = New DevComponents.DotNetBar.ButtonX()
    Me.btnStopPolling = New DevComponents.DotNetBar.ButtonX()
    Me.btnTransmitAll = New DevComponents.DotNetBar.ButtonX()
    Me.btnTransmitSelected = New DevComponents.DotNetBar.ButtonX()
    Me.timer_Poll = New System.Windows.Forms.Timer(Me.components)
    Me.btnSendAllMessages = New DevComponents.DotNetBar.ButtonX()
    Me.btnStoreData = New DevComponents.DotNetBar.ButtonX()
    Me.btnLoadData = New DevComponents.DotNetBar.ButtonX()
    Me.btnPollSelected = New DevComponents.DotNetBar.ButtonX()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelEx1.SuspendLayout()
    CType(Me.dgvP11d, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tabP11dSections, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabP11dSections.SuspendLayout()
    Me.TabControlPanel1.SuspendLayout()
    Me.TabControlPanel9.SuspendLayout()
    Me.TabControlPanel8.SuspendLayout()
    Me.TabControlPanel2.SuspendLayout()
    Me.TabControlPanel16.SuspendLayout()
    Me.TabControlPanel15.SuspendLayout()
    Me.TabControlPanel14.SuspendLayout()
    Me.TabControlPanel13.SuspendLayout()
    Me.TabControlPanel12.SuspendLayout()
    Me.TabControlPanel11.SuspendLayout()
    Me.TabControlPanel10.SuspendLayout()
    Me.TabControlPanel7.SuspendLayout()
    Me.TabControlPanel6.SuspendLayout()
    Me.TabControlPanel3.SuspendLayout()
    CType(Me.dgvCompany, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tabFormSelector, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabFormSelector.SuspendLayout()
    Me.TabControlPanel4.SuspendLayout()
    Me.TabControlPanel5.SuspendLayout()
    CType(Me.dgvP11db, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label2
    '
    Me.Label2.Size = New System.Drawing.Size(371, 24)
    Me.Label2.Text = "P11d && P11d(b) Bulk Importer (for AGENTS)"
    '
    'lblSubtitle
    '
    Me.lblSubtitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
    Me.lblSubtitle.Location = New System.Drawing.Point(63, 25)
    Me.lblSubtitle.Size = New System.Drawing.Size(796, 29)
    Me.lblSubtitle.Text = resources.GetString("lblSubtitle.Text")
    '
    'chkUnattendedOperation
    '
    Me.chkUnattendedOperation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
    Me.chkUnattendedOperation.Checked = My.MySettings.Default.UnattendedOperation
    Me.chkUnattendedOperation.Location = New System.Drawing.Point(155, 6)
    '
    'LabelX1
    '
    Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
    '
    'txtPeriodEnd
    '
    Me.txtPeriodEnd.Border.Class = "TextBoxBorder"
    Me.txtPeriodEnd.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
    Me.txtPeriodEnd.Text = "2019-04-05"
    '
    'PanelEx1
    '
    Me.PanelEx1.Controls.Add(Me.btnPollSelected)
    Me.PanelEx1.Controls.Add(Me.btnLoadData)
    Me.PanelEx1.Controls.Add(Me.btnStoreData)
    Me.PanelEx1.Controls.Add(Me.btnSendAllMessages)
    Me.PanelEx1.Controls.Add(Me.btnStopPolling)
    Me.PanelEx1.Controls.Add(Me.btnTransmitAll)
    Me.PanelEx1.Controls.Add(Me.btnTransmitSelected)
    Me.PanelEx1.Controls.Add(Me.btnGenerateReturnXML)
    Me.PanelEx1.Controls.Add(Me.lblP11dTitle)
    Me.PanelEx1.Controls.Add(Me.btnImportP11db)
    Me.PanelEx1.Controls.Add(Me.Label1)
    Me.PanelEx1.Controls.Add(Me.btnImportP11d)
    Me.PanelEx1.Controls.Add(Me.btnAddSections)
    Me.PanelEx1.Controls.Add(Me.tabFormSelector)
    Me.PanelEx1.Controls.Add(Me.dgvCompany)
    Me.PanelEx1.Size = New System.Drawing.Size(1264, 775)
    Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
    Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
    Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
    Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
    Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
    Me.PanelEx1.Style.GradientAngle = 90
    Me.PanelEx1.Controls.SetChildIndex(Me.chkBasicLogging, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.dgvCompany, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.tabFormSelector, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnAddSections, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnImportP11d, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.Label1, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnImportP11db, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.lblP11dTitle, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnGenerateReturnXML, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnTransmitSelected, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnTransmitAll, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnStopPolling, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnSendAllMessages, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnStoreData, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnLoadData, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.txtPeriodEnd, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.LabelX1, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.chkUnattendedOperation, 0)
    Me.PanelEx1.Controls.SetChildIndex(Me.btnPollSelected, 0)
    '
    'chkBasicLogging
    '
    Me.chkBasicLogging.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
    '
    'dgvP11d
    '
    Me.dgvP11d.AllowUserToAddRows = False
    Me.dgvP11d.AllowUserToDeleteRows = False
    Me.dgvP11d.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
    Me.dgvP11d.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.dgvP11d.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvP11d.DefaultCellStyle = DataGridViewCellStyle1
    Me.dgvP11d.Dock = System.Windows.Forms.DockStyle.Top
    Me.dgvP11d.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
    Me.dgvP11d.Location = New System.Drawing.Point(1, 1)
    Me.dgvP11d.MultiSelect = False
    Me.dgvP11d.Name = "dgvP11d"
    Me.dgvP11d.ReadOnly = True
    Me.dgvP11d.RowHeadersVisible = False
    Me.dgvP11d.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgvP11d.Size = New System.Drawing.Size(1248, 166)
    Me.dgvP11d.TabIndex = 33
    '
    'btnAddSections
    '
    Me.btnAddSections.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnAddSections.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnAddSections.Location = New System.Drawing.Point(525, 6)
    Me.btnAddSections.Name = "btnAddSections"
    Me.btnAddSections.Size = New System.Drawing.Size(140, 36)
    Me.btnAddSections.TabIndex = 47
    Me.btnAddSections.Text = "Add Sections (DEV)"
    Me.btnAddSections.Visible = False
    '
    'btnImportP11d
    '
    Me.btnImportP11d.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnImportP11d.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnImportP11d.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnImportP11d.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnImportP11d.Location = New System.Drawing.Point(972, 6)
    Me.btnImportP11d.Name = "btnImportP11d"
    Me.btnImportP11d.Size = New System.Drawing.Size(140, 36)
    Me.btnImportP11d.TabIndex = 48
    Me.btnImportP11d.Text = "Import P11d"
    '
    'tabP11dSections
    '
    Me.tabP11dSections.BackColor = System.Drawing.Color.Transparent
    Me.tabP11dSections.CanReorderTabs = True
    Me.tabP11dSections.ColorScheme.TabBackground = System.Drawing.Color.Transparent
    Me.tabP11dSections.ColorScheme.TabBackground2 = System.Drawing.Color.Transparent
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel1)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel9)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel8)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel2)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel16)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel15)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel14)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel13)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel12)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel11)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel10)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel7)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel6)
    Me.tabP11dSections.Controls.Add(Me.TabControlPanel3)
    Me.tabP11dSections.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tabP11dSections.Location = New System.Drawing.Point(1, 167)
    Me.tabP11dSections.Name = "tabP11dSections"
    Me.tabP11dSections.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.tabP11dSections.SelectedTabIndex = 13
    Me.tabP11dSections.Size = New System.Drawing.Size(1248, 140)
    Me.tabP11dSections.TabIndex = 49
    Me.tabP11dSections.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
    Me.tabP11dSections.Tabs.Add(Me.tabSectionA)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionB)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionC)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionD)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionE)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionF)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionG)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionH)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionI)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionJ)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionK)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionL)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionM)
    Me.tabP11dSections.Tabs.Add(Me.tabSectionN)
    Me.tabP11dSections.Text = "Section B"
    '
    'TabControlPanel1
    '
    Me.TabControlPanel1.Controls.Add(Me.dgvSectionA)
    Me.TabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel1.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel1.Name = "TabControlPanel1"
    Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel1.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel1.Style.GradientAngle = 90
    Me.TabControlPanel1.TabIndex = 1
    Me.TabControlPanel1.TabItem = Me.tabSectionA
    '
    'dgvSectionA
    '
    Me.dgvSectionA.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionA.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionA.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionA.Name = "dgvSectionA"
    Me.dgvSectionA.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionA.TabIndex = 0
    '
    'tabSectionA
    '
    Me.tabSectionA.AttachedControl = Me.TabControlPanel1
    Me.tabSectionA.Name = "tabSectionA"
    Me.tabSectionA.Text = "Section A"
    '
    'TabControlPanel9
    '
    Me.TabControlPanel9.Controls.Add(Me.dgvSectionG)
    Me.TabControlPanel9.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel9.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel9.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel9.Name = "TabControlPanel9"
    Me.TabControlPanel9.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel9.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel9.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel9.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel9.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel9.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel9.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel9.Style.GradientAngle = 90
    Me.TabControlPanel9.TabIndex = 7
    Me.TabControlPanel9.TabItem = Me.tabSectionG
    '
    'dgvSectionG
    '
    Me.dgvSectionG.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionG.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionG.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionG.Name = "dgvSectionG"
    Me.dgvSectionG.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionG.TabIndex = 4
    '
    'tabSectionG
    '
    Me.tabSectionG.AttachedControl = Me.TabControlPanel9
    Me.tabSectionG.Name = "tabSectionG"
    Me.tabSectionG.Text = "Section G"
    '
    'TabControlPanel8
    '
    Me.TabControlPanel8.Controls.Add(Me.dgvSectionF)
    Me.TabControlPanel8.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel8.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel8.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel8.Name = "TabControlPanel8"
    Me.TabControlPanel8.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel8.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel8.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel8.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel8.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel8.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel8.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel8.Style.GradientAngle = 90
    Me.TabControlPanel8.TabIndex = 6
    Me.TabControlPanel8.TabItem = Me.tabSectionF
    '
    'dgvSectionF
    '
    Me.dgvSectionF.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionF.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionF.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionF.Name = "dgvSectionF"
    Me.dgvSectionF.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionF.TabIndex = 3
    '
    'tabSectionF
    '
    Me.tabSectionF.AttachedControl = Me.TabControlPanel8
    Me.tabSectionF.Name = "tabSectionF"
    Me.tabSectionF.Text = "Section F"
    '
    'TabControlPanel2
    '
    Me.TabControlPanel2.Controls.Add(Me.dgvSectionB)
    Me.TabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel2.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel2.Name = "TabControlPanel2"
    Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel2.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel2.Style.GradientAngle = 90
    Me.TabControlPanel2.TabIndex = 2
    Me.TabControlPanel2.TabItem = Me.tabSectionB
    '
    'dgvSectionB
    '
    Me.dgvSectionB.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionB.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionB.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionB.Name = "dgvSectionB"
    Me.dgvSectionB.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionB.TabIndex = 0
    '
    'tabSectionB
    '
    Me.tabSectionB.AttachedControl = Me.TabControlPanel2
    Me.tabSectionB.Name = "tabSectionB"
    Me.tabSectionB.Text = "Section B"
    '
    'TabControlPanel16
    '
    Me.TabControlPanel16.Controls.Add(Me.dgvSectionN)
    Me.TabControlPanel16.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel16.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel16.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel16.Name = "TabControlPanel16"
    Me.TabControlPanel16.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel16.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel16.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel16.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel16.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel16.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel16.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel16.Style.GradientAngle = 90
    Me.TabControlPanel16.TabIndex = 14
    Me.TabControlPanel16.TabItem = Me.tabSectionN
    '
    'dgvSectionN
    '
    Me.dgvSectionN.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionN.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionN.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionN.Name = "dgvSectionN"
    Me.dgvSectionN.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionN.TabIndex = 11
    '
    'tabSectionN
    '
    Me.tabSectionN.AttachedControl = Me.TabControlPanel16
    Me.tabSectionN.Name = "tabSectionN"
    Me.tabSectionN.Text = "Section N"
    '
    'TabControlPanel15
    '
    Me.TabControlPanel15.Controls.Add(Me.dgvSectionM)
    Me.TabControlPanel15.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel15.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel15.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel15.Name = "TabControlPanel15"
    Me.TabControlPanel15.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel15.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel15.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel15.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel15.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel15.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel15.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel15.Style.GradientAngle = 90
    Me.TabControlPanel15.TabIndex = 13
    Me.TabControlPanel15.TabItem = Me.tabSectionM
    '
    'dgvSectionM
    '
    Me.dgvSectionM.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionM.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionM.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionM.Name = "dgvSectionM"
    Me.dgvSectionM.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionM.TabIndex = 10
    '
    'tabSectionM
    '
    Me.tabSectionM.AttachedControl = Me.TabControlPanel15
    Me.tabSectionM.Name = "tabSectionM"
    Me.tabSectionM.Text = "Section M"
    '
    'TabControlPanel14
    '
    Me.TabControlPanel14.Controls.Add(Me.dgvSectionL)
    Me.TabControlPanel14.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel14.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel14.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel14.Name = "TabControlPanel14"
    Me.TabControlPanel14.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel14.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel14.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel14.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel14.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel14.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel14.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel14.Style.GradientAngle = 90
    Me.TabControlPanel14.TabIndex = 12
    Me.TabControlPanel14.TabItem = Me.tabSectionL
    '
    'dgvSectionL
    '
    Me.dgvSectionL.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionL.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionL.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionL.Name = "dgvSectionL"
    Me.dgvSectionL.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionL.TabIndex = 9
    '
    'tabSectionL
    '
    Me.tabSectionL.AttachedControl = Me.TabControlPanel14
    Me.tabSectionL.Name = "tabSectionL"
    Me.tabSectionL.Text = "Section L"
    '
    'TabControlPanel13
    '
    Me.TabControlPanel13.Controls.Add(Me.dgvSectionK)
    Me.TabControlPanel13.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel13.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel13.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel13.Name = "TabControlPanel13"
    Me.TabControlPanel13.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel13.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel13.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel13.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel13.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel13.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel13.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel13.Style.GradientAngle = 90
    Me.TabControlPanel13.TabIndex = 11
    Me.TabControlPanel13.TabItem = Me.tabSectionK
    '
    'dgvSectionK
    '
    Me.dgvSectionK.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionK.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionK.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionK.Name = "dgvSectionK"
    Me.dgvSectionK.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionK.TabIndex = 8
    '
    'tabSectionK
    '
    Me.tabSectionK.AttachedControl = Me.TabControlPanel13
    Me.tabSectionK.Name = "tabSectionK"
    Me.tabSectionK.Text = "Section K"
    '
    'TabControlPanel12
    '
    Me.TabControlPanel12.Controls.Add(Me.dgvSectionJ)
    Me.TabControlPanel12.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel12.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel12.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel12.Name = "TabControlPanel12"
    Me.TabControlPanel12.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel12.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel12.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel12.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel12.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel12.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel12.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel12.Style.GradientAngle = 90
    Me.TabControlPanel12.TabIndex = 10
    Me.TabControlPanel12.TabItem = Me.tabSectionJ
    '
    'dgvSectionJ
    '
    Me.dgvSectionJ.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionJ.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionJ.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionJ.Name = "dgvSectionJ"
    Me.dgvSectionJ.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionJ.TabIndex = 7
    '
    'tabSectionJ
    '
    Me.tabSectionJ.AttachedControl = Me.TabControlPanel12
    Me.tabSectionJ.Name = "tabSectionJ"
    Me.tabSectionJ.Text = "Section J"
    '
    'TabControlPanel11
    '
    Me.TabControlPanel11.Controls.Add(Me.dgvSectionI)
    Me.TabControlPanel11.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel11.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel11.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel11.Name = "TabControlPanel11"
    Me.TabControlPanel11.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel11.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel11.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel11.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel11.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel11.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel11.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel11.Style.GradientAngle = 90
    Me.TabControlPanel11.TabIndex = 9
    Me.TabControlPanel11.TabItem = Me.tabSectionI
    '
    'dgvSectionI
    '
    Me.dgvSectionI.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionI.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionI.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionI.Name = "dgvSectionI"
    Me.dgvSectionI.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionI.TabIndex = 6
    '
    'tabSectionI
    '
    Me.tabSectionI.AttachedControl = Me.TabControlPanel11
    Me.tabSectionI.Name = "tabSectionI"
    Me.tabSectionI.Text = "Section I"
    '
    'TabControlPanel10
    '
    Me.TabControlPanel10.Controls.Add(Me.dgvSectionH)
    Me.TabControlPanel10.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel10.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel10.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel10.Name = "TabControlPanel10"
    Me.TabControlPanel10.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel10.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel10.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel10.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel10.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel10.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel10.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel10.Style.GradientAngle = 90
    Me.TabControlPanel10.TabIndex = 8
    Me.TabControlPanel10.TabItem = Me.tabSectionH
    '
    'dgvSectionH
    '
    Me.dgvSectionH.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionH.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionH.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionH.Name = "dgvSectionH"
    Me.dgvSectionH.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionH.TabIndex = 5
    '
    'tabSectionH
    '
    Me.tabSectionH.AttachedControl = Me.TabControlPanel10
    Me.tabSectionH.Name = "tabSectionH"
    Me.tabSectionH.Text = "Section H"
    '
    'TabControlPanel7
    '
    Me.TabControlPanel7.Controls.Add(Me.dgvSectionE)
    Me.TabControlPanel7.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel7.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel7.Name = "TabControlPanel7"
    Me.TabControlPanel7.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel7.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel7.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel7.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel7.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel7.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel7.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel7.Style.GradientAngle = 90
    Me.TabControlPanel7.TabIndex = 5
    Me.TabControlPanel7.TabItem = Me.tabSectionE
    '
    'dgvSectionE
    '
    Me.dgvSectionE.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionE.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionE.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionE.Name = "dgvSectionE"
    Me.dgvSectionE.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionE.TabIndex = 2
    '
    'tabSectionE
    '
    Me.tabSectionE.AttachedControl = Me.TabControlPanel7
    Me.tabSectionE.Name = "tabSectionE"
    Me.tabSectionE.Text = "Section E"
    '
    'TabControlPanel6
    '
    Me.TabControlPanel6.Controls.Add(Me.dgvSectionD)
    Me.TabControlPanel6.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel6.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel6.Name = "TabControlPanel6"
    Me.TabControlPanel6.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel6.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel6.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel6.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel6.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel6.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel6.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel6.Style.GradientAngle = 90
    Me.TabControlPanel6.TabIndex = 4
    Me.TabControlPanel6.TabItem = Me.tabSectionD
    '
    'dgvSectionD
    '
    Me.dgvSectionD.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionD.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionD.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionD.Name = "dgvSectionD"
    Me.dgvSectionD.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionD.TabIndex = 1
    '
    'tabSectionD
    '
    Me.tabSectionD.AttachedControl = Me.TabControlPanel6
    Me.tabSectionD.Name = "tabSectionD"
    Me.tabSectionD.Text = "Section D"
    '
    'TabControlPanel3
    '
    Me.TabControlPanel3.Controls.Add(Me.dgvSectionC)
    Me.TabControlPanel3.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel3.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel3.Name = "TabControlPanel3"
    Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel3.Size = New System.Drawing.Size(1248, 114)
    Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel3.Style.GradientAngle = 90
    Me.TabControlPanel3.TabIndex = 3
    Me.TabControlPanel3.TabItem = Me.tabSectionC
    '
    'dgvSectionC
    '
    Me.dgvSectionC.BackColor = System.Drawing.Color.Transparent
    Me.dgvSectionC.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvSectionC.Location = New System.Drawing.Point(1, 1)
    Me.dgvSectionC.Name = "dgvSectionC"
    Me.dgvSectionC.Size = New System.Drawing.Size(1246, 112)
    Me.dgvSectionC.TabIndex = 0
    '
    'tabSectionC
    '
    Me.tabSectionC.AttachedControl = Me.TabControlPanel3
    Me.tabSectionC.Name = "tabSectionC"
    Me.tabSectionC.Text = "Section C"
    '
    'btnImportP11db
    '
    Me.btnImportP11db.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnImportP11db.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnImportP11db.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnImportP11db.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnImportP11db.Location = New System.Drawing.Point(1118, 6)
    Me.btnImportP11db.Name = "btnImportP11db"
    Me.btnImportP11db.Size = New System.Drawing.Size(140, 36)
    Me.btnImportP11db.TabIndex = 50
    Me.btnImportP11db.Text = "Import P11d(b)"
    '
    'TabItem1
    '
    Me.TabItem1.AttachedControl = Me.TabControlPanel2
    Me.TabItem1.Name = "TabItem1"
    Me.TabItem1.Text = "TabItem1"
    '
    'dgvCompany
    '
    Me.dgvCompany.AllowUserToAddRows = False
    Me.dgvCompany.AllowUserToDeleteRows = False
    Me.dgvCompany.AllowUserToResizeColumns = False
    Me.dgvCompany.AllowUserToResizeRows = False
    Me.dgvCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.dgvCompany.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
    Me.dgvCompany.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.dgvCompany.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCompany.DefaultCellStyle = DataGridViewCellStyle2
    Me.dgvCompany.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
    Me.dgvCompany.Location = New System.Drawing.Point(8, 48)
    Me.dgvCompany.MultiSelect = False
    Me.dgvCompany.Name = "dgvCompany"
    Me.dgvCompany.ReadOnly = True
    Me.dgvCompany.RowHeadersVisible = False
    Me.dgvCompany.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgvCompany.Size = New System.Drawing.Size(831, 122)
    Me.dgvCompany.TabIndex = 51
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(3, 27)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(153, 18)
    Me.Label1.TabIndex = 52
    Me.Label1.Text = "Employer (Company)"
    '
    'tabFormSelector
    '
    Me.tabFormSelector.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tabFormSelector.BackColor = System.Drawing.Color.Transparent
    Me.tabFormSelector.CanReorderTabs = True
    Me.tabFormSelector.ColorScheme.TabBackground = System.Drawing.Color.Transparent
    Me.tabFormSelector.ColorScheme.TabBackground2 = System.Drawing.Color.Transparent
    Me.tabFormSelector.ColorScheme.TabBackgroundGradientAngle = 1
    Me.tabFormSelector.Controls.Add(Me.TabControlPanel4)
    Me.tabFormSelector.Controls.Add(Me.TabControlPanel5)
    Me.tabFormSelector.Location = New System.Drawing.Point(8, 199)
    Me.tabFormSelector.Name = "tabFormSelector"
    Me.tabFormSelector.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.tabFormSelector.SelectedTabIndex = 0
    Me.tabFormSelector.Size = New System.Drawing.Size(1250, 346)
    Me.tabFormSelector.TabIndex = 53
    Me.tabFormSelector.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
    Me.tabFormSelector.Tabs.Add(Me.tabP11d)
    Me.tabFormSelector.Tabs.Add(Me.tabP11db)
    Me.tabFormSelector.Text = "TabControl1"
    '
    'TabControlPanel4
    '
    Me.TabControlPanel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TabControlPanel4.Controls.Add(Me.tabP11dSections)
    Me.TabControlPanel4.Controls.Add(Me.dgvP11d)
    Me.TabControlPanel4.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel4.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel4.Name = "TabControlPanel4"
    Me.TabControlPanel4.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel4.Size = New System.Drawing.Size(1250, 308)
    Me.TabControlPanel4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel4.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel4.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel4.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel4.Style.GradientAngle = 90
    Me.TabControlPanel4.TabIndex = 1
    Me.TabControlPanel4.TabItem = Me.tabP11d
    '
    'tabP11d
    '
    Me.tabP11d.AttachedControl = Me.TabControlPanel4
    Me.tabP11d.Name = "tabP11d"
    Me.tabP11d.Text = "P11d"
    '
    'TabControlPanel5
    '
    Me.TabControlPanel5.Controls.Add(Me.dgvP11db)
    Me.TabControlPanel5.DisabledBackColor = System.Drawing.Color.Empty
    Me.TabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel5.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel5.Name = "TabControlPanel5"
    Me.TabControlPanel5.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel5.Size = New System.Drawing.Size(1250, 320)
    Me.TabControlPanel5.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel5.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel5.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel5.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel5.Style.GradientAngle = 90
    Me.TabControlPanel5.TabIndex = 2
    Me.TabControlPanel5.TabItem = Me.tabP11db
    '
    'dgvP11db
    '
    Me.dgvP11db.AllowUserToAddRows = False
    Me.dgvP11db.AllowUserToDeleteRows = False
    Me.dgvP11db.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
    Me.dgvP11db.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.dgvP11db.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvP11db.DefaultCellStyle = DataGridViewCellStyle3
    Me.dgvP11db.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvP11db.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
    Me.dgvP11db.Location = New System.Drawing.Point(1, 1)
    Me.dgvP11db.MultiSelect = False
    Me.dgvP11db.Name = "dgvP11db"
    Me.dgvP11db.ReadOnly = True
    Me.dgvP11db.RowHeadersVisible = False
    Me.dgvP11db.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgvP11db.Size = New System.Drawing.Size(1248, 318)
    Me.dgvP11db.TabIndex = 52
    '
    'tabP11db
    '
    Me.tabP11db.AttachedControl = Me.TabControlPanel5
    Me.tabP11db.Name = "tabP11db"
    Me.tabP11db.Text = "P11d(b)"
    '
    'lblP11dTitle
    '
    Me.lblP11dTitle.AutoSize = True
    Me.lblP11dTitle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblP11dTitle.Location = New System.Drawing.Point(3, 178)
    Me.lblP11dTitle.Name = "lblP11dTitle"
    Me.lblP11dTitle.Size = New System.Drawing.Size(439, 18)
    Me.lblP11dTitle.TabIndex = 54
    Me.lblP11dTitle.Text = "Employee P11d and P11d(b) documents for selected company"
    '
    'btnGenerateReturnXML
    '
    Me.btnGenerateReturnXML.AccessibleDescription = ""
    Me.btnGenerateReturnXML.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnGenerateReturnXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnGenerateReturnXML.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnGenerateReturnXML.Location = New System.Drawing.Point(671, 6)
    Me.btnGenerateReturnXML.Name = "btnGenerateReturnXML"
    Me.btnGenerateReturnXML.Size = New System.Drawing.Size(295, 36)
    Me.btnGenerateReturnXML.TabIndex = 55
    Me.btnGenerateReturnXML.Text = "Generate Sample Return XML from selected company"
    '
    'btnStopPolling
    '
    Me.btnStopPolling.AccessibleDescription = ""
    Me.btnStopPolling.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnStopPolling.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnStopPolling.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnStopPolling.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnStopPolling.Location = New System.Drawing.Point(851, 91)
    Me.btnStopPolling.Name = "btnStopPolling"
    Me.btnStopPolling.Size = New System.Drawing.Size(132, 38)
    Me.btnStopPolling.TabIndex = 58
    Me.btnStopPolling.Text = "Stop Polling"
    Me.btnStopPolling.Tooltip = "Stop the polling"
    '
    'btnTransmitAll
    '
    Me.btnTransmitAll.AccessibleDescription = ""
    Me.btnTransmitAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnTransmitAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnTransmitAll.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnTransmitAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnTransmitAll.Location = New System.Drawing.Point(989, 133)
    Me.btnTransmitAll.Name = "btnTransmitAll"
    Me.btnTransmitAll.Size = New System.Drawing.Size(269, 38)
    Me.btnTransmitAll.TabIndex = 57
    Me.btnTransmitAll.Text = "Transmit all, one by one polling as we go"
    Me.btnTransmitAll.Tooltip = "default batch transmit - this works each employer in turn, transmitting it and th" & _
    "en polling for a response. Only on a successful response does Gateway Solver mov" & _
    "e to the next employer"
    '
    'btnTransmitSelected
    '
    Me.btnTransmitSelected.AccessibleDescription = ""
    Me.btnTransmitSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnTransmitSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnTransmitSelected.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnTransmitSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnTransmitSelected.Location = New System.Drawing.Point(851, 135)
    Me.btnTransmitSelected.Name = "btnTransmitSelected"
    Me.btnTransmitSelected.Size = New System.Drawing.Size(132, 38)
    Me.btnTransmitSelected.TabIndex = 56
    Me.btnTransmitSelected.Text = "Transmit selected only (and poll)"
    Me.btnTransmitSelected.Tooltip = "Transmit just the selected row"
    '
    'timer_Poll
    '
    Me.timer_Poll.Interval = 1000
    '
    'btnSendAllMessages
    '
    Me.btnSendAllMessages.AccessibleDescription = ""
    Me.btnSendAllMessages.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnSendAllMessages.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnSendAllMessages.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnSendAllMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnSendAllMessages.Location = New System.Drawing.Point(989, 91)
    Me.btnSendAllMessages.Name = "btnSendAllMessages"
    Me.btnSendAllMessages.Size = New System.Drawing.Size(270, 36)
    Me.btnSendAllMessages.TabIndex = 59
    Me.btnSendAllMessages.Text = "Transmit all now, then poll later"
    Me.btnSendAllMessages.Tooltip = "Transmit all of the rows (but not poll them). You will want to do this when runni" & _
    "ng in TEST mode (or LIVE if you have a small data set) in order to ignore errors " & _
    " and just get the data transmitted"
    '
    'btnStoreData
    '
    Me.btnStoreData.AccessibleDescription = ""
    Me.btnStoreData.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnStoreData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnStoreData.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnStoreData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnStoreData.Image = CType(resources.GetObject("btnStoreData.Image"), System.Drawing.Image)
    Me.btnStoreData.Location = New System.Drawing.Point(1127, 48)
    Me.btnStoreData.Name = "btnStoreData"
    Me.btnStoreData.Size = New System.Drawing.Size(131, 37)
    Me.btnStoreData.TabIndex = 60
    Me.btnStoreData.Text = "Store Data"
    Me.btnStoreData.Tooltip = "Save the data to disk"
    '
    'btnLoadData
    '
    Me.btnLoadData.AccessibleDescription = ""
    Me.btnLoadData.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnLoadData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnLoadData.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnLoadData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnLoadData.Image = CType(resources.GetObject("btnLoadData.Image"), System.Drawing.Image)
    Me.btnLoadData.Location = New System.Drawing.Point(989, 48)
    Me.btnLoadData.Name = "btnLoadData"
    Me.btnLoadData.Size = New System.Drawing.Size(132, 37)
    Me.btnLoadData.TabIndex = 61
    Me.btnLoadData.Text = "Load Data"
    Me.btnLoadData.Tooltip = "Load the data from disk"
    '
    'btnPollSelected
    '
    Me.btnPollSelected.AccessibleDescription = ""
    Me.btnPollSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.btnPollSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnPollSelected.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.btnPollSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnPollSelected.Location = New System.Drawing.Point(851, 48)
    Me.btnPollSelected.Name = "btnPollSelected"
    Me.btnPollSelected.Size = New System.Drawing.Size(132, 37)
    Me.btnPollSelected.TabIndex = 62
    Me.btnPollSelected.Text = "Poll for response on all submitted employers"
    Me.btnPollSelected.Tooltip = "Poll for a response from the currently selected employer"
    '
    'P11dBulkImportervb
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
    Me.ClientSize = New System.Drawing.Size(1264, 832)
    Me.Name = "P11dBulkImportervb"
    Me.Text = "P11d & P11d(b) Bulk Importer"
    Me.Controls.SetChildIndex(Me.PanelEx1, 0)
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelEx1.ResumeLayout(False)
    Me.PanelEx1.PerformLayout()
    CType(Me.dgvP11d, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tabP11dSections, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabP11dSections.ResumeLayout(False)
    Me.TabControlPanel1.ResumeLayout(False)
    Me.TabControlPanel9.ResumeLayout(False)
    Me.TabControlPanel8.ResumeLayout(False)
    Me.TabControlPanel2.ResumeLayout(False)
    Me.TabControlPanel16.ResumeLayout(False)
    Me.TabControlPanel15.ResumeLayout(False)
    Me.TabControlPanel14.ResumeLayout(False)
    Me.TabControlPanel13.ResumeLayout(False)
    Me.TabControlPanel12.ResumeLayout(False)
    Me.TabControlPanel11.ResumeLayout(False)
    Me.TabControlPanel10.ResumeLayout(False)
    Me.TabControlPanel7.ResumeLayout(False)
    Me.TabControlPanel6.ResumeLayout(False)
    Me.TabControlPanel3.ResumeLayout(False)
    CType(Me.dgvCompany, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tabFormSelector, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabFormSelector.ResumeLayout(False)
    Me.TabControlPanel4.ResumeLayout(False)
    Me.TabControlPanel5.ResumeLayout(False)
    CType(Me.dgvP11db, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents dgvP11d As DevComponents.DotNetBar.Controls.DataGridViewX
  Friend WithEvents btnImportP11d As DevComponents.DotNetBar.ButtonX
  Friend WithEvents btnAddSections As DevComponents.DotNetBar.ButtonX
  Friend WithEvents tabP11dSections As DevComponents.DotNetBar.TabControl
  Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents tabSectionA As DevComponents.DotNetBar.TabItem
  Friend WithEvents btnImportP11db As DevComponents.DotNetBar.ButtonX
  Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents tabSectionB As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents tabSectionC As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
  Friend WithEvents dgvSectionA As P11D_Section
  Friend WithEvents dgvSectionC As P11D_Section
  Friend WithEvents dgvSectionB As P11D_Section
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents dgvCompany As DevComponents.DotNetBar.Controls.DataGridViewX
  Friend WithEvents tabFormSelector As DevComponents.DotNetBar.TabControl
  Friend WithEvents TabControlPanel4 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents tabP11d As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel5 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents tabP11db As DevComponents.DotNetBar.TabItem
  Friend WithEvents lblP11dTitle As System.Windows.Forms.Label
  Friend WithEvents btnGenerateReturnXML As DevComponents.DotNetBar.ButtonX
  Friend WithEvents TabControlPanel15 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionM As P11D_Section
  Friend WithEvents tabSectionM As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel14 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionL As P11D_Section
  Friend WithEvents tabSectionL As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel13 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionK As P11D_Section
  Friend WithEvents tabSectionK As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel12 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionJ As P11D_Section
  Friend WithEvents tabSectionJ As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel11 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionI As P11D_Section
  Friend WithEvents tabSectionI As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel10 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionH As P11D_Section
  Friend WithEvents tabSectionH As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel9 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionG As P11D_Section
  Friend WithEvents tabSectionG As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel8 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionF As P11D_Section
  Friend WithEvents tabSectionF As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel7 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionE As P11D_Section
  Friend WithEvents tabSectionE As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel6 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionD As P11D_Section
  Friend WithEvents tabSectionD As DevComponents.DotNetBar.TabItem
  Friend WithEvents dgvP11db As DevComponents.DotNetBar.Controls.DataGridViewX
  Friend WithEvents TabControlPanel16 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents dgvSectionN As P11D_Section
  Friend WithEvents tabSectionN As DevComponents.DotNetBar.TabItem
  Friend WithEvents btnStopPolling As DevComponents.DotNetBar.ButtonX
  Friend WithEvents btnTransmitAll As DevComponents.DotNetBar.ButtonX
  Friend WithEvents btnTransmitSelected As DevComponents.DotNetBar.ButtonX
  Friend WithEvents timer_Poll As System.Windows.Forms.Timer
  Friend WithEvents btnSendAllMessages As DevComponents.DotNetBar.ButtonX
  Friend WithEvents btnStoreData As DevComponents.DotNetBar.ButtonX
  Friend WithEvents btnLoadData As DevComponents.DotNetBar.ButtonX
  Friend WithEvents btnPollSelected As DevComponents.DotNetBar.ButtonX
End Class
