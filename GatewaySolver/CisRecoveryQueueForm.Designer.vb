Partial Class CisRecoveryQueueForm
    Inherits Form

    Private ReadOnly conversations As New ListView() With {
        .Name = "CisQueueConversations", .AccessibleName = "CIS300 conversations", .View = View.Details,
        .FullRowSelect = True, .HideSelection = False, .MultiSelect = False, .Dock = DockStyle.Fill}
    Private ReadOnly outcome As New TextBox() With {
        .Name = "CisQueueOutcome", .AccessibleName = "Queue check result", .Multiline = True, .ReadOnly = True,
        .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .BackColor = SystemColors.Window}
    Private ReadOnly verify As New Button() With {
        .Name = "CheckMatchingReceipt", .Text = "Check selected &receipt", .AutoSize = True}
    Private ReadOnly saved As New Button() With {
        .Name = "CheckSavedCisReceipts", .Text = "Check &saved receipts", .AutoSize = True, .Enabled = False}
    Private ReadOnly confirmed As New CheckBox() With {
        .Name = "CheckedOtherWorkstations", .AutoSize = True, .Dock = DockStyle.Fill,
        .Text =
        "I checked this contractor and month with the other filing operators and HMRC. The original return still needs to be filed."}
    Private ReadOnly proceed As New Button() With {
        .Name = "ContinueNewFiling", .Text = "Continue to &send", .AutoSize = True, .Enabled = False}
End Class
