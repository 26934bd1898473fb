<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Verifications
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Verifications))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.dgvSubbies = New DevComponents.DotNetBar.Controls.DataGridViewX
        Me.InternalRef = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkMatch = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.chkVerify = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.TaxTreatment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ReferenceNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TradingName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BusinessType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.FirstName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SecondName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Surname = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.UTR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CRN = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.AORef = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NINO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PartnershipUTR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PartnershipName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Address1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Address2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Address3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Address4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Postcode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.County = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Country = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DefaultPhone = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ClearGrid = New DevComponents.DotNetBar.ButtonX
        Me.SelectAllVerify = New DevComponents.DotNetBar.ButtonX
        Me.SelectAllMatch = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX
        Me.chkShowAll = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.cmdHelpOnline = New DevComponents.DotNetBar.ButtonX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.lblStatus = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.barTotal = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.barPollTime = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.btnExportCSV = New DevComponents.DotNetBar.ButtonItem
        Me.btnGetVerifications = New DevComponents.DotNetBar.ButtonX
        Me.btnImport = New DevComponents.DotNetBar.ButtonX
        Me.btnImportCSV = New DevComponents.DotNetBar.ButtonItem
        Me.ItemContainer9 = New DevComponents.DotNetBar.ItemContainer
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem
        Me.timePoll = New System.Windows.Forms.Timer(Me.components)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.PanelEx1.SuspendLayout()
        CType(Me.dgvSubbies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.dgvSubbies)
        Me.PanelEx1.Controls.Add(Me.Panel1)
        Me.PanelEx1.Controls.Add(Me.Panel2)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(1184, 454)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'dgvSubbies
        '
        Me.dgvSubbies.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSubbies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubbies.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.InternalRef, Me.chkMatch, Me.chkVerify, Me.TaxTreatment, Me.ReferenceNumber, Me.TradingName, Me.BusinessType, Me.FirstName, Me.SecondName, Me.Surname, Me.UTR, Me.CRN, Me.AORef, Me.NINO, Me.PartnershipUTR, Me.PartnershipName, Me.Address1, Me.Address2, Me.Address3, Me.Address4, Me.Postcode, Me.County, Me.Country, Me.DefaultPhone})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSubbies.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSubbies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSubbies.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvSubbies.Location = New System.Drawing.Point(0, 133)
        Me.dgvSubbies.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.dgvSubbies.Name = "dgvSubbies"
        Me.dgvSubbies.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSubbies.Size = New System.Drawing.Size(1184, 254)
        Me.dgvSubbies.TabIndex = 6
        '
        'InternalRef
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.InternalRef.DefaultCellStyle = DataGridViewCellStyle2
        Me.InternalRef.HeaderText = "Internal Ref"
        Me.InternalRef.Name = "InternalRef"
        Me.InternalRef.ReadOnly = True
        Me.InternalRef.Visible = False
        '
        'chkMatch
        '
        Me.chkMatch.CellTemplate = New VerificationActionCell
        Me.chkMatch.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle3.NullValue = False
        Me.chkMatch.DefaultCellStyle = DataGridViewCellStyle3
        Me.chkMatch.HeaderText = "Match"
        Me.chkMatch.Name = "chkMatch"
        Me.chkMatch.Width = 40
        '
        'chkVerify
        '
        Me.chkVerify.CellTemplate = New VerificationActionCell
        Me.chkVerify.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.NullValue = False
        Me.chkVerify.DefaultCellStyle = DataGridViewCellStyle4
        Me.chkVerify.HeaderText = "Verify"
        Me.chkVerify.Name = "chkVerify"
        Me.chkVerify.Width = 40
        '
        'TaxTreatment
        '
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TaxTreatment.DefaultCellStyle = DataGridViewCellStyle5
        Me.TaxTreatment.HeaderText = "Tax Treatment"
        Me.TaxTreatment.Name = "TaxTreatment"
        Me.TaxTreatment.ReadOnly = True
        '
        'ReferenceNumber
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ReferenceNumber.DefaultCellStyle = DataGridViewCellStyle6
        Me.ReferenceNumber.HeaderText = "Reference Number"
        Me.ReferenceNumber.Name = "ReferenceNumber"
        Me.ReferenceNumber.ReadOnly = True
        '
        'TradingName
        '
        Me.TradingName.HeaderText = "Trading Name"
        Me.TradingName.Name = "TradingName"
        '
        'BusinessType
        '
        Me.BusinessType.HeaderText = "Business Type"
        Me.BusinessType.Items.AddRange(New Object() {"soletrader", "company", "partnership", "trust"})
        Me.BusinessType.Name = "BusinessType"
        Me.BusinessType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.BusinessType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'FirstName
        '
        Me.FirstName.HeaderText = "First Name"
        Me.FirstName.Name = "FirstName"
        '
        'SecondName
        '
        Me.SecondName.HeaderText = "Second Name"
        Me.SecondName.Name = "SecondName"
        '
        'Surname
        '
        Me.Surname.HeaderText = "Surname"
        Me.Surname.Name = "Surname"
        '
        'UTR
        '
        Me.UTR.HeaderText = "UTR"
        Me.UTR.Name = "UTR"
        '
        'CRN
        '
        Me.CRN.HeaderText = "CRN"
        Me.CRN.Name = "CRN"
        '
        'AORef
        '
        Me.AORef.HeaderText = "AO Ref"
        Me.AORef.Name = "AORef"
        Me.AORef.Visible = False
        '
        'NINO
        '
        Me.NINO.HeaderText = "NINO"
        Me.NINO.Name = "NINO"
        '
        'PartnershipUTR
        '
        Me.PartnershipUTR.HeaderText = "Partnership UTR"
        Me.PartnershipUTR.Name = "PartnershipUTR"
        '
        'PartnershipName
        '
        Me.PartnershipName.HeaderText = "Partnership name"
        Me.PartnershipName.Name = "PartnershipName"
        '
        'Address1
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Address1.DefaultCellStyle = DataGridViewCellStyle7
        Me.Address1.HeaderText = "Address line 1"
        Me.Address1.Name = "Address1"
        '
        'Address2
        '
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Address2.DefaultCellStyle = DataGridViewCellStyle8
        Me.Address2.HeaderText = "Address line 2"
        Me.Address2.Name = "Address2"
        '
        'Address3
        '
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Address3.DefaultCellStyle = DataGridViewCellStyle9
        Me.Address3.HeaderText = "Address line 3"
        Me.Address3.Name = "Address3"
        '
        'Address4
        '
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Address4.DefaultCellStyle = DataGridViewCellStyle10
        Me.Address4.HeaderText = "Address line 4"
        Me.Address4.Name = "Address4"
        '
        'Postcode
        '
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Postcode.DefaultCellStyle = DataGridViewCellStyle11
        Me.Postcode.HeaderText = "Postcode"
        Me.Postcode.Name = "Postcode"
        '
        'County
        '
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.County.DefaultCellStyle = DataGridViewCellStyle12
        Me.County.HeaderText = "County"
        Me.County.Name = "County"
        '
        'Country
        '
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Country.DefaultCellStyle = DataGridViewCellStyle13
        Me.Country.HeaderText = "Country"
        Me.Country.Name = "Country"
        '
        'DefaultPhone
        '
        Me.DefaultPhone.HeaderText = "Phone number"
        Me.DefaultPhone.Name = "DefaultPhone"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ClearGrid)
        Me.Panel1.Controls.Add(Me.SelectAllVerify)
        Me.Panel1.Controls.Add(Me.SelectAllMatch)
        Me.Panel1.Controls.Add(Me.ButtonX2)
        Me.Panel1.Controls.Add(Me.chkShowAll)
        Me.Panel1.Controls.Add(Me.LabelX4)
        Me.Panel1.Controls.Add(Me.GroupPanel1)
        Me.Panel1.Controls.Add(Me.LabelX1)
        Me.Panel1.Controls.Add(Me.LabelX3)
        Me.Panel1.Controls.Add(Me.LabelX2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Font = New System.Drawing.Font("Microsoft JhengHei", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1184, 133)
        Me.Panel1.TabIndex = 7
        '
        'ClearGrid
        '
        Me.ClearGrid.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ClearGrid.Location = New System.Drawing.Point(368, 105)
        Me.ClearGrid.Name = "ClearGrid"
        Me.ClearGrid.Size = New System.Drawing.Size(80, 23)
        Me.ClearGrid.TabIndex = 12
        Me.ClearGrid.Text = "Clear grid"
        '
        'SelectAllVerify
        '
        Me.SelectAllVerify.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.SelectAllVerify.Location = New System.Drawing.Point(288, 105)
        Me.SelectAllVerify.Name = "SelectAllVerify"
        Me.SelectAllVerify.Size = New System.Drawing.Size(74, 23)
        Me.SelectAllVerify.TabIndex = 11
        Me.SelectAllVerify.Text = "Verify all"
        '
        'SelectAllMatch
        '
        Me.SelectAllMatch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.SelectAllMatch.Location = New System.Drawing.Point(208, 105)
        Me.SelectAllMatch.Name = "SelectAllMatch"
        Me.SelectAllMatch.Size = New System.Drawing.Size(74, 23)
        Me.SelectAllMatch.TabIndex = 10
        Me.SelectAllMatch.Text = "Match all"
        '
        'ButtonX2
        '
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.Location = New System.Drawing.Point(108, 105)
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Size = New System.Drawing.Size(94, 23)
        Me.ButtonX2.TabIndex = 9
        Me.ButtonX2.Text = "Clear choices"
        '
        'chkShowAll
        '
        Me.chkShowAll.BackgroundStyle.Class = ""
        Me.chkShowAll.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkShowAll.Checked = True
        Me.chkShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll.CheckValue = "Y"
        Me.chkShowAll.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkShowAll.Location = New System.Drawing.Point(10, 105)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(92, 23)
        Me.SuperTooltip1.SetSuperTooltip(Me.chkShowAll, New DevComponents.DotNetBar.SuperTooltipInfo("Show all columns", "", resources.GetString("chkShowAll.SuperTooltip"), Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Office2003, True, False, New System.Drawing.Size(0, 0)))
        Me.chkShowAll.TabIndex = 8
        Me.chkShowAll.Text = "Show all fields"
        '
        'LabelX4
        '
        Me.LabelX4.BackgroundStyle.Class = ""
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(10, 79)
        Me.LabelX4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(674, 14)
        Me.LabelX4.TabIndex = 7
        Me.LabelX4.Text = "Choose one action per row, then select Get Verifications."
        Me.LabelX4.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'GroupPanel1
        '
        Me.GroupPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.cmdHelpOnline)
        Me.GroupPanel1.Controls.Add(Me.LabelX7)
        Me.GroupPanel1.Controls.Add(Me.lblStatus)
        Me.GroupPanel1.Controls.Add(Me.LabelX5)
        Me.GroupPanel1.Controls.Add(Me.barTotal)
        Me.GroupPanel1.Controls.Add(Me.LabelX6)
        Me.GroupPanel1.Controls.Add(Me.barPollTime)
        Me.GroupPanel1.Location = New System.Drawing.Point(706, 5)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(475, 122)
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
        Me.GroupPanel1.Style.Class = ""
        Me.GroupPanel1.Style.CornerDiameter = 4
        Me.GroupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel1.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        '
        '
        Me.GroupPanel1.StyleMouseDown.Class = ""
        Me.GroupPanel1.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.GroupPanel1.StyleMouseOver.Class = ""
        Me.GroupPanel1.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GroupPanel1.TabIndex = 6
        Me.GroupPanel1.Text = "Verification Progress"
        '
        'cmdHelpOnline
        '
        Me.cmdHelpOnline.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdHelpOnline.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelpOnline.Image = CType(resources.GetObject("cmdHelpOnline.Image"), System.Drawing.Image)
        Me.cmdHelpOnline.Location = New System.Drawing.Point(414, 5)
        Me.cmdHelpOnline.Name = "cmdHelpOnline"
        Me.cmdHelpOnline.Size = New System.Drawing.Size(54, 22)
        Me.cmdHelpOnline.TabIndex = 117
        Me.cmdHelpOnline.Text = "Help!"
        '
        'LabelX7
        '
        Me.LabelX7.BackgroundStyle.Class = ""
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(42, 52)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(88, 23)
        Me.LabelX7.TabIndex = 11
        Me.LabelX7.Text = "Status:"
        Me.LabelX7.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblStatus
        '
        Me.lblStatus.BackgroundStyle.Class = ""
        Me.lblStatus.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(137, 57)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(305, 45)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "Waiting for your Match/Verify choices..."
        Me.lblStatus.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lblStatus.WordWrap = True
        '
        'LabelX5
        '
        Me.LabelX5.BackgroundStyle.Class = ""
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Location = New System.Drawing.Point(26, 30)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(104, 23)
        Me.LabelX5.TabIndex = 9
        Me.LabelX5.Text = "Total Progress"
        Me.LabelX5.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'barTotal
        '
        Me.barTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barTotal.BackgroundStyle.Class = ""
        Me.barTotal.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.barTotal.Location = New System.Drawing.Point(136, 30)
        Me.barTotal.Maximum = 3
        Me.barTotal.Name = "barTotal"
        Me.barTotal.Size = New System.Drawing.Size(277, 23)
        Me.barTotal.TabIndex = 8
        Me.barTotal.TabStop = False
        Me.barTotal.Text = "ProgressBarX1"
        '
        'LabelX6
        '
        Me.LabelX6.BackgroundStyle.Class = ""
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(4, 5)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(126, 23)
        Me.LabelX6.TabIndex = 7
        Me.LabelX6.Text = "Time until next poll"
        Me.LabelX6.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'barPollTime
        '
        Me.barPollTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barPollTime.BackgroundStyle.Class = ""
        Me.barPollTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.barPollTime.Location = New System.Drawing.Point(136, 5)
        Me.barPollTime.Name = "barPollTime"
        Me.barPollTime.Size = New System.Drawing.Size(277, 23)
        Me.barPollTime.TabIndex = 6
        Me.barPollTime.TabStop = False
        Me.barPollTime.Text = "ProgressBarX1"
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX1.Location = New System.Drawing.Point(10, 10)
        Me.LabelX1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(146, 18)
        Me.LabelX1.TabIndex = 3
        Me.LabelX1.Text = "Online Verifications"
        Me.LabelX1.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX3.Location = New System.Drawing.Point(10, 59)
        Me.LabelX3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(627, 18)
        Me.LabelX3.TabIndex = 5
        Me.LabelX3.Text = "<b>Match</b> checks the subcontractor details held by HMRC."
        Me.LabelX3.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(10, 30)
        Me.LabelX2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(650, 32)
        Me.LabelX2.TabIndex = 4
        Me.LabelX2.Text = "<b>Verify</b> requests HMRC's instructions for paying this subcontractor."
        Me.LabelX2.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ButtonX1)
        Me.Panel2.Controls.Add(Me.btnGetVerifications)
        Me.Panel2.Controls.Add(Me.btnImport)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 387)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1184, 67)
        Me.Panel2.TabIndex = 8
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonX1.AutoExpandOnClick = True
        Me.ButtonX1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonX1.Image = CType(resources.GetObject("ButtonX1.Image"), System.Drawing.Image)
        Me.ButtonX1.Location = New System.Drawing.Point(182, 6)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(166, 53)
        Me.ButtonX1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnExportCSV})
        Me.ButtonX1.SubItemsExpandWidth = 40
        Me.ButtonX1.TabIndex = 2
        Me.ButtonX1.Text = "Save / Export Data"
        '
        'btnExportCSV
        '
        Me.btnExportCSV.GlobalItem = False
        Me.btnExportCSV.Image = CType(resources.GetObject("btnExportCSV.Image"), System.Drawing.Image)
        Me.btnExportCSV.Name = "btnExportCSV"
        Me.btnExportCSV.Text = "Standard CSV (*.csv)"
        '
        'btnGetVerifications
        '
        Me.btnGetVerifications.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGetVerifications.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGetVerifications.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGetVerifications.Image = CType(resources.GetObject("btnGetVerifications.Image"), System.Drawing.Image)
        Me.btnGetVerifications.Location = New System.Drawing.Point(1006, 6)
        Me.btnGetVerifications.Name = "btnGetVerifications"
        Me.btnGetVerifications.Size = New System.Drawing.Size(166, 53)
        Me.btnGetVerifications.SubItemsExpandWidth = 30
        Me.btnGetVerifications.TabIndex = 1
        Me.btnGetVerifications.Text = "Get Verifications"
        '
        'btnImport
        '
        Me.btnImport.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImport.AutoExpandOnClick = True
        Me.btnImport.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.Image = CType(resources.GetObject("btnImport.Image"), System.Drawing.Image)
        Me.btnImport.Location = New System.Drawing.Point(10, 6)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(166, 53)
        Me.btnImport.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnImportCSV})
        Me.btnImport.SubItemsExpandWidth = 40
        Me.btnImport.TabIndex = 0
        Me.btnImport.Text = "Load / Import Data"
        '
        'btnImportCSV
        '
        Me.btnImportCSV.GlobalItem = False
        Me.btnImportCSV.Image = CType(resources.GetObject("btnImportCSV.Image"), System.Drawing.Image)
        Me.btnImportCSV.Name = "btnImportCSV"
        Me.btnImportCSV.Text = "Standard CSV (*.csv)"
        '
        'ItemContainer9
        '
        Me.ItemContainer9.BackgroundStyle.Class = "RibbonFileMenuColumnTwoContainer"
        Me.ItemContainer9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer9.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer9.MinimumSize = New System.Drawing.Size(180, 0)
        Me.ItemContainer9.Name = "ItemContainer9"
        '
        'LabelItem1
        '
        Me.LabelItem1.BorderSide = DevComponents.DotNetBar.eBorderSide.Bottom
        Me.LabelItem1.BorderType = DevComponents.DotNetBar.eBorderType.Etched
        Me.LabelItem1.CanCustomize = False
        Me.LabelItem1.Name = "LabelItem1"
        '
        'timePoll
        '
        Me.timePoll.Interval = 1000
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = ReleaseConfiguration.ControlLicence
        '
        'Verifications
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.MinimumSize = New System.Drawing.Size(800, 440)
        Me.ClientSize = New System.Drawing.Size(1184, 454)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "Verifications"
        Me.Text = "Verifications"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.dgvSubbies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents dgvSubbies As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ItemContainer9 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents btnImport As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnImportCSV As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGetVerifications As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStatus As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents barTotal As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents barPollTime As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents timePoll As System.Windows.Forms.Timer
    Friend WithEvents chkShowAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExportCSV As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents cmdHelpOnline As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ClearGrid As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SelectAllVerify As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SelectAllMatch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents InternalRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkMatch As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents chkVerify As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TaxTreatment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReferenceNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradingName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BusinessType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents FirstName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SecondName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Surname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UTR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CRN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AORef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NINO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartnershipUTR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartnershipName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Postcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents County As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Country As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DefaultPhone As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
