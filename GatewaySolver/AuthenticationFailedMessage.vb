Public Class AuthenticationFailedMessage
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub OpenAuthenticationHelp(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Opens the "error-1046" help article, with this message window as its owner.
        Call GatewayHelp.OpenArticle(Me, "error-1046")
    End Sub
End Class
