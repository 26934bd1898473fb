<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HMRC_ListMessages
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        SuspendLayout()
        Name = "HMRC_ListMessages"
        Text = "HMRC message queue"
        Font = New Drawing.Font("Segoe UI", 10.0!)
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        MinimumSize = New Size(690, 480)
        ClientSize = New Size(840, 510)

        Dim layout As TableLayoutPanel = New TableLayoutPanel With {.ColumnCount = 1, .RowCount = 5, .Dock = DockStyle.Fill, .Padding = New Padding(12)}
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))

        scopeLabel = New Label With {.Name = "queueScope", .AutoSize = True, .Dock = DockStyle.Fill, .Margin = New Padding(3, 3, 3, 9), .AccessibleName = "Queue account and destination"}
        layout.Controls.Add(scopeLabel, 0, 0)

        Dim choices As FlowLayoutPanel = New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .WrapContents = True, .TabIndex = 0}
        checkCIS = Choice("&CIS returns and verification", "checkCIS", 0) : checkCIS.Checked = True
        checkPAYEEOY = Choice("PAYE &EOY", "checkPAYEEOY", 1)
        checkPAYEEXB = Choice("PAYE E&XB", "checkPAYEEXB", 2)
        checkPAYEMOV = Choice("PAYE &MOV", "checkPAYEMOV", 3)
        checkRTIFPS = Choice("RTI &FPS", "checkRTIFPS", 4)
        checkRTIEAS = Choice("RTI E&AS", "checkRTIEAS", 5)
        checkRTIEPS = Choice("RTI E&PS", "checkRTIEPS", 6)
        checkOldVAT = Choice("VAT before Nov 200&9", "checkOldVAT", 7)
        checkVAT = Choice("Legacy &VAT", "checkVAT", 8)
        choices.Controls.AddRange(New Control() {checkCIS, checkPAYEEOY, checkPAYEEXB, checkPAYEMOV, checkRTIFPS, checkRTIEAS, checkRTIEPS, checkOldVAT, checkVAT})
        layout.Controls.Add(choices, 0, 1)

        ListView1 = New ListView With {.Name = "ListView1", .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .ShowItemToolTips = True, .Dock = DockStyle.Fill, .TabIndex = 1, .AccessibleName = "Conversations for the selected Gateway sender"}
        ListView1.Columns.Add("Message class", 162)
        ListView1.Columns.Add("Received", 165)
        ListView1.Columns.Add("Conversation reference", 267)
        ListView1.Columns.Add("Status", 193)
        layout.Controls.Add(ListView1, 0, 2)

        outcome = New Label With {.Name = "queueOutcome", .AutoSize = True, .Dock = DockStyle.Fill, .MinimumSize = New Size(0, 43), .Margin = New Padding(3, 7, 3, 3), .AccessibleName = "Message queue outcome"}
        layout.Controls.Add(outcome, 0, 3)

        Dim actions As FlowLayoutPanel = New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .TabIndex = 2}
        cmdListRequest = ActionButton("&List messages", "cmdListRequest", 0)
        cmdCheckReply = ActionButton("&Read selected reply", "cmdCheckReply", 1)
        cmdClearAllMessages = ActionButton("Clear collecte&d CIS300…", "cmdClearAllMessages", 2)
        Dim cmdHide As Button = ActionButton("Cl&ose", "cmdClose", 3)
        cmdHide.DialogResult = DialogResult.Cancel
        actions.Controls.AddRange(New Control() {cmdListRequest, cmdCheckReply, cmdClearAllMessages, cmdHide})
        layout.Controls.Add(actions, 0, 4)
        Controls.Add(layout)
        CancelButton = cmdHide
        ResumeLayout()
    End Sub

    Friend WithEvents cmdListRequest As System.Windows.Forms.Button
    Friend WithEvents cmdCheckReply As System.Windows.Forms.Button
    Friend WithEvents cmdClearAllMessages As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend checkCIS As CheckBox
    Friend checkPAYEEOY As CheckBox
    Friend checkPAYEEXB As CheckBox
    Friend checkPAYEMOV As CheckBox
    Friend checkRTIFPS As CheckBox
    Friend checkRTIEAS As CheckBox
    Friend checkRTIEPS As CheckBox
    Friend checkVAT As CheckBox
    Friend checkOldVAT As CheckBox
    Friend scopeLabel As Label
    Friend outcome As Label

End Class
