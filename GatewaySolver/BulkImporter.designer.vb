<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BulkImporter
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BulkImporter))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdHelpOnline = New DevComponents.DotNetBar.ButtonX()
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.chkBasicLogging = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkUnattendedOperation = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtPeriodEnd = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.exPanel_Progress = New DevComponents.DotNetBar.ExpandablePanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lvwProgress = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnDumpLogToFile = New DevComponents.DotNetBar.ButtonX()
        Me.btnDumpErrorsToFile = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx1.SuspendLayout()
        Me.exPanel_Progress.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Panel1.TabIndex = 14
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
        Me.lblSubtitle.BackgroundStyle.Class = ""
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Location = New System.Drawing.Point(67, 23)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(879, 28)
        Me.lblSubtitle.TabIndex = 8
        Me.lblSubtitle.Text = "Subtext"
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
        Me.Label2.Size = New System.Drawing.Size(275, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "BulkImporter"
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2005
        Me.PanelEx1.Controls.Add(Me.chkBasicLogging)
        Me.PanelEx1.Controls.Add(Me.chkUnattendedOperation)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.txtPeriodEnd)
        Me.PanelEx1.Controls.Add(Me.exPanel_Progress)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 57)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(1023, 596)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 15
        '
        'chkBasicLogging
        '
        Me.chkBasicLogging.BackgroundStyle.Class = ""
        Me.chkBasicLogging.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkBasicLogging.Checked = My.MySettings.Default.BasicLogging
        Me.chkBasicLogging.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "BasicLogging", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkBasicLogging.Location = New System.Drawing.Point(293, 7)
        Me.chkBasicLogging.Name = "chkBasicLogging"
        Me.chkBasicLogging.Size = New System.Drawing.Size(120, 20)
        Me.chkBasicLogging.TabIndex = 33
        Me.chkBasicLogging.Text = "Basic logging only"
        '
        'chkUnattendedOperation
        '
        Me.chkUnattendedOperation.BackgroundStyle.Class = ""
        Me.chkUnattendedOperation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkUnattendedOperation.Checked = My.MySettings.Default.UnattendedOperation
        Me.chkUnattendedOperation.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "UnattendedOperation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUnattendedOperation.Location = New System.Drawing.Point(155, 7)
        Me.chkUnattendedOperation.Name = "chkUnattendedOperation"
        Me.chkUnattendedOperation.Size = New System.Drawing.Size(132, 20)
        Me.chkUnattendedOperation.TabIndex = 32
        Me.chkUnattendedOperation.Text = "Unattended operation"
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(12, 7)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(75, 17)
        Me.LabelX1.TabIndex = 31
        Me.LabelX1.Text = "Period Ending"
        '
        'txtPeriodEnd
        '
        Me.txtPeriodEnd.Border.Class = "TextBoxBorder"
        Me.txtPeriodEnd.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPeriodEnd.Location = New System.Drawing.Point(84, 6)
        Me.txtPeriodEnd.Name = "txtPeriodEnd"
        Me.txtPeriodEnd.Size = New System.Drawing.Size(65, 20)
        Me.txtPeriodEnd.TabIndex = 30
        Me.txtPeriodEnd.Text = "2011-04-05"
        '
        'exPanel_Progress
        '
        Me.exPanel_Progress.CanvasColor = System.Drawing.SystemColors.Control
        Me.exPanel_Progress.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2005
        Me.exPanel_Progress.Controls.Add(Me.TableLayoutPanel2)
        Me.exPanel_Progress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.exPanel_Progress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exPanel_Progress.Location = New System.Drawing.Point(0, 372)
        Me.exPanel_Progress.Name = "exPanel_Progress"
        Me.exPanel_Progress.Size = New System.Drawing.Size(1023, 224)
        Me.exPanel_Progress.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.exPanel_Progress.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.exPanel_Progress.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.exPanel_Progress.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.exPanel_Progress.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.exPanel_Progress.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.exPanel_Progress.Style.GradientAngle = 90
        Me.exPanel_Progress.TabIndex = 29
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
        'lvwProgress
        '
        '
        '
        '
        Me.lvwProgress.Border.Class = "ListViewBorder"
        Me.lvwProgress.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lvwProgress.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Time, Me.Message})
        Me.lvwProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.Time.Width = 140
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 1000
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
        Me.btnDumpLogToFile.Location = New System.Drawing.Point(875, 4)
        Me.btnDumpLogToFile.Name = "btnDumpLogToFile"
        Me.btnDumpLogToFile.Size = New System.Drawing.Size(139, 32)
        Me.btnDumpLogToFile.TabIndex = 1
        Me.btnDumpLogToFile.Text = "Dump Log to Text"
        '
        'btnDumpErrorsToFile
        '
        Me.btnDumpErrorsToFile.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDumpErrorsToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDumpErrorsToFile.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDumpErrorsToFile.Location = New System.Drawing.Point(730, 4)
        Me.btnDumpErrorsToFile.Name = "btnDumpErrorsToFile"
        Me.btnDumpErrorsToFile.Size = New System.Drawing.Size(139, 32)
        Me.btnDumpErrorsToFile.TabIndex = 0
        Me.btnDumpErrorsToFile.Text = "Dump Errors to Text"
        '
        'BulkImporter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1023, 653)
        Me.Controls.Add(Me.PanelEx1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BulkImporter"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx1.ResumeLayout(False)
        Me.exPanel_Progress.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents exPanel_Progress As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvwProgress As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnDumpLogToFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDumpErrorsToFile As DevComponents.DotNetBar.ButtonX
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblSubtitle As DevComponents.DotNetBar.LabelX
    Public WithEvents chkUnattendedOperation As DevComponents.DotNetBar.Controls.CheckBoxX
    Public WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Public WithEvents txtPeriodEnd As DevComponents.DotNetBar.Controls.TextBoxX
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents cmdHelpOnline As DevComponents.DotNetBar.ButtonX
    Public WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Public WithEvents chkBasicLogging As DevComponents.DotNetBar.Controls.CheckBoxX
End Class
