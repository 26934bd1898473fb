<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class P35andP14BulkImporter
    Inherits DevComponents.DotNetBar.Office2007Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(P35andP14BulkImporter))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lvwProgress = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.btnTempLoadGalriVio = New DevComponents.DotNetBar.ButtonX()
        Me.chkUseCompanyTaxOfficeReferenceAndNumber = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnStopPolling = New DevComponents.DotNetBar.ButtonX()
        Me.chkUnattendedOperation = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnTransmitAll = New DevComponents.DotNetBar.ButtonX()
        Me.btnTransmitSelected = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtPeriodEnd = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnImportP14 = New DevComponents.DotNetBar.ButtonX()
        Me.btnImportP35 = New DevComponents.DotNetBar.ButtonX()
        Me.btnGenerateReturnXML = New DevComponents.DotNetBar.ButtonX()
        Me.dgvP35 = New DevComponents.DotNetBar.Controls.DataGridViewX()
        Me.dgvP14 = New DevComponents.DotNetBar.Controls.DataGridViewX()
        Me.cmdHelpOnline = New DevComponents.DotNetBar.ButtonX()
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.timer_Poll = New System.Windows.Forms.Timer(Me.components)
        Me.exPanel_Progress = New DevComponents.DotNetBar.ExpandablePanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnDumpLogToFile = New DevComponents.DotNetBar.ButtonX()
        Me.btnDumpErrorsToFile = New DevComponents.DotNetBar.ButtonX()
        Me.BalloonTip1 = New DevComponents.DotNetBar.BalloonTip()
        Me.PanelEx1.SuspendLayout()
        CType(Me.dgvP35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvP14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.exPanel_Progress.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwProgress
        '
        '
        '
        '
        Me.lvwProgress.Border.Class = "ListViewBorder"
        Me.lvwProgress.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lvwProgress.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Time, Me.Message})
        Me.lvwProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwProgress.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwProgress.GridLines = True
        Me.lvwProgress.Location = New System.Drawing.Point(3, 3)
        Me.lvwProgress.Name = "lvwProgress"
        Me.lvwProgress.ShowItemToolTips = True
        Me.lvwProgress.Size = New System.Drawing.Size(1017, 147)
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
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.btnTempLoadGalriVio)
        Me.PanelEx1.Controls.Add(Me.chkUseCompanyTaxOfficeReferenceAndNumber)
        Me.PanelEx1.Controls.Add(Me.btnStopPolling)
        Me.PanelEx1.Controls.Add(Me.chkUnattendedOperation)
        Me.PanelEx1.Controls.Add(Me.btnTransmitAll)
        Me.PanelEx1.Controls.Add(Me.btnTransmitSelected)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.txtPeriodEnd)
        Me.PanelEx1.Controls.Add(Me.btnImportP14)
        Me.PanelEx1.Controls.Add(Me.btnImportP35)
        Me.PanelEx1.Controls.Add(Me.btnGenerateReturnXML)
        Me.PanelEx1.Controls.Add(Me.dgvP35)
        Me.PanelEx1.Controls.Add(Me.dgvP14)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 57)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(1023, 372)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 15
        '
        'btnTempLoadGalriVio
        '
        Me.btnTempLoadGalriVio.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTempLoadGalriVio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTempLoadGalriVio.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTempLoadGalriVio.Location = New System.Drawing.Point(453, 6)
        Me.btnTempLoadGalriVio.Name = "btnTempLoadGalriVio"
        Me.btnTempLoadGalriVio.Size = New System.Drawing.Size(140, 28)
        Me.btnTempLoadGalriVio.TabIndex = 16
        Me.btnTempLoadGalriVio.Text = "Dev Load P35 and P14"
        Me.btnTempLoadGalriVio.Visible = False
        '
        'chkUseCompanyTaxOfficeReferenceAndNumber
        '
        '
        '
        '
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.chkUseCompanyTaxOfficeReferenceAndNumber, "Use Tax Office Number and Reference of each company")
        Me.BalloonTip1.SetBalloonText(Me.chkUseCompanyTaxOfficeReferenceAndNumber, resources.GetString("chkUseCompanyTaxOfficeReferenceAndNumber.BalloonText"))
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.Checked = False
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.Location = New System.Drawing.Point(155, 19)
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.Name = "chkUseCompanyTaxOfficeReferenceAndNumber"
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.Size = New System.Drawing.Size(303, 20)
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.TabIndex = 30
        Me.chkUseCompanyTaxOfficeReferenceAndNumber.Text = "Use Tax Office Number and Reference of each company"
        '
        'btnStopPolling
        '
        Me.btnStopPolling.AccessibleDescription = ""
        Me.btnStopPolling.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStopPolling.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStopPolling.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnStopPolling.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopPolling.Location = New System.Drawing.Point(455, 222)
        Me.btnStopPolling.Name = "btnStopPolling"
        Me.btnStopPolling.Size = New System.Drawing.Size(132, 28)
        Me.btnStopPolling.TabIndex = 29
        Me.btnStopPolling.Text = "Stop Polling"
        '
        'chkUnattendedOperation
        '
        '
        '
        '
        Me.chkUnattendedOperation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkUnattendedOperation.Checked = My.MySettings.Default.UnattendedOperation
        Me.chkUnattendedOperation.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "UnattendedOperation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUnattendedOperation.Location = New System.Drawing.Point(155, 1)
        Me.chkUnattendedOperation.Name = "chkUnattendedOperation"
        Me.chkUnattendedOperation.Size = New System.Drawing.Size(279, 20)
        Me.chkUnattendedOperation.TabIndex = 28
        Me.chkUnattendedOperation.Text = "Unattended operation (suppress dialog messages)"
        '
        'btnTransmitAll
        '
        Me.btnTransmitAll.AccessibleDescription = ""
        Me.btnTransmitAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTransmitAll.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTransmitAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitAll.Location = New System.Drawing.Point(593, 222)
        Me.btnTransmitAll.Name = "btnTransmitAll"
        Me.btnTransmitAll.Size = New System.Drawing.Size(132, 28)
        Me.btnTransmitAll.TabIndex = 27
        Me.btnTransmitAll.Text = "Transmit All"
        '
        'btnTransmitSelected
        '
        Me.btnTransmitSelected.AccessibleDescription = ""
        Me.btnTransmitSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTransmitSelected.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTransmitSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitSelected.Location = New System.Drawing.Point(731, 222)
        Me.btnTransmitSelected.Name = "btnTransmitSelected"
        Me.btnTransmitSelected.Size = New System.Drawing.Size(132, 28)
        Me.btnTransmitSelected.TabIndex = 26
        Me.btnTransmitSelected.Text = "Transmit Selected"
        '
        'LabelX1
        '
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(3, 11)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(75, 17)
        Me.LabelX1.TabIndex = 25
        Me.LabelX1.Text = "Period Ending"
        '
        'txtPeriodEnd
        '
        '
        '
        '
        Me.txtPeriodEnd.Border.Class = "TextBoxBorder"
        Me.txtPeriodEnd.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPeriodEnd.Location = New System.Drawing.Point(84, 8)
        Me.txtPeriodEnd.Name = "txtPeriodEnd"
        Me.txtPeriodEnd.Size = New System.Drawing.Size(65, 20)
        Me.txtPeriodEnd.TabIndex = 24
        Me.txtPeriodEnd.Text = "2013-04-05"
        '
        'btnImportP14
        '
        Me.btnImportP14.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnImportP14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportP14.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnImportP14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportP14.Location = New System.Drawing.Point(869, 222)
        Me.btnImportP14.Name = "btnImportP14"
        Me.btnImportP14.Size = New System.Drawing.Size(151, 28)
        Me.btnImportP14.TabIndex = 23
        Me.btnImportP14.Text = "Import P14 From CSV file"
        '
        'btnImportP35
        '
        Me.btnImportP35.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnImportP35.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportP35.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnImportP35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportP35.Location = New System.Drawing.Point(869, 6)
        Me.btnImportP35.Name = "btnImportP35"
        Me.btnImportP35.Size = New System.Drawing.Size(151, 28)
        Me.btnImportP35.TabIndex = 22
        Me.btnImportP35.Text = "Import P35 From CSV file"
        '
        'btnGenerateReturnXML
        '
        Me.btnGenerateReturnXML.AccessibleDescription = ""
        Me.btnGenerateReturnXML.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGenerateReturnXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGenerateReturnXML.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnGenerateReturnXML.Location = New System.Drawing.Point(599, 6)
        Me.btnGenerateReturnXML.Name = "btnGenerateReturnXML"
        Me.btnGenerateReturnXML.Size = New System.Drawing.Size(264, 28)
        Me.btnGenerateReturnXML.TabIndex = 20
        Me.btnGenerateReturnXML.Text = "Generate Sample Return XML from selected P35"
        '
        'dgvP35
        '
        Me.dgvP35.AllowUserToAddRows = False
        Me.dgvP35.AllowUserToDeleteRows = False
        Me.dgvP35.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvP35.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvP35.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvP35.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvP35.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvP35.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvP35.Location = New System.Drawing.Point(3, 40)
        Me.dgvP35.MultiSelect = False
        Me.dgvP35.Name = "dgvP35"
        Me.dgvP35.ReadOnly = True
        Me.dgvP35.RowHeadersVisible = False
        Me.dgvP35.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvP35.Size = New System.Drawing.Size(1017, 176)
        Me.dgvP35.TabIndex = 18
        '
        'dgvP14
        '
        Me.dgvP14.AllowUserToAddRows = False
        Me.dgvP14.AllowUserToDeleteRows = False
        Me.dgvP14.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvP14.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvP14.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvP14.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvP14.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvP14.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvP14.Location = New System.Drawing.Point(3, 256)
        Me.dgvP14.Name = "dgvP14"
        Me.dgvP14.ReadOnly = True
        Me.dgvP14.RowHeadersVisible = False
        Me.dgvP14.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvP14.Size = New System.Drawing.Size(1017, 110)
        Me.dgvP14.TabIndex = 19
        '
        'cmdHelpOnline
        '
        Me.cmdHelpOnline.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdHelpOnline.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelpOnline.Image = CType(resources.GetObject("cmdHelpOnline.Image"), System.Drawing.Image)
        Me.cmdHelpOnline.Location = New System.Drawing.Point(966, 3)
        Me.cmdHelpOnline.Name = "cmdHelpOnline"
        Me.cmdHelpOnline.Size = New System.Drawing.Size(54, 24)
        Me.cmdHelpOnline.TabIndex = 118
        Me.cmdHelpOnline.Text = "Help!"
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Location = New System.Drawing.Point(67, 23)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(879, 28)
        Me.lblSubtitle.TabIndex = 8
        Me.lblSubtitle.Text = "Currently accepts pre-prepared Galrivio P35/P14 CSV files. A general P35/P14 and" & _
    " PAYE in year filing module is in development for Gateway Solver."
        Me.lblSubtitle.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lblSubtitle.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cmdHelpOnline)
        Me.Panel1.Controls.Add(Me.lblSubtitle)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1023, 57)
        Me.Panel1.TabIndex = 13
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
        Me.Label2.Size = New System.Drawing.Size(275, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "P35/P14 Bulk Filer (for AGENTS)"
        '
        'timer_Poll
        '
        Me.timer_Poll.Interval = 1000
        '
        'exPanel_Progress
        '
        Me.exPanel_Progress.CanvasColor = System.Drawing.SystemColors.Control
        Me.exPanel_Progress.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.exPanel_Progress.Controls.Add(Me.TableLayoutPanel2)
        Me.exPanel_Progress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.exPanel_Progress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exPanel_Progress.Location = New System.Drawing.Point(0, 429)
        Me.exPanel_Progress.Name = "exPanel_Progress"
        Me.exPanel_Progress.Size = New System.Drawing.Size(1023, 224)
        Me.exPanel_Progress.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.exPanel_Progress.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.exPanel_Progress.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.exPanel_Progress.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.exPanel_Progress.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemBorder
        Me.exPanel_Progress.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.exPanel_Progress.Style.GradientAngle = 90
        Me.exPanel_Progress.TabIndex = 14
        Me.exPanel_Progress.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.exPanel_Progress.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.exPanel_Progress.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.exPanel_Progress.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.exPanel_Progress.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.exPanel_Progress.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.exPanel_Progress.TitleStyle.GradientAngle = 90
        Me.exPanel_Progress.TitleText = "Progress"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lvwProgress, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 26)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 77.27273!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.72727!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1023, 198)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnDumpLogToFile)
        Me.Panel3.Controls.Add(Me.btnDumpErrorsToFile)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 156)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1017, 39)
        Me.Panel3.TabIndex = 5
        '
        'btnDumpLogToFile
        '
        Me.btnDumpLogToFile.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDumpLogToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDumpLogToFile.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDumpLogToFile.Location = New System.Drawing.Point(875, 8)
        Me.btnDumpLogToFile.Name = "btnDumpLogToFile"
        Me.btnDumpLogToFile.Size = New System.Drawing.Size(139, 28)
        Me.btnDumpLogToFile.TabIndex = 1
        Me.btnDumpLogToFile.Text = "Dump Log to Text"
        '
        'btnDumpErrorsToFile
        '
        Me.btnDumpErrorsToFile.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDumpErrorsToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDumpErrorsToFile.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDumpErrorsToFile.Location = New System.Drawing.Point(728, 8)
        Me.btnDumpErrorsToFile.Name = "btnDumpErrorsToFile"
        Me.btnDumpErrorsToFile.Size = New System.Drawing.Size(139, 28)
        Me.btnDumpErrorsToFile.TabIndex = 0
        Me.btnDumpErrorsToFile.Text = "Dump Errors to Text"
        '
        'P35andP14BulkImporter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1023, 653)
        Me.Controls.Add(Me.PanelEx1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.exPanel_Progress)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "P35andP14BulkImporter"
        Me.Text = "P35andP14BulkImporter"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.dgvP35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvP14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.exPanel_Progress.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwProgress As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents cmdHelpOnline As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblSubtitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents timer_Poll As System.Windows.Forms.Timer
    Friend WithEvents exPanel_Progress As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents btnTempLoadGalriVio As DevComponents.DotNetBar.ButtonX
    Friend WithEvents dgvP35 As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents dgvP14 As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents btnGenerateReturnXML As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnDumpLogToFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDumpErrorsToFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnImportP14 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnImportP35 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPeriodEnd As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnTransmitAll As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTransmitSelected As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkUnattendedOperation As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnStopPolling As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkUseCompanyTaxOfficeReferenceAndNumber As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents BalloonTip1 As DevComponents.DotNetBar.BalloonTip
End Class
