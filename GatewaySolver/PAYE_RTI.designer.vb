<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PAYE_RTI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PAYE_RTI))
        Me._timePoll = New System.Windows.Forms.Timer(Me.components)
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDo_RTIreturn = New DevComponents.DotNetBar.ButtonX()
        Me.btnOFD = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtInputFilepath = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.GroupPanel4 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.chkAgentCredentials = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.CompanyNameTextBox = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.GGSenderID_PAYE = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.GGPassword_PAYE = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TaxOfficeReferenceTextBox = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TaxOfficeNumberTextBox = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.chkMultipleCompanies = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cboReturnType = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cbiFPS = New DevComponents.Editors.ComboItem()
        Me.cbiEAS = New DevComponents.Editors.ComboItem()
        Me.cbiEPS = New DevComponents.Editors.ComboItem()
        Me.cboLicensedCompanies = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.txtUploadedByEmail = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.btnViewHistory = New DevComponents.DotNetBar.ButtonX()
        Me.btnPilotRTI = New DevComponents.DotNetBar.ButtonX()
        Me.cbiEYU = New DevComponents.Editors.ComboItem()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.GroupPanel4.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_timePoll
        '
        Me._timePoll.Interval = 1000
        '
        'lblSubtitle
        '
        '
        '
        '
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Location = New System.Drawing.Point(63, 29)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(662, 28)
        Me.lblSubtitle.TabIndex = 8
        Me.lblSubtitle.Text = resources.GetString("lblSubtitle.Text")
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
        Me.Label2.Size = New System.Drawing.Size(420, 25)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "PAYE RTI filing (retired)"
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
        Me.Panel1.Size = New System.Drawing.Size(861, 59)
        Me.Panel1.TabIndex = 13
        '
        'btnDo_RTIreturn
        '
        Me.btnDo_RTIreturn.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDo_RTIreturn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDo_RTIreturn.Image = CType(resources.GetObject("btnDo_RTIreturn.Image"), System.Drawing.Image)
        Me.btnDo_RTIreturn.Location = New System.Drawing.Point(400, 151)
        Me.btnDo_RTIreturn.Name = "btnDo_RTIreturn"
        Me.btnDo_RTIreturn.Size = New System.Drawing.Size(112, 53)
        Me.btnDo_RTIreturn.TabIndex = 6
        Me.btnDo_RTIreturn.Enabled = False
        Me.btnDo_RTIreturn.Text = "Filing retired"
        '
        'btnOFD
        '
        Me.btnOFD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOFD.BackColor = System.Drawing.Color.Transparent
        Me.btnOFD.Location = New System.Drawing.Point(518, 29)
        Me.btnOFD.Name = "btnOFD"
        Me.btnOFD.Size = New System.Drawing.Size(31, 21)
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
        Me.LabelX1.Location = New System.Drawing.Point(154, 29)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(96, 20)
        Me.LabelX1.TabIndex = 13
        Me.LabelX1.Text = "File to upload:"
        Me.LabelX1.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtInputFilepath
        '
        '
        '
        '
        Me.txtInputFilepath.Border.Class = "TextBoxBorder"
        Me.txtInputFilepath.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtInputFilepath.Location = New System.Drawing.Point(256, 29)
        Me.txtInputFilepath.Name = "txtInputFilepath"
        Me.txtInputFilepath.Size = New System.Drawing.Size(256, 20)
        Me.txtInputFilepath.TabIndex = 1
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.GroupPanel4)
        Me.PanelEx1.Controls.Add(Me.GroupPanel1)
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.Controls.Add(Me.btnViewHistory)
        Me.PanelEx1.Controls.Add(Me.btnPilotRTI)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(861, 433)
        '
        '
        '
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 15
        '
        'GroupPanel4
        '
        Me.GroupPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupPanel4.BackColor = System.Drawing.Color.Transparent
        Me.GroupPanel4.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel4.Controls.Add(Me.chkAgentCredentials)
        Me.GroupPanel4.Controls.Add(Me.LabelX10)
        Me.GroupPanel4.Controls.Add(Me.CompanyNameTextBox)
        Me.GroupPanel4.Controls.Add(Me.LabelX9)
        Me.GroupPanel4.Controls.Add(Me.LabelX8)
        Me.GroupPanel4.Controls.Add(Me.LabelX5)
        Me.GroupPanel4.Controls.Add(Me.LabelX7)
        Me.GroupPanel4.Controls.Add(Me.GGSenderID_PAYE)
        Me.GroupPanel4.Controls.Add(Me.GGPassword_PAYE)
        Me.GroupPanel4.Controls.Add(Me.TaxOfficeReferenceTextBox)
        Me.GroupPanel4.Controls.Add(Me.TaxOfficeNumberTextBox)
        Me.GroupPanel4.Location = New System.Drawing.Point(576, 141)
        Me.GroupPanel4.Name = "GroupPanel4"
        Me.GroupPanel4.Size = New System.Drawing.Size(274, 228)
        '
        '
        '
        Me.GroupPanel4.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel4.Style.BackColorGradientAngle = 90
        Me.GroupPanel4.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel4.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel4.Style.BorderBottomWidth = 1
        Me.GroupPanel4.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel4.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel4.Style.BorderLeftWidth = 1
        Me.GroupPanel4.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel4.Style.BorderRightWidth = 1
        Me.GroupPanel4.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel4.Style.BorderTopWidth = 1
        Me.GroupPanel4.Style.CornerDiameter = 4
        Me.GroupPanel4.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel4.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel4.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel4.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        '
        '
        Me.GroupPanel4.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.GroupPanel4.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GroupPanel4.TabIndex = 19
        Me.GroupPanel4.Text = "PAYE Gateway Credentials"
        '
        'chkAgentCredentials
        '
        Me.chkAgentCredentials.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.chkAgentCredentials.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkAgentCredentials.Checked = My.MySettings.Default.UseAgentCredentials
        Me.chkAgentCredentials.Location = New System.Drawing.Point(119, 34)
        Me.chkAgentCredentials.Name = "chkAgentCredentials"
        Me.chkAgentCredentials.Size = New System.Drawing.Size(114, 19)
        Me.chkAgentCredentials.TabIndex = 1
        Me.chkAgentCredentials.Text = "Are you an agent?"
        '
        'LabelX10
        '
        '
        '
        '
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Location = New System.Drawing.Point(55, 156)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(58, 21)
        Me.LabelX10.TabIndex = 103
        Me.LabelX10.Text = "Password"
        Me.LabelX10.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'CompanyNameTextBox
        '
        '
        '
        '
        Me.CompanyNameTextBox.Border.Class = "TextBoxBorder"
        Me.CompanyNameTextBox.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CompanyNameTextBox.Location = New System.Drawing.Point(119, 7)
        Me.CompanyNameTextBox.MaxLength = 100
        Me.CompanyNameTextBox.Name = "CompanyNameTextBox"
        Me.CompanyNameTextBox.Size = New System.Drawing.Size(144, 20)
        Me.CompanyNameTextBox.TabIndex = 0
        Me.CompanyNameTextBox.Text = My.MySettings.Default.CompanyName
        '
        'LabelX9
        '
        '
        '
        '
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Location = New System.Drawing.Point(7, 129)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(106, 21)
        Me.LabelX9.TabIndex = 102
        Me.LabelX9.Text = "Gateway Sender ID"
        Me.LabelX9.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX8
        '
        '
        '
        '
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Location = New System.Drawing.Point(7, 102)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(106, 21)
        Me.LabelX8.TabIndex = 101
        Me.LabelX8.Text = "Tax Office Number"
        Me.LabelX8.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX5
        '
        '
        '
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Location = New System.Drawing.Point(7, 7)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(106, 21)
        Me.LabelX5.TabIndex = 100
        Me.LabelX5.Text = "Company Name"
        Me.LabelX5.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX7
        '
        '
        '
        '
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(7, 76)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(106, 21)
        Me.LabelX7.TabIndex = 100
        Me.LabelX7.Text = "Tax Office Reference"
        Me.LabelX7.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'GGSenderID_PAYE
        '
        Me.GGSenderID_PAYE.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.GGSenderID_PAYE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.GGSenderID_PAYE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        '
        '
        '
        Me.GGSenderID_PAYE.Border.Class = "TextBoxBorder"
        Me.GGSenderID_PAYE.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GGSenderID_PAYE.Location = New System.Drawing.Point(119, 129)
        Me.GGSenderID_PAYE.MaxLength = 12
        Me.GGSenderID_PAYE.Name = "GGSenderID_PAYE"
        Me.GGSenderID_PAYE.Size = New System.Drawing.Size(121, 20)
        Me.GGSenderID_PAYE.TabIndex = 4
        Me.GGSenderID_PAYE.Text = My.MySettings.Default.GATEWAYSenderID
        Me.GGSenderID_PAYE.WatermarkText = "e.g. A123BC45DE6F"
        '
        'GGPassword_PAYE
        '
        Me.GGPassword_PAYE.AutoCompleteCustomSource.AddRange(New String() {"(None)", "England", "Wales", "Scotland", "Northern Ireland", "Ireland"})
        Me.GGPassword_PAYE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.GGPassword_PAYE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        '
        '
        '
        Me.GGPassword_PAYE.Border.Class = "TextBoxBorder"
        Me.GGPassword_PAYE.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GGPassword_PAYE.Location = New System.Drawing.Point(119, 156)
        Me.GGPassword_PAYE.Name = "GGPassword_PAYE"
        Me.GGPassword_PAYE.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.GGPassword_PAYE.Size = New System.Drawing.Size(121, 21)
        Me.GGPassword_PAYE.TabIndex = 5
        Me.GGPassword_PAYE.Text = My.MySettings.Default.GATEWAYAuthenticationValue
        Me.GGPassword_PAYE.WatermarkText = "e.g. MyPassword"
        '
        'TaxOfficeReferenceTextBox
        '
        '
        '
        '
        Me.TaxOfficeReferenceTextBox.Border.Class = "TextBoxBorder"
        Me.TaxOfficeReferenceTextBox.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TaxOfficeReferenceTextBox.Location = New System.Drawing.Point(119, 76)
        Me.TaxOfficeReferenceTextBox.MaxLength = 16
        Me.TaxOfficeReferenceTextBox.Name = "TaxOfficeReferenceTextBox"
        Me.TaxOfficeReferenceTextBox.Size = New System.Drawing.Size(121, 20)
        Me.TaxOfficeReferenceTextBox.TabIndex = 2
        Me.TaxOfficeReferenceTextBox.Text = My.MySettings.Default.HMRCTaxOfficeReference
        Me.TaxOfficeReferenceTextBox.WatermarkText = "e.g. AB12345"
        '
        'TaxOfficeNumberTextBox
        '
        '
        '
        '
        Me.TaxOfficeNumberTextBox.Border.Class = "TextBoxBorder"
        Me.TaxOfficeNumberTextBox.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TaxOfficeNumberTextBox.Location = New System.Drawing.Point(119, 102)
        Me.TaxOfficeNumberTextBox.MaxLength = 3
        Me.TaxOfficeNumberTextBox.Name = "TaxOfficeNumberTextBox"
        Me.TaxOfficeNumberTextBox.Size = New System.Drawing.Size(121, 20)
        Me.TaxOfficeNumberTextBox.TabIndex = 3
        Me.TaxOfficeNumberTextBox.Text = My.MySettings.Default.HMRCTaxOfficeNumber
        Me.TaxOfficeNumberTextBox.WatermarkText = "e.g. 123"
        '
        'GroupPanel1
        '
        Me.GroupPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.chkMultipleCompanies)
        Me.GroupPanel1.Controls.Add(Me.cboReturnType)
        Me.GroupPanel1.Controls.Add(Me.cboLicensedCompanies)
        Me.GroupPanel1.Controls.Add(Me.txtInputFilepath)
        Me.GroupPanel1.Controls.Add(Me.btnDo_RTIreturn)
        Me.GroupPanel1.Controls.Add(Me.txtUploadedByEmail)
        Me.GroupPanel1.Controls.Add(Me.LabelX6)
        Me.GroupPanel1.Controls.Add(Me.LabelX1)
        Me.GroupPanel1.Controls.Add(Me.btnOFD)
        Me.GroupPanel1.Controls.Add(Me.LabelX4)
        Me.GroupPanel1.Controls.Add(Me.LabelX3)
        Me.GroupPanel1.Location = New System.Drawing.Point(12, 141)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(558, 228)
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
        Me.GroupPanel1.TabIndex = 0
        Me.GroupPanel1.Text = "Upload a new RTI return"
        '
        'chkMultipleCompanies
        '
        '
        '
        '
        Me.chkMultipleCompanies.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkMultipleCompanies.CheckBoxPosition = DevComponents.DotNetBar.eCheckBoxPosition.Right
        Me.chkMultipleCompanies.Location = New System.Drawing.Point(3, 120)
        Me.chkMultipleCompanies.Name = "chkMultipleCompanies"
        Me.chkMultipleCompanies.Size = New System.Drawing.Size(509, 25)
        Me.chkMultipleCompanies.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkMultipleCompanies.TabIndex = 5
        Me.chkMultipleCompanies.Text = "Are there multiple companies in this file which need their own credentials used " & _
            "for online filing?"
        '
        'cboReturnType
        '
        Me.cboReturnType.DisplayMember = "Text"
        Me.cboReturnType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboReturnType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReturnType.FormattingEnabled = True
        Me.cboReturnType.ItemHeight = 14
        Me.cboReturnType.Items.AddRange(New Object() {Me.cbiFPS, Me.cbiEAS, Me.cbiEPS, Me.cbiEYU})
        Me.cboReturnType.Location = New System.Drawing.Point(256, 55)
        Me.cboReturnType.Name = "cboReturnType"
        Me.cboReturnType.Size = New System.Drawing.Size(256, 20)
        Me.cboReturnType.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cboReturnType.TabIndex = 3
        '
        'cbiFPS
        '
        Me.cbiFPS.Text = "FPS (Full Payment Submission)"
        '
        'cbiEAS
        '
        Me.cbiEAS.Text = "EAS (Employer ALIGNMENT Submission)"
        '
        'cbiEPS
        '
        Me.cbiEPS.Text = "EPS (Employer PAYMENT Summary)"
        '
        'cboLicensedCompanies
        '
        Me.cboLicensedCompanies.DisplayMember = "Text"
        Me.cboLicensedCompanies.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboLicensedCompanies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLicensedCompanies.FormattingEnabled = True
        Me.cboLicensedCompanies.ItemHeight = 14
        Me.cboLicensedCompanies.Location = New System.Drawing.Point(256, 3)
        Me.cboLicensedCompanies.Name = "cboLicensedCompanies"
        Me.cboLicensedCompanies.Size = New System.Drawing.Size(256, 20)
        Me.cboLicensedCompanies.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cboLicensedCompanies.TabIndex = 0
        '
        'txtUploadedByEmail
        '
        '
        '
        '
        Me.txtUploadedByEmail.Border.Class = "TextBoxBorder"
        Me.txtUploadedByEmail.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtUploadedByEmail.Location = New System.Drawing.Point(256, 81)
        Me.txtUploadedByEmail.Name = "txtUploadedByEmail"
        Me.txtUploadedByEmail.Size = New System.Drawing.Size(256, 20)
        Me.txtUploadedByEmail.TabIndex = 4
        Me.txtUploadedByEmail.Text = My.MySettings.Default.UploadedByEmail
        '
        'LabelX6
        '
        Me.LabelX6.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(154, 55)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(96, 20)
        Me.LabelX6.TabIndex = 13
        Me.LabelX6.Text = "Return type:"
        Me.LabelX6.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX4
        '
        Me.LabelX4.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(29, 3)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(221, 20)
        Me.LabelX4.TabIndex = 13
        Me.LabelX4.Text = "The licensed company that this return is for:"
        Me.LabelX4.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX3
        '
        Me.LabelX3.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(2, 83)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(248, 28)
        Me.LabelX3.TabIndex = 13
        Me.LabelX3.Text = "Your email address:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(for confirmation, succes" & _
            "s and error notifications)"
        Me.LabelX3.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(12, 65)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(575, 70)
        Me.LabelX2.TabIndex = 16
        Me.LabelX2.Text = resources.GetString("LabelX2.Text")
        Me.LabelX2.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.LabelX2.WordWrap = True
        '
        'btnViewHistory
        '
        Me.btnViewHistory.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnViewHistory.BackColor = System.Drawing.Color.Transparent
        Me.btnViewHistory.Image = CType(resources.GetObject("btnViewHistory.Image"), System.Drawing.Image)
        Me.btnViewHistory.Location = New System.Drawing.Point(12, 375)
        Me.btnViewHistory.Name = "btnViewHistory"
        Me.btnViewHistory.Size = New System.Drawing.Size(167, 46)
        Me.btnViewHistory.TabIndex = 0
        Me.btnViewHistory.Text = "View RTI Return History"
        '
        'btnPilotRTI
        '
        Me.btnPilotRTI.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPilotRTI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPilotRTI.BackColor = System.Drawing.Color.Transparent
        Me.btnPilotRTI.Location = New System.Drawing.Point(185, 375)
        Me.btnPilotRTI.Name = "btnPilotRTI"
        Me.btnPilotRTI.Size = New System.Drawing.Size(167, 46)
        Me.btnPilotRTI.TabIndex = 1
        Me.btnPilotRTI.Text = "Make a Pilot RTI return instead?"
        '
        'cbiEYU
        '
        Me.cbiEYU.Text = "EYU (Earlier Year Update)"
        '
        'PAYE_RTI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 433)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelEx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PAYE_RTI"
        Me.Text = "PAYE RTI filing (retired)"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.GroupPanel4.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _timePoll As System.Windows.Forms.Timer
    Friend WithEvents lblSubtitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDo_RTIreturn As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnOFD As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtInputFilepath As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents cboLicensedCompanies As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtUploadedByEmail As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnPilotRTI As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkMultipleCompanies As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnViewHistory As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GroupPanel4 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents chkAgentCredentials As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CompanyNameTextBox As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GGSenderID_PAYE As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents GGPassword_PAYE As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TaxOfficeReferenceTextBox As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TaxOfficeNumberTextBox As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cboReturnType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cbiFPS As DevComponents.Editors.ComboItem
    Friend WithEvents cbiEAS As DevComponents.Editors.ComboItem
    Friend WithEvents cbiEPS As DevComponents.Editors.ComboItem
    Friend WithEvents cbiEYU As DevComponents.Editors.ComboItem

End Class
