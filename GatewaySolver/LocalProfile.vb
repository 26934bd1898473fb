Imports System.IO
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

''' <summary>
''' Settings provider that stores the two gateway password settings encrypted with DPAPI for the
''' current Windows user and passes every other setting through to the base local file provider
''' unchanged. Stored values that cannot be decrypted are remembered in unreadable, so a later save
''' writes the original stored text back instead of blanking it.
''' </summary>
Public Class GatewaySettingsProvider
    Inherits LocalFileSettingsProvider

    ''' <summary>
    ''' Marks password values written by this provider. A stored value without it is treated as
    ''' plain text.
    ''' </summary>
    Private Const Prefix As String = "GS-DPAPI-1:"
    ''' <summary>
    ''' Maps a password setting name to its stored text that failed to decode or decrypt. Ordinal
    ''' keys match the exact setting names.
    ''' </summary>
    Private ReadOnly unreadable As New Dictionary(Of String, String)(StringComparer.Ordinal)

    Private Shared Function IsPassword(name As String) As Boolean
        Return name = "GATEWAYAuthenticationValue" OrElse
               name = "GATEWAYAuthenticationValue_VAT"
    End Function

    ''' <summary>
    ''' Lets callers tell a password that is really empty from one that exists in the file but
    ''' cannot be read by this Windows user.
    ''' </summary>
    Friend Function CredentialUnavailable(setting As String) As Boolean
        Return unreadable.ContainsKey(setting)
    End Function

    Public Overrides Function GetPropertyValues(
        context As SettingsContext,
        properties As SettingsPropertyCollection) As SettingsPropertyValueCollection

        ' The base provider loads every value first. Only the two password settings are then
        ' rewritten in place.
        Dim values = MyBase.GetPropertyValues(context, properties)
        For Each value As SettingsPropertyValue In values
            If IsPassword(value.Name) Then
                Dim stored = TryCast(value.SerializedValue, String)
                If Not String.IsNullOrEmpty(stored) Then
                    ' A value without the prefix stays as loaded. It is flagged dirty so the next
                    ' save rewrites it in encrypted form.
                    If Not stored.StartsWith(Prefix, StringComparison.Ordinal) Then
                        value.IsDirty = True
                    Else
                        value.PropertyValue = ReadSavedPassword(value.Name, stored)
                        ' Clearing IsDirty stops a value that was only decrypted from counting as
                        ' a change.
                        value.IsDirty = False
                    End If
                End If
            End If
        Next
        Return values
    End Function

    ''' <summary>
    ''' Returns plain-text input unchanged and decrypts prefixed input. On failure it returns an
    ''' empty string and records the stored text in unreadable. A successful read clears any earlier
    ''' record for that name. RestoreMissingFilingSettings also uses it for values taken from an
    ''' older profile file.
    ''' </summary>
    Friend Function ReadSavedPassword(name As String, stored As String) As String
        If Not IsPassword(name) Then Throw New ArgumentException("Unexpected credential setting.")
        If Not stored.StartsWith(Prefix, StringComparison.Ordinal) Then Return stored

        Try
            ' Substring drops the prefix. A malformed Base64 tail raises FormatException, which is
            ' handled below.
            Dim encrypted = Convert.FromBase64String(stored.Substring(Prefix.Length))
            ' No extra entropy is used. Data protected for another Windows user or another machine
            ' raises CryptographicException here.
            Dim clear = ProtectedData.Unprotect(
                encrypted, Nothing, DataProtectionScope.CurrentUser)
            unreadable.Remove(name)
            Return Encoding.UTF8.GetString(clear)
        Catch ex As CryptographicException
            unreadable(name) = stored
            Return String.Empty
        Catch ex As FormatException
            unreadable(name) = stored
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds a replacement collection in which each password is swapped for a value holding its
    ''' stored form, so the base provider is never handed the clear text.
    ''' </summary>
    Public Overrides Sub SetPropertyValues(
        context As SettingsContext,
        values As SettingsPropertyValueCollection)

        Dim normal As New SettingsPropertyValueCollection()
        For Each value As SettingsPropertyValue In values
            If Not IsPassword(value.Name) Then
                normal.Add(value)
                Continue For
            End If

            Dim current = Convert.ToString(value.PropertyValue)
            Dim stored As String = String.Empty
            ' A value already in prefixed stored form is kept as it is. Any other non-empty
            ' password is encrypted. An empty one with an unreadable record gets its
            ' old stored text back. Any other empty password is stored as an empty string.
            If current.StartsWith(Prefix, StringComparison.Ordinal) Then
                stored = current
            ElseIf current.Length > 0 Then
                Dim encrypted = ProtectedData.Protect(
                    Encoding.UTF8.GetBytes(current),
                    Nothing,
                    DataProtectionScope.CurrentUser)
                stored = Prefix & Convert.ToBase64String(encrypted)
            ElseIf unreadable.ContainsKey(value.Name) Then
                stored = unreadable(value.Name)
            End If

            ' A new SettingsPropertyValue is used, so the caller's value keeps its clear-text
            ' PropertyValue.
            Dim [protected] As New SettingsPropertyValue(value.Property)
            [protected].PropertyValue = stored
            ' Setting IsDirty makes the base provider write this value.
            [protected].IsDirty = True
            normal.Add([protected])
        Next
        MyBase.SetPropertyValues(context, normal)

        ' Entries are dropped from unreadable only after the base save returns, and only for
        ' passwords that now hold a value. An empty password keeps its entry, so the next save
        ' preserves the stored text again.
        For Each value As SettingsPropertyValue In values
            If IsPassword(value.Name) AndAlso
                Not String.IsNullOrEmpty(Convert.ToString(value.PropertyValue)) Then
                unreadable.Remove(value.Name)
            End If
        Next
    End Sub
End Class

''' <summary>
''' Runs the once-per-version profile review at startup, parses launch arguments, and derives
''' licence addresses and a filing summary from My.Settings.
''' </summary>
Friend Module LocalProfile

    ''' <summary>
    ''' Splits at the first equals sign. Returns False, leaving name and value unassigned, when
    ''' there is no equals sign or it comes first. Example: " -utr = 123 " gives "-UTR" and "123".
    ''' </summary>
    Friend Function ReadLaunchArgument(
        argument As String,
        ByRef name As String,
        ByRef value As String) As Boolean

        Dim split = argument.IndexOf("="c)
        If split < 1 Then Return False

        name = argument.Substring(0, split).Trim.ToUpperInvariant()
        value = argument.Substring(split + 1)
        Select Case name
            ' Password values are left untrimmed, so spaces around them are kept.
            Case "-GATEWAYAUTHENTICATIONVALUE", "-PASSWORD", "-VATPASSWORD"
            Case Else
                value = value.Trim()
        End Select
        Return True
    End Function

    Friend Sub UpgradeSettings()
        ' Preview builds skip the whole profile review.
        If ReleaseConfiguration.IsPreview Then Return
        ' The fingerprint is passed as a function, so it is computed only when PrepareUserProfile
        ' needs a new identity.
        PrepareUserProfile(Function() New SimplifiedFingerprint().Value())
    End Sub

    ''' <summary>
    ''' Returns True when the config folder is not a version-named folder under a parent. Otherwise
    ''' it returns True only when PreviousFile finds a file.
    ''' </summary>
    Private Function HasEarlierProfile(configFile As String) As Boolean
        Dim current = New DirectoryInfo(Path.GetDirectoryName(configFile))
        Dim currentVersion As Version = Nothing
        If current.Parent Is Nothing OrElse
            Not Version.TryParse(current.Name, currentVersion) Then
            Return True
        End If
        Return PreviousFile(configFile) IsNot Nothing
    End Function

    ''' <summary>
    ''' Scans sibling folders for the highest version strictly below the current one that holds a
    ''' file with the same name. Example: with folders 1.2, 1.5 and 2.0 and current 2.0, it returns
    ''' the 1.5 file if present, otherwise the 1.2 file, otherwise Nothing.
    ''' </summary>
    Private Function PreviousFile(configFile As String) As String
        Dim current = New DirectoryInfo(Path.GetDirectoryName(configFile))
        Dim currentVersion As Version = Nothing
        If current.Parent Is Nothing OrElse
            Not current.Parent.Exists OrElse
            Not Version.TryParse(current.Name, currentVersion) Then
            Return Nothing
        End If

        Dim previous As Version = Nothing
        Dim newestFile As String = Nothing
        For Each folder In current.Parent.EnumerateDirectories()
            Dim folderVersion As Version = Nothing
            If Not Version.TryParse(folder.Name, folderVersion) OrElse folderVersion >= currentVersion OrElse
                previous IsNot Nothing AndAlso folderVersion <= previous Then Continue For

            Dim candidate = Path.Combine(folder.FullName, Path.GetFileName(configFile))
            If File.Exists(candidate) Then
                previous = folderVersion
                newestFile = candidate
            End If
        Next
        Return newestFile
    End Function

    ''' <summary>
    ''' Maps setting name to its serialized value text from the userSettings section. A null or
    ''' missing file, or a missing section, yields an empty dictionary.
    ''' </summary>
    Private Function ReadSavedValues(fileName As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)(StringComparer.Ordinal)
        If fileName Is Nothing OrElse Not File.Exists(fileName) Then Return values

        ' DTDs are refused and no resolver fetches external resources.
        Dim settings As New XmlReaderSettings With {
            .DtdProcessing = DtdProcessing.Prohibit,
            .XmlResolver = Nothing
        }
        Using reader = XmlReader.Create(fileName, settings)
            Dim root = XDocument.Load(
                reader,
                LoadOptions.PreserveWhitespace
            ).Root.Element("userSettings")?.Element("Gateway_Solver.My.MySettings")
            If root Is Nothing Then Return values

            For Each setting In root.Elements("setting")
                Dim name = CStr(setting.Attribute("name"))
                ' A setting without a value element maps to Nothing. A repeated name in the same
                ' file makes Add throw.
                If Not String.IsNullOrEmpty(name) Then values.Add(name, CStr(setting.Element("value")))
            Next
        End Using
        Return values
    End Function

    ''' <summary>
    ''' Returns the filing settings to copy from the previous version's local file, but only when
    ''' the current profile agrees with that file.
    ''' </summary>
    Friend Function MissingFilingSettings(local As String, roaming As String) As Dictionary(Of String, String)
        Dim missing As New Dictionary(Of String, String)(StringComparer.Ordinal)
        Dim saved = ReadSavedValues(roaming)
        For Each item In ReadSavedValues(local)
            ' Local values override roaming ones with the same name.
            saved(item.Key) = item.Value
        Next

        Dim oldFile = PreviousFile(local)
        Dim old = ReadSavedValues(oldFile)
        ' With no earlier file, or nothing in it, nothing is restored.
        If old.Count = 0 Then Return missing

        Dim contractorSettings() As String = {
            "CompanyName", "UTR", "AORef", "HMRCTaxOfficeNumber",
            "HMRCTaxOfficeReference", "GATEWAYSenderID", "VATReg",
            "GATEWAYSenderID_VAT", "TestMode"}
        For Each key In contractorSettings
            Dim current As String = Nothing
            If saved.TryGetValue(key, current) Then
                Dim previous As String = Nothing
                old.TryGetValue(key, previous)
                ' Any contractor setting present now whose text differs from the old file (null
                ' counts as empty) stops the restore completely.
                If Not String.Equals(If(current, ""), If(previous, ""), StringComparison.Ordinal) Then Return missing
            End If
        Next

        For Each suffix In New String() {"", "_VAT"}
            Dim password As String = Nothing
            ' A non-empty password without its matching sender ID also stops the restore.
            If saved.TryGetValue("GATEWAYAuthenticationValue" & suffix, password) AndAlso
                Not String.IsNullOrEmpty(password) AndAlso
                Not saved.ContainsKey("GATEWAYSenderID" & suffix) Then Return missing
        Next

        For Each key In contractorSettings.Concat(New String() {
            "GATEWAYAuthenticationValue",
            "GATEWAYAuthenticationValue_VAT",
            "MaxPollTimes",
            "PollIntervalSeconds",
            "DefaultVerificationSetting",
            "ShowAllVerificationFields",
            "StripQuotes",
            "StripFirstLine",
            "AutoBusinessType",
            "EasyBuild_TradingNameHack",
            "EasyBuild_SwapNames"})
            Dim previous As String = Nothing
            ' Only keys absent from the current profile but present in the old file are returned.
            ' A null old value becomes an empty string.
            If Not saved.ContainsKey(key) AndAlso old.TryGetValue(key, previous) Then
                missing.Add(key, If(previous, ""))
            End If
        Next
        Return missing
    End Function

    Private Sub RestoreMissingFilingSettings(local As String, roaming As String)
        Dim settings = My.Settings
        For Each item In MissingFilingSettings(local, roaming)
            Select Case item.Key
                Case "GATEWAYAuthenticationValue",
                    "GATEWAYAuthenticationValue_VAT"
                    ' Passwords go through the provider, so an old encrypted value is decrypted,
                    ' or recorded as unreadable, before it is assigned as clear text.
                    Dim provider = DirectCast(settings.Properties(item.Key).Provider, GatewaySettingsProvider)
                    settings(item.Key) = provider.ReadSavedPassword(item.Key, item.Value)
                Case Else
                    ' Setting SerializedValue on a temporary value and reading PropertyValue
                    ' converts the old text to the setting's declared type.
                    Dim value As New SettingsPropertyValue(settings.Properties(item.Key)) With {
                        .SerializedValue = item.Value
                    }
                    settings(item.Key) = value.PropertyValue
            End Select
        Next
    End Sub

    ''' <summary>
    ''' For each licence identity setting missing from the current file, the previous version's
    ''' value is taken if one exists. Fingerprints already present are assigned again from the
    ''' file's text. UseLegacyHardwareFingerprint is left as loaded.
    ''' </summary>
    Private Sub RestoreMissingLicenceSettings(configFile As String)
        Dim settings As New XmlReaderSettings With {
            .DtdProcessing = DtdProcessing.Prohibit,
            .XmlResolver = Nothing
        }
        Dim document As XDocument
        Dim root As XElement
        Using reader = XmlReader.Create(configFile, settings)
            document = XDocument.Load(
                reader,
                LoadOptions.PreserveWhitespace
            )
            root = document.Root.Element("userSettings")?.Element("Gateway_Solver.My.MySettings")
            For Each name In New String() {
                "HardwareFingerprint",
                "HardwareFingerPrintVersion2",
                "UseLegacyHardwareFingerprint"}
                Dim setting = If(
                    root Is Nothing, Nothing,
                    root.Elements("setting").FirstOrDefault(
                        Function(item) CStr(item.Attribute("name")) = name))
                If setting Is Nothing Then
                    Dim previousValue = My.Settings.GetPreviousVersion(name)
                    If previousValue IsNot Nothing Then My.Settings(name) = previousValue
                ElseIf name <> "UseLegacyHardwareFingerprint" Then
                    My.Settings(name) = CStr(setting.Element("value"))
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The version stamps LastSettingsUpgrade and LastPartialProfileReview decide whether review
    ''' runs. With an existing user config file, missing licence and filing settings are restored
    ''' from earlier profiles. Without one, Upgrade copies the previous version's settings. Save is
    ''' called only when something was changed.
    ''' </summary>
    Friend Sub PrepareUserProfile(readNewFingerprint As Func(Of String))
        Dim settings = My.Settings
        Dim version = My.Application.Info.Version.ToString()
        Dim upgradeRequired = Not String.Equals(
            settings.LastSettingsUpgrade,
            version,
            StringComparison.Ordinal)
        Dim profileReviewRequired = Not String.Equals(
            settings.LastPartialProfileReview,
            version,
            StringComparison.Ordinal)

        If upgradeRequired OrElse profileReviewRequired Then
            Dim configFile = ConfigurationManager.OpenExeConfiguration(
                ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath
            Dim roamingFile = ConfigurationManager.OpenExeConfiguration(
                ConfigurationUserLevel.PerUserRoaming).FilePath
            Dim savedProfileAvailable = HasEarlierProfile(configFile) OrElse
                HasEarlierProfile(roamingFile)
            If File.Exists(configFile) Then
                If savedProfileAvailable Then RestoreMissingLicenceSettings(configFile)
                ' Filing settings are restored only when the partial-profile stamp is out of date,
                ' even if the upgrade stamp already matches.
                If savedProfileAvailable AndAlso profileReviewRequired Then RestoreMissingFilingSettings(configFile, roamingFile)
            ElseIf upgradeRequired Then
                settings.Upgrade()
                ' The flag is set only when neither an earlier profile nor a roaming file exists.
                settings.AwaitingInitialLicenceIdentity = Not savedProfileAvailable AndAlso
                    Not File.Exists(roamingFile)
            End If
            settings.LastPartialProfileReview = version
            settings.LastSettingsUpgrade = version
            settings.isNewInstall = False
            ' Forces the final Save so the new stamps persist and review does not repeat on the
            ' next start.
            upgradeRequired = True
        End If

        If settings.AwaitingInitialLicenceIdentity Then
            ' The fingerprint reader is invoked only when no identity is stored and legacy mode is
            ' off.
            If String.IsNullOrEmpty(settings.HardwareFingerprint) AndAlso
                String.IsNullOrEmpty(settings.HardwareFingerPrintVersion2) AndAlso
                Not settings.UseLegacyHardwareFingerprint Then
                Dim identity = readNewFingerprint.Invoke()
                ' A blank reading is discarded. The flag then stays set, so the next start tries
                ' again.
                If Not String.IsNullOrWhiteSpace(identity) Then
                    settings.HardwareFingerPrintVersion2 = identity
                End If
            End If
            If Not String.IsNullOrEmpty(settings.HardwareFingerprint) OrElse
                Not String.IsNullOrEmpty(settings.HardwareFingerPrintVersion2) OrElse
                settings.UseLegacyHardwareFingerprint Then
                settings.AwaitingInitialLicenceIdentity = False
                upgradeRequired = True
            End If
        End If

        If upgradeRequired Then settings.Save()
    End Sub

    ''' <summary>
    ''' Always returns the version 2 identity, whatever the legacy flag says, unlike
    ''' LicenceWorkstation.
    ''' </summary>
    Friend Function StartupLicenceWorkstation() As String
        Return My.Settings.HardwareFingerPrintVersion2
    End Function

    Friend Function LicenceWorkstation() As String
        If Not My.Settings.UseLegacyHardwareFingerprint Then
            Return My.Settings.HardwareFingerPrintVersion2
        End If

        Return My.Settings.HardwareFingerprint
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no identity, so callers can skip the lookup rather than have
    ''' LicenceAddress throw.
    ''' </summary>
    Friend Function StartupLicenceAddress() As String
        Dim identity = StartupLicenceWorkstation()
        If Not String.IsNullOrWhiteSpace(identity) Then
            Return LicenceAddress(identity)
        End If

        Return Nothing
    End Function

    Friend Function AccountLicenceAddress() As String
        Return AccountLookupAddress(LicenceWorkstation())
    End Function

    ''' <summary>
    ''' Trims before building the address. A blank value gives Nothing.
    ''' </summary>
    Friend Function AccountLookupAddress(value As String) As String
        If Not String.IsNullOrWhiteSpace(value) Then
            Return LicenceAddress(value.Trim())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Throws on a blank identity. The identity is URI-escaped as the query value.
    ''' </summary>
    Friend Function LicenceAddress(fingerprint As String) As String
        If String.IsNullOrWhiteSpace(fingerprint) Then
            Throw New ArgumentException("The workstation licence identity is unavailable.")
        End If

        Return "https://licensing.example/db/retrieveGatewaySolver_Authority.php?" &
            "HardwareFingerPrint=" & Uri.EscapeDataString(fingerprint)
    End Function

    Friend Function HasCisSettings() As Boolean
        With My.Settings
            ' The password is checked with IsNullOrEmpty rather than IsNullOrWhiteSpace, so a
            ' password made only of spaces still counts.
            Return Not String.IsNullOrWhiteSpace(.UTR) AndAlso
                Not String.IsNullOrWhiteSpace(.AORef) AndAlso
                Not String.IsNullOrWhiteSpace(.GATEWAYSenderID) AndAlso
                Not String.IsNullOrEmpty(.GATEWAYAuthenticationValue) AndAlso
                Not String.IsNullOrWhiteSpace(.HMRCTaxOfficeNumber) AndAlso
                Not String.IsNullOrWhiteSpace(.HMRCTaxOfficeReference)
        End With
    End Function

    Friend Function FilingDiagnostic() As String
        Dim licence = LegacyLicenceDiagnostic(My.Settings.HardwareFingerPrintVersion2)
        Dim serviceName = If(My.Settings.TestMode,
            "HMRC External Test Service",
            "HMRC live service")
        ' Reports only presence as Yes, No or Incomplete, never the setting values themselves. The
        ' licence line is appended only when LegacyLicenceDiagnostic returns text.
        Return "Service: CIS XML" & Environment.NewLine &
            "Environment: " & serviceName & Environment.NewLine &
            "Gateway user ID entered: " & YesNo(
                Not String.IsNullOrWhiteSpace(My.Settings.GATEWAYSenderID)) & Environment.NewLine &
            "Password available to this Windows user: " & YesNo(
                Not String.IsNullOrEmpty(My.Settings.GATEWAYAuthenticationValue)) & Environment.NewLine &
            "Contractor references entered: " & YesNo(
                Not (String.IsNullOrWhiteSpace(My.Settings.UTR) OrElse
                    String.IsNullOrWhiteSpace(My.Settings.AORef) OrElse
                    String.IsNullOrWhiteSpace(My.Settings.HMRCTaxOfficeNumber) OrElse
                    String.IsNullOrWhiteSpace(My.Settings.HMRCTaxOfficeReference)), "Incomplete") & Environment.NewLine &
            "Version: " & My.Application.Info.Version.ToString() &
            If(licence = "", "", Environment.NewLine & licence)
    End Function

    Private Function YesNo(condition As Boolean) As String
        Return If(condition, "Yes", "No")
    End Function

    ''' <summary>
    ''' Lets the contractor-references line show "Incomplete" instead of "No".
    ''' </summary>
    Private Function YesNo(condition As Boolean, second As String) As String
        Return If(condition, "Yes", second)
    End Function

    ''' <summary>
    ''' Compares case-insensitively against one fixed code. Any other value, including Nothing,
    ''' returns an empty string.
    ''' </summary>
    Friend Function LegacyLicenceDiagnostic(savedVersion2 As String) As String
        If String.Equals(savedVersion2, "E3B0C442", StringComparison.OrdinalIgnoreCase) Then
            Return "The saved version 2 machine code matches the legacy empty hardware reading. Keep the existing registration and ask Contoso support to check it."
        End If
        Return ""
    End Function

End Module
