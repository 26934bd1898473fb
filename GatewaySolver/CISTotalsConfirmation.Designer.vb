<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CISTotalsConfirmation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CISTotalsConfirmation))
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtTotalPaymentsMade = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtDirectCostOfMaterials = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTotalAmountDeducted = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnContinue = New DevComponents.DotNetBar.ButtonX
        Me.btnBack = New DevComponents.DotNetBar.ButtonX
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX1.Location = New System.Drawing.Point(53, 14)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(284, 19)
        Me.LabelX1.TabIndex = 1
        Me.LabelX1.Text = "Please confirm your CIS return totals"
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(31, 42)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(171, 19)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "Total payments made"
        Me.LabelX2.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX3.Location = New System.Drawing.Point(31, 69)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(171, 19)
        Me.LabelX3.TabIndex = 3
        Me.LabelX3.Text = "Total direct cost of materials"
        Me.LabelX3.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX4
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(31, 96)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(171, 19)
        Me.LabelX4.TabIndex = 4
        Me.LabelX4.Text = "Total amount deducted"
        Me.LabelX4.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtTotalPaymentsMade
        '
        '
        '
        '
        Me.txtTotalPaymentsMade.Border.Class = "TextBoxBorder"
        Me.txtTotalPaymentsMade.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtTotalPaymentsMade.Enabled = False
        Me.txtTotalPaymentsMade.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalPaymentsMade.Location = New System.Drawing.Point(208, 42)
        Me.txtTotalPaymentsMade.Name = "txtTotalPaymentsMade"
        Me.txtTotalPaymentsMade.Size = New System.Drawing.Size(129, 21)
        Me.txtTotalPaymentsMade.TabIndex = 5
        '
        'txtDirectCostOfMaterials
        '
        '
        '
        '
        Me.txtDirectCostOfMaterials.Border.Class = "TextBoxBorder"
        Me.txtDirectCostOfMaterials.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDirectCostOfMaterials.Enabled = False
        Me.txtDirectCostOfMaterials.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDirectCostOfMaterials.Location = New System.Drawing.Point(208, 69)
        Me.txtDirectCostOfMaterials.Name = "txtDirectCostOfMaterials"
        Me.txtDirectCostOfMaterials.Size = New System.Drawing.Size(129, 21)
        Me.txtDirectCostOfMaterials.TabIndex = 6
        '
        'txtTotalAmountDeducted
        '
        '
        '
        '
        Me.txtTotalAmountDeducted.Border.Class = "TextBoxBorder"
        Me.txtTotalAmountDeducted.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtTotalAmountDeducted.Enabled = False
        Me.txtTotalAmountDeducted.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmountDeducted.Location = New System.Drawing.Point(208, 96)
        Me.txtTotalAmountDeducted.Name = "txtTotalAmountDeducted"
        Me.txtTotalAmountDeducted.Size = New System.Drawing.Size(129, 21)
        Me.txtTotalAmountDeducted.TabIndex = 7
        '
        'btnContinue
        '
        Me.btnContinue.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnContinue.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnContinue.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.Image = CType(resources.GetObject("btnContinue.Image"), System.Drawing.Image)
        Me.btnContinue.Location = New System.Drawing.Point(209, 130)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(199, 46)
        Me.btnContinue.TabIndex = 8
        Me.btnContinue.Text = "These totals are correct, continue..."
        '
        'btnBack
        '
        Me.btnBack.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBack.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnBack.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.Location = New System.Drawing.Point(12, 130)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(191, 46)
        Me.btnBack.TabIndex = 9
        Me.btnBack.Text = "These totals are wrong, go back"
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.btnBack)
        Me.PanelEx1.Controls.Add(Me.btnContinue)
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.Controls.Add(Me.LabelX3)
        Me.PanelEx1.Controls.Add(Me.txtTotalAmountDeducted)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.txtDirectCostOfMaterials)
        Me.PanelEx1.Controls.Add(Me.txtTotalPaymentsMade)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(422, 188)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 10
        '
        'CISTotalsConfirmation
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(422, 188)
        Me.Controls.Add(Me.PanelEx1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CISTotalsConfirmation"
        Me.Text = "Your CIS Totals"
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTotalPaymentsMade As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDirectCostOfMaterials As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTotalAmountDeducted As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnContinue As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnBack As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
End Class
