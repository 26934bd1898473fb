<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VAT100Item
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WhitePanel = New System.Windows.Forms.Panel()
        Me.Value_Entered = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Value_Calculated = New DevComponents.DotNetBar.LabelX()
        Me.GreenSquarePanel = New System.Windows.Forms.Panel()
        Me.Number = New DevComponents.DotNetBar.LabelX()
        Me.LeftPanel = New System.Windows.Forms.Panel()
        Me.BoxText = New DevComponents.DotNetBar.LabelX()
        Me.Panel1.SuspendLayout()
        Me.WhitePanel.SuspendLayout()
        Me.GreenSquarePanel.SuspendLayout()
        Me.LeftPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.WhitePanel)
        Me.Panel1.Controls.Add(Me.GreenSquarePanel)
        Me.Panel1.Controls.Add(Me.LeftPanel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(525, 42)
        Me.Panel1.TabIndex = 0
        '
        'WhitePanel
        '
        Me.WhitePanel.BackColor = System.Drawing.Color.White
        Me.WhitePanel.Controls.Add(Me.Value_Entered)
        Me.WhitePanel.Controls.Add(Me.Value_Calculated)
        Me.WhitePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WhitePanel.Location = New System.Drawing.Point(429, 0)
        Me.WhitePanel.Name = "WhitePanel"
        Me.WhitePanel.Size = New System.Drawing.Size(96, 42)
        Me.WhitePanel.TabIndex = 3
        '
        'Value_Entered
        '
        Me.Value_Entered.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Value_Entered.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Value_Entered.Location = New System.Drawing.Point(6, 12)
        Me.Value_Entered.Name = "Value_Entered"
        Me.Value_Entered.Size = New System.Drawing.Size(84, 16)
        Me.Value_Entered.TabIndex = 2
        Me.Value_Entered.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Value_Calculated
        '
        Me.Value_Calculated.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Value_Calculated.BackColor = System.Drawing.Color.Transparent
        Me.Value_Calculated.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Value_Calculated.ForeColor = System.Drawing.Color.Black
        Me.Value_Calculated.Location = New System.Drawing.Point(26, 9)
        Me.Value_Calculated.Name = "Value_Calculated"
        Me.Value_Calculated.Size = New System.Drawing.Size(65, 23)
        Me.Value_Calculated.TabIndex = 1
        Me.Value_Calculated.Text = "£1,260.00"
        Me.Value_Calculated.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'GreenSquarePanel
        '
        Me.GreenSquarePanel.BackColor = System.Drawing.Color.ForestGreen
        Me.GreenSquarePanel.Controls.Add(Me.Number)
        Me.GreenSquarePanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.GreenSquarePanel.Location = New System.Drawing.Point(394, 0)
        Me.GreenSquarePanel.Name = "GreenSquarePanel"
        Me.GreenSquarePanel.Size = New System.Drawing.Size(35, 42)
        Me.GreenSquarePanel.TabIndex = 2
        '
        'Number
        '
        Me.Number.BackColor = System.Drawing.Color.Transparent
        Me.Number.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Number.ForeColor = System.Drawing.Color.White
        Me.Number.Location = New System.Drawing.Point(3, 3)
        Me.Number.Name = "Number"
        Me.Number.Size = New System.Drawing.Size(30, 37)
        Me.Number.TabIndex = 1
        Me.Number.Text = "5"
        Me.Number.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LeftPanel
        '
        Me.LeftPanel.BackColor = System.Drawing.Color.ForestGreen
        Me.LeftPanel.Controls.Add(Me.BoxText)
        Me.LeftPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftPanel.Name = "LeftPanel"
        Me.LeftPanel.Size = New System.Drawing.Size(394, 42)
        Me.LeftPanel.TabIndex = 1
        '
        'BoxText
        '
        Me.BoxText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoxText.BackColor = System.Drawing.Color.Transparent
        Me.BoxText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BoxText.ForeColor = System.Drawing.Color.DarkGreen
        Me.BoxText.Location = New System.Drawing.Point(2, 5)
        Me.BoxText.Name = "BoxText"
        Me.BoxText.Size = New System.Drawing.Size(386, 32)
        Me.BoxText.TabIndex = 0
        Me.BoxText.Text = "Total value of acquisitions of goods and related costs excluding any VAT, from other" & _
    " EC member states"
        Me.BoxText.WordWrap = True
        '
        'VAT100Item
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Name = "VAT100Item"
        Me.Size = New System.Drawing.Size(525, 42)
        Me.Panel1.ResumeLayout(False)
        Me.WhitePanel.ResumeLayout(False)
        Me.GreenSquarePanel.ResumeLayout(False)
        Me.LeftPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BoxText As DevComponents.DotNetBar.LabelX
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents GreenSquarePanel As System.Windows.Forms.Panel
    Friend WithEvents WhitePanel As System.Windows.Forms.Panel
    Friend WithEvents Number As DevComponents.DotNetBar.LabelX
    Friend WithEvents Value_Entered As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Value_Calculated As DevComponents.DotNetBar.LabelX

End Class
