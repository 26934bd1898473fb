<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainMenu))
        Me.RibbonBar1 = New DevComponents.DotNetBar.RibbonBar()
        Me.RibbonBar5 = New DevComponents.DotNetBar.RibbonBar()
        Me.btnVAT100 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnVAT101 = New DevComponents.DotNetBar.ButtonItem()
        Me.RibbonBar4 = New DevComponents.DotNetBar.RibbonBar()
        Me.btnP35 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnP11D = New DevComponents.DotNetBar.ButtonItem()
        Me.btnP45P46 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRTI = New DevComponents.DotNetBar.ButtonItem()
        Me.btnNVR = New DevComponents.DotNetBar.ButtonItem()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.btnConfiguration = New DevComponents.DotNetBar.RibbonBar()
        Me.btnOptions = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewHMRCMessageQueue = New DevComponents.DotNetBar.ButtonItem()
        Me.btnMyAccount = New DevComponents.DotNetBar.ButtonItem()
        Me.RibbonBar2 = New DevComponents.DotNetBar.RibbonBar()
        Me.btnVerifySubcontractors = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSendMonthlyReturn = New DevComponents.DotNetBar.ButtonItem()
        Me.RibbonBar3 = New DevComponents.DotNetBar.RibbonBar()
        Me.btnAboutAndRegistration = New DevComponents.DotNetBar.ButtonItem()
        Me.btnSendFeedback = New DevComponents.DotNetBar.ButtonItem()
        Me.btnOnlineHelpdesk = New DevComponents.DotNetBar.ButtonItem()
        Me.btnGetHelp = New DevComponents.DotNetBar.ButtonItem()
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.RibbonBar1.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonBar1
        '
        Me.RibbonBar1.AutoOverflowEnabled = True
        Me.RibbonBar1.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.ContainerControlProcessDialogKey = True
        Me.RibbonBar1.Controls.Add(Me.RibbonBar5)
        Me.RibbonBar1.Controls.Add(Me.RibbonBar4)
        Me.RibbonBar1.Controls.Add(Me.LinkLabel1)
        Me.RibbonBar1.Controls.Add(Me.btnConfiguration)
        Me.RibbonBar1.Controls.Add(Me.RibbonBar2)
        Me.RibbonBar1.Controls.Add(Me.RibbonBar3)
        Me.RibbonBar1.DragDropSupport = True
        Me.RibbonBar1.LicenseKey = ReleaseConfiguration.ControlLicence
        Me.RibbonBar1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonBar1.Name = "RibbonBar1"
        Me.RibbonBar1.Size = New System.Drawing.Size(712, 226)
        Me.RibbonBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar1.TabIndex = 0
        Me.RibbonBar1.Text = "Gateway Solver Main Menu"
        Me.RibbonBar1.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'RibbonBar5
        '
        Me.RibbonBar5.AutoOverflowEnabled = True
        Me.RibbonBar5.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar5.ContainerControlProcessDialogKey = True
        Me.RibbonBar5.DragDropSupport = True
        Me.RibbonBar5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonBar5.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.RibbonBar5.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnVAT100, Me.btnVAT101})
        Me.RibbonBar5.LicenseKey = ReleaseConfiguration.ControlLicence
        Me.RibbonBar5.Location = New System.Drawing.Point(512, 105)
        Me.RibbonBar5.Name = "RibbonBar5"
        Me.RibbonBar5.Size = New System.Drawing.Size(112, 87)
        Me.RibbonBar5.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar5.TabIndex = 15
        Me.RibbonBar5.Text = "VAT (legacy)"
        Me.RibbonBar5.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar5.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'btnVAT100
        '
        Me.btnVAT100.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnVAT100.Name = "btnVAT100"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnVAT100, New DevComponents.DotNetBar.SuperTooltipInfo("VAT100 Return", "", "Submit a VAT return (using the legacy system [up to April 2019])", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnVAT100.Text = "VAT100 Return"
        '
        'btnVAT101
        '
        Me.btnVAT101.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnVAT101.Name = "btnVAT101"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnVAT101, New DevComponents.DotNetBar.SuperTooltipInfo("VAT101 Return", "", "Sent a VAT 101 Return", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.btnVAT101.Text = "VAT101 Return"
        Me.btnVAT101.Visible = False
        '
        'RibbonBar4
        '
        Me.RibbonBar4.AutoOverflowEnabled = True
        Me.RibbonBar4.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar4.ContainerControlProcessDialogKey = True
        Me.RibbonBar4.DragDropSupport = True
        Me.RibbonBar4.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.RibbonBar4.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnP35, Me.btnP11D, Me.btnP45P46, Me.btnRTI, Me.btnNVR})
        Me.RibbonBar4.LicenseKey = ReleaseConfiguration.ControlLicence
        Me.RibbonBar4.Location = New System.Drawing.Point(227, 8)
        Me.RibbonBar4.Name = "RibbonBar4"
        Me.RibbonBar4.Size = New System.Drawing.Size(456, 87)
        Me.RibbonBar4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar4.TabIndex = 14
        Me.RibbonBar4.Text = "PAYE"
        Me.RibbonBar4.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar4.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'btnP35
        '
        Me.btnP35.Image = CType(resources.GetObject("btnP35.Image"), System.Drawing.Image)
        Me.btnP35.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnP35.Name = "btnP35"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnP35, New DevComponents.DotNetBar.SuperTooltipInfo("Send P35 Return", "", "Send a P35/P14 Return", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnP35.Text = "Send P35 (&& P14) EOY Return"
        '
        'btnP11D
        '
        Me.btnP11D.Image = CType(resources.GetObject("btnP11D.Image"), System.Drawing.Image)
        Me.btnP11D.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnP11D.Name = "btnP11D"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnP11D, New DevComponents.DotNetBar.SuperTooltipInfo("Send P35 Return", "", "Send a P35/P14 Return", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnP11D.Text = "Send P11d && P11d(b) Return"
        '
        'btnP45P46
        '
        Me.btnP45P46.Image = CType(resources.GetObject("btnP45P46.Image"), System.Drawing.Image)
        Me.btnP45P46.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnP45P46.Name = "btnP45P46"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnP45P46, New DevComponents.DotNetBar.SuperTooltipInfo("Send P35 Return", "", "Send a P35/P14 Return", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnP45P46.Text = "Send P45 or P46 Return"
        '
        'btnRTI
        '
        Me.btnRTI.Image = CType(resources.GetObject("btnRTI.Image"), System.Drawing.Image)
        Me.btnRTI.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnRTI.Name = "btnRTI"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnRTI, New DevComponents.DotNetBar.SuperTooltipInfo("Send RTI Return", "", "Send and Manage your RTI returns." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You can;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1. Upload a new RTI return from a file or " & _
                        "files." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2. View return history" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3. Request a new account", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnRTI.Text = "Send RTI Return"
        '
        'btnNVR
        '
        Me.btnNVR.Image = CType(resources.GetObject("btnNVR.Image"), System.Drawing.Image)
        Me.btnNVR.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnNVR.Name = "btnNVR"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnNVR, New DevComponents.DotNetBar.SuperTooltipInfo("Verify National Insurance Number", "", "Verify a National Insurance Number", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnNVR.Text = "Verify National Insurance Number (NVR)"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel1.Location = New System.Drawing.Point(186, 193)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(552, 21)
        Me.LinkLabel1.TabIndex = 13
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Click here to contact us to purchase or renew your subscription"
        '
        'btnConfiguration
        '
        Me.btnConfiguration.AutoOverflowEnabled = True
        Me.btnConfiguration.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.btnConfiguration.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.btnConfiguration.ContainerControlProcessDialogKey = True
        Me.btnConfiguration.DragDropSupport = True
        Me.btnConfiguration.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.btnConfiguration.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnOptions, Me.btnViewHMRCMessageQueue, Me.btnMyAccount})
        Me.btnConfiguration.LicenseKey = ReleaseConfiguration.ControlLicence
        Me.btnConfiguration.Location = New System.Drawing.Point(8, 105)
        Me.btnConfiguration.Name = "btnConfiguration"
        Me.btnConfiguration.Size = New System.Drawing.Size(227, 87)
        Me.btnConfiguration.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.btnConfiguration.TabIndex = 12
        Me.btnConfiguration.Text = "Configuration"
        Me.btnConfiguration.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.btnConfiguration.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'btnOptions
        '
        Me.btnOptions.Image = CType(resources.GetObject("btnOptions.Image"), System.Drawing.Image)
        Me.btnOptions.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Text = "Options && Settings"
        '
        'btnViewHMRCMessageQueue
        '
        Me.btnViewHMRCMessageQueue.Image = CType(resources.GetObject("btnViewHMRCMessageQueue.Image"), System.Drawing.Image)
        Me.btnViewHMRCMessageQueue.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnViewHMRCMessageQueue.Name = "btnViewHMRCMessageQueue"
        Me.btnViewHMRCMessageQueue.Text = "View HMRC Message Queue"
        '
        'btnMyAccount
        '
        Me.btnMyAccount.Image = CType(resources.GetObject("btnMyAccount.Image"), System.Drawing.Image)
        Me.btnMyAccount.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnMyAccount.Name = "btnMyAccount"
        Me.btnMyAccount.Text = "My Account"
        '
        'RibbonBar2
        '
        Me.RibbonBar2.AutoOverflowEnabled = True
        Me.RibbonBar2.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar2.ContainerControlProcessDialogKey = True
        Me.RibbonBar2.DragDropSupport = True
        Me.RibbonBar2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonBar2.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.RibbonBar2.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnVerifySubcontractors, Me.btnSendMonthlyReturn})
        Me.RibbonBar2.LicenseKey = ReleaseConfiguration.ControlLicence
        Me.RibbonBar2.Location = New System.Drawing.Point(8, 8)
        Me.RibbonBar2.Name = "RibbonBar2"
        Me.RibbonBar2.Size = New System.Drawing.Size(213, 87)
        Me.RibbonBar2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar2.TabIndex = 11
        Me.RibbonBar2.Text = "Construction Industry Scheme (CIS)"
        Me.RibbonBar2.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar2.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'btnVerifySubcontractors
        '
        Me.btnVerifySubcontractors.Image = CType(resources.GetObject("btnVerifySubcontractors.Image"), System.Drawing.Image)
        Me.btnVerifySubcontractors.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnVerifySubcontractors.Name = "btnVerifySubcontractors"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnVerifySubcontractors, New DevComponents.DotNetBar.SuperTooltipInfo("Verify Subcontractors", "", resources.GetString("btnVerifySubcontractors.SuperTooltip"), Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray, True, False, New System.Drawing.Size(0, 0)))
        Me.btnVerifySubcontractors.Text = "Verify Subcontractors"
        '
        'btnSendMonthlyReturn
        '
        Me.btnSendMonthlyReturn.Image = CType(resources.GetObject("btnSendMonthlyReturn.Image"), System.Drawing.Image)
        Me.btnSendMonthlyReturn.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnSendMonthlyReturn.Name = "btnSendMonthlyReturn"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnSendMonthlyReturn, New DevComponents.DotNetBar.SuperTooltipInfo("Send CIS300 Monthly Return", "", "Send a CIS300 Monthly Return", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.btnSendMonthlyReturn.Text = "Send CIS300 Monthly Return"
        '
        'RibbonBar3
        '
        Me.RibbonBar3.AutoOverflowEnabled = True
        Me.RibbonBar3.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar3.ContainerControlProcessDialogKey = True
        Me.RibbonBar3.DragDropSupport = True
        Me.RibbonBar3.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.RibbonBar3.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAboutAndRegistration, Me.btnSendFeedback, Me.btnOnlineHelpdesk, Me.btnGetHelp})
        Me.RibbonBar3.LicenseKey = ReleaseConfiguration.ControlLicence
        Me.RibbonBar3.Location = New System.Drawing.Point(241, 105)
        Me.RibbonBar3.Name = "RibbonBar3"
        Me.RibbonBar3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RibbonBar3.Size = New System.Drawing.Size(264, 87)
        Me.RibbonBar3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar3.TabIndex = 10
        Me.RibbonBar3.Text = "About"
        Me.RibbonBar3.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar3.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'btnAboutAndRegistration
        '
        Me.btnAboutAndRegistration.Image = CType(resources.GetObject("btnAboutAndRegistration.Image"), System.Drawing.Image)
        Me.btnAboutAndRegistration.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnAboutAndRegistration.Name = "btnAboutAndRegistration"
        Me.btnAboutAndRegistration.Text = "About &&" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Registration"
        '
        'btnSendFeedback
        '
        Me.btnSendFeedback.Image = CType(resources.GetObject("btnSendFeedback.Image"), System.Drawing.Image)
        Me.btnSendFeedback.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnSendFeedback.Name = "btnSendFeedback"
        Me.btnSendFeedback.Text = "Send" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Feedback"
        Me.btnSendFeedback.Visible = False
        '
        'btnOnlineHelpdesk
        '
        Me.btnOnlineHelpdesk.Image = CType(resources.GetObject("btnOnlineHelpdesk.Image"), System.Drawing.Image)
        Me.btnOnlineHelpdesk.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnOnlineHelpdesk.Name = "btnOnlineHelpdesk"
        Me.SuperTooltip1.SetSuperTooltip(Me.btnOnlineHelpdesk, New DevComponents.DotNetBar.SuperTooltipInfo("Online Helpdesk", "www.vendor.example/help", resources.GetString("btnOnlineHelpdesk.SuperTooltip"), CType(resources.GetObject("btnOnlineHelpdesk.SuperTooltip1"), System.Drawing.Image), Nothing, DevComponents.DotNetBar.eTooltipColor.WindowsVistaGradient))
        Me.btnOnlineHelpdesk.Text = "Online Helpdesk"
        '
        'btnGetHelp
        '
        Me.btnGetHelp.Image = CType(resources.GetObject("btnGetHelp.Image"), System.Drawing.Image)
        Me.btnGetHelp.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnGetHelp.Name = "btnGetHelp"
        Me.btnGetHelp.Text = "Knowledgebase"
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultTooltipSettings = New DevComponents.DotNetBar.SuperTooltipInfo("", "", "", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.WindowsVistaGradient)
        Me.SuperTooltip1.LicenseKey = ReleaseConfiguration.ControlLicence
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.RibbonBar1)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(712, 225)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 1
        '
        'MainMenu
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(712, 225)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MainMenu"
        Me.Text = "Gateway Solver by Brightline Labs"
        Me.RibbonBar1.ResumeLayout(False)
        Me.RibbonBar1.PerformLayout()
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RibbonBar1 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents RibbonBar3 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents btnAboutAndRegistration As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSendFeedback As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGetHelp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBar2 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents btnVerifySubcontractors As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSendMonthlyReturn As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnConfiguration As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents btnOptions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewHMRCMessageQueue As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents btnMyAccount As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBar4 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents btnP35 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnOnlineHelpdesk As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnP11D As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnP45P46 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonBar5 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents btnVAT100 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnVAT101 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnRTI As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnNVR As DevComponents.DotNetBar.ButtonItem
End Class
