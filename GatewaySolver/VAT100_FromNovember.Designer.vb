<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VAT100_FromNovember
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VAT100_FromNovember))
        Me.GroupPanel2 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.dgvCompany = New DevComponents.DotNetBar.Controls.DataGridViewX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.GroupPanel4 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.btnTransmitAllPollLater = New DevComponents.DotNetBar.ButtonX()
        Me.btnTransmitSelectedReturn = New DevComponents.DotNetBar.ButtonX()
        Me.GroupPanel3 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.btnImportVATFiles = New DevComponents.DotNetBar.ButtonX()
        Me.btnSave = New DevComponents.DotNetBar.ButtonX()
        Me.btnLoad = New DevComponents.DotNetBar.ButtonX()
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.btnStopPolling = New DevComponents.DotNetBar.ButtonX()
        Me.btnPollSelected = New DevComponents.DotNetBar.ButtonX()
        Me.btnDevGenerateXML = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.exPanel_Progress = New DevComponents.DotNetBar.ExpandablePanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lvwProgress = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkUnattendedMode = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkBasicLogging = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnDumpLogToFile = New DevComponents.DotNetBar.ButtonX()
        Me.btnDumpErrorsToFile = New DevComponents.DotNetBar.ButtonX()
        Me.timer_Poll = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdHelpOnline = New DevComponents.DotNetBar.ButtonX()
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Highlighter1 = New DevComponents.DotNetBar.Validator.Highlighter()
        Me.AASBalancingPayment = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemoveSelectedVATreturn1 = New DevComponents.DotNetBar.ButtonX()
        Me.btnAddNewVATReturn1 = New DevComponents.DotNetBar.ButtonX()
        Me.SuperValidator1 = New DevComponents.DotNetBar.Validator.SuperValidator()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Highlighter2 = New DevComponents.DotNetBar.Validator.Highlighter()
        Me.VAT100Page = New Gateway_Solver.VAT100Page()
        Me.GroupPanel2.SuspendLayout()
        CType(Me.dgvCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPanel4.SuspendLayout()
        Me.GroupPanel3.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.exPanel_Progress.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupPanel2
        '
        Me.GroupPanel2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.GroupPanel2.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel2.Controls.Add(Me.dgvCompany)
        Me.GroupPanel2.Controls.Add(Me.LabelX1)
        Me.GroupPanel2.Controls.Add(Me.GroupPanel4)
        Me.GroupPanel2.Controls.Add(Me.GroupPanel3)
        Me.GroupPanel2.Controls.Add(Me.GroupPanel1)
        Me.GroupPanel2.Controls.Add(Me.btnDevGenerateXML)
        Me.GroupPanel2.Controls.Add(Me.LabelX5)
        Me.GroupPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupPanel2.DrawTitleBox = False
        Me.GroupPanel2.Location = New System.Drawing.Point(600, 57)
        Me.GroupPanel2.Name = "GroupPanel2"
        Me.GroupPanel2.Size = New System.Drawing.Size(363, 533)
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
        Me.GroupPanel2.TabIndex = 9
        '
        'dgvCompany
        '
        Me.dgvCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCompany.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCompany.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCompany.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.dgvCompany.Location = New System.Drawing.Point(3, 79)
        Me.dgvCompany.Name = "dgvCompany"
        Me.dgvCompany.RowHeadersVisible = False
        Me.dgvCompany.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCompany.Size = New System.Drawing.Size(349, 282)
        Me.dgvCompany.TabIndex = 28
        '
        'LabelX1
        '
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(3, 33)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(349, 40)
        Me.LabelX1.TabIndex = 26
        Me.LabelX1.Text = "Below are the VAT returns which will be transmitted. A single company will have ju" & _
            "st one VAT return, an agent or bureau may have many returns."
        Me.LabelX1.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.LabelX1.WordWrap = True
        '
        'GroupPanel4
        '
        '
        '
        '
        Me.GroupPanel4.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel4.Controls.Add(Me.btnTransmitAllPollLater)
        Me.GroupPanel4.Controls.Add(Me.btnTransmitSelectedReturn)
        Me.GroupPanel4.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel4.Location = New System.Drawing.Point(107, 367)
        Me.GroupPanel4.Name = "GroupPanel4"
        Me.GroupPanel4.Size = New System.Drawing.Size(245, 71)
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
        Me.GroupPanel4.TabIndex = 24
        Me.GroupPanel4.Text = "Transmission Control"
        '
        'btnTransmitAllPollLater
        '
        Me.btnTransmitAllPollLater.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitAllPollLater.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitAllPollLater.Location = New System.Drawing.Point(3, 4)
        Me.btnTransmitAllPollLater.Name = "btnTransmitAllPollLater"
        Me.btnTransmitAllPollLater.Size = New System.Drawing.Size(76, 39)
        Me.btnTransmitAllPollLater.TabIndex = 13
        Me.btnTransmitAllPollLater.Text = "Transmit all returns"
        '
        'btnTransmitSelectedReturn
        '
        Me.btnTransmitSelectedReturn.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTransmitSelectedReturn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransmitSelectedReturn.Location = New System.Drawing.Point(85, 4)
        Me.btnTransmitSelectedReturn.Name = "btnTransmitSelectedReturn"
        Me.btnTransmitSelectedReturn.Size = New System.Drawing.Size(151, 39)
        Me.btnTransmitSelectedReturn.TabIndex = 12
        Me.btnTransmitSelectedReturn.Text = "Transmit selected return"
        '
        'GroupPanel3
        '
        '
        '
        '
        Me.GroupPanel3.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel3.Controls.Add(Me.btnImportVATFiles)
        Me.GroupPanel3.Controls.Add(Me.btnSave)
        Me.GroupPanel3.Controls.Add(Me.btnLoad)
        Me.GroupPanel3.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel3.Location = New System.Drawing.Point(3, 444)
        Me.GroupPanel3.Name = "GroupPanel3"
        Me.GroupPanel3.Size = New System.Drawing.Size(349, 82)
        '
        '
        '
        Me.GroupPanel3.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel3.Style.BackColorGradientAngle = 90
        Me.GroupPanel3.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel3.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel3.Style.BorderBottomWidth = 1
        Me.GroupPanel3.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel3.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel3.Style.BorderLeftWidth = 1
        Me.GroupPanel3.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel3.Style.BorderRightWidth = 1
        Me.GroupPanel3.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel3.Style.BorderTopWidth = 1
        Me.GroupPanel3.Style.CornerDiameter = 4
        Me.GroupPanel3.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel3.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel3.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel3.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        '
        '
        Me.GroupPanel3.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.GroupPanel3.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GroupPanel3.TabIndex = 21
        Me.GroupPanel3.Text = "Data"
        '
        'btnImportVATFiles
        '
        Me.btnImportVATFiles.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnImportVATFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportVATFiles.Location = New System.Drawing.Point(4, 3)
        Me.btnImportVATFiles.Name = "btnImportVATFiles"
        Me.btnImportVATFiles.Size = New System.Drawing.Size(120, 49)
        Me.btnImportVATFiles.TabIndex = 11
        Me.btnImportVATFiles.Text = "Import VAT file(s)"
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.Enabled = False
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(239, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(101, 49)
        Me.btnSave.TabIndex = 16
        Me.btnSave.Text = "Store data"
        '
        'btnLoad
        '
        Me.btnLoad.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLoad.Enabled = False
        Me.btnLoad.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoad.Image = CType(resources.GetObject("btnLoad.Image"), System.Drawing.Image)
        Me.btnLoad.Location = New System.Drawing.Point(130, 3)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(103, 49)
        Me.btnLoad.TabIndex = 17
        Me.btnLoad.Text = "Recall data"
        '
        'GroupPanel1
        '
        '
        '
        '
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.btnStopPolling)
        Me.GroupPanel1.Controls.Add(Me.btnPollSelected)
        Me.GroupPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.GroupPanel1.Location = New System.Drawing.Point(3, 367)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(98, 71)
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
        Me.GroupPanel1.TabIndex = 20
        Me.GroupPanel1.Text = "Polling Control"
        '
        'btnStopPolling
        '
        Me.btnStopPolling.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStopPolling.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopPolling.Image = CType(resources.GetObject("btnStopPolling.Image"), System.Drawing.Image)
        Me.btnStopPolling.Location = New System.Drawing.Point(6, 4)
        Me.btnStopPolling.Name = "btnStopPolling"
        Me.btnStopPolling.Size = New System.Drawing.Size(36, 39)
        Me.btnStopPolling.TabIndex = 18
        '
        'btnPollSelected
        '
        Me.btnPollSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPollSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPollSelected.Image = CType(resources.GetObject("btnPollSelected.Image"), System.Drawing.Image)
        Me.btnPollSelected.Location = New System.Drawing.Point(48, 4)
        Me.btnPollSelected.Name = "btnPollSelected"
        Me.btnPollSelected.Size = New System.Drawing.Size(36, 39)
        Me.btnPollSelected.TabIndex = 19
        '
        'btnDevGenerateXML
        '
        Me.btnDevGenerateXML.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDevGenerateXML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDevGenerateXML.Location = New System.Drawing.Point(260, 4)
        Me.btnDevGenerateXML.Name = "btnDevGenerateXML"
        Me.btnDevGenerateXML.Size = New System.Drawing.Size(92, 23)
        Me.btnDevGenerateXML.TabIndex = 15
        Me.btnDevGenerateXML.Text = "Generate XML"
        '
        'LabelX5
        '
        '
        '
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX5.Location = New System.Drawing.Point(3, 4)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(171, 23)
        Me.LabelX5.TabIndex = 8
        Me.LabelX5.Text = "VAT100 return queue"
        '
        'exPanel_Progress
        '
        '
        '
        '
        Me.exPanel_Progress.CanvasColor = System.Drawing.SystemColors.Control
        Me.exPanel_Progress.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.exPanel_Progress.Controls.Add(Me.TableLayoutPanel2)
        Me.exPanel_Progress.DisabledBackColor = System.Drawing.Color.Empty
        Me.exPanel_Progress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.exPanel_Progress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exPanel_Progress.Location = New System.Drawing.Point(0, 590)
        Me.exPanel_Progress.Name = "exPanel_Progress"
        Me.exPanel_Progress.Size = New System.Drawing.Size(963, 224)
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
        Me.exPanel_Progress.TabIndex = 30
        '
        '
        '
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
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(963, 198)
        Me.TableLayoutPanel2.TabIndex = 6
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
        Me.lvwProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwProgress.GridLines = True
        Me.lvwProgress.Location = New System.Drawing.Point(3, 3)
        Me.lvwProgress.Name = "lvwProgress"
        Me.lvwProgress.ShowItemToolTips = True
        Me.lvwProgress.Size = New System.Drawing.Size(957, 147)
        Me.lvwProgress.TabIndex = 4
        Me.lvwProgress.UseCompatibleStateImageBehavior = False
        Me.lvwProgress.View = System.Windows.Forms.View.Details
        '
        'Time
        '
        Me.Time.Text = "Time"
        Me.Time.Width = 140
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 1000
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkUnattendedMode)
        Me.Panel3.Controls.Add(Me.chkBasicLogging)
        Me.Panel3.Controls.Add(Me.btnDumpLogToFile)
        Me.Panel3.Controls.Add(Me.btnDumpErrorsToFile)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 156)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(957, 39)
        Me.Panel3.TabIndex = 5
        '
        'chkUnattendedMode
        '
        '
        '
        '
        Me.chkUnattendedMode.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkUnattendedMode.Checked = My.MySettings.Default.UnattendedOperation
        Me.chkUnattendedMode.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "UnattendedOperation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUnattendedMode.Location = New System.Drawing.Point(141, 7)
        Me.chkUnattendedMode.Name = "chkUnattendedMode"
        Me.chkUnattendedMode.Size = New System.Drawing.Size(287, 23)
        Me.chkUnattendedMode.TabIndex = 21
        Me.chkUnattendedMode.Text = "Unattended Mode (suppress dialog messages)"
        '
        'chkBasicLogging
        '
        '
        '
        '
        Me.chkBasicLogging.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkBasicLogging.Checked = My.MySettings.Default.BasicLogging
        Me.chkBasicLogging.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "BasicLogging", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkBasicLogging.Location = New System.Drawing.Point(9, 7)
        Me.chkBasicLogging.Name = "chkBasicLogging"
        Me.chkBasicLogging.Size = New System.Drawing.Size(126, 23)
        Me.chkBasicLogging.TabIndex = 20
        Me.chkBasicLogging.Text = "Basic Logging Only"
        '
        'btnDumpLogToFile
        '
        Me.btnDumpLogToFile.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDumpLogToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDumpLogToFile.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnDumpLogToFile.Location = New System.Drawing.Point(815, 4)
        Me.btnDumpLogToFile.Name = "btnDumpLogToFile"
        Me.btnDumpLogToFile.Size = New System.Drawing.Size(139, 32)
        Me.btnDumpLogToFile.TabIndex = 1
        Me.btnDumpLogToFile.Text = "Dump Log to Text"
        '
        'btnDumpErrorsToFile
        '
        Me.btnDumpErrorsToFile.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDumpErrorsToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDumpErrorsToFile.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnDumpErrorsToFile.Location = New System.Drawing.Point(670, 4)
        Me.btnDumpErrorsToFile.Name = "btnDumpErrorsToFile"
        Me.btnDumpErrorsToFile.Size = New System.Drawing.Size(139, 32)
        Me.btnDumpErrorsToFile.TabIndex = 0
        Me.btnDumpErrorsToFile.Text = "Dump Errors to Text"
        '
        'timer_Poll
        '
        Me.timer_Poll.Interval = 1000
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
        Me.Panel1.Size = New System.Drawing.Size(963, 57)
        Me.Panel1.TabIndex = 32
        '
        'cmdHelpOnline
        '
        Me.cmdHelpOnline.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdHelpOnline.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelpOnline.Image = CType(resources.GetObject("cmdHelpOnline.Image"), System.Drawing.Image)
        Me.cmdHelpOnline.Location = New System.Drawing.Point(906, 3)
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
        Me.lblSubtitle.Text = "Please fill in the VAT100 return below and transmit it (recommended for a single " & _
            "company), or import your VAT100 data before transmission (recommended for an age" & _
            "nt)."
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
        Me.Label2.Text = "Create and send VAT100 declaration(s)"
        '
        'Highlighter1
        '
        Me.Highlighter1.ContainerControl = Me
        Me.Highlighter1.LicenseKey = ReleaseConfiguration.ControlLicence
        '
        'AASBalancingPayment
        '
        '
        '
        '
        Me.AASBalancingPayment.Border.Class = "TextBoxBorder"
        Me.AASBalancingPayment.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Highlighter1.SetHighlightOnFocus(Me.AASBalancingPayment, True)
        Me.AASBalancingPayment.Location = New System.Drawing.Point(9, 561)
        Me.AASBalancingPayment.Name = "AASBalancingPayment"
        Me.AASBalancingPayment.Size = New System.Drawing.Size(215, 21)
        Me.AASBalancingPayment.TabIndex = 25
        Me.AASBalancingPayment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AASBalancingPayment.WatermarkText = "Enter any AAS Balancing payment here"
        '
        'btnRemoveSelectedVATreturn1
        '
        Me.btnRemoveSelectedVATreturn1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveSelectedVATreturn1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveSelectedVATreturn1.Image = CType(resources.GetObject("btnRemoveSelectedVATreturn1.Image"), System.Drawing.Image)
        Me.btnRemoveSelectedVATreturn1.Location = New System.Drawing.Point(291, 557)
        Me.btnRemoveSelectedVATreturn1.Name = "btnRemoveSelectedVATreturn1"
        Me.btnRemoveSelectedVATreturn1.Size = New System.Drawing.Size(142, 29)
        Me.btnRemoveSelectedVATreturn1.TabIndex = 33
        Me.btnRemoveSelectedVATreturn1.Text = "Remove VAT return"
        '
        'btnAddNewVATReturn1
        '
        Me.btnAddNewVATReturn1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddNewVATReturn1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddNewVATReturn1.Image = CType(resources.GetObject("btnAddNewVATReturn1.Image"), System.Drawing.Image)
        Me.btnAddNewVATReturn1.Location = New System.Drawing.Point(439, 557)
        Me.btnAddNewVATReturn1.Name = "btnAddNewVATReturn1"
        Me.btnAddNewVATReturn1.Size = New System.Drawing.Size(155, 29)
        Me.btnAddNewVATReturn1.TabIndex = 25
        Me.btnAddNewVATReturn1.Text = "Add new VAT return"
        '
        'SuperValidator1
        '
        Me.SuperValidator1.ContainerControl = Me
        Me.SuperValidator1.ErrorProvider = Me.ErrorProvider1
        Me.SuperValidator1.Highlighter = Me.Highlighter2
        Me.SuperValidator1.LicenseKey = ReleaseConfiguration.ControlLicence
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.Icon = CType(resources.GetObject("ErrorProvider1.Icon"), System.Drawing.Icon)
        '
        'Highlighter2
        '
        Me.Highlighter2.ContainerControl = Me
        Me.Highlighter2.LicenseKey = ReleaseConfiguration.ControlLicence
        '
        'VAT100Page
        '
        Me.VAT100Page.AutomaticValueCalculation = False
        Me.VAT100Page.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VAT100Page.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VAT100Page.Dock = System.Windows.Forms.DockStyle.Left
        Me.VAT100Page.Location = New System.Drawing.Point(0, 57)
        Me.VAT100Page.Name = "VAT100Page"
        Me.VAT100Page.Size = New System.Drawing.Size(600, 533)
        Me.VAT100Page.TabIndex = 31
        '
        'VAT100_FromNovember
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(963, 814)
        Me.Controls.Add(Me.btnRemoveSelectedVATreturn1)
        Me.Controls.Add(Me.btnAddNewVATReturn1)
        Me.Controls.Add(Me.AASBalancingPayment)
        Me.Controls.Add(Me.GroupPanel2)
        Me.Controls.Add(Me.VAT100Page)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.exPanel_Progress)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "VAT100_FromNovember"
        Me.Text = "VAT100 declaration return (New)"
        Me.GroupPanel2.ResumeLayout(False)
        CType(Me.dgvCompany, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPanel4.ResumeLayout(False)
        Me.GroupPanel3.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.exPanel_Progress.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents exPanel_Progress As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvwProgress As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnDumpLogToFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDumpErrorsToFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GroupPanel2 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnTransmitAllPollLater As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTransmitSelectedReturn As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnImportVATFiles As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDevGenerateXML As DevComponents.DotNetBar.ButtonX
    Friend WithEvents timer_Poll As System.Windows.Forms.Timer
    Friend WithEvents btnLoad As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnStopPolling As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPollSelected As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkBasicLogging As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkUnattendedMode As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents VAT100Page As Gateway_Solver.VAT100Page
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdHelpOnline As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblSubtitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents GroupPanel3 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents GroupPanel4 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents Highlighter1 As DevComponents.DotNetBar.Validator.Highlighter
    Friend WithEvents AASBalancingPayment As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnAddNewVATReturn1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRemoveSelectedVATreturn1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SuperValidator1 As DevComponents.DotNetBar.Validator.SuperValidator
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Highlighter2 As DevComponents.DotNetBar.Validator.Highlighter
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents dgvCompany As DevComponents.DotNetBar.Controls.DataGridViewX
End Class
