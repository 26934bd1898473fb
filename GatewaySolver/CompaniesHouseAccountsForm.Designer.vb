Partial Class CompaniesHouseAccountsForm

    Private ReadOnly company As TextBox
    Private ReadOnly startDate As DateTimePicker
    Private ReadOnly endDate As DateTimePicker
    Private ReadOnly basis As ComboBox
    Private ReadOnly destination As ComboBox
    Private ReadOnly selected As Label
    Private ReadOnly outcome As Label
    Private ReadOnly checks As DataGridView
    Private ReadOnly statusRule As Panel
    Private ReadOnly nextStep As Label
    Private ReadOnly tags As RichTextBox
    Private ReadOnly proceed As Button
    Private ReadOnly historyButton As Button
    Private ReadOnly publicCopy As RichTextBox
    Private ReadOnly results As TabControl
    Private ReadOnly check As Button
End Class
