''' <summary>
''' Turns NOTIFY launch arguments into validated setting changes. The argument grammar is read
''' by LocalProfile.ReadLaunchArgument. Every supplier -- the shortcut maker, a launcher script,
''' Task Scheduler or a command line -- uses the same mechanism.
''' </summary>
Friend NotInheritable Class LaunchOptions

    ''' <summary>
    ''' The private constructor stops instances from being created, so every member is used through
    ''' the class as shared state for the running process.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Holds the user-facing labels (not the setting keys) of every setting a launch has applied
    ''' this session, each label once, in first-applied order; Summary and WasSupplied read it.
    ''' </summary>
    Private Shared ReadOnly supplied As New List(Of String)

    ''' <summary>
    ''' Settings that identify who the contractor is with HMRC. A shortcut or launcher that
    ''' sets any of them is treated as a declaration that it knows this contractor, which is
    ''' assumed to be right and displaces previously stored values -- unlike writes saved from
    ''' the settings form. Because each value is written unconditionally, every supplier must send
    ''' the complete set, otherwise a partial sender overwrites the values that complete it. The
    ''' designed way to change the supplied set from one saved variable to another is to send
    ''' the whole new set in the next launch.
    ''' 
    ''' Cross-checking one distinctive field of a pair, such as the GovTalk Gateway user ID or
    ''' the tax office number, against the partner already stored would catch lone partial
    ''' senders with no reaction needed, except for one case: replacing values previously
    ''' supplied with a complete set but delivered as partial senders in the current launch.
    ''' That case would need per-field sequencing across launches and launch identification
    ''' passed from the supplying system, both of which are out of scope here. Partial
    ''' identity-setting senders are instead flagged to the user -- see PartialCisFilingWarning.
    ''' </summary>
    Private Shared ReadOnly filingIdentity As String() = _
        {"CompanyName", "UTR", "AORef", "HMRCTaxOfficeNumber", "HMRCTaxOfficeReference", "GATEWAYSenderID"}

    ''' <summary>
    ''' Starts empty and is replaced only by ApplyPrepared, and only when a launch touched at least
    ''' one identity setting.
    ''' </summary>
    Private Shared partialFilingWarning As String = String.Empty
    ''' <summary>
    ''' Names the identity settings missing from the last shortcut that supplied any of them,
    ''' or the empty string when that shortcut supplied the complete set. Computed when each
    ''' shortcut is applied and holds while the session remains open.
    ''' </summary>
    Friend Shared ReadOnly Property PartialCisFilingWarning() As String
        Get
            Return partialFilingWarning
        End Get
    End Property

    ''' <summary>
    ''' Notice describing every change so far this session that came from a shortcut or
    ''' launcher, or the empty string where there have been none.
    ''' </summary>
    Friend Shared Function Summary() As String
        ' An empty list means no launch has applied anything yet, so callers get no notice text at
        ' all.
        If supplied.Count = 0 Then
            Return String.Empty
        End If
        Return "Supplied during this session by a shortcut or launcher: " _
            & String.Join(", ", supplied) _
            & ". Changes in Options apply now. Reopening the same shortcut reapplies its settings."
    End Function

    ''' <summary>
    ''' Turns each recognised argument into a setting name and a validated value, failing with
    ''' an ArgumentException naming the offending option on any invalid value. Anything else is
    ''' skipped. Does not save or change the live configuration.
    ''' </summary>
    Friend Shared Function Prepare(ByVal arguments As IEnumerable(Of String)) _
        As Dictionary(Of String, Object)
        ' Ordinal keys match the exact setting names used with My.Settings; assigning the same key
        ' twice keeps only the last value.
        Dim changes As New Dictionary(Of String, Object)(StringComparer.Ordinal)

        For Each argument As String In arguments
            Dim name As String = Nothing
            Dim rawValue As String = Nothing

            ' Arguments the reader does not accept are ignored rather than reported, so stray
            ' command-line text never stops startup.
            If Not LocalProfile.ReadLaunchArgument(argument, name, rawValue) Then
                Continue For
            End If

            Dim setting As String
            ' Several aliases map to one setting, so "-NAME" followed by "-COMPANY" in one launch
            ' leaves only the second value for CompanyName.
            Select Case name
                Case "-COMPANYNAME", "-NAME", "-COMPANY"
                    setting = "CompanyName"
                Case "-DEBUGMODE", "-DEBUG"
                    setting = "DebugMode"
                Case "-TESTMODE", "-TEST"
                    setting = "TestMode"
                Case "-AOREF", "-PAYEREF"
                    setting = "AORef"
                Case "-MAXPOLLTIMES"
                    setting = "MaxPollTimes"
                Case "-POLLINTERVALSECONDS"
                    setting = "PollIntervalSeconds"
                Case "-GATEWAYSENDERID", "-SENDERID"
                    setting = "GATEWAYSenderID"
                Case "-GATEWAYAUTHENTICATIONVALUE", "-PASSWORD"
                    setting = "GATEWAYAuthenticationValue"
                Case "-VATSENDERID"
                    setting = "GATEWAYSenderID_VAT"
                Case "-VATPASSWORD"
                    setting = "GATEWAYAuthenticationValue_VAT"
                Case "-VATREG", "-VRN", "-VAT"
                    setting = "VATReg"
                Case "-HMRCTAXOFFICENUMBER", "-TAXOFFICENUMBER"
                    setting = "HMRCTaxOfficeNumber"
                Case "-HMRCTAXOFFICEREFERENCE", "-TAXOFFICEREFERENCE"
                    setting = "HMRCTaxOfficeReference"
                Case "-UTR"
                    setting = "UTR"
                Case "-DISABLEAUTOUPDATE"
                    setting = "DisableAutomaticUpdates"
                Case "-TXT", "-T"
                    setting = "TXTLogFilepath"
                Case "-XML", "-X"
                    setting = "XMLLogFilepath"
                ' Unrecognised option names are skipped, matching the skip for unreadable
                ' arguments.
                Case Else
                    Continue For
            End Select

            ' Settings with no case below (company name, AORef, VAT registration, log paths) pass
            ' through as the raw string with no checks.
            Dim value As Object = rawValue

            Select Case setting
                Case "MaxPollTimes", "PollIntervalSeconds"
                    Dim number As Integer
                    ' Both poll settings must parse as whole numbers from 1 to 998: "30" becomes
                    ' 30, while "0", "999" and "abc" all raise the error naming the option.
                    If Not Integer.TryParse(rawValue, number) OrElse number < 1 OrElse number > 998 Then
                        Throw Invalid(name)
                    End If
                    value = number
                Case "DebugMode", "TestMode", "DisableAutomaticUpdates"
                    Try
                        ' CBool turns the text into a Boolean; text it cannot convert raises one
                        ' of the two caught exceptions, and both are reported the same way.
                        value = CBool(rawValue)
                    Catch ex As InvalidCastException
                        Throw Invalid(name)
                    Catch ex As FormatException
                        Throw Invalid(name)
                    End Try
                Case "GATEWAYSenderID", "GATEWAYAuthenticationValue", "GATEWAYSenderID_VAT", _
                        "GATEWAYAuthenticationValue_VAT"
                    ' Only a minimum length is checked: "abc" fails, and any value of four or more
                    ' characters is accepted as it stands.
                    If rawValue.Length < 4 Then
                        Throw Invalid(name)
                    End If
                Case "UTR"
                    ' A UTR shorter than seven characters is rejected; its content is not
                    ' otherwise checked.
                    If rawValue.Length < 7 Then
                        Throw Invalid(name)
                    End If
                Case "HMRCTaxOfficeNumber", "HMRCTaxOfficeReference"
                    ' Both tax office fields need at least three characters.
                    If rawValue.Length < 3 Then
                        Throw Invalid(name)
                    End If
            End Select

            ' Only reached when the value passed its check, so the dictionary never holds an
            ' invalid entry; the first bad option ends the loop with nothing returned.
            changes(setting) = value
        Next

        Return changes
    End Function

    ''' <summary>The error reported for an invalid launch option value.</summary>
    Private Shared Function Invalid(ByVal name As String) As ArgumentException
        ' Uses the option name as the user typed its prefix (for example "-SENDERID"), not the
        ' setting key, so the message points at the shortcut text to correct.
        Return New ArgumentException("The value for " & name & " in the launch options is invalid. " _
                                     & "Correct the shortcut or launcher and reopen Gateway Solver.")
    End Function

    ''' <summary>
    ''' The notice wording that names each setting for the user; throws for a name Prepare
    ''' never returns.
    ''' </summary>
    Friend Shared Function SettingLabel(ByVal key As String) As String
        ' Every key Prepare can produce needs a case here; otherwise Names, WasSupplied and
        ' ApplyPrepared throw for it.
        Select Case key
            Case "CompanyName" : Return "company name"
            Case "AORef" : Return "Accounts Office reference"
            Case "UTR" : Return "contractor UTR"
            Case "GATEWAYSenderID" : Return "Gateway user ID"
            Case "GATEWAYAuthenticationValue" : Return "Gateway password"
            Case "GATEWAYSenderID_VAT" : Return "legacy VAT user ID"
            Case "GATEWAYAuthenticationValue_VAT" : Return "legacy VAT password"
            Case "VATReg" : Return "VAT registration number"
            Case "HMRCTaxOfficeNumber" : Return "tax office number"
            Case "HMRCTaxOfficeReference" : Return "tax office reference"
            Case "TestMode" : Return "test/live mode"
            Case "DebugMode" : Return "debug mode"
            Case "MaxPollTimes" : Return "maximum polling attempts"
            Case "PollIntervalSeconds" : Return "poll interval"
            Case "DisableAutomaticUpdates" : Return "automatic update preference"
            Case "TXTLogFilepath" : Return "text log path"
            Case "XMLLogFilepath" : Return "XML log path"
            Case Else : Throw New ArgumentException("Unknown launch setting.")
        End Select
    End Function

    ''' <summary>
    ''' True when the setting came from a shortcut or launcher this session. Relies on
    ''' SettingLabel throwing for unknown names, so the mapping must cover every key Prepare
    ''' can return.
    ''' </summary>
    Friend Shared Function WasSupplied(ByVal key As String) As Boolean
        ' Converts the key to its label first because the list stores labels.
        Return supplied.Contains(SettingLabel(key))
    End Function

    ''' <summary>Comma-separated setting naming for notices.</summary>
    Friend Shared Function Names(ByVal changes As Dictionary(Of String, Object)) As String
        ' Keys come out in dictionary insertion order, so labels appear in the order the options
        ' were first read.
        Return String.Join(", ", changes.Keys.Select(Function(key) SettingLabel(key)))
    End Function

    ''' <summary>Validates the launch arguments, then applies and saves them.</summary>
    Friend Shared Sub Apply(ByVal arguments As IEnumerable(Of String))
        ' Prepare finishes validating every argument before any write starts, so one invalid
        ' option leaves the settings untouched.
        ApplyPrepared(Prepare(arguments))
    End Sub

    ''' <summary>
    ''' Applies and saves the prepared changes. A partial write can never be left behind --
    ''' if applying or saving fails, every original value is restored before the failure is
    ''' reported.
    ''' </summary>
    Friend Shared Sub ApplyPrepared(ByVal changes As Dictionary(Of String, Object))
        ' With nothing to apply, neither the save nor the warning and supplied-list updates run.
        If changes.Count = 0 Then
            Return
        End If

        ' Records each setting's value just before it is overwritten, so the rollback restores
        ' only settings this call actually reached.
        Dim original As New Dictionary(Of String, Object)
        Try
            For Each change As KeyValuePair(Of String, Object) In changes
                original.Add(change.Key, My.Settings(change.Key))
                My.Settings(change.Key) = change.Value
            Next
            ' A single save covers the whole batch after every value has been assigned.
            My.Settings.Save()
        Catch
            ' Puts back the captured values in the live configuration; the rollback itself does
            ' not call Save.
            For Each saved As KeyValuePair(Of String, Object) In original
                My.Settings(saved.Key) = saved.Value
            Next
            ' Rethrows the original exception, so the caller sees the actual failure, and the
            ' warning and supplied list stay as they were.
            Throw
        End Try

        ' Lists identity keys this launch did not set; for a launch with only UTR and AORef it
        ' holds the other four.
        Dim substituted As String() = filingIdentity.Where(Function(key) Not changes.ContainsKey(key)).ToArray()
        ' A length of six means the launch touched no identity setting, and the previous warning
        ' is kept unchanged.
        If substituted.Length < filingIdentity.Length Then
            ' A complete set of six clears the warning; in the UTR and AORef example the message
            ' names company name, tax office number, tax office reference and Gateway user ID.
            partialFilingWarning = If(substituted.Length = 0, String.Empty, _
                "Partial shortcut. The last shortcut that set CIS identity supplied only some " _
                & "fields. Check these retained settings against this contractor: " _
                & String.Join(", ", substituted.Select(AddressOf SettingLabel)) & ".")
        End If

        ' Adds labels only after a successful save, so settings that were rolled back are never
        ' listed as supplied.
        For Each key As String In changes.Keys
            Dim label As String = SettingLabel(key)
            If Not supplied.Contains(label) Then
                supplied.Add(label)
            End If
        Next
    End Sub

End Class
