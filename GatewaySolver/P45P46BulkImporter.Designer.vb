<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class P45P46BulkImporter
    Inherits BulkImporter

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(P45P46BulkImporter))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnPollSelected = New DevComponents.DotNetBar.ButtonX()
        Me.btnLoadData = New DevComponents.DotNetBar.ButtonX()
        Me.btnStoreData = New DevComponents.DotNetBar.ButtonX()
        Me.btnSendAllMessages = New DevComponents.DotNetBar.ButtonX()
        Me.btnStopPolling = New DevComponents.DotNetBar.ButtonX()
        Me.btnTransmitAll = New DevComponents.DotNetBar.ButtonX()
        Me.btnTransmitSelected = New DevComponents.DotNetBar.ButtonX()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvCompany = New DevComponents.DotNetBar.Controls.DataGridViewX()
        Me.lblP11dTitle = New System.Windows.Forms.Label()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.dgvP45part1 = New Gateway_Solver.P45P46_Section()
        Me.tabP45Part1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel()
        Me.dgvP46 = New Gateway_Solver.P45P46_Section()
        Me.tabP46 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.dgvP45part3 = New Gateway_Solver.P45P46_Section()
        Me.tabP45Part3 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.btnImportFiles = New DevComponents.DotNetBar.ButtonX()
        Me.btnAddSections = New DevComponents.DotNetBar.ButtonX()
        Me.btnGenerateXML = New DevComponents.DotNetBar.ButtonX()
        Me.timer_Poll = New System.Windows.Forms.Timer(Me.components)
        Me.BalloonTip1 = New DevComponents.DotNetBar.BalloonTip()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx1.SuspendLayout()
        CType(Me.dgvCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.TabControlPanel3.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Size = New System.Drawing.Size(410, 24)
        Me.Label2.Text = "P45(parts 1 && 3) && P46 Bulk Importer (for AGENTS)"
        '
        'lblSubtitle
        '
        Me.lblSubtitle.BackgroundStyle.Class = ""
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Size = New System.Drawing.Size(309, 28)
        Me.lblSubtitle.Text = resources.GetString("lblSubtitle.Text")
        '
        'chkUnattendedOperation
        '
        Me.chkUnattendedOperation.BackgroundStyle.Class = ""
        Me.chkUnattendedOperation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.chkUnattendedOperation, "Unattended Operation")
        Me.BalloonTip1.SetBalloonText(Me.chkUnattendedOperation, "Suppresses all error dialogs (writes to the progress log instead)")
        Me.chkUnattendedOperation.Size = New System.Drawing.Size(135, 20)
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'txtPeriodEnd
        '
        '
        '
        '
        Me.txtPeriodEnd.Border.Class = "TextBoxBorder"
        Me.txtPeriodEnd.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'cmdHelpOnline
        '
        Me.cmdHelpOnline.Location = New System.Drawing.Point(726, 3)
        '
        'PanelEx1
        '
        Me.PanelEx1.Controls.Add(Me.btnGenerateXML)
        Me.PanelEx1.Controls.Add(Me.btnImportFiles)
        Me.PanelEx1.Controls.Add(Me.btnAddSections)
        Me.PanelEx1.Controls.Add(Me.TabControl1)
        Me.PanelEx1.Controls.Add(Me.lblP11dTitle)
        Me.PanelEx1.Controls.Add(Me.btnPollSelected)
        Me.PanelEx1.Controls.Add(Me.btnLoadData)
        Me.PanelEx1.Controls.Add(Me.btnStoreData)
        Me.PanelEx1.Controls.Add(Me.btnSendAllMessages)
        Me.PanelEx1.Controls.Add(Me.btnStopPolling)
        Me.PanelEx1.Controls.Add(Me.btnTransmitAll)
        Me.PanelEx1.Controls.Add(Me.btnTransmitSelected)
        Me.PanelEx1.Controls.Add(Me.Label1)
        Me.PanelEx1.Controls.Add(Me.dgvCompany)
        Me.PanelEx1.Size = New System.Drawing.Size(993, 739)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.Controls.SetChildIndex(Me.chkBasicLogging, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.txtPeriodEnd, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.LabelX1, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.chkUnattendedOperation, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.dgvCompany, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.Label1, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnTransmitSelected, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnTransmitAll, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnStopPolling, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnSendAllMessages, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnStoreData, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnLoadData, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnPollSelected, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.lblP11dTitle, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnAddSections, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnImportFiles, 0)
        Me.PanelEx1.Controls.SetChildIndex(Me.btnGenerateXML, 0)
        '
        'chkBasicLogging
        '
        Me.chkBasicLogging.BackgroundStyle.Class = ""
        Me.chkBasicLogging.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.chkBasicLogging, "Basic logging only")
        Me.BalloonTip1.SetBalloonText(Me.chkBasicLogging, "When checked this will not show polling updates and regular error summaries when p" & _
                "olling. Suggest leaving this on if you have a large number of returns to make an" & _
                "d off otherwise.")
        '
        'btnPollSelected
        '
        Me.btnPollSelected.AccessibleDescription = ""
        Me.btnPollSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPollSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPollSelected.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnPollSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPollSelected.Location = New System.Drawing.Point(579, 51)
        Me.btnPollSelected.Name = "btnPollSelected"
        Me.btnPollSelected.Size = New System.Drawing.Size(132, 37)
        Me.btnPollSelected.TabIndex = 71
        Me.btnPollSelected.Text = "Poll for response on all submitted employers"
        Me.btnPollSelected.Tooltip = "Poll for a response from the currently selected employer"
        '
        'btnLoadData
        '
        Me.btnLoadData.AccessibleDescription = ""
        Me.btnLoadData.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLoadData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadData.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnLoadData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadData.Image = CType(resources.GetObject("btnLoadData.Image"), System.Drawing.Image)
        Me.btnLoadData.Location = New System.Drawing.Point(717, 51)
        Me.btnLoadData.Name = "btnLoadData"
        Me.btnLoadData.Size = New System.Drawing.Size(132, 37)
        Me.btnLoadData.TabIndex = 70
        Me.btnLoadData.Text = "Load Data"
        Me.btnLoadData.Tooltip = "Load the data from disk"
        '
        'btnStoreData
        '
        Me.btnStoreData.AccessibleDescription = ""
        Me.btnStoreData.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStoreData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStoreData.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnStoreData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStoreData.Image = CType(resources.GetObject("btnStoreData.Image"), System.Drawing.Image)
        Me.btnStoreData.Location = New System.Drawing.Point(855, 51)
        Me.btnStoreData.Name = "btnStoreData"
        Me.btnStoreData.Size = New System.Drawing.Size(132, 37)
        Me.btnStoreData.TabIndex = 69
        Me.btnStoreData.Text = "Store Data"
        Me.btnStoreData.Tooltip = "Save the data to disk"
        '
        'btnSendAllMessages
        '
        Me.btnSendAllMessages.AccessibleDescription = ""
        Me.btnSendAllMessages.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSendAllMessages.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendAllMessages.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSendAllMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendAllMessages.Location = New System.Drawing.Point(717, 94)
        Me.btnSendAllMessages.Name = "btnSendAllMessages"
        Me.btnSendAllMessages.Size = New System.Drawing.Size(270, 38)
        Me.btnSendAllMessages.TabIndex = 68
        Me.btnSendAllMessages.Text = "Transmit all now, then poll later"
        Me.btnSendAllMessages.Tooltip = "Transmit all of the rows (but not poll them). You will want to do this when runni" & _
            "ng in TEST mode (or LIVE if you have a small data set) in order to ignore errors " & _
            " and just get the data transmitted"
        '
        'btnStopPolling
        '
        Me.btnStopPolling.AccessibleDescription = ""
        Me.btnStopPolling.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStopPolling.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStopPolling.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnStopPolling.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopPolling.Location = New System.Drawing.Point(579, 94)
        Me.btnStopPolling.Name = "btnStopPolling"
        Me.btnStopPolling.Size = New System.Drawing.Size(132, 38)
        Me.btnStopPolling.TabIndex = 67
        Me.btnStopPolling.Text = "Stop Polling"
        Me.btnStopPolling.Tooltip = "Stop the polling"
        '
        'btnTransmitAll
        '
        Me.btnTransmitAll.AccessibleDescription = ""
        Me.btnTransmitAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTransmitAll.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnTransmitAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitAll.Location = New System.Drawing.Point(717, 138)
        Me.btnTransmitAll.Name = "btnTransmitAll"
        Me.btnTransmitAll.Size = New System.Drawing.Size(269, 38)
        Me.btnTransmitAll.TabIndex = 66
        Me.btnTransmitAll.Text = "Transmit all, one by one polling as we go"
        Me.btnTransmitAll.Tooltip = "default batch transmit - this works each employer in turn, transmitting it and the" & _
            "n polling for a response. Only on a successful response does Gateway Solver move " & _
            "to the next employer"
        '
        'btnTransmitSelected
        '
        Me.btnTransmitSelected.AccessibleDescription = ""
        Me.btnTransmitSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTransmitSelected.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnTransmitSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitSelected.Location = New System.Drawing.Point(579, 138)
        Me.btnTransmitSelected.Name = "btnTransmitSelected"
        Me.btnTransmitSelected.Size = New System.Drawing.Size(132, 38)
        Me.btnTransmitSelected.TabIndex = 65
        Me.btnTransmitSelected.Text = "Transmit selected only (and poll)"
        Me.btnTransmitSelected.Tooltip = "Transmit just the selected row"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 18)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Employer (Company)"
        '
        'dgvCompany
        '
        Me.dgvCompany.AllowUserToAddRows = False
        Me.dgvCompany.AllowUserToDeleteRows = False
        Me.dgvCompany.AllowUserToResizeRows = False
        Me.dgvCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCompany.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvCompany.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvCompany.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCompany.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCompany.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvCompany.Location = New System.Drawing.Point(6, 51)
        Me.dgvCompany.MultiSelect = False
        Me.dgvCompany.Name = "dgvCompany"
        Me.dgvCompany.ReadOnly = True
        Me.dgvCompany.RowHeadersVisible = False
        Me.dgvCompany.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCompany.Size = New System.Drawing.Size(567, 125)
        Me.dgvCompany.TabIndex = 63
        '
        'lblP11dTitle
        '
        Me.lblP11dTitle.AutoSize = True
        Me.lblP11dTitle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblP11dTitle.Location = New System.Drawing.Point(3, 182)
        Me.lblP11dTitle.Name = "lblP11dTitle"
        Me.lblP11dTitle.Size = New System.Drawing.Size(489, 18)
        Me.lblP11dTitle.TabIndex = 72
        Me.lblP11dTitle.Text = "Employee P45(parts 1 && 3) and P46 documents for selected company"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.BackColor = System.Drawing.Color.Transparent
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.ColorScheme.TabBackground = System.Drawing.Color.Transparent
        Me.TabControl1.ColorScheme.TabBackground2 = System.Drawing.Color.Transparent
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 203)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(986, 306)
        Me.TabControl1.TabIndex = 73
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.tabP45Part1)
        Me.TabControl1.Tabs.Add(Me.tabP45Part3)
        Me.TabControl1.Tabs.Add(Me.tabP46)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.dgvP45part1)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(986, 280)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.tabP45Part1
        '
        'dgvP45part1
        '
        Me.dgvP45part1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvP45part1.BackColor = System.Drawing.Color.Transparent
        Me.dgvP45part1.Location = New System.Drawing.Point(6, 6)
        Me.dgvP45part1.Name = "dgvP45part1"
        Me.dgvP45part1.Size = New System.Drawing.Size(975, 269)
        Me.dgvP45part1.TabIndex = 0
        '
        'tabP45Part1
        '
        Me.tabP45Part1.AttachedControl = Me.TabControlPanel1
        Me.tabP45Part1.Name = "tabP45Part1"
        Me.tabP45Part1.Text = "P45 Part 1"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.dgvP46)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(986, 280)
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 3
        Me.TabControlPanel3.TabItem = Me.tabP46
        '
        'dgvP46
        '
        Me.dgvP46.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvP46.BackColor = System.Drawing.Color.Transparent
        Me.dgvP46.Location = New System.Drawing.Point(6, 6)
        Me.dgvP46.Name = "dgvP46"
        Me.dgvP46.Size = New System.Drawing.Size(975, 269)
        Me.dgvP46.TabIndex = 2
        '
        'tabP46
        '
        Me.tabP46.AttachedControl = Me.TabControlPanel3
        Me.tabP46.Name = "tabP46"
        Me.tabP46.Text = "P46"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.dgvP45part3)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(986, 280)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.tabP45Part3
        '
        'dgvP45part3
        '
        Me.dgvP45part3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvP45part3.BackColor = System.Drawing.Color.Transparent
        Me.dgvP45part3.Location = New System.Drawing.Point(6, 6)
        Me.dgvP45part3.Name = "dgvP45part3"
        Me.dgvP45part3.Size = New System.Drawing.Size(975, 269)
        Me.dgvP45part3.TabIndex = 1
        '
        'tabP45Part3
        '
        Me.tabP45Part3.AttachedControl = Me.TabControlPanel2
        Me.tabP45Part3.Name = "tabP45Part3"
        Me.tabP45Part3.Text = "P45 Part 3"
        '
        'btnImportFiles
        '
        Me.btnImportFiles.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnImportFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportFiles.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnImportFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnImportFiles.Location = New System.Drawing.Point(738, 9)
        Me.btnImportFiles.Name = "btnImportFiles"
        Me.btnImportFiles.Size = New System.Drawing.Size(249, 36)
        Me.btnImportFiles.TabIndex = 76
        Me.btnImportFiles.Text = "Import File(s) [P45 or P46]"
        '
        'btnAddSections
        '
        Me.btnAddSections.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddSections.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddSections.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnAddSections.Location = New System.Drawing.Point(433, 9)
        Me.btnAddSections.Name = "btnAddSections"
        Me.btnAddSections.Size = New System.Drawing.Size(140, 36)
        Me.btnAddSections.TabIndex = 74
        Me.btnAddSections.Text = "Add Sections (DEV)"
        Me.btnAddSections.Visible = False
        '
        'btnGenerateXML
        '
        Me.btnGenerateXML.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGenerateXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGenerateXML.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnGenerateXML.Location = New System.Drawing.Point(579, 9)
        Me.btnGenerateXML.Name = "btnGenerateXML"
        Me.btnGenerateXML.Size = New System.Drawing.Size(153, 36)
        Me.btnGenerateXML.TabIndex = 77
        Me.btnGenerateXML.Text = "Generate XML for selected company"
        '
        'timer_Poll
        '
        Me.timer_Poll.Interval = 1000
        '
        'P45P46BulkImporter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(993, 796)
        Me.DoubleBuffered = True
        Me.Name = "P45P46BulkImporter"
        Me.Text = "PAYE In Year Movements Bulk Importer (P45 parts 1 & 3, P46)"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx1.PerformLayout()
        CType(Me.dgvCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel3.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPollSelected As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnLoadData As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnStoreData As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSendAllMessages As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnStopPolling As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTransmitAll As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTransmitSelected As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvCompany As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents lblP11dTitle As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tabP45Part1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tabP46 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tabP45Part3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents dgvP45part1 As Gateway_Solver.P45P46_Section
    Friend WithEvents dgvP46 As Gateway_Solver.P45P46_Section
    Friend WithEvents dgvP45part3 As Gateway_Solver.P45P46_Section
    Friend WithEvents btnGenerateXML As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnImportFiles As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAddSections As DevComponents.DotNetBar.ButtonX
    Friend WithEvents timer_Poll As System.Windows.Forms.Timer
    Friend WithEvents BalloonTip1 As DevComponents.DotNetBar.BalloonTip
End Class
