Imports System.Net.Http
Imports System.Text
Imports System.Web.Script.Serialization
Imports System.Globalization

Namespace RTIReturnWCF
    ''' <summary>
    ''' Adapts the asynchronous RTIReturnClient_AzureFunction to the synchronous RTIReturn
    ''' interface: each call blocks the calling thread until the async call finishes, and any
    ''' failure is turned into a fixed error string rather than thrown.
    ''' </summary>
    Public Class RTIReturnClient
        Implements RTIReturn, IDisposable

        ''' <summary>
        ''' Created once in the constructor and owned by this instance, so it is released only
        ''' through Dispose; every call on one instance goes through it.
        ''' </summary>
        Private ReadOnly _azureFunctionClient As RTIReturnClient_AzureFunction

        Public Sub New()
            Me.New("https://gateway.service.example")
        End Sub

        Public Sub New(baseUrl As String)
            ' Both constructors end here, so the parameterless form differs only in the base
            ' address it supplies.
            _azureFunctionClient = New RTIReturnClient_AzureFunction(baseUrl, "")
        End Sub

        Public Function PostNewRTIReturn(
        TestMode As Boolean,
        CompanyName As String,
        LicensedCompanyPasscode As String,
        HMRCMessageType As String,
        PayloadFileType As String,
        PayloadContent As String,
        UploadedByEmail As String,
        IsAgentSubmission As Boolean,
        NewTaxOfficeNumber As String,
        NewTaxOfficeReference As String,
        NewSenderID As String,
        NewSenderPassword As String
    ) As String Implements RTIReturn.PostNewRTIReturn
            Try
                ' GetAwaiter().GetResult() waits for the async call and, on failure, rethrows the
                ' original exception rather than an AggregateException, so the Catch below sees
                ' the real error.
                Return _azureFunctionClient.PostNewRTIReturnAsync(
                    TestMode, CompanyName, LicensedCompanyPasscode,
                    HMRCMessageType, PayloadFileType, PayloadContent,
                    UploadedByEmail, IsAgentSubmission,
                    NewTaxOfficeNumber, NewTaxOfficeReference,
                    NewSenderID, NewSenderPassword).GetAwaiter().GetResult()
            Catch ex As Exception
                ' Every exception, whether from the network or from the arguments, ends here, so
                ' callers must check for the leading "ERROR:" text instead of catching exceptions.
                Return "ERROR: The retired RTI service did not confirm the request."
            End Try
        End Function

        Public Function PostNewRTIReturnBatch(
        TestMode As Boolean,
        CompanyName As String,
        LicensedCompanyPasscode As String,
        HMRCMessageType As String,
        PayloadFileType As String,
        PayloadContent As String,
        UploadedByEmail As String,
        IsAgentSubmission As Boolean,
        NewTaxOfficeNumber As String,
        NewTaxOfficeReference As String,
        NewSenderID As String,
        NewSenderPassword As String,
        BatchRef As String
    ) As String Implements RTIReturn.PostNewRTIReturnBatch
            Try
                ' Same path as PostNewRTIReturn, with BatchRef passed as the extra final argument;
                ' failures return the same fixed error string.
                Return _azureFunctionClient.PostNewRTIReturnBatchAsync(
                    TestMode, CompanyName, LicensedCompanyPasscode,
                    HMRCMessageType, PayloadFileType, PayloadContent,
                    UploadedByEmail, IsAgentSubmission,
                    NewTaxOfficeNumber, NewTaxOfficeReference,
                    NewSenderID, NewSenderPassword, BatchRef).GetAwaiter().GetResult()
            Catch ex As Exception
                Return "ERROR: The retired RTI service did not confirm the request."
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing this client also disposes the inner client, so neither may be used
            ' afterwards.
            _azureFunctionClient.Dispose()
        End Sub
    End Class
End Namespace

Namespace GatewaySolverAPI
    ''' <summary>
    ''' Calls the licence service over HTTPS, with an async method for each operation and a blocking
    ''' wrapper for each. All requests share one HttpClient, and failures are logged and rethrown as
    ''' ApplicationException.
    ''' </summary>
    Public Class LicenseCheckClient_AzureFunction
        Implements IDisposable
        Private ReadOnly baseAddress As Uri
        Private ReadOnly client As HttpClient

        Public Sub New(baseUrl As String)
            Me.New(baseUrl, Nothing)
        End Sub

        ''' <summary>
        ''' Takes a custom handler when one is given; otherwise CreateHandler supplies one. The
        ''' HttpClient disposes whichever handler it receives.
        ''' </summary>
        Friend Sub New(baseUrl As String, handler As HttpMessageHandler)
            Dim absoluteAddress As Uri = Nothing
            ' Accepts only an absolute https address with no user info, query or fragment, because
            ' the endpoint paths and query strings are appended to it. An http address or one with
            ' a query throws ArgumentException.
            If Not Uri.TryCreate(baseUrl, UriKind.Absolute, absoluteAddress) _
                OrElse absoluteAddress.Scheme <> Uri.UriSchemeHttps _
                OrElse absoluteAddress.UserInfo <> "" _
                OrElse absoluteAddress.Query <> "" OrElse absoluteAddress.Fragment <> "" Then
                Throw New ArgumentException("Supply an absolute HTTPS licence service address without credentials, a query or a fragment.", NameOf(baseUrl))
            End If
            baseAddress = New Uri(absoluteAddress.AbsoluteUri.TrimEnd("/"c) & "/api/LicenseCheck/")
            ' A request that runs past 30 seconds is cancelled, and the exception is wrapped like
            ' any other failure.
            client = New HttpClient(If(handler, CreateHandler())) With {.Timeout = TimeSpan.FromSeconds(30)}
        End Sub

        Friend Shared Function CreateHandler() As HttpClientHandler
            ' Redirects are not followed, so a 3xx reply reaches EnsureSuccessStatusCode, which
            ' rejects it because only 2xx counts as success.
            Return New HttpClientHandler() With {.AllowAutoRedirect = False}
        End Function

        Private Shared Sub Required(value As String, name As String)
            ' Rejects Nothing, "" and whitespace-only values.
            If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException("A value is required.", name)
        End Sub

        Public Function RetrieveLicenseExpiry(LicensedCompanyPasscode As String, LicensedService As String) As Date?
            ' Blocks until the async call finishes; because the async method uses
            ' ConfigureAwait(False), it does not need the caller's synchronisation context to
            ' finish.
            Return RetrieveLicenseExpiryAsync(LicensedCompanyPasscode, LicensedService).GetAwaiter().GetResult()
        End Function

        Public Sub RequestGatewaySolverAccount(FilingModule As String, ContactName As String, ContactEmail As String, CompanyName As String, LicensedCompanyPasscode As String)
            RequestGatewaySolverAccountAsync(FilingModule, ContactName, ContactEmail, CompanyName, LicensedCompanyPasscode).GetAwaiter().GetResult()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            client.Dispose()
        End Sub

        Public Class LicenseExpiryResponse
            Public Property licenseExpiry As String
        End Class

        ''' <summary>
        ''' JavaScriptSerializer writes the public properties under these exact names, so renaming a
        ''' property changes the JSON key the service receives.
        ''' </summary>
        Public Class AccountRequestPayload
            Public Property FilingModule As String
            Public Property ContactName As String
            Public Property ContactEmail As String
            Public Property CompanyName As String
            Public Property LicensedCompanyPasscode As String
        End Class

        Public Async Function RequestGatewaySolverAccountAsync(
            FilingModule As String,
            ContactName As String,
            ContactEmail As String,
            CompanyName As String,
            LicensedCompanyPasscode As String
        ) As Task
            ' These checks run before the Try, so a missing value throws ArgumentException
            ' directly, with no failure log entry and no wrapping.
            Required(FilingModule, NameOf(FilingModule))
            Required(ContactName, NameOf(ContactName))
            Required(ContactEmail, NameOf(ContactEmail))
            Required(CompanyName, NameOf(CompanyName))
            Required(LicensedCompanyPasscode, NameOf(LicensedCompanyPasscode))

            Dim payload As New AccountRequestPayload() With {
                .FilingModule = FilingModule,
                .ContactName = ContactName,
                .ContactEmail = ContactEmail,
                .CompanyName = CompanyName,
                .LicensedCompanyPasscode = LicensedCompanyPasscode
            }

            Try
                Using content As New StringContent(
                    New JavaScriptSerializer().Serialize(payload),
                    Encoding.UTF8, "application/json")

                    ' The request is POSTed to baseAddress plus "RequestGatewaySolverAccount",
                    ' with the serialized payload as a UTF-8 JSON body.
                    Using response As HttpResponseMessage = Await client _
                        .PostAsync(New Uri(baseAddress, "RequestGatewaySolverAccount"), content) _
                        .ConfigureAwait(False)
                        response.EnsureSuccessStatusCode()
                    End Using
                End Using
                LoggingHelper.Record(LoggingHelper.ApiEvent.AccountRequestAccepted)
            Catch ex As Exception
                LoggingHelper.Record(LoggingHelper.ApiEvent.AccountRequestFailed)
                Throw New ApplicationException("The Northbeam licensing service could not confirm the account request.", ex)
            End Try
        End Function

        Public Async Function RetrieveLicenseExpiryAsync(
            LicensedCompanyPasscode As String,
            LicensedService As String
        ) As Task(Of Date?)
            Dim path As String

            Required(LicensedCompanyPasscode, NameOf(LicensedCompanyPasscode))
            Required(LicensedService, NameOf(LicensedService))
            ' Each value is escaped so that reserved characters cannot split the query: a passcode
            ' of "A&B 1" is sent as "A%26B%201".
            path = "GetLicenseExpiry?CompanyPasscode=" & Uri.EscapeDataString(LicensedCompanyPasscode) &
                   "&LicensedService=" & Uri.EscapeDataString(LicensedService)

            Try
                Using response As HttpResponseMessage = Await client _
                    .GetAsync(New Uri(baseAddress, path)) _
                    .ConfigureAwait(False)
                    response.EnsureSuccessStatusCode()
                    Dim reply As String = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                    ' A JSON object comes back as a dictionary; an array, a bare value or JSON
                    ' null gives Nothing here and is rejected as a format error.
                    Dim fields As IDictionary(Of String, Object) = TryCast(New JavaScriptSerializer().DeserializeObject(reply),
                                 IDictionary(Of String, Object))
                    If fields Is Nothing Then Throw New FormatException("Invalid licence expiry reply.")
                    ' The case-insensitive copy lets the lookup below match "licenseExpiry",
                    ' "LicenseExpiry" or any other casing.
                    Dim values As New Dictionary(Of String, Object)(fields, StringComparer.OrdinalIgnoreCase)

                    Dim raw As Object = Nothing
                    ' A reply with no such key is an error, but a key that is present with a null
                    ' value is allowed.
                    If Not values.TryGetValue("LicenseExpiry", raw) Then Throw New FormatException("Missing licence expiry field.")
                    Dim expiry As Date? = Nothing
                    ' A null value returns Nothing, meaning the reply carries no expiry date.
                    If raw IsNot Nothing Then
                        Dim parsed As Date
                        ' The value must be a string in exactly year-month-day form with hyphens.
                        ' A number or a value with a time part fails, because TryCast gives
                        ' Nothing or the exact match fails. The result is midnight with an
                        ' unspecified DateTimeKind.
                        If Not Date.TryParseExact(TryCast(raw, String), "yyyy-MM-dd",
                                                  CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
                            Throw New FormatException("Invalid licence expiry date.")
                        End If
                        expiry = parsed
                    End If
                    ' The success event is recorded only after the reply has been fully validated.
                    LoggingHelper.Record(LoggingHelper.ApiEvent.LicenceExpiryChecked)
                    Return expiry
                End Using
            Catch ex As Exception
                LoggingHelper.Record(LoggingHelper.ApiEvent.LicenceCheckFailed)
                ' Format errors thrown above are wrapped here too, so callers see only
                ' ApplicationException for every failure after argument validation.
                Throw New ApplicationException("The Northbeam licensing service could not confirm the licence expiry.", ex)
            End Try
        End Function
    End Class
End Namespace
