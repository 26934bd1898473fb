Public Class About

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim assembly As System.Reflection.Assembly = GetType(About).Assembly
        ' Both attributes can be absent from the assembly, so each result is checked for Nothing
        ' before use below.
        Dim product = CType(System.Attribute.GetCustomAttribute(assembly, GetType(System.Reflection.AssemblyProductAttribute)),
                            System.Reflection.AssemblyProductAttribute)
        Dim company = CType(System.Attribute.GetCustomAttribute(assembly, GetType(System.Reflection.AssemblyCompanyAttribute)),
                            System.Reflection.AssemblyCompanyAttribute)
        ' Falls back to the assembly's simple name when the product attribute is missing or blank.
        productLabel.Text = If(product Is Nothing OrElse String.IsNullOrWhiteSpace(product.Product),
                               assembly.GetName().Name, product.Product)
        versionLabel.Text = "Version " & assembly.GetName().Version.ToString()
        ' Without a usable company name the publisher label keeps the designer's empty text.
        If company IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(company.Company) Then
            publisherLabel.Text = "Published by " & company.Company
        End If
        ' Accessible names are copied only after all three texts are final, so screen readers read
        ' the shown wording.
        productLabel.AccessibleName = productLabel.Text
        versionLabel.AccessibleName = versionLabel.Text
        publisherLabel.AccessibleName = publisherLabel.Text
        ' The licence button has tab index 0, so without this the Close button would not get the
        ' first focus.
        AddHandler Me.Shown, Sub()
                                 Me.ButtonX1.Select()
                             End Sub
    End Sub

    Private Sub OpenLicence(sender As Object, e As EventArgs) Handles cmdRegistration.Click
        ' A form shown with ShowDialog is not disposed on close, so Using releases it.
        Using accountWindow As New MyAccount(ReleaseConfiguration.IsPreview, AddressOf LocalProfile.LicenceWorkstation, Function(code) Globals.OpenURL(LocalProfile.AccountLookupAddress(code)))
            accountWindow.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ClosePage(sender As Object, e As EventArgs) Handles ButtonX1.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub OpenReleaseNotes(sender As Object, e As EventArgs) Handles cmdReleaseNotes.Click
        Using ReleaseNotes As New HelpArticleWindow("gateway-solver-release-notes")
            ReleaseNotes.ShowDialog(Me)
        End Using
    End Sub

End Class
