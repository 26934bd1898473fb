<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESSDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ESSDialog))
        Me.OKCancel = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New DevComponents.DotNetBar.ButtonX()
        Me.OK_Button = New DevComponents.DotNetBar.ButtonX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.YESNOPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.NO_Button = New DevComponents.DotNetBar.ButtonX()
        Me.YES_Button = New DevComponents.DotNetBar.ButtonX()
        Me.Picture = New System.Windows.Forms.PictureBox()
        Me.Title = New DevComponents.DotNetBar.LabelX()
        Me.Message = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.OKOnly = New System.Windows.Forms.TableLayoutPanel()
        Me.OKOnlyButton = New DevComponents.DotNetBar.ButtonX()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnHelp = New DevComponents.DotNetBar.ButtonX()
        Me.OKCancel.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.YESNOPanel.SuspendLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OKOnly.SuspendLayout()
        Me.SuspendLayout()
        '
        'OKCancel
        '
        Me.OKCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKCancel.ColumnCount = 2
        Me.OKCancel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OKCancel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OKCancel.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.OKCancel.Controls.Add(Me.OK_Button, 0, 0)
        Me.OKCancel.Location = New System.Drawing.Point(258, 178)
        Me.OKCancel.Name = "OKCancel"
        Me.OKCancel.RowCount = 1
        Me.OKCancel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OKCancel.Size = New System.Drawing.Size(146, 29)
        Me.OKCancel.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Image = CType(resources.GetObject("Cancel_Button.Image"), System.Drawing.Image)
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Image = CType(resources.GetObject("OK_Button.Image"), System.Drawing.Image)
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.btnHelp)
        Me.PanelEx1.Controls.Add(Me.YESNOPanel)
        Me.PanelEx1.Controls.Add(Me.Picture)
        Me.PanelEx1.Controls.Add(Me.Title)
        Me.PanelEx1.Controls.Add(Me.Message)
        Me.PanelEx1.Controls.Add(Me.OKOnly)
        Me.PanelEx1.Controls.Add(Me.OKCancel)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(416, 219)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 1
        '
        'YESNOPanel
        '
        Me.YESNOPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YESNOPanel.ColumnCount = 2
        Me.YESNOPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.YESNOPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.YESNOPanel.Controls.Add(Me.NO_Button, 1, 0)
        Me.YESNOPanel.Controls.Add(Me.YES_Button, 0, 0)
        Me.YESNOPanel.Location = New System.Drawing.Point(258, 178)
        Me.YESNOPanel.Name = "YESNOPanel"
        Me.YESNOPanel.RowCount = 1
        Me.YESNOPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.YESNOPanel.Size = New System.Drawing.Size(146, 29)
        Me.YESNOPanel.TabIndex = 5
        '
        'NO_Button
        '
        Me.NO_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.NO_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.NO_Button.Location = New System.Drawing.Point(76, 3)
        Me.NO_Button.Name = "NO_Button"
        Me.NO_Button.Size = New System.Drawing.Size(67, 23)
        Me.NO_Button.TabIndex = 2
        Me.NO_Button.Text = "No"
        '
        'YES_Button
        '
        Me.YES_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.YES_Button.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.YES_Button.Location = New System.Drawing.Point(3, 3)
        Me.YES_Button.Name = "YES_Button"
        Me.YES_Button.Size = New System.Drawing.Size(67, 23)
        Me.YES_Button.TabIndex = 1
        Me.YES_Button.Text = "Yes"
        '
        'Picture
        '
        Me.Picture.Location = New System.Drawing.Point(12, 12)
        Me.Picture.Name = "Picture"
        Me.Picture.Size = New System.Drawing.Size(48, 48)
        Me.Picture.TabIndex = 4
        Me.Picture.TabStop = False
        '
        'Title
        '
        Me.Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Title.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.Location = New System.Drawing.Point(69, 12)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(332, 48)
        Me.Title.TabIndex = 3
        Me.Title.Text = "Title"
        Me.Title.WordWrap = True
        '
        'Message
        '
        Me.Message.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.Message.Border.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.Message.Border.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.Message.Border.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.Message.Border.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.Message.Border.Class = "TextBoxBorder"
        Me.Message.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Message.Location = New System.Drawing.Point(13, 66)
        Me.Message.Multiline = True
        Me.Message.Name = "Message"
        Me.Message.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Message.Size = New System.Drawing.Size(388, 106)
        Me.Message.TabIndex = 2
        '
        'OKOnly
        '
        Me.OKOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKOnly.ColumnCount = 1
        Me.OKOnly.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OKOnly.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OKOnly.Controls.Add(Me.OKOnlyButton, 0, 0)
        Me.OKOnly.Location = New System.Drawing.Point(331, 178)
        Me.OKOnly.Name = "OKOnly"
        Me.OKOnly.RowCount = 1
        Me.OKOnly.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OKOnly.Size = New System.Drawing.Size(73, 29)
        Me.OKOnly.TabIndex = 1
        '
        'OKOnlyButton
        '
        Me.OKOnlyButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.OKOnlyButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKOnlyButton.Image = CType(resources.GetObject("OKOnlyButton.Image"), System.Drawing.Image)
        Me.OKOnlyButton.Location = New System.Drawing.Point(3, 3)
        Me.OKOnlyButton.Name = "OKOnlyButton"
        Me.OKOnlyButton.Size = New System.Drawing.Size(67, 23)
        Me.OKOnlyButton.TabIndex = 1
        Me.OKOnlyButton.Text = "OK"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "about.png")
        Me.ImageList1.Images.SetKeyName(1, "check2.png")
        Me.ImageList1.Images.SetKeyName(2, "forbidden.png")
        Me.ImageList1.Images.SetKeyName(3, "information.png")
        Me.ImageList1.Images.SetKeyName(4, "stop.png")
        Me.ImageList1.Images.SetKeyName(5, "error.png")
        Me.ImageList1.Images.SetKeyName(6, "warning.png")
        Me.ImageList1.Images.SetKeyName(7, "unknown.png")
        Me.ImageList1.Images.SetKeyName(8, "question_and_answer.png")
        '
        'btnHelp
        '
        Me.btnHelp.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(13, 181)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(105, 23)
        Me.btnHelp.TabIndex = 6
        Me.btnHelp.Text = "Get More Help"
        '
        'ESSDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 219)
        Me.Controls.Add(Me.PanelEx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ESSDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Message"
        Me.OKCancel.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.YESNOPanel.ResumeLayout(False)
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OKOnly.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OKCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Cancel_Button As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents OKOnly As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OKOnlyButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Picture As System.Windows.Forms.PictureBox
    Friend WithEvents Title As DevComponents.DotNetBar.LabelX
    Friend WithEvents Message As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents YESNOPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NO_Button As DevComponents.DotNetBar.ButtonX
    Friend WithEvents YES_Button As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnHelp As DevComponents.DotNetBar.ButtonX

End Class
