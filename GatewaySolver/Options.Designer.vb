<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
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
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.tabCompany = New System.Windows.Forms.TabPage()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.txtCompanyName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblUTR = New System.Windows.Forms.Label()
        Me.txtUTR = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblAORef = New System.Windows.Forms.Label()
        Me.txtAORef = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblTaxOfficeNumber = New System.Windows.Forms.Label()
        Me.txtTaxOfficeNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblTaxOfficeReference = New System.Windows.Forms.Label()
        Me.txtTaxOfficeReference = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkTestMode = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.tabGateway = New System.Windows.Forms.TabPage()
        Me.lblSenderID = New System.Windows.Forms.Label()
        Me.txtSenderID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkUseAgentCredentials = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.tabVat = New System.Windows.Forms.TabPage()
        Me.lblVATReg = New System.Windows.Forms.Label()
        Me.txtVATReg = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblVatSenderID = New System.Windows.Forms.Label()
        Me.txtVatSenderID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblVatPassword = New System.Windows.Forms.Label()
        Me.txtVatPassword = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tabConnection = New System.Windows.Forms.TabPage()
        Me.lblProxy = New System.Windows.Forms.Label()
        Me.txtProxy = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkUseISACredentials = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblMaxPollTimes = New System.Windows.Forms.Label()
        Me.txtMaxPollTimes = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblPollInterval = New System.Windows.Forms.Label()
        Me.txtPollInterval = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkDisableAutomaticUpdates = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.tabVerification = New System.Windows.Forms.TabPage()
        Me.lblDefaultVerification = New System.Windows.Forms.Label()
        Me.cboDefaultVerification = New System.Windows.Forms.ComboBox()
        Me.chkShowAllVerificationFields = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkLogVerifications = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblVerificationLog = New System.Windows.Forms.Label()
        Me.txtVerificationLog = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tabImport = New System.Windows.Forms.TabPage()
        Me.chkStripFirstLine = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkStripQuotes = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkAutoBusinessType = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkEasyBuildTradingName = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkEasyBuildSwapNames = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkAllowAncientCIS300 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.chkDebugMode = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkBasicLogging = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkUnattendedOperation = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblTxtLog = New System.Windows.Forms.Label()
        Me.txtTxtLog = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblXmlLog = New System.Windows.Forms.Label()
        Me.txtXmlLog = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblSqlConnection = New System.Windows.Forms.Label()
        Me.txtSqlConnection = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.btnOK = New DevComponents.DotNetBar.ButtonX()
        Me.btnCancel = New DevComponents.DotNetBar.ButtonX()
        Me.tabs.SuspendLayout()
        Me.tabCompany.SuspendLayout()
        Me.tabGateway.SuspendLayout()
        Me.tabVat.SuspendLayout()
        Me.tabConnection.SuspendLayout()
        Me.tabVerification.SuspendLayout()
        Me.tabImport.SuspendLayout()
        Me.tabAdvanced.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabs
        '
        Me.tabs.Controls.Add(Me.tabCompany)
        Me.tabs.Controls.Add(Me.tabGateway)
        Me.tabs.Controls.Add(Me.tabVat)
        Me.tabs.Controls.Add(Me.tabConnection)
        Me.tabs.Controls.Add(Me.tabVerification)
        Me.tabs.Controls.Add(Me.tabImport)
        Me.tabs.Controls.Add(Me.tabAdvanced)
        Me.tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabs.Location = New System.Drawing.Point(0, 0)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(620, 326)
        Me.tabs.TabIndex = 0
        '
        'tabCompany
        '
        Me.tabCompany.Controls.Add(Me.lblCompanyName)
        Me.tabCompany.Controls.Add(Me.txtCompanyName)
        Me.tabCompany.Controls.Add(Me.lblUTR)
        Me.tabCompany.Controls.Add(Me.txtUTR)
        Me.tabCompany.Controls.Add(Me.lblAORef)
        Me.tabCompany.Controls.Add(Me.txtAORef)
        Me.tabCompany.Controls.Add(Me.lblTaxOfficeNumber)
        Me.tabCompany.Controls.Add(Me.txtTaxOfficeNumber)
        Me.tabCompany.Controls.Add(Me.lblTaxOfficeReference)
        Me.tabCompany.Controls.Add(Me.txtTaxOfficeReference)
        Me.tabCompany.Controls.Add(Me.chkTestMode)
        Me.tabCompany.Location = New System.Drawing.Point(4, 22)
        Me.tabCompany.Name = "tabCompany"
        Me.tabCompany.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCompany.Size = New System.Drawing.Size(612, 300)
        Me.tabCompany.TabIndex = 0
        Me.tabCompany.Text = "Company / HMRC"
        Me.tabCompany.UseVisualStyleBackColor = True
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Location = New System.Drawing.Point(12, 15)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(180, 21)
        Me.lblCompanyName.TabIndex = 0
        Me.lblCompanyName.Text = "Company name:"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(200, 14)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(400, 22)
        Me.txtCompanyName.TabIndex = 1
        '
        'lblUTR
        '
        Me.lblUTR.Location = New System.Drawing.Point(12, 45)
        Me.lblUTR.Name = "lblUTR"
        Me.lblUTR.Size = New System.Drawing.Size(180, 21)
        Me.lblUTR.TabIndex = 2
        Me.lblUTR.Text = "Contractor UTR:"
        '
        'txtUTR
        '
        Me.txtUTR.Location = New System.Drawing.Point(200, 44)
        Me.txtUTR.Name = "txtUTR"
        Me.txtUTR.Size = New System.Drawing.Size(400, 22)
        Me.txtUTR.TabIndex = 3
        '
        'lblAORef
        '
        Me.lblAORef.Location = New System.Drawing.Point(12, 75)
        Me.lblAORef.Name = "lblAORef"
        Me.lblAORef.Size = New System.Drawing.Size(180, 21)
        Me.lblAORef.TabIndex = 4
        Me.lblAORef.Text = "Accounts Office reference:"
        '
        'txtAORef
        '
        Me.txtAORef.Location = New System.Drawing.Point(200, 74)
        Me.txtAORef.Name = "txtAORef"
        Me.txtAORef.Size = New System.Drawing.Size(400, 22)
        Me.txtAORef.TabIndex = 5
        '
        'lblTaxOfficeNumber
        '
        Me.lblTaxOfficeNumber.Location = New System.Drawing.Point(12, 105)
        Me.lblTaxOfficeNumber.Name = "lblTaxOfficeNumber"
        Me.lblTaxOfficeNumber.Size = New System.Drawing.Size(180, 21)
        Me.lblTaxOfficeNumber.TabIndex = 6
        Me.lblTaxOfficeNumber.Text = "Tax office number:"
        '
        'txtTaxOfficeNumber
        '
        Me.txtTaxOfficeNumber.Location = New System.Drawing.Point(200, 104)
        Me.txtTaxOfficeNumber.Name = "txtTaxOfficeNumber"
        Me.txtTaxOfficeNumber.Size = New System.Drawing.Size(400, 22)
        Me.txtTaxOfficeNumber.TabIndex = 7
        '
        'lblTaxOfficeReference
        '
        Me.lblTaxOfficeReference.Location = New System.Drawing.Point(12, 135)
        Me.lblTaxOfficeReference.Name = "lblTaxOfficeReference"
        Me.lblTaxOfficeReference.Size = New System.Drawing.Size(180, 21)
        Me.lblTaxOfficeReference.TabIndex = 8
        Me.lblTaxOfficeReference.Text = "Tax office reference:"
        '
        'txtTaxOfficeReference
        '
        Me.txtTaxOfficeReference.Location = New System.Drawing.Point(200, 134)
        Me.txtTaxOfficeReference.Name = "txtTaxOfficeReference"
        Me.txtTaxOfficeReference.Size = New System.Drawing.Size(400, 22)
        Me.txtTaxOfficeReference.TabIndex = 9
        '
        'chkTestMode
        '
        Me.chkTestMode.Location = New System.Drawing.Point(12, 164)
        Me.chkTestMode.Name = "chkTestMode"
        Me.chkTestMode.Size = New System.Drawing.Size(580, 23)
        Me.chkTestMode.TabIndex = 10
        Me.chkTestMode.Text = "Test mode (send to HMRC's test service, not live)"
        '
        'tabGateway
        '
        Me.tabGateway.Controls.Add(Me.lblSenderID)
        Me.tabGateway.Controls.Add(Me.txtSenderID)
        Me.tabGateway.Controls.Add(Me.lblPassword)
        Me.tabGateway.Controls.Add(Me.txtPassword)
        Me.tabGateway.Controls.Add(Me.chkUseAgentCredentials)
        Me.tabGateway.Location = New System.Drawing.Point(4, 22)
        Me.tabGateway.Name = "tabGateway"
        Me.tabGateway.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGateway.Size = New System.Drawing.Size(612, 300)
        Me.tabGateway.TabIndex = 1
        Me.tabGateway.Text = "Gateway"
        Me.tabGateway.UseVisualStyleBackColor = True
        '
        'lblSenderID
        '
        Me.lblSenderID.Location = New System.Drawing.Point(12, 15)
        Me.lblSenderID.Name = "lblSenderID"
        Me.lblSenderID.Size = New System.Drawing.Size(180, 21)
        Me.lblSenderID.TabIndex = 0
        Me.lblSenderID.Text = "Gateway user ID:"
        '
        'txtSenderID
        '
        Me.txtSenderID.Location = New System.Drawing.Point(200, 14)
        Me.txtSenderID.Name = "txtSenderID"
        Me.txtSenderID.Size = New System.Drawing.Size(400, 22)
        Me.txtSenderID.TabIndex = 1
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(12, 45)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(180, 21)
        Me.lblPassword.TabIndex = 2
        Me.lblPassword.Text = "Gateway password:"
        '
        'txtPassword
        '
        Me.txtPassword.UseSystemPasswordChar = True
        Me.txtPassword.Location = New System.Drawing.Point(200, 44)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(400, 22)
        Me.txtPassword.TabIndex = 3
        '
        'chkUseAgentCredentials
        '
        Me.chkUseAgentCredentials.Location = New System.Drawing.Point(12, 74)
        Me.chkUseAgentCredentials.Name = "chkUseAgentCredentials"
        Me.chkUseAgentCredentials.Size = New System.Drawing.Size(580, 23)
        Me.chkUseAgentCredentials.TabIndex = 4
        Me.chkUseAgentCredentials.Text = "Send PAYE returns as an agent"
        '
        'tabVat
        '
        Me.tabVat.Controls.Add(Me.lblVATReg)
        Me.tabVat.Controls.Add(Me.txtVATReg)
        Me.tabVat.Controls.Add(Me.lblVatSenderID)
        Me.tabVat.Controls.Add(Me.txtVatSenderID)
        Me.tabVat.Controls.Add(Me.lblVatPassword)
        Me.tabVat.Controls.Add(Me.txtVatPassword)
        Me.tabVat.Location = New System.Drawing.Point(4, 22)
        Me.tabVat.Name = "tabVat"
        Me.tabVat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVat.Size = New System.Drawing.Size(612, 300)
        Me.tabVat.TabIndex = 2
        Me.tabVat.Text = "VAT"
        Me.tabVat.UseVisualStyleBackColor = True
        '
        'lblVATReg
        '
        Me.lblVATReg.Location = New System.Drawing.Point(12, 15)
        Me.lblVATReg.Name = "lblVATReg"
        Me.lblVATReg.Size = New System.Drawing.Size(180, 21)
        Me.lblVATReg.TabIndex = 0
        Me.lblVATReg.Text = "VAT registration number:"
        '
        'txtVATReg
        '
        Me.txtVATReg.Location = New System.Drawing.Point(200, 14)
        Me.txtVATReg.Name = "txtVATReg"
        Me.txtVATReg.Size = New System.Drawing.Size(400, 22)
        Me.txtVATReg.TabIndex = 1
        '
        'lblVatSenderID
        '
        Me.lblVatSenderID.Location = New System.Drawing.Point(12, 45)
        Me.lblVatSenderID.Name = "lblVatSenderID"
        Me.lblVatSenderID.Size = New System.Drawing.Size(180, 21)
        Me.lblVatSenderID.TabIndex = 2
        Me.lblVatSenderID.Text = "VAT user ID (legacy):"
        '
        'txtVatSenderID
        '
        Me.txtVatSenderID.Location = New System.Drawing.Point(200, 44)
        Me.txtVatSenderID.Name = "txtVatSenderID"
        Me.txtVatSenderID.Size = New System.Drawing.Size(400, 22)
        Me.txtVatSenderID.TabIndex = 3
        '
        'lblVatPassword
        '
        Me.lblVatPassword.Location = New System.Drawing.Point(12, 75)
        Me.lblVatPassword.Name = "lblVatPassword"
        Me.lblVatPassword.Size = New System.Drawing.Size(180, 21)
        Me.lblVatPassword.TabIndex = 4
        Me.lblVatPassword.Text = "VAT password (legacy):"
        '
        'txtVatPassword
        '
        Me.txtVatPassword.UseSystemPasswordChar = True
        Me.txtVatPassword.Location = New System.Drawing.Point(200, 74)
        Me.txtVatPassword.Name = "txtVatPassword"
        Me.txtVatPassword.Size = New System.Drawing.Size(400, 22)
        Me.txtVatPassword.TabIndex = 5
        '
        'tabConnection
        '
        Me.tabConnection.Controls.Add(Me.lblProxy)
        Me.tabConnection.Controls.Add(Me.txtProxy)
        Me.tabConnection.Controls.Add(Me.chkUseISACredentials)
        Me.tabConnection.Controls.Add(Me.lblMaxPollTimes)
        Me.tabConnection.Controls.Add(Me.txtMaxPollTimes)
        Me.tabConnection.Controls.Add(Me.lblPollInterval)
        Me.tabConnection.Controls.Add(Me.txtPollInterval)
        Me.tabConnection.Controls.Add(Me.chkDisableAutomaticUpdates)
        Me.tabConnection.Location = New System.Drawing.Point(4, 22)
        Me.tabConnection.Name = "tabConnection"
        Me.tabConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConnection.Size = New System.Drawing.Size(612, 300)
        Me.tabConnection.TabIndex = 3
        Me.tabConnection.Text = "Connection"
        Me.tabConnection.UseVisualStyleBackColor = True
        '
        'lblProxy
        '
        Me.lblProxy.Location = New System.Drawing.Point(12, 15)
        Me.lblProxy.Name = "lblProxy"
        Me.lblProxy.Size = New System.Drawing.Size(180, 21)
        Me.lblProxy.TabIndex = 0
        Me.lblProxy.Text = "Proxy (host:port):"
        '
        'txtProxy
        '
        Me.txtProxy.Location = New System.Drawing.Point(200, 14)
        Me.txtProxy.Name = "txtProxy"
        Me.txtProxy.Size = New System.Drawing.Size(400, 22)
        Me.txtProxy.TabIndex = 1
        '
        'chkUseISACredentials
        '
        Me.chkUseISACredentials.Location = New System.Drawing.Point(12, 44)
        Me.chkUseISACredentials.Name = "chkUseISACredentials"
        Me.chkUseISACredentials.Size = New System.Drawing.Size(580, 23)
        Me.chkUseISACredentials.TabIndex = 2
        Me.chkUseISACredentials.Text = "Send my Windows sign-in to the gateway (ISA server)"
        '
        'lblMaxPollTimes
        '
        Me.lblMaxPollTimes.Location = New System.Drawing.Point(12, 75)
        Me.lblMaxPollTimes.Name = "lblMaxPollTimes"
        Me.lblMaxPollTimes.Size = New System.Drawing.Size(180, 21)
        Me.lblMaxPollTimes.TabIndex = 3
        Me.lblMaxPollTimes.Text = "Maximum polling attempts:"
        '
        'txtMaxPollTimes
        '
        Me.txtMaxPollTimes.Location = New System.Drawing.Point(200, 74)
        Me.txtMaxPollTimes.Name = "txtMaxPollTimes"
        Me.txtMaxPollTimes.Size = New System.Drawing.Size(400, 22)
        Me.txtMaxPollTimes.TabIndex = 4
        '
        'lblPollInterval
        '
        Me.lblPollInterval.Location = New System.Drawing.Point(12, 105)
        Me.lblPollInterval.Name = "lblPollInterval"
        Me.lblPollInterval.Size = New System.Drawing.Size(180, 21)
        Me.lblPollInterval.TabIndex = 5
        Me.lblPollInterval.Text = "Poll interval (seconds):"
        '
        'txtPollInterval
        '
        Me.txtPollInterval.Location = New System.Drawing.Point(200, 104)
        Me.txtPollInterval.Name = "txtPollInterval"
        Me.txtPollInterval.Size = New System.Drawing.Size(400, 22)
        Me.txtPollInterval.TabIndex = 6
        '
        'chkDisableAutomaticUpdates
        '
        Me.chkDisableAutomaticUpdates.Location = New System.Drawing.Point(12, 134)
        Me.chkDisableAutomaticUpdates.Name = "chkDisableAutomaticUpdates"
        Me.chkDisableAutomaticUpdates.Size = New System.Drawing.Size(580, 23)
        Me.chkDisableAutomaticUpdates.TabIndex = 7
        Me.chkDisableAutomaticUpdates.Text = "Disable automatic updates"
        '
        'tabVerification
        '
        Me.tabVerification.Controls.Add(Me.lblDefaultVerification)
        Me.tabVerification.Controls.Add(Me.cboDefaultVerification)
        Me.tabVerification.Controls.Add(Me.chkShowAllVerificationFields)
        Me.tabVerification.Controls.Add(Me.chkLogVerifications)
        Me.tabVerification.Controls.Add(Me.lblVerificationLog)
        Me.tabVerification.Controls.Add(Me.txtVerificationLog)
        Me.tabVerification.Location = New System.Drawing.Point(4, 22)
        Me.tabVerification.Name = "tabVerification"
        Me.tabVerification.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVerification.Size = New System.Drawing.Size(612, 300)
        Me.tabVerification.TabIndex = 4
        Me.tabVerification.Text = "Verification"
        Me.tabVerification.UseVisualStyleBackColor = True
        '
        'lblDefaultVerification
        '
        Me.lblDefaultVerification.Location = New System.Drawing.Point(12, 15)
        Me.lblDefaultVerification.Name = "lblDefaultVerification"
        Me.lblDefaultVerification.Size = New System.Drawing.Size(180, 21)
        Me.lblDefaultVerification.TabIndex = 0
        Me.lblDefaultVerification.Text = "Imported subcontractors:"
        '
        'cboDefaultVerification
        '
        Me.cboDefaultVerification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultVerification.Items.AddRange(New Object() {"Let me choose (default)", "Verify all", "Match all"})
        Me.cboDefaultVerification.Location = New System.Drawing.Point(200, 14)
        Me.cboDefaultVerification.Name = "cboDefaultVerification"
        Me.cboDefaultVerification.Size = New System.Drawing.Size(400, 22)
        Me.cboDefaultVerification.TabIndex = 1
        '
        'chkShowAllVerificationFields
        '
        Me.chkShowAllVerificationFields.Location = New System.Drawing.Point(12, 44)
        Me.chkShowAllVerificationFields.Name = "chkShowAllVerificationFields"
        Me.chkShowAllVerificationFields.Size = New System.Drawing.Size(580, 23)
        Me.chkShowAllVerificationFields.TabIndex = 2
        Me.chkShowAllVerificationFields.Text = "Show all verification fields"
        '
        'chkLogVerifications
        '
        Me.chkLogVerifications.Location = New System.Drawing.Point(12, 74)
        Me.chkLogVerifications.Name = "chkLogVerifications"
        Me.chkLogVerifications.Size = New System.Drawing.Size(580, 23)
        Me.chkLogVerifications.TabIndex = 3
        Me.chkLogVerifications.Text = "Log verifications"
        '
        'lblVerificationLog
        '
        Me.lblVerificationLog.Location = New System.Drawing.Point(12, 105)
        Me.lblVerificationLog.Name = "lblVerificationLog"
        Me.lblVerificationLog.Size = New System.Drawing.Size(180, 21)
        Me.lblVerificationLog.TabIndex = 4
        Me.lblVerificationLog.Text = "Verification log file:"
        '
        'txtVerificationLog
        '
        Me.txtVerificationLog.Location = New System.Drawing.Point(200, 104)
        Me.txtVerificationLog.Name = "txtVerificationLog"
        Me.txtVerificationLog.Size = New System.Drawing.Size(400, 22)
        Me.txtVerificationLog.TabIndex = 5
        '
        'tabImport
        '
        Me.tabImport.Controls.Add(Me.chkStripFirstLine)
        Me.tabImport.Controls.Add(Me.chkStripQuotes)
        Me.tabImport.Controls.Add(Me.chkAutoBusinessType)
        Me.tabImport.Controls.Add(Me.chkEasyBuildTradingName)
        Me.tabImport.Controls.Add(Me.chkEasyBuildSwapNames)
        Me.tabImport.Controls.Add(Me.chkAllowAncientCIS300)
        Me.tabImport.Location = New System.Drawing.Point(4, 22)
        Me.tabImport.Name = "tabImport"
        Me.tabImport.Padding = New System.Windows.Forms.Padding(3)
        Me.tabImport.Size = New System.Drawing.Size(612, 300)
        Me.tabImport.TabIndex = 5
        Me.tabImport.Text = "Import"
        Me.tabImport.UseVisualStyleBackColor = True
        '
        'chkStripFirstLine
        '
        Me.chkStripFirstLine.Location = New System.Drawing.Point(12, 14)
        Me.chkStripFirstLine.Name = "chkStripFirstLine"
        Me.chkStripFirstLine.Size = New System.Drawing.Size(580, 23)
        Me.chkStripFirstLine.TabIndex = 0
        Me.chkStripFirstLine.Text = "Skip the first line of imported files (column headings)"
        '
        'chkStripQuotes
        '
        Me.chkStripQuotes.Location = New System.Drawing.Point(12, 44)
        Me.chkStripQuotes.Name = "chkStripQuotes"
        Me.chkStripQuotes.Size = New System.Drawing.Size(580, 23)
        Me.chkStripQuotes.TabIndex = 1
        Me.chkStripQuotes.Text = "Strip quotation marks from imported values"
        '
        'chkAutoBusinessType
        '
        Me.chkAutoBusinessType.Location = New System.Drawing.Point(12, 74)
        Me.chkAutoBusinessType.Name = "chkAutoBusinessType"
        Me.chkAutoBusinessType.Size = New System.Drawing.Size(580, 23)
        Me.chkAutoBusinessType.TabIndex = 2
        Me.chkAutoBusinessType.Text = "Work out a blank business type"
        '
        'chkEasyBuildTradingName
        '
        Me.chkEasyBuildTradingName.Location = New System.Drawing.Point(12, 104)
        Me.chkEasyBuildTradingName.Name = "chkEasyBuildTradingName"
        Me.chkEasyBuildTradingName.Size = New System.Drawing.Size(580, 23)
        Me.chkEasyBuildTradingName.TabIndex = 3
        Me.chkEasyBuildTradingName.Text = "EasyBuild: split a sole trader's name into first name and surname"
        '
        'chkEasyBuildSwapNames
        '
        Me.chkEasyBuildSwapNames.Location = New System.Drawing.Point(12, 134)
        Me.chkEasyBuildSwapNames.Name = "chkEasyBuildSwapNames"
        Me.chkEasyBuildSwapNames.Size = New System.Drawing.Size(580, 23)
        Me.chkEasyBuildSwapNames.TabIndex = 4
        Me.chkEasyBuildSwapNames.Text = "EasyBuild: swap first name and surname"
        '
        'chkAllowAncientCIS300
        '
        Me.chkAllowAncientCIS300.Location = New System.Drawing.Point(12, 164)
        Me.chkAllowAncientCIS300.Name = "chkAllowAncientCIS300"
        Me.chkAllowAncientCIS300.Size = New System.Drawing.Size(580, 23)
        Me.chkAllowAncientCIS300.TabIndex = 5
        Me.chkAllowAncientCIS300.Text = "Allow CIS300 returns older than 28 months"
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me.chkDebugMode)
        Me.tabAdvanced.Controls.Add(Me.chkBasicLogging)
        Me.tabAdvanced.Controls.Add(Me.chkUnattendedOperation)
        Me.tabAdvanced.Controls.Add(Me.lblTxtLog)
        Me.tabAdvanced.Controls.Add(Me.txtTxtLog)
        Me.tabAdvanced.Controls.Add(Me.lblXmlLog)
        Me.tabAdvanced.Controls.Add(Me.txtXmlLog)
        Me.tabAdvanced.Controls.Add(Me.lblSqlConnection)
        Me.tabAdvanced.Controls.Add(Me.txtSqlConnection)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvanced.Size = New System.Drawing.Size(612, 300)
        Me.tabAdvanced.TabIndex = 6
        Me.tabAdvanced.Text = "Advanced"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'chkDebugMode
        '
        Me.chkDebugMode.Location = New System.Drawing.Point(12, 14)
        Me.chkDebugMode.Name = "chkDebugMode"
        Me.chkDebugMode.Size = New System.Drawing.Size(580, 23)
        Me.chkDebugMode.TabIndex = 0
        Me.chkDebugMode.Text = "Debug mode"
        '
        'chkBasicLogging
        '
        Me.chkBasicLogging.Location = New System.Drawing.Point(12, 44)
        Me.chkBasicLogging.Name = "chkBasicLogging"
        Me.chkBasicLogging.Size = New System.Drawing.Size(580, 23)
        Me.chkBasicLogging.TabIndex = 1
        Me.chkBasicLogging.Text = "Basic logging (fewer progress lines)"
        '
        'chkUnattendedOperation
        '
        Me.chkUnattendedOperation.Location = New System.Drawing.Point(12, 74)
        Me.chkUnattendedOperation.Name = "chkUnattendedOperation"
        Me.chkUnattendedOperation.Size = New System.Drawing.Size(580, 23)
        Me.chkUnattendedOperation.TabIndex = 2
        Me.chkUnattendedOperation.Text = "Unattended operation (no message boxes)"
        '
        'lblTxtLog
        '
        Me.lblTxtLog.Location = New System.Drawing.Point(12, 105)
        Me.lblTxtLog.Name = "lblTxtLog"
        Me.lblTxtLog.Size = New System.Drawing.Size(180, 21)
        Me.lblTxtLog.TabIndex = 3
        Me.lblTxtLog.Text = "Text log folder:"
        '
        'txtTxtLog
        '
        Me.txtTxtLog.Location = New System.Drawing.Point(200, 104)
        Me.txtTxtLog.Name = "txtTxtLog"
        Me.txtTxtLog.Size = New System.Drawing.Size(400, 22)
        Me.txtTxtLog.TabIndex = 4
        '
        'lblXmlLog
        '
        Me.lblXmlLog.Location = New System.Drawing.Point(12, 135)
        Me.lblXmlLog.Name = "lblXmlLog"
        Me.lblXmlLog.Size = New System.Drawing.Size(180, 21)
        Me.lblXmlLog.TabIndex = 5
        Me.lblXmlLog.Text = "XML log folder:"
        '
        'txtXmlLog
        '
        Me.txtXmlLog.Location = New System.Drawing.Point(200, 134)
        Me.txtXmlLog.Name = "txtXmlLog"
        Me.txtXmlLog.Size = New System.Drawing.Size(400, 22)
        Me.txtXmlLog.TabIndex = 6
        '
        'lblSqlConnection
        '
        Me.lblSqlConnection.Location = New System.Drawing.Point(12, 165)
        Me.lblSqlConnection.Name = "lblSqlConnection"
        Me.lblSqlConnection.Size = New System.Drawing.Size(180, 21)
        Me.lblSqlConnection.TabIndex = 7
        Me.lblSqlConnection.Text = "SQL connection string:"
        '
        'txtSqlConnection
        '
        Me.txtSqlConnection.Location = New System.Drawing.Point(200, 164)
        Me.txtSqlConnection.Name = "txtSqlConnection"
        Me.txtSqlConnection.Size = New System.Drawing.Size(400, 22)
        Me.txtSqlConnection.TabIndex = 8
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.Controls.Add(Me.btnOK)
        Me.PanelEx1.Controls.Add(Me.btnCancel)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelEx1.Location = New System.Drawing.Point(0, 326)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(620, 49)
        Me.PanelEx1.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOK.Location = New System.Drawing.Point(408, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(93, 37)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancel.Location = New System.Drawing.Point(511, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 37)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(620, 375)
        Me.Controls.Add(Me.tabs)
        Me.Controls.Add(Me.PanelEx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Options"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options and settings"
        Me.tabs.ResumeLayout(False)
        Me.tabCompany.ResumeLayout(False)
        Me.tabGateway.ResumeLayout(False)
        Me.tabVat.ResumeLayout(False)
        Me.tabConnection.ResumeLayout(False)
        Me.tabVerification.ResumeLayout(False)
        Me.tabImport.ResumeLayout(False)
        Me.tabAdvanced.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabs As System.Windows.Forms.TabControl
    Friend WithEvents tabCompany As System.Windows.Forms.TabPage
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblUTR As System.Windows.Forms.Label
    Friend WithEvents txtUTR As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblAORef As System.Windows.Forms.Label
    Friend WithEvents txtAORef As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblTaxOfficeNumber As System.Windows.Forms.Label
    Friend WithEvents txtTaxOfficeNumber As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblTaxOfficeReference As System.Windows.Forms.Label
    Friend WithEvents txtTaxOfficeReference As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkTestMode As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tabGateway As System.Windows.Forms.TabPage
    Friend WithEvents lblSenderID As System.Windows.Forms.Label
    Friend WithEvents txtSenderID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkUseAgentCredentials As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tabVat As System.Windows.Forms.TabPage
    Friend WithEvents lblVATReg As System.Windows.Forms.Label
    Friend WithEvents txtVATReg As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblVatSenderID As System.Windows.Forms.Label
    Friend WithEvents txtVatSenderID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblVatPassword As System.Windows.Forms.Label
    Friend WithEvents txtVatPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tabConnection As System.Windows.Forms.TabPage
    Friend WithEvents lblProxy As System.Windows.Forms.Label
    Friend WithEvents txtProxy As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkUseISACredentials As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblMaxPollTimes As System.Windows.Forms.Label
    Friend WithEvents txtMaxPollTimes As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblPollInterval As System.Windows.Forms.Label
    Friend WithEvents txtPollInterval As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkDisableAutomaticUpdates As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tabVerification As System.Windows.Forms.TabPage
    Friend WithEvents lblDefaultVerification As System.Windows.Forms.Label
    Friend WithEvents cboDefaultVerification As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowAllVerificationFields As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkLogVerifications As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblVerificationLog As System.Windows.Forms.Label
    Friend WithEvents txtVerificationLog As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tabImport As System.Windows.Forms.TabPage
    Friend WithEvents chkStripFirstLine As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkStripQuotes As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkAutoBusinessType As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkEasyBuildTradingName As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkEasyBuildSwapNames As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkAllowAncientCIS300 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents chkDebugMode As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkBasicLogging As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkUnattendedOperation As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblTxtLog As System.Windows.Forms.Label
    Friend WithEvents txtTxtLog As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblXmlLog As System.Windows.Forms.Label
    Friend WithEvents txtXmlLog As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblSqlConnection As System.Windows.Forms.Label
    Friend WithEvents txtSqlConnection As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnOK As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
End Class
