''' <summary>
''' Edits the saved settings for this Windows user. Nothing changes until OK, which checks the
''' values with the rules LaunchOptions applies to a shortcut's values and saves them; Cancel
''' closes without saving.
''' </summary>
Public Class Options

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Font = GatewayPageStyle.BodyFont
        Dim header = GatewayPageStyle.CreateHeader("Options and settings", "Contractor, Gateway and filing settings for this Windows user.", "settings")
        Controls.Add(header)
        ' Sent to the back so it docks first and takes the top strip above the tabs.
        header.SendToBack()
        ShowSettings()

    End Sub

    ''' <summary>Settings LaunchOptions.Prepare also reads, with the launch option that carries each.</summary>
    Private Function CheckedFields() As (Key As String, LaunchName As String, Field As Control)()
        Return {("CompanyName", "-COMPANYNAME", txtCompanyName), ("UTR", "-UTR", txtUTR), ("AORef", "-AOREF", txtAORef),
                ("HMRCTaxOfficeNumber", "-HMRCTAXOFFICENUMBER", txtTaxOfficeNumber),
                ("HMRCTaxOfficeReference", "-HMRCTAXOFFICEREFERENCE", txtTaxOfficeReference),
                ("GATEWAYSenderID", "-GATEWAYSENDERID", txtSenderID), ("GATEWAYAuthenticationValue", "-GATEWAYAUTHENTICATIONVALUE", txtPassword),
                ("VATReg", "-VATREG", txtVATReg), ("GATEWAYSenderID_VAT", "-VATSENDERID", txtVatSenderID),
                ("GATEWAYAuthenticationValue_VAT", "-VATPASSWORD", txtVatPassword),
                ("MaxPollTimes", "-MAXPOLLTIMES", txtMaxPollTimes), ("PollIntervalSeconds", "-POLLINTERVALSECONDS", txtPollInterval),
                ("TXTLogFilepath", "-TXT", txtTxtLog), ("XMLLogFilepath", "-XML", txtXmlLog)}
    End Function

    ''' <summary>Settings no launch option carries, so they have no rule and are saved as entered.</summary>
    Private Function PlainFields() As (Key As String, Field As Control)()
        Return {("TestMode", chkTestMode), ("UseAgentCredentials", chkUseAgentCredentials), ("ProxyString", txtProxy),
                ("useISACredentials", chkUseISACredentials), ("DisableAutomaticUpdates", chkDisableAutomaticUpdates),
                ("DefaultVerificationSetting", cboDefaultVerification), ("ShowAllVerificationFields", chkShowAllVerificationFields),
                ("LogVerifications", chkLogVerifications), ("VerificationLogFilePath", txtVerificationLog),
                ("StripFirstLine", chkStripFirstLine), ("StripQuotes", chkStripQuotes), ("AutoBusinessType", chkAutoBusinessType),
                ("EasyBuild_TradingNameHack", chkEasyBuildTradingName), ("EasyBuild_SwapNames", chkEasyBuildSwapNames),
                ("AllowAncientCIS300", chkAllowAncientCIS300), ("DebugMode", chkDebugMode), ("BasicLogging", chkBasicLogging),
                ("UnattendedOperation", chkUnattendedOperation), ("MSSQLConnectionString", txtSqlConnection)}
    End Function

    Private Sub ShowSettings()
        For Each item In CheckedFields()
            item.Field.Text = CStr(My.Settings(item.Key))
        Next
        ' A saved verification choice that is not in the list is added, so it is kept as it is.
        If cboDefaultVerification.FindStringExact(My.Settings.DefaultVerificationSetting) < 0 Then
            cboDefaultVerification.Items.Add(My.Settings.DefaultVerificationSetting)
        End If
        For Each item In PlainFields()
            If TypeOf item.Field Is DevComponents.DotNetBar.Controls.CheckBoxX Then
                CType(item.Field, DevComponents.DotNetBar.Controls.CheckBoxX).Checked = CBool(My.Settings(item.Key))
            ElseIf item.Field Is cboDefaultVerification Then
                cboDefaultVerification.SelectedIndex = cboDefaultVerification.FindStringExact(My.Settings.DefaultVerificationSetting)
            Else
                item.Field.Text = CStr(My.Settings(item.Key))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The OK button's save path. Each value a launch option carries goes through
    ''' LaunchOptions.Prepare, so it meets the same rule; a blank text setting is saved blank. The
    ''' first refused value selects its field and throws an ArgumentException naming the setting,
    ''' before any setting changes. Otherwise every value is assigned and My.Settings.Save runs.
    ''' </summary>
    Friend Sub SaveSettings()
        Dim changes As New Dictionary(Of String, Object)
        For Each item In CheckedFields()
            If item.Field.Text.Trim().Length = 0 AndAlso My.Settings.Properties(item.Key).PropertyType Is GetType(String) Then
                changes(item.Key) = ""
                Continue For
            End If
            Try
                changes(item.Key) = LaunchOptions.Prepare({item.LaunchName & "=" & item.Field.Text})(item.Key)
            Catch ex As ArgumentException
                tabs.SelectedTab = CType(item.Field.Parent, TabPage)
                item.Field.Focus()
                Throw New ArgumentException("The " & LaunchOptions.SettingLabel(item.Key) & " is not valid. Correct it and press OK again.", ex)
            End Try
        Next
        For Each item In PlainFields()
            If TypeOf item.Field Is DevComponents.DotNetBar.Controls.CheckBoxX Then
                changes(item.Key) = CType(item.Field, DevComponents.DotNetBar.Controls.CheckBoxX).Checked
            Else
                changes(item.Key) = item.Field.Text.Trim()
            End If
        Next
        For Each change In changes
            My.Settings(change.Key) = change.Value
        Next
        My.Settings.Save()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            SaveSettings()
        Catch ex As ArgumentException
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
