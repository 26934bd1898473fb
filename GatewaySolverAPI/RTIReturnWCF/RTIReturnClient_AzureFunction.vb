Imports System.ServiceModel
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Configuration
Imports System.Threading.Tasks
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports GatewaySolverAPI.GatewaySolverAPI
Namespace RTIReturnWCF
''' <summary>
''' Builds JSON requests for two function endpoints, one for a single payroll tax return and one for
''' a batch that also carries a batch reference, and posts them over one shared HttpClient. The
''' constructor fixes the endpoint root and access key once, so both post methods only append their
''' own endpoint name and the optional key. Each post method serialises its payload class, hands the
''' send to RetryHelper.ExecuteWithRetryAsync together with the retry constants, and returns the
''' response body text. Any exception that leaves the retry call becomes one fixed error string, so
''' callers check the returned text rather than catching. Dispose releases the client, after which
''' neither post method can be used.
''' </summary>
Public Class RTIReturnClient_AzureFunction
    Implements IDisposable
    ''' <summary>
    ''' One client is shared by every call on this instance and is disposed only in Dispose.
    ''' </summary>
    Private ReadOnly httpClient As HttpClient
    Private ReadOnly azureFunctionBaseUrl As String
    Private ReadOnly functionKey As String

    ''' <summary>
    ''' Both limits go unchanged to RetryHelper for every post, so changing them affects single and
    ''' batch submissions alike.
    ''' </summary>
    Private Const MaxRetries As Integer = 3
    Private Const InitialDelayMilliseconds As Integer = 2000

    ''' <summary>
    ''' A blank or whitespace argument falls back to the application setting, separately for the
    ''' address and the key.
    ''' </summary>
    Public Sub New(ByVal baseUrl As String, Optional ByVal key As String = "")
        If String.IsNullOrWhiteSpace(baseUrl) Then
            baseUrl = ConfigurationManager.AppSettings("AzureFunctionBaseUrl_RTIReturn")
        End If
        ' TrimEnd removes every trailing slash, so "host", "host/" and "host//" all become
        ' "host/api/RTIReturn/". If both the argument and the setting are Nothing, TrimEnd throws
        ' here and no client is created.
        azureFunctionBaseUrl = baseUrl.TrimEnd("/"c) & "/api/RTIReturn/"

        If String.IsNullOrWhiteSpace(key) Then
            ' If this setting is also missing, the key stays Nothing and the post methods send no
            ' code parameter.
            functionKey = ConfigurationManager.AppSettings("AzureFunctionKey_RTIReturn")
        Else
            functionKey = key
        End If

        httpClient = New HttpClient()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        httpClient.Dispose()
    End Sub

    ''' <summary>
    ''' Newtonsoft serialises these property names as the JSON field names, so renaming a property
    ''' changes the request body.
    ''' </summary>
    Public Class PostNewRTIReturnPayload
        Public Property TestMode As Boolean
        Public Property CompanyName As String
        Public Property LicensedCompanyPasscode As String
        Public Property HMRCMessageType As String
        Public Property PayloadFileType As String
        Public Property PayloadContent As String
        Public Property UploadedByEmail As String
        Public Property IsAgentSubmission As Boolean
        Public Property NewTaxOfficeNumber As String
        Public Property NewTaxOfficeReference As String
        Public Property NewSenderID As String
        Public Property NewSenderPassword As String
    End Class

    Public Class PostNewRTIReturnBatchPayload
        Public Property TestMode As Boolean
        Public Property CompanyName As String
        Public Property LicensedCompanyPasscode As String
        Public Property HMRCMessageType As String
        Public Property PayloadFileType As String
        Public Property PayloadContent As String
        Public Property UploadedByEmail As String
        Public Property IsAgentSubmission As Boolean
        Public Property NewTaxOfficeNumber As String
        Public Property NewTaxOfficeReference As String
        Public Property NewSenderID As String
        Public Property NewSenderPassword As String
        ''' <summary>
        ''' BatchRef is the only field that the single payload lacks.
        ''' </summary>
        Public Property BatchRef As String
    End Class


    Public Async Function PostNewRTIReturnAsync(ByVal TestMode As Boolean, ByVal CompanyName As String, ByVal LicensedCompanyPasscode As String, ByVal HMRCMessageType As String, ByVal PayloadFileType As String, ByVal PayloadContent As String, ByVal UploadedByEmail As String, ByVal IsAgentSubmission As Boolean, ByVal NewTaxOfficeNumber As String, ByVal NewTaxOfficeReference As String, ByVal NewSenderID As String, ByVal NewSenderPassword As String) As Task(Of String)
        Dim functionUrl As String = azureFunctionBaseUrl & "PostNewRTIReturn"
        ' The key is appended as it stands, without URL escaping, and only when it is non-empty.
        If Not String.IsNullOrEmpty(functionKey) Then
            functionUrl &= "?code=" & functionKey
        End If

        Dim payloadObj As New PostNewRTIReturnPayload() With {
            .TestMode = TestMode,
            .CompanyName = CompanyName,
            .LicensedCompanyPasscode = LicensedCompanyPasscode,
            .HMRCMessageType = HMRCMessageType,
            .PayloadFileType = PayloadFileType,
            .PayloadContent = PayloadContent,
            .UploadedByEmail = UploadedByEmail,
            .IsAgentSubmission = IsAgentSubmission,
            .NewTaxOfficeNumber = NewTaxOfficeNumber,
            .NewTaxOfficeReference = NewTaxOfficeReference,
            .NewSenderID = NewSenderID,
            .NewSenderPassword = NewSenderPassword
        }

        Dim payloadJson As String = JsonConvert.SerializeObject(payloadObj)

        Try
            ' The same body and URL are sent by every attempt that RetryHelper makes, each in new
            ' content, since HttpClient disposes the content it has sent.
            Return Await GatewaySolverAPI.RetryHelper.ExecuteWithRetryAsync(Of String)(
            Async Function()
                Dim content As New StringContent(payloadJson, Encoding.UTF8, "application/json")
                Dim response As HttpResponseMessage = Await httpClient.PostAsync(functionUrl, content).ConfigureAwait(False)
                ' A non-success status throws here, which lets RetryHelper treat it as a failed
                ' attempt rather than returning the error body.
                response.EnsureSuccessStatusCode()
                Dim responseString As String = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                Return responseString
            End Function,
            MaxRetries,
            InitialDelayMilliseconds,
            True
            ).ConfigureAwait(False)

        Catch ex As Exception
            Return "ERROR: The retired RTI service did not confirm the request."
        End Try
    End Function

    ''' <summary>
    ''' Follows the same URL, serialise, retry and error path as PostNewRTIReturnAsync, adding only
    ''' the batch reference to the body.
    ''' </summary>
    Public Async Function PostNewRTIReturnBatchAsync(ByVal TestMode As Boolean, ByVal CompanyName As String, ByVal LicensedCompanyPasscode As String, ByVal HMRCMessageType As String, ByVal PayloadFileType As String, ByVal PayloadContent As String, ByVal UploadedByEmail As String, ByVal IsAgentSubmission As Boolean, ByVal NewTaxOfficeNumber As String, ByVal NewTaxOfficeReference As String, ByVal NewSenderID As String, ByVal NewSenderPassword As String, ByVal BatchRef As String) As Task(Of String)
        ' Only the endpoint name differs from the single post, and the key handling is identical.
        Dim functionUrl As String = azureFunctionBaseUrl & "PostNewRTIReturnBatch"
        If Not String.IsNullOrEmpty(functionKey) Then
            functionUrl &= "?code=" & functionKey
        End If

        Dim payloadObj As New PostNewRTIReturnBatchPayload() With {
            .TestMode = TestMode,
            .CompanyName = CompanyName,
            .LicensedCompanyPasscode = LicensedCompanyPasscode,
            .HMRCMessageType = HMRCMessageType,
            .PayloadFileType = PayloadFileType,
            .PayloadContent = PayloadContent,
            .UploadedByEmail = UploadedByEmail,
            .IsAgentSubmission = IsAgentSubmission,
            .NewTaxOfficeNumber = NewTaxOfficeNumber,
            .NewTaxOfficeReference = NewTaxOfficeReference,
            .NewSenderID = NewSenderID,
            .NewSenderPassword = NewSenderPassword,
            .BatchRef = BatchRef
        }

        Dim payloadJson As String = JsonConvert.SerializeObject(payloadObj)

        Try
            Return Await GatewaySolverAPI.RetryHelper.ExecuteWithRetryAsync(Of String)(
            Async Function()
                Dim content As New StringContent(payloadJson, Encoding.UTF8, "application/json")
                Dim response As HttpResponseMessage = Await httpClient.PostAsync(functionUrl, content).ConfigureAwait(False)
                response.EnsureSuccessStatusCode()
                Dim responseString As String = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                Return responseString
            End Function,
            MaxRetries,
            InitialDelayMilliseconds,
            True
            ).ConfigureAwait(False)

        Catch ex As Exception
            ' This string matches the single post's exact text, so one comparison in caller code
            ' covers both methods.
            Return "ERROR: The retired RTI service did not confirm the request."
        End Try
    End Function

End Class
End Namespace
