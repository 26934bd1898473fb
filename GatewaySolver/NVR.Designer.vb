<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NVR
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NVR))
        Me._timePoll = New System.Windows.Forms.Timer(Me.components)
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnTransmitNVR = New DevComponents.DotNetBar.ButtonX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.GroupPanel2 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.txtTaxOfficeReference = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtTaxOfficeNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.txtPayId = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX()
        Me.txtForeignCountry = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.chkIsAddressKnown = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Line2 = New DevComponents.DotNetBar.Controls.Line()
        Me.cboGender = New System.Windows.Forms.ComboBox()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.dteDOB = New System.Windows.Forms.DateTimePicker()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.Line1 = New DevComponents.DotNetBar.Controls.Line()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.lblNINO = New DevComponents.DotNetBar.LabelX()
        Me.txtTitle = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtPostcode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAddress3 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAddress2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtMiddleName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAddress1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtSurname = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFirstName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtNINO = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.cboLicensedCompanies = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.GroupPanel2.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_timePoll
        '
        Me._timePoll.Interval = 1000
        '
        'lblSubtitle
        '
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Location = New System.Drawing.Point(67, 23)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(500, 28)
        Me.lblSubtitle.TabIndex = 8
        Me.lblSubtitle.Text = "Verify a new employee's National Insurance Number"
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
        Me.Label2.Size = New System.Drawing.Size(441, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "National Insurance number Verification Request (NVR)"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblSubtitle)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(579, 59)
        Me.Panel1.TabIndex = 13
        '
        'btnTransmitNVR
        '
        Me.btnTransmitNVR.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitNVR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTransmitNVR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitNVR.Image = CType(resources.GetObject("btnTransmitNVR.Image"), System.Drawing.Image)
        Me.btnTransmitNVR.Location = New System.Drawing.Point(455, 599)
        Me.btnTransmitNVR.Name = "btnTransmitNVR"
        Me.btnTransmitNVR.Size = New System.Drawing.Size(112, 53)
        Me.btnTransmitNVR.TabIndex = 2
        Me.btnTransmitNVR.Text = "Transmit Now"
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.GroupPanel2)
        Me.PanelEx1.Controls.Add(Me.btnTransmitNVR)
        Me.PanelEx1.Controls.Add(Me.GroupPanel1)
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(579, 664)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 15
        '
        'GroupPanel2
        '
        Me.GroupPanel2.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel2.Controls.Add(Me.cboLicensedCompanies)
        Me.GroupPanel2.Controls.Add(Me.LabelX9)
        Me.GroupPanel2.Controls.Add(Me.LabelX11)
        Me.GroupPanel2.Controls.Add(Me.LabelX12)
        Me.GroupPanel2.Controls.Add(Me.txtTaxOfficeReference)
        Me.GroupPanel2.Controls.Add(Me.txtTaxOfficeNumber)
        Me.GroupPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel2.Location = New System.Drawing.Point(12, 144)
        Me.GroupPanel2.Name = "GroupPanel2"
        Me.GroupPanel2.Size = New System.Drawing.Size(558, 109)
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
        Me.GroupPanel2.TabIndex = 0
        Me.GroupPanel2.Text = "Employer's Details"
        '
        'LabelX11
        '
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Location = New System.Drawing.Point(115, 60)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(112, 21)
        Me.LabelX11.TabIndex = 114
        Me.LabelX11.Text = "Tax Office Reference"
        Me.LabelX11.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX12
        '
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.Location = New System.Drawing.Point(128, 34)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(99, 21)
        Me.LabelX12.TabIndex = 115
        Me.LabelX12.Text = "Tax Office Number"
        Me.LabelX12.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtTaxOfficeReference
        '
        Me.txtTaxOfficeReference.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtTaxOfficeReference.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtTaxOfficeReference.Border.Class = "TextBoxBorder"
        Me.txtTaxOfficeReference.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtTaxOfficeReference.Location = New System.Drawing.Point(233, 60)
        Me.txtTaxOfficeReference.MaxLength = 12
        Me.txtTaxOfficeReference.Name = "txtTaxOfficeReference"
        Me.txtTaxOfficeReference.ReadOnly = True
        Me.txtTaxOfficeReference.Size = New System.Drawing.Size(112, 20)
        Me.txtTaxOfficeReference.TabIndex = 2
        Me.txtTaxOfficeReference.WatermarkText = "e.g. WZ9653"
        '
        'txtTaxOfficeNumber
        '
        Me.txtTaxOfficeNumber.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtTaxOfficeNumber.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtTaxOfficeNumber.Border.Class = "TextBoxBorder"
        Me.txtTaxOfficeNumber.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtTaxOfficeNumber.Location = New System.Drawing.Point(233, 34)
        Me.txtTaxOfficeNumber.MaxLength = 6
        Me.txtTaxOfficeNumber.Name = "txtTaxOfficeNumber"
        Me.txtTaxOfficeNumber.ReadOnly = True
        Me.txtTaxOfficeNumber.Size = New System.Drawing.Size(112, 20)
        Me.txtTaxOfficeNumber.TabIndex = 1
        Me.txtTaxOfficeNumber.WatermarkText = "e.g. 123"
        '
        'GroupPanel1
        '
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.txtPayId)
        Me.GroupPanel1.Controls.Add(Me.LabelX18)
        Me.GroupPanel1.Controls.Add(Me.txtForeignCountry)
        Me.GroupPanel1.Controls.Add(Me.LabelX17)
        Me.GroupPanel1.Controls.Add(Me.LabelX16)
        Me.GroupPanel1.Controls.Add(Me.LabelX15)
        Me.GroupPanel1.Controls.Add(Me.LabelX14)
        Me.GroupPanel1.Controls.Add(Me.chkIsAddressKnown)
        Me.GroupPanel1.Controls.Add(Me.Line2)
        Me.GroupPanel1.Controls.Add(Me.cboGender)
        Me.GroupPanel1.Controls.Add(Me.LabelX8)
        Me.GroupPanel1.Controls.Add(Me.dteDOB)
        Me.GroupPanel1.Controls.Add(Me.LabelX7)
        Me.GroupPanel1.Controls.Add(Me.LabelX3)
        Me.GroupPanel1.Controls.Add(Me.LabelX5)
        Me.GroupPanel1.Controls.Add(Me.Line1)
        Me.GroupPanel1.Controls.Add(Me.LabelX4)
        Me.GroupPanel1.Controls.Add(Me.LabelX13)
        Me.GroupPanel1.Controls.Add(Me.LabelX10)
        Me.GroupPanel1.Controls.Add(Me.lblTitle)
        Me.GroupPanel1.Controls.Add(Me.lblNINO)
        Me.GroupPanel1.Controls.Add(Me.txtTitle)
        Me.GroupPanel1.Controls.Add(Me.txtPostcode)
        Me.GroupPanel1.Controls.Add(Me.txtAddress3)
        Me.GroupPanel1.Controls.Add(Me.txtAddress2)
        Me.GroupPanel1.Controls.Add(Me.txtMiddleName)
        Me.GroupPanel1.Controls.Add(Me.txtAddress1)
        Me.GroupPanel1.Controls.Add(Me.txtSurname)
        Me.GroupPanel1.Controls.Add(Me.txtFirstName)
        Me.GroupPanel1.Controls.Add(Me.txtNINO)
        Me.GroupPanel1.Controls.Add(Me.LabelX1)
        Me.GroupPanel1.Controls.Add(Me.LabelX6)
        Me.GroupPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel1.Location = New System.Drawing.Point(12, 259)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(558, 331)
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
        Me.GroupPanel1.TabIndex = 1
        Me.GroupPanel1.Text = "Employee's Details"
        '
        'txtPayId
        '
        Me.txtPayId.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtPayId.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtPayId.Border.Class = "TextBoxBorder"
        Me.txtPayId.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPayId.Location = New System.Drawing.Point(151, 14)
        Me.txtPayId.Name = "txtPayId"
        Me.txtPayId.Size = New System.Drawing.Size(75, 20)
        Me.txtPayId.TabIndex = 0
        Me.txtPayId.WatermarkText = "e.g. W123"
        '
        'LabelX18
        '
        Me.LabelX18.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX18.Location = New System.Drawing.Point(0, 14)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(146, 21)
        Me.LabelX18.TabIndex = 133
        Me.LabelX18.Text = "Payroll ID or Works Ref"
        Me.LabelX18.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtForeignCountry
        '
        Me.txtForeignCountry.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtForeignCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtForeignCountry.Border.Class = "TextBoxBorder"
        Me.txtForeignCountry.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtForeignCountry.Location = New System.Drawing.Point(291, 279)
        Me.txtForeignCountry.Name = "txtForeignCountry"
        Me.txtForeignCountry.ReadOnly = True
        Me.txtForeignCountry.Size = New System.Drawing.Size(78, 20)
        Me.txtForeignCountry.TabIndex = 13
        '
        'LabelX17
        '
        Me.LabelX17.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX17.Location = New System.Drawing.Point(185, 279)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(100, 21)
        Me.LabelX17.TabIndex = 12
        Me.LabelX17.Text = "or Foreign Country"
        Me.LabelX17.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX16
        '
        Me.LabelX16.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX16.Location = New System.Drawing.Point(6, 277)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(89, 21)
        Me.LabelX16.TabIndex = 129
        Me.LabelX16.Text = "Postcode"
        Me.LabelX16.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX15
        '
        Me.LabelX15.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX15.Location = New System.Drawing.Point(6, 251)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(89, 21)
        Me.LabelX15.TabIndex = 129
        Me.LabelX15.Text = "Line 3"
        Me.LabelX15.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX14
        '
        Me.LabelX14.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX14.Location = New System.Drawing.Point(6, 226)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(89, 21)
        Me.LabelX14.TabIndex = 129
        Me.LabelX14.Text = "Line 2"
        Me.LabelX14.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'chkIsAddressKnown
        '
        Me.chkIsAddressKnown.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkIsAddressKnown.Location = New System.Drawing.Point(30, 173)
        Me.chkIsAddressKnown.Name = "chkIsAddressKnown"
        Me.chkIsAddressKnown.Size = New System.Drawing.Size(134, 23)
        Me.chkIsAddressKnown.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkIsAddressKnown.TabIndex = 128
        Me.chkIsAddressKnown.Text = "Is the address known?"
        '
        'Line2
        '
        Me.Line2.Location = New System.Drawing.Point(29, 158)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(500, 8)
        Me.Line2.TabIndex = 127
        Me.Line2.TabStop = False
        Me.Line2.Text = "Line2"
        '
        'cboGender
        '
        Me.cboGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGender.FormattingEnabled = True
        Me.cboGender.Items.AddRange(New Object() {"Male", "Female"})
        Me.cboGender.Location = New System.Drawing.Point(386, 121)
        Me.cboGender.Name = "cboGender"
        Me.cboGender.Size = New System.Drawing.Size(103, 21)
        Me.cboGender.TabIndex = 7
        Me.cboGender.Text = "Male"
        '
        'LabelX8
        '
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX8.Location = New System.Drawing.Point(311, 122)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(69, 21)
        Me.LabelX8.TabIndex = 125
        Me.LabelX8.Text = "Gender"
        Me.LabelX8.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'dteDOB
        '
        Me.dteDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteDOB.Location = New System.Drawing.Point(386, 96)
        Me.dteDOB.Name = "dteDOB"
        Me.dteDOB.Size = New System.Drawing.Size(143, 20)
        Me.dteDOB.TabIndex = 5
        '
        'LabelX7
        '
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX7.Location = New System.Drawing.Point(311, 95)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(69, 21)
        Me.LabelX7.TabIndex = 119
        Me.LabelX7.Text = "Date of Birth"
        Me.LabelX7.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(16, 67)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(56, 21)
        Me.LabelX3.TabIndex = 117
        Me.LabelX3.Text = "(optional)"
        '
        'LabelX5
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX5.Location = New System.Drawing.Point(311, 68)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(69, 21)
        Me.LabelX5.TabIndex = 116
        Me.LabelX5.Text = "Surname"
        Me.LabelX5.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'Line1
        '
        Me.Line1.Location = New System.Drawing.Point(29, 54)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(500, 8)
        Me.Line1.TabIndex = 113
        Me.Line1.TabStop = False
        Me.Line1.Text = "Line1"
        '
        'LabelX4
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(26, 120)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(69, 21)
        Me.LabelX4.TabIndex = 111
        Me.LabelX4.Text = "Middle Name"
        Me.LabelX4.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX13
        '
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Location = New System.Drawing.Point(6, 202)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(89, 21)
        Me.LabelX13.TabIndex = 111
        Me.LabelX13.Text = "Address Line 1"
        Me.LabelX13.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX10
        '
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Location = New System.Drawing.Point(26, 94)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(69, 21)
        Me.LabelX10.TabIndex = 111
        Me.LabelX10.Text = "First Name"
        Me.LabelX10.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblTitle
        '
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Location = New System.Drawing.Point(30, 68)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(65, 21)
        Me.lblTitle.TabIndex = 110
        Me.lblTitle.Text = "Title"
        Me.lblTitle.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblNINO
        '
        Me.lblNINO.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblNINO.Location = New System.Drawing.Point(233, 14)
        Me.lblNINO.Name = "lblNINO"
        Me.lblNINO.Size = New System.Drawing.Size(147, 21)
        Me.lblNINO.TabIndex = 108
        Me.lblNINO.Text = "National Insurance Number"
        Me.lblNINO.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtTitle
        '
        Me.txtTitle.AutoCompleteCustomSource.AddRange(New String() {"Mr", "Ms", "Mrs", "Dr"})
        Me.txtTitle.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtTitle.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        '
        '
        '
        Me.txtTitle.Border.Class = "TextBoxBorder"
        Me.txtTitle.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtTitle.Location = New System.Drawing.Point(101, 68)
        Me.txtTitle.MaxLength = 12
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(78, 20)
        Me.txtTitle.TabIndex = 2
        Me.txtTitle.WatermarkText = "e.g. Mr/Ms/Dr"
        '
        'txtPostcode
        '
        Me.txtPostcode.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtPostcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtPostcode.Border.Class = "TextBoxBorder"
        Me.txtPostcode.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPostcode.Location = New System.Drawing.Point(101, 279)
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.ReadOnly = True
        Me.txtPostcode.Size = New System.Drawing.Size(78, 20)
        Me.txtPostcode.TabIndex = 11
        '
        'txtAddress3
        '
        Me.txtAddress3.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtAddress3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtAddress3.Border.Class = "TextBoxBorder"
        Me.txtAddress3.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtAddress3.Location = New System.Drawing.Point(101, 253)
        Me.txtAddress3.Name = "txtAddress3"
        Me.txtAddress3.ReadOnly = True
        Me.txtAddress3.Size = New System.Drawing.Size(112, 20)
        Me.txtAddress3.TabIndex = 10
        '
        'txtAddress2
        '
        Me.txtAddress2.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtAddress2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtAddress2.Border.Class = "TextBoxBorder"
        Me.txtAddress2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtAddress2.Location = New System.Drawing.Point(101, 228)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.ReadOnly = True
        Me.txtAddress2.Size = New System.Drawing.Size(112, 20)
        Me.txtAddress2.TabIndex = 9
        '
        'txtMiddleName
        '
        Me.txtMiddleName.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtMiddleName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtMiddleName.Border.Class = "TextBoxBorder"
        Me.txtMiddleName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtMiddleName.Location = New System.Drawing.Point(101, 120)
        Me.txtMiddleName.Name = "txtMiddleName"
        Me.txtMiddleName.Size = New System.Drawing.Size(112, 20)
        Me.txtMiddleName.TabIndex = 6
        Me.txtMiddleName.WatermarkText = "e.g. Liam"
        '
        'txtAddress1
        '
        Me.txtAddress1.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtAddress1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtAddress1.Border.Class = "TextBoxBorder"
        Me.txtAddress1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtAddress1.Location = New System.Drawing.Point(101, 202)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.ReadOnly = True
        Me.txtAddress1.Size = New System.Drawing.Size(112, 20)
        Me.txtAddress1.TabIndex = 8
        '
        'txtSurname
        '
        Me.txtSurname.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        '
        '
        '
        Me.txtSurname.Border.Class = "TextBoxBorder"
        Me.txtSurname.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtSurname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSurname.Location = New System.Drawing.Point(386, 68)
        Me.txtSurname.Name = "txtSurname"
        Me.txtSurname.Size = New System.Drawing.Size(112, 20)
        Me.txtSurname.TabIndex = 4
        Me.txtSurname.WatermarkText = "e.g. Doe"
        '
        'txtFirstName
        '
        Me.txtFirstName.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.txtFirstName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        '
        '
        '
        Me.txtFirstName.Border.Class = "TextBoxBorder"
        Me.txtFirstName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtFirstName.Location = New System.Drawing.Point(101, 94)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(112, 20)
        Me.txtFirstName.TabIndex = 4
        Me.txtFirstName.WatermarkText = "e.g. John"
        '
        'txtNINO
        '
        '
        '
        '
        Me.txtNINO.Border.Class = "TextBoxBorder"
        Me.txtNINO.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtNINO.Location = New System.Drawing.Point(386, 14)
        Me.txtNINO.MaxLength = 9
        Me.txtNINO.Name = "txtNINO"
        Me.txtNINO.Size = New System.Drawing.Size(89, 20)
        Me.txtNINO.TabIndex = 1
        Me.txtNINO.WatermarkText = "e.g. AA######A"
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(336, 31)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(56, 21)
        Me.LabelX1.TabIndex = 112
        Me.LabelX1.Text = "(optional)"
        '
        'LabelX6
        '
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX6.Location = New System.Drawing.Point(249, 68)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(67, 21)
        Me.LabelX6.TabIndex = 118
        Me.LabelX6.Text = "(mandatory)"
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(12, 65)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(558, 83)
        Me.LabelX2.TabIndex = 16
        Me.LabelX2.Text = resources.GetString("LabelX2.Text")
        Me.LabelX2.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.LabelX2.WordWrap = True
        '
        'cboLicensedCompanies
        '
        Me.cboLicensedCompanies.DisplayMember = "Text"
        Me.cboLicensedCompanies.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboLicensedCompanies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLicensedCompanies.FormattingEnabled = True
        Me.cboLicensedCompanies.ItemHeight = 14
        Me.cboLicensedCompanies.Location = New System.Drawing.Point(233, 8)
        Me.cboLicensedCompanies.Name = "cboLicensedCompanies"
        Me.cboLicensedCompanies.Size = New System.Drawing.Size(256, 20)
        Me.cboLicensedCompanies.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cboLicensedCompanies.TabIndex = 0
        '
        'LabelX9
        '
        Me.LabelX9.BackColor = System.Drawing.Color.Transparent
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Location = New System.Drawing.Point(6, 8)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(221, 20)
        Me.LabelX9.TabIndex = 117
        Me.LabelX9.Text = "The licensed company that this return is for:"
        Me.LabelX9.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'NVR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 664)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelEx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NVR"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "National Insurance number Verification Request (NVR)"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.GroupPanel2.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _timePoll As System.Windows.Forms.Timer
    Friend WithEvents lblSubtitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnTransmitNVR As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents cboGender As System.Windows.Forms.ComboBox
    Private WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents dteDOB As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Line1 As DevComponents.DotNetBar.Controls.Line
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblNINO As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTitle As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtMiddleName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFirstName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtNINO As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Line2 As DevComponents.DotNetBar.Controls.Line
    Friend WithEvents GroupPanel2 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTaxOfficeReference As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTaxOfficeNumber As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX18 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtForeignCountry As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX17 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX16 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkIsAddressKnown As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPostcode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtAddress3 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtAddress2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtAddress1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtPayId As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSurname As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cboLicensedCompanies As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
End Class
