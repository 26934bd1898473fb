<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PAYE_RTI_Pilot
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PAYE_RTI_Pilot))
        Me._timePoll = New System.Windows.Forms.Timer(Me.components)
        Me.sti4_PollingForResponse = New Gateway_Solver.StatusItem()
        Me.sti3_SendingMessage = New Gateway_Solver.StatusItem()
        Me.sti2_CreatingIRMark = New Gateway_Solver.StatusItem()
        Me.sti1_Checkingdata = New Gateway_Solver.StatusItem()
        Me.Message = New System.Windows.Forms.ColumnHeader()
        Me.Time = New System.Windows.Forms.ColumnHeader()
        Me.exPanel_Progress = New DevComponents.DotNetBar.ExpandablePanel()
        Me.lvwProgress = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.StatusLabel1 = New Gateway_Solver.StatusLabel()
        Me.sti5_ReadingResponse = New Gateway_Solver.StatusItem()
        Me.lblSubtitle = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDo_RTIreturn = New DevComponents.DotNetBar.ButtonX()
        Me.btnOFD = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.InputCSVFilepath = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.exPanel_Progress.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_timePoll
        '
        Me._timePoll.Interval = 1000
        '
        'sti4_PollingForResponse
        '
        Me.sti4_PollingForResponse.Name = ""
        Me.sti4_PollingForResponse.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti4_PollingForResponse.Text = "Polling for response"
        '
        'sti3_SendingMessage
        '
        Me.sti3_SendingMessage.Name = ""
        Me.sti3_SendingMessage.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti3_SendingMessage.Text = "Sending message"
        '
        'sti2_CreatingIRMark
        '
        Me.sti2_CreatingIRMark.Name = ""
        Me.sti2_CreatingIRMark.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti2_CreatingIRMark.Text = "Creating IR Mark"
        '
        'sti1_Checkingdata
        '
        Me.sti1_Checkingdata.Name = ""
        Me.sti1_Checkingdata.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti1_Checkingdata.Text = "Checking data"
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 600
        '
        'Time
        '
        Me.Time.Text = "Time"
        Me.Time.Width = 120
        '
        'exPanel_Progress
        '
        Me.exPanel_Progress.CanvasColor = System.Drawing.SystemColors.Control
        Me.exPanel_Progress.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.exPanel_Progress.Controls.Add(Me.lvwProgress)
        Me.exPanel_Progress.Controls.Add(Me.StatusLabel1)
        Me.exPanel_Progress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.exPanel_Progress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exPanel_Progress.Location = New System.Drawing.Point(0, 210)
        Me.exPanel_Progress.Name = "exPanel_Progress"
        Me.exPanel_Progress.Size = New System.Drawing.Size(888, 156)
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
        Me.lvwProgress.Location = New System.Drawing.Point(150, 26)
        Me.lvwProgress.Name = "lvwProgress"
        Me.lvwProgress.ShowItemToolTips = True
        Me.lvwProgress.Size = New System.Drawing.Size(738, 130)
        Me.lvwProgress.TabIndex = 4
        Me.lvwProgress.UseCompatibleStateImageBehavior = False
        Me.lvwProgress.View = System.Windows.Forms.View.Details
        '
        'StatusLabel1
        '
        Me.StatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.StatusLabel1.CompleteImage = Nothing
        Me.StatusLabel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.StatusLabel1.ImageSize = New System.Drawing.Size(12, 12)
        Me.StatusLabel1.Items.Add(Me.sti1_Checkingdata)
        Me.StatusLabel1.Items.Add(Me.sti2_CreatingIRMark)
        Me.StatusLabel1.Items.Add(Me.sti3_SendingMessage)
        Me.StatusLabel1.Items.Add(Me.sti4_PollingForResponse)
        Me.StatusLabel1.Items.Add(Me.sti5_ReadingResponse)
        Me.StatusLabel1.Location = New System.Drawing.Point(0, 26)
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.PendingImage = Nothing
        Me.StatusLabel1.Size = New System.Drawing.Size(150, 130)
        Me.StatusLabel1.SquareColor = System.Drawing.Color.CornflowerBlue
        Me.StatusLabel1.TabIndex = 3
        Me.StatusLabel1.Text = "StatusLabel1"
        Me.StatusLabel1.TickColor = System.Drawing.Color.LimeGreen
        '
        'sti5_ReadingResponse
        '
        Me.sti5_ReadingResponse.Name = ""
        Me.sti5_ReadingResponse.Status = Gateway_Solver.StatusItem.CurrentStatus.Pending
        Me.sti5_ReadingResponse.Text = "Reading response"
        '
        'lblSubtitle
        '
        '
        '
        '
        Me.lblSubtitle.BackgroundStyle.Class = ""
        Me.lblSubtitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSubtitle.Location = New System.Drawing.Point(63, 29)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(736, 28)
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
        Me.Label2.Text = "PAYE RTI pilot (retired)"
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
        Me.Panel1.Size = New System.Drawing.Size(888, 59)
        Me.Panel1.TabIndex = 13
        '
        'btnDo_RTIreturn
        '
        Me.btnDo_RTIreturn.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDo_RTIreturn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDo_RTIreturn.Image = CType(resources.GetObject("btnDo_RTIreturn.Image"), System.Drawing.Image)
        Me.btnDo_RTIreturn.Location = New System.Drawing.Point(397, 94)
        Me.btnDo_RTIreturn.Name = "btnDo_RTIreturn"
        Me.btnDo_RTIreturn.Size = New System.Drawing.Size(112, 53)
        Me.btnDo_RTIreturn.TabIndex = 15
        Me.btnDo_RTIreturn.Enabled = False
        Me.btnDo_RTIreturn.Text = "Filing retired"
        '
        'btnOFD
        '
        Me.btnOFD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOFD.BackColor = System.Drawing.Color.Transparent
        Me.btnOFD.Location = New System.Drawing.Point(359, 111)
        Me.btnOFD.Name = "btnOFD"
        Me.btnOFD.Size = New System.Drawing.Size(28, 21)
        Me.btnOFD.TabIndex = 14
        Me.btnOFD.Text = ".."
        '
        'LabelX1
        '
        Me.LabelX1.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(11, 112)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(96, 19)
        Me.LabelX1.TabIndex = 13
        Me.LabelX1.Text = "Input CSV file"
        Me.LabelX1.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'InputCSVFilepath
        '
        '
        '
        '
        Me.InputCSVFilepath.Border.Class = "TextBoxBorder"
        Me.InputCSVFilepath.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.InputCSVFilepath.Location = New System.Drawing.Point(113, 111)
        Me.InputCSVFilepath.Name = "InputXMLFilepath"
        Me.InputCSVFilepath.Size = New System.Drawing.Size(240, 20)
        Me.InputCSVFilepath.TabIndex = 12
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.Controls.Add(Me.btnDo_RTIreturn)
        Me.PanelEx1.Controls.Add(Me.btnOFD)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.InputCSVFilepath)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(888, 366)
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
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(12, 65)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(744, 20)
        Me.LabelX2.TabIndex = 16
        Me.LabelX2.Text = ""
        Me.LabelX2.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.LabelX2.WordWrap = True
        '
        'PAYE_RTI_Pilot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(888, 366)
        Me.Controls.Add(Me.exPanel_Progress)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelEx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PAYE_RTI"
        Me.Text = "PAYE RTI pilot (retired)"
        Me.exPanel_Progress.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents _timePoll As System.Windows.Forms.Timer
    Friend WithEvents sti4_PollingForResponse As Gateway_Solver.StatusItem
    Friend WithEvents sti3_SendingMessage As Gateway_Solver.StatusItem
    Friend WithEvents sti2_CreatingIRMark As Gateway_Solver.StatusItem
    Friend WithEvents sti1_Checkingdata As Gateway_Solver.StatusItem
    Friend WithEvents Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents exPanel_Progress As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents lvwProgress As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents StatusLabel1 As Gateway_Solver.StatusLabel
    Private WithEvents sti5_ReadingResponse As Gateway_Solver.StatusItem
    Friend WithEvents lblSubtitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDo_RTIreturn As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnOFD As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents InputCSVFilepath As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
End Class
