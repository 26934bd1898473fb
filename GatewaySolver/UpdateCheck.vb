Module UpdateCheck

    ''' <summary>
    ''' Checks online if there is a new version available for use.
    ''' Informs the user.
    ''' </summary>
    Public Function CheckForUpdates() As Boolean

        ' update notifications can be disabled by the user
        If My.Settings.DisableAutomaticUpdates Then Return False


        ' Offline use ends here with False before any request is made, as does the setting above.
        If Globals.IsOnline = False Then Return False

        Try
            ' compare current version number to that available online
            Dim current_version_values As String() = Globals.OpenURL("https://download.torlatec.com/update_check/GatewaySolver.cfg").Split({";"c}, 2)
            Dim new_version_number As System.Version = Nothing

            ' The split yields at most two pieces: a version, then a description. An unparseable
            ' version gives False without prompting the user.
            If System.Version.TryParse(current_version_values(0).Trim, new_version_number) = False Then
                Return False
            End If

            ' Version compares component by component, so 3.2 is newer than 3.1.9. An equal or
            ' older number stops here.
            If new_version_number <= My.Application.Info.Version Then Return False
            Dim new_version_description As String = ""
            ' Commas in the description become line breaks, so "a,b" shows as two lines in the
            ' dialog.
            If current_version_values.Length > 1 Then new_version_description = current_version_values(1).Trim.Replace(",", Environment.NewLine)

            Dim new_version_info As String = "Gateway Solver " & new_version_number.ToString & " is available." & Environment.NewLine & new_version_description & Environment.NewLine &
                                             "Open the TorlaTec download?"

            If QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.YesNo, "Gateway Solver update", new_version_info, QuabeLio.ESS_Generic.DialogImage.Question, "", "") = DialogResult.Yes Then
                ' Starting a process with an address opens it in the default handler, normally the
                ' browser.
                DesktopLinks.Open(Nothing, "https://download.torlatec.com/SetupGatewaySolver.exe")
            End If
            ' True means a newer version was offered, whatever the user answered.
            Return True
        Catch
            ' Any failure, such as a network error, is logged and gives False.
            Globals.LogThis("The update service could not be checked.")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Connects to an online server to determine license related data.
    '''  <param name="Silent">Suppress messages if you like</param>
    ''' </summary>
    Public Function OnlineAccountCheck(Optional ByVal Silent As Boolean = False) As Boolean
        ' A preview build needs no account verification.
        If ReleaseConfiguration.IsPreview Then Return False
        Try
            Globals.LogThis("OnlineAccountCheck IN")
            Dim reportAddress As String = LocalProfile.StartupLicenceAddress()
            ' No address means False with no message, even when Silent is False.
            If reportAddress Is Nothing Then Return False
            Dim reply As String = Globals.OpenURL(reportAddress)

            ' Only the exact trimmed values "" and "none" are special. Any other reply is parsed
            ' as licence data.
            Select Case reply.Trim
                Case ""
                    If Not Silent Then QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.OK, "No response from server", "No result has been returned from the activation server. Please try again later.", QuabeLio.ESS_Generic.DialogImage.Information, "", "")
                    Return False
                Case "none"
                    If Not Silent Then QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.OK, "No licensed subscription found for this company and computer", "No companies are activated to file online with this Gateway Solver license. If you believe this message is in error, please contact us at: sales@torlatecstudios.com", QuabeLio.ESS_Generic.DialogImage.Information, "", "")
                    Return False
                Case Else
                    ' Entries are separated by ";", and each is a comma list of Name=value pairs
                    ' read by ReadSeperatedAttribute.
                    For i As Integer = 0 To reply.Split(";").GetUpperBound(0)
                        ' Every entry overwrites the four globals. They end up holding either the
                        ' first entry with a future date or the last entry.
                        Globals.gExpiryDate_CIS = CDateMySQL(ReadSeperatedAttribute(reply.Split(";")(i).ToString.Trim, "ExpiryDate_CIS"))
                        Globals.gExpiryDate_VAT = CDateMySQL(ReadSeperatedAttribute(reply.Split(";")(i).ToString.Trim, "ExpiryDate_VAT"))
                        Globals.gExpiryDate_CT = CDateMySQL(ReadSeperatedAttribute(reply.Split(";")(i).ToString.Trim, "ExpiryDate_CT"))
                        Globals.gExpiryDate_P35 = CDateMySQL(ReadSeperatedAttribute(reply.Split(";")(i).ToString.Trim, "ExpiryDate_P35"))

                        ' One unexpired date in an entry is enough. If no entry has one, the loop
                        ' ends and the function falls off its end, returning False.
                        If Now < Globals.gExpiryDate_CIS Then Return True
                        If Now < Globals.gExpiryDate_VAT Then Return True
                        If Now < Globals.gExpiryDate_CT Then Return True
                        If Now < Globals.gExpiryDate_P35 Then Return True

                    Next
            End Select
        Catch ex As Exception
            ' Only the exception type name is logged.
            Globals.LogThis("Licence account check failed (" & ex.GetType.Name & ").")
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.OK, "Error contacting online service", _
                "There was an error contacting the online message validation service. " _
                & "Please try again later. If the error persists," _
                & " please contact support@torlatecstudios.com", QuabeLio.ESS_Generic.DialogImage.Information, "", "")

            Return False
        End Try
    End Function
    ''' <summary>
    '''Turns the MySQL date format returned by the online account check subroutine, into VB.net date value
    ''' </summary>
    Function CDateMySQL(ByVal MySQLdatestring As String) As DateTime
        ' Starts as DateTime.MinValue, but both branches overwrite it.
        CDateMySQL = Nothing

        'Cope with no date / no expiry date as "" or mysql date value = "0000-00-00"
        If MySQLdatestring = "0000-00-00" Or MySQLdatestring = "" Then
            ' A fixed past date makes every Now < check in OnlineAccountCheck false, so a missing
            ' date counts as expired.
            CDateMySQL = CDate("1900/01/01")
        Else
            ' Characters 1–4, 6–7 and 9–10 are read as year, month and day of year-month-day text.
            ' Short or non-numeric text throws, and OnlineAccountCheck catches that.
            CDateMySQL = New DateTime(Left(MySQLdatestring, 4), Mid(MySQLdatestring, 6, 2), Mid(MySQLdatestring, 9, 2))
        End If

    End Function

    ''' <summary>
    ''' Authorisation check for online filing. Currently always allows the submission.
    ''' </summary>
    ''' <param name="PermissionForWhat">Submit, delete, list, or receive.</param>
    ''' <param name="Silent">Suppress messages if you like.</param>
    ''' <returns>True if the submission is allowed.</returns>
    Public Function OnlineAuthorisationCheck(Optional ByVal PermissionForWhat As Globals.MessageType = Globals.MessageType.Verify, Optional ByVal Silent As Boolean = False) As Boolean
        Try
            ' PermissionForWhat and Silent do not affect the result.
            Return True

        Catch ex As Exception
            Globals.ReportException(ex)

            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.OK, "Error contacting online service", _
                "There was an error checking for your authorisation with the online message validation service. " _
                & "Please try again later. If the error persists, please contact support@torlatecstudios.com" & ControlChars.CrLf & ControlChars.CrLf & "The error is: " & ex.ToString, _
                QuabeLio.ESS_Generic.DialogImage.Information, "", "")
            Return False

        End Try
    End Function

    ''' <summary>
    ''' For example, Fields "A=1,B=2" with Field "B" returns "2". Matching is by prefix, so Field
    ''' "A" would also match an earlier "AB=3".
    ''' </summary>
    Public Function ReadSeperatedAttribute(ByVal Fields As String, ByVal Field As String, Optional ByVal Delimiter As String = ",") As String
        ' reads a single attribute from an attribute list
        ' returns a text value to the Field specified

        'uses the Microsoft.VisualBasic.FileIO.TextFieldParser object
        'which also ignore delimiters enclosed in quotes

        Dim ObjectString As New IO.StringReader(Fields)
        Dim currentField As Int32 = 0
        Dim FieldName As String
        Dim xRow As String()

        ' TextFieldParser trims whitespace around fields by default, so " B=2" still matches.
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ObjectString)

            MyReader.SetDelimiters(Delimiter)

            While Not MyReader.EndOfData

                xRow = MyReader.ReadFields()

                For currentField = 0 To xRow.GetUpperBound(0)

                    With xRow(currentField)

                        If .StartsWith(Field) Then
                            ' Returns the text between the first and second "=", so "x=y=z" gives
                            ' "y".
                            FieldName = .Split("=")(1)
                            Return FieldName
                        End If

                    End With

                Next

            End While

        End Using


        ' Also returned for empty Fields. CDateMySQL turns "" into its fixed past date.
        Return ""

    End Function


End Module
