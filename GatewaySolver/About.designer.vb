<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class About
    Inherits System.Windows.Forms.Form

    Friend productLabel As Label
    Friend versionLabel As Label
    Friend publisherLabel As Label
    Friend productMark As PictureBox
    Friend WithEvents cmdRegistration As Button
    Friend WithEvents cmdReleaseNotes As Button
    Friend WithEvents ButtonX1 As Button
    Private titleFont As Font
    Private sectionFont As Font

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If productMark IsNot Nothing AndAlso productMark.Image IsNot Nothing Then
                Dim image As Image = productMark.Image
                productMark.Image = Nothing
                image.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
        If disposing Then
            titleFont?.Dispose()
            sectionFont?.Dispose()
        End If
    End Sub

    Private Shared Function AboutButton(id As String,
                                        caption As String,
                                        tab As Integer) As Button
        Dim button As New Button With {
            .Name = id,
            .Text = caption,
            .AccessibleName = caption.Replace("&", ""),
            .AutoSize = True,
            .MinimumSize = New Size(76, 32),
            .Margin = New Padding(3),
            .Padding = New Padding(5, 1, 5, 1),
            .UseVisualStyleBackColor = True,
            .TabIndex = tab
            }
        Return button
    End Function

    Private Sub InitializeComponent()
        SuspendLayout()
        Name = "About"
        Text = "About Gateway Solver"
        StartPosition = FormStartPosition.CenterParent
        Me.Font = SystemFonts.MessageBoxFont
        Me.AutoScaleMode = AutoScaleMode.Font
        BackColor = SystemColors.Window
        ClientSize = New Size(555, 315)
        MinimumSize = New Size(435, 340)
        ShowInTaskbar = False
        MaximizeBox = False
        MinimizeBox = False

        ' Outer layout: branded header, scrollable about copy, action bar.
        Dim aboutLayout As New TableLayoutPanel With {
            .Name = "aboutLayout",
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 3
            }
        aboutLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        aboutLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        aboutLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        aboutLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        ' Branded header with the form's icon on a white plate.
        Dim sectionText As Color = If(SystemInformation.HighContrast,
                                      SystemColors.WindowText,
                                      Color.FromArgb(24, 49, 65))
        Dim header As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .AutoSize = True,
            .ColumnCount = 2,
            .RowCount = 2,
            .BackColor = If(SystemInformation.HighContrast,
                            SystemColors.Window, Color.FromArgb(24, 49, 65)),
            .ForeColor = If(SystemInformation.HighContrast,
                            SystemColors.WindowText, Color.White),
            .Padding = New Padding(16, 13, 16, 13),
            .Margin = Padding.Empty
            }
        header.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        header.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        header.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        productMark = New PictureBox With {
            .Name = "productMark",
            .AccessibleName = "Gateway Solver product mark",
            .AccessibleRole = AccessibleRole.Graphic,
            .Size = New Size(60, 60),
            .SizeMode = PictureBoxSizeMode.Zoom,
            .BackColor = Color.White,
            .Padding = New Padding(5),
            .Margin = New Padding(1, 1, 14, 1),
            .TabStop = False
            }
        Dim formIcon As Icon = CType(New System.ComponentModel.ComponentResourceManager(GetType(About)).GetObject("$this.Icon"), Icon)
        productMark.Image = formIcon.ToBitmap()
        header.Controls.Add(productMark, 0, 0)
        header.SetRowSpan(productMark, 2)

        titleFont = New Font(Me.Font.FontFamily, 20.0F, FontStyle.Bold)
        sectionFont = New Font(Me.Font.FontFamily, 12.0F, FontStyle.Bold)

        productLabel = New Label With {
            .Name = "productName",
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .Font = titleFont,
            .Margin = Padding.Empty,
            .TextAlign = ContentAlignment.BottomLeft
            }

        versionLabel = New Label With {
            .Name = "installedVersion",
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .Margin = New Padding(1, 2, 0, 0)
            }

        header.Controls.Add(productLabel, 1, 0)
        header.Controls.Add(versionLabel, 1, 1)
        aboutLayout.Controls.Add(header, 0, 0)

        Dim scrollCopy As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 4,
            .Padding = New Padding(18, 13, 18, 8),
            .Margin = Padding.Empty,
            .AutoScroll = True
            }
        scrollCopy.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        scrollCopy.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        scrollCopy.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        scrollCopy.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        scrollCopy.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        Dim cisHeading As New Label With {
            .Name = "cisHeading",
            .Text = "Construction Industry Scheme",
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 0, 0, 5),
            .Font = sectionFont,
            .ForeColor = sectionText
            }

        Dim supportedWork As New Label With {
            .Name = "supportedWork",
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .Margin = Padding.Empty,
            .Text = "Verify subcontractors, file monthly returns and prepare payment and deduction statements. Review filing receipts and reconcile deductions suffered."
            }

        publisherLabel = New Label With {
            .Name = "publisher",
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 12, 0, 0),
            .ForeColor = sectionText
            }

        AddHandler scrollCopy.ClientSizeChanged,
            Sub(sender As Object, e As EventArgs)
                ' Wrap the text to the width of the scrolling area.
                supportedWork.MaximumSize = New Size(Math.Max(120, scrollCopy.ClientSize.Width -
                                                              scrollCopy.Padding.Horizontal - 3), 0)
            End Sub
        scrollCopy.Controls.Add(cisHeading, 0, 0)
        scrollCopy.Controls.Add(supportedWork, 0, 1)
        scrollCopy.Controls.Add(publisherLabel, 0, 2)
        aboutLayout.Controls.Add(scrollCopy, 0, 1)

        Dim aboutActions As New FlowLayoutPanel With {
            .Name = "aboutActions",
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .WrapContents = True,
            .TabIndex = 0,
            .Padding = New Padding(13, 7, 13, 7),
            .Margin = Padding.Empty,
            .BackColor = SystemColors.Control
            }

        cmdRegistration = AboutButton("cmdRegistration", "View workstation &licence", 0)
        cmdReleaseNotes = AboutButton("cmdReleaseNotes", "&Release notes", 1)
        ButtonX1 = AboutButton("ButtonX1", "&Close", 2)
        ButtonX1.DialogResult = DialogResult.OK
        aboutActions.Controls.AddRange({cmdRegistration, cmdReleaseNotes, ButtonX1})
        aboutLayout.Controls.Add(aboutActions, 0, 2)

        Controls.Add(aboutLayout)
        CancelButton = ButtonX1
        AcceptButton = ButtonX1
        ResumeLayout(True)
    End Sub

End Class
