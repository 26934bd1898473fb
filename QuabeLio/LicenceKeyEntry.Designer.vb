<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenceKeyEntry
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
    Me.Label1 = New System.Windows.Forms.Label
    Me.KeyPart4 = New DevComponents.DotNetBar.Controls.TextBoxX
    Me.KeyPart3 = New DevComponents.DotNetBar.Controls.TextBoxX
    Me.KeyPart2 = New DevComponents.DotNetBar.Controls.TextBoxX
    Me.KeyPart1 = New DevComponents.DotNetBar.Controls.TextBoxX
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.KeyPart5 = New DevComponents.DotNetBar.Controls.TextBoxX
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(48, 3)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(12, 13)
    Me.Label1.TabIndex = 14
    Me.Label1.Text = "-"
    '
    'KeyPart4
    '
    Me.KeyPart4.Border.Class = "TextBoxBorder"
    Me.KeyPart4.Location = New System.Drawing.Point(185, 0)
    Me.KeyPart4.MaxLength = 4
    Me.KeyPart4.Name = "KeyPart4"
    Me.KeyPart4.Size = New System.Drawing.Size(45, 21)
    Me.KeyPart4.TabIndex = 3
    '
    'KeyPart3
    '
    Me.KeyPart3.Border.Class = "TextBoxBorder"
    Me.KeyPart3.Location = New System.Drawing.Point(124, 0)
    Me.KeyPart3.MaxLength = 4
    Me.KeyPart3.Name = "KeyPart3"
    Me.KeyPart3.Size = New System.Drawing.Size(45, 21)
    Me.KeyPart3.TabIndex = 2
    '
    'KeyPart2
    '
    Me.KeyPart2.Border.Class = "TextBoxBorder"
    Me.KeyPart2.Location = New System.Drawing.Point(62, 0)
    Me.KeyPart2.MaxLength = 4
    Me.KeyPart2.Name = "KeyPart2"
    Me.KeyPart2.Size = New System.Drawing.Size(45, 21)
    Me.KeyPart2.TabIndex = 1
    '
    'KeyPart1
    '
    Me.KeyPart1.Border.Class = "TextBoxBorder"
    Me.KeyPart1.Location = New System.Drawing.Point(0, 0)
    Me.KeyPart1.MaxLength = 4
    Me.KeyPart1.Name = "KeyPart1"
    Me.KeyPart1.Size = New System.Drawing.Size(45, 21)
    Me.KeyPart1.TabIndex = 0
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(110, 3)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(12, 13)
    Me.Label2.TabIndex = 16
    Me.Label2.Text = "-"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(171, 3)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(12, 13)
    Me.Label3.TabIndex = 17
    Me.Label3.Text = "-"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(232, 3)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(12, 13)
    Me.Label4.TabIndex = 19
    Me.Label4.Text = "-"
    '
    'KeyPart5
    '
    Me.KeyPart5.Border.Class = "TextBoxBorder"
    Me.KeyPart5.Location = New System.Drawing.Point(246, 0)
    Me.KeyPart5.MaxLength = 4
    Me.KeyPart5.Name = "KeyPart5"
    Me.KeyPart5.Size = New System.Drawing.Size(45, 21)
    Me.KeyPart5.TabIndex = 18
    '
    'LicenseKeyEntry
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Transparent
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.KeyPart5)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.KeyPart1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.KeyPart4)
    Me.Controls.Add(Me.KeyPart3)
    Me.Controls.Add(Me.KeyPart2)
    Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "LicenseKeyEntry"
    Me.Size = New System.Drawing.Size(291, 22)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Public WithEvents KeyPart4 As DevComponents.DotNetBar.Controls.TextBoxX
  Public WithEvents KeyPart3 As DevComponents.DotNetBar.Controls.TextBoxX
  Public WithEvents KeyPart2 As DevComponents.DotNetBar.Controls.TextBoxX
  Public WithEvents KeyPart1 As DevComponents.DotNetBar.Controls.TextBoxX
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Public WithEvents KeyPart5 As DevComponents.DotNetBar.Controls.TextBoxX

End Class
