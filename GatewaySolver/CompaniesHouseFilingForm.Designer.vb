Partial Class CompaniesHouseFilingForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly service As New ComboBox With {
        .Name = "CompaniesHouseService", .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly presenter As New TextBox With {.Name = "PresenterId", .AccessibleName = "Companies House presenter ID"}
    Private ReadOnly presenterCode As New TextBox With {
        .Name = "PresenterCode", .AccessibleName = "Presenter authentication code",
        .UseSystemPasswordChar = True}
    Private ReadOnly companyCode As New TextBox With {
        .Name = "CompanyCode", .AccessibleName = "Company authentication code",
        .UseSystemPasswordChar = True}
    Private ReadOnly credentials As New TableLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Top, .ColumnCount = 2}
    Private ReadOnly confirm As New CheckBox With {
        .Name = "ConfirmAccounts", .Text = "I have checked the company, dates and public copy.", .AutoSize = True}
    Private ReadOnly send As New Button With {.Name = "SendAccounts", .AutoSize = True}
    Private ReadOnly poll As New Button With {.Name = "CheckFilingStatus", .Text = "Check &status", .AutoSize = True}
    Private ReadOnly status As New Label With {.Name = "FilingStatus", .AutoSize = True, .AccessibleName = "Filing status"}
    Private ReadOnly history As New ListView With {.Name = "CompanyFilings",
        .AccessibleName = "Filings for this company and service",
        .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Dock = DockStyle.Fill}
    Private ReadOnly details As New TextBox With {.Name = "FilingReceipt",
        .AccessibleName = "Selected filing receipt", .Multiline = True, .ReadOnly = True,
        .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}
    Private ReadOnly closeButton As New Button With {.Name = "CloseFiling", .Text = "Close", .AutoSize = True}

End Class
