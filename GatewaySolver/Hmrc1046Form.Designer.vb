Partial Friend Class Hmrc1046Form
    Inherits System.Windows.Forms.Form

    Private ReadOnly tabs As New TabControl()
    Private ReadOnly checks As New ListView()
    Private ReadOnly operation As New ComboBox()
    Private ReadOnly operatorRole As New ComboBox()
    Private ReadOnly lead As Label
    Private ReadOnly steps As New Label()
    Private ReadOnly comparison As New TextBox()
    Private ReadOnly workingSender As TextBox = New TextBox() With {
        .Name = "PrivateWorkingSender",
        .AccessibleName = "Gateway user ID from the working computer",
        .UseSystemPasswordChar = True,
        .Width = 175,
        .MaxLength = 256,
        .ShortcutsEnabled = False
    }
    Private ReadOnly privateResult As New Label() With {
        .Name = "PrivateSenderResult",
        .AutoSize = True
    }
    Private ReadOnly summary As New TextBox()
    Private ReadOnly feedback As New Label()

End Class
