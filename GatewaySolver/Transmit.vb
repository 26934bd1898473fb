Imports System.IO
Imports System.Text

Public Class Transmit
    ''' <summary>
    ''' Endpoints chosen by CreateSubmissionRequest from URLType: a live host and a test host, each
    ''' with a submission path and a poll path.
    ''' </summary>
    Public Const LiveURL As String = "https://transaction-engine.tax.service.gov.uk/submission"
    Public Const LivePollURL As String = "https://transaction-engine.tax.service.gov.uk/poll"
    Public Const TestURL As String = "https://test-transaction-engine.tax.service.gov.uk/submission"
    Public Const TestPollURL As String = "https://test-transaction-engine.tax.service.gov.uk/poll"
    Private _MessageResponseXML As String
    Private _SourceMessageXML As String
    Private _GatewayResponseXML As String
    Private _CorrelationID As String = ""
    ''' <summary>
    ''' Set by the constructor. Exchange copies it once at the start of each send, so reassigning it
    ''' affects only later sends.
    ''' </summary>
    Private _ActiveURL As URLType
    Private _SuccessReceipt As String

    Property MessageResponseXML() As String
        Get
            Return _MessageResponseXML
        End Get
        Set(ByVal value As String)
            _MessageResponseXML = value
        End Set
    End Property
    Property SourceMessageXML() As String
        Get
            Return _SourceMessageXML
        End Get
        Set(ByVal value As String)
            _SourceMessageXML = value
        End Set
    End Property
    Property GatewayResponseXML() As String
        Get
            Return _GatewayResponseXML
        End Get
        Set(ByVal value As String)
            _GatewayResponseXML = value
        End Set
    End Property
    Property CorrelationID() As String
        Get
            Return _CorrelationID
        End Get
        Set(ByVal value As String)
            _CorrelationID = value
        End Set
    End Property
    Property ActiveURL() As URLType
        Get
            Return _ActiveURL
        End Get
        Set(ByVal value As URLType)
            _ActiveURL = value
        End Set
    End Property
    Property SuccessReceipt() As String
        Get
            Return _SuccessReceipt
        End Get
        Set(ByVal value As String)
            _SuccessReceipt = value
        End Set
    End Property

    Public Enum Submission_Status
        Ready
        Submitted
        ErrorFromGateway
        ErrorFromHMRC
        SuccessReceipt
    End Enum
    ''' <summary>
    ''' Each member selects both the host and the path. IsTestDestination groups the two test
    ''' members and RequestStage groups the two poll members.
    ''' </summary>
    Public Enum URLType
        LiveSubmit
        TestSubmit
        LivePoll
        TestPoll
        GATEWAYLIVEURL = LiveSubmit : Filing = LiveSubmit : queryconversation = LiveSubmit
        GATEWAYTESTURL = TestSubmit : FilingTest = TestSubmit : testQueryconversation = TestSubmit
        Status = LivePoll : HMRCCIS = LivePoll : polldelete = LivePoll
        StatusTest = TestPoll : HMRCCISTest = TestPoll : testPolldelete = TestPoll
    End Enum
    Public Sub New(ByVal URLType As URLType)
        ActiveURL = URLType
    End Sub

    ' Per-thread state for the response that CompleteResponse is observing.
    <ThreadStatic> Private Shared observedHeader As Globals.AuditEnvelope
    ''' <summary>
    ''' ThreadStatic gives each thread its own pair, so concurrent exchanges cannot mark each
    ''' other's responses. CompleteResponse sets observedHeader before the 1046 observation and
    ''' clears both fields in Finally.
    ''' </summary>
    <ThreadStatic> Private Shared audited1046 As Boolean

    ''' <summary>
    ''' Mark the response being observed on this thread as audited for an
    ''' HMRC 1046 error and return its envelope.
    ''' </summary>
    ''' <remarks>
    ''' Returns Nothing when no response is being observed on this thread.
    ''' </remarks>
    Friend Shared Function Mark1046Audit() As Globals.AuditEnvelope
        ' The flag is raised only while CompleteResponse is observing a response on this thread.
        ' It makes CompleteResponse skip its own debug response audit for that response.
        If observedHeader IsNot Nothing Then audited1046 = True
        Return observedHeader
    End Function

    ''' <summary>
    ''' Derive the QA/history stage from the parsed route alone.
    ''' </summary>
    ''' <remarks>
    ''' Destination only separates the submission poll from a submit,
    ''' and list / delete come from the envelope operation.
    ''' </remarks>
    Private Shared Function RequestStage(ByVal info As Globals.AuditEnvelope, ByVal destination As URLType) As String
        ' Operation is tested first, so a list request sent to a poll URL is staged "list", not
        ' "poll". Anything else sent to a submit URL is "submit".
        If info.Operation = "list" OrElse info.Operation = "delete" Then Return info.Operation
        If destination = URLType.TestPoll OrElse destination = URLType.LivePoll Then Return "poll"
        Return "submit"
    End Function

    Private Shared Function IsTestDestination(ByVal destination As URLType) As Boolean
        Return destination = URLType.TestSubmit OrElse destination = URLType.TestPoll
    End Function

    ''' <summary>
    ''' Read the entire HTTP 4xx/5xx body as text, up to a bound. On no
    ''' error envelope, read failure or oversize, return "". The stream belongs to
    ''' the caller.
    ''' </summary>
    ''' <remarks>
    ''' 4 MiB ceiling.
    ''' </remarks>
    Friend Shared Function ReadHttpError(ByVal input As Stream) As String
        If input Is Nothing Then Return ""
        Try
            ' The decoder throws on malformed UTF-8, and a byte-order mark may switch the
            ' encoding. leaveOpen True keeps the caller's stream open after the reader is
            ' disposed.
            Using reader As New StreamReader(input, New UTF8Encoding(False, True), True, 4096, True)
                Dim reply As New StringBuilder()
                Dim buffer(4095) As Char
                Do
                    Dim charsRead As Integer = reader.Read(buffer, 0, buffer.Length)
                    If charsRead = 0 Then Exit Do
                    ' The limit counts characters and is checked before appending. 4,194,304
                    ' characters in total pass, and any chunk that would push past that makes the
                    ' whole result "".
                    If reply.Length + charsRead > 4194304 Then Return ""
                    reply.Append(buffer, 0, charsRead)
                Loop

                Dim body As String = reply.ToString()
                Dim info As Globals.AuditEnvelope = Globals.ReadAuditEnvelope(body, True)
                ' Only an envelope that is an error or carries error codes is returned.
                If info.IsEnvelope AndAlso (info.Qualifier = "error" OrElse _
                                            info.Codes.Count <> 0) Then Return body
            End Using
        Catch ex As Exception
        End Try
        ' Reached for a body that is not an error envelope, for a missing stream, or after a read
        ' or decoding failure swallowed by the Catch.
        Return ""
    End Function

    ''' <summary>
    ''' Run the HMRC 1046 observation and, in debug mode, the response audit
    ''' for a completed exchange, then return the response unchanged.
    ''' </summary>
    ''' <remarks>
    ''' The audit is not a gating check: any failure while observing
    ''' the response is swallowed.
    ''' </remarks>
    Friend Shared Function CompleteResponse(ByVal request As String, ByVal response As String, ByVal destination As URLType) As String
        ' The request, not the response, decides the stage and the message class passed to the
        ' 1046 observation and the audit.
        Dim info As Globals.AuditEnvelope = Globals.ReadAuditEnvelope(request, False)
        Dim phase As String = RequestStage(info, destination)
        Dim test As Boolean = IsTestDestination(destination)
        Try
            ' Must be set before ObserveCompletedResponse runs, so that a Mark1046Audit call made
            ' during it finds this response.
            observedHeader = Globals.ReadAuditEnvelope(response, False)
            audited1046 = False
            Hmrc1046.ObserveCompletedResponse(request, response, info.MessageClass, phase, test)

            ' Skip the response audit when the 1046 handling has already marked this response.
            If Not audited1046 AndAlso My.Settings.DebugMode Then
                ' Runs only in debug mode and only when no 1046 mark was made, so this path audits
                ' a response at most once.
                Globals.WriteEnvelopeAudit(Globals.ReadAuditEnvelope(response, True), "response", phase, test)
            End If
        Catch ex As Exception
        Finally
            ' Clearing in Finally, even after a failure, leaves Mark1046Audit returning Nothing
            ' until the next observation on this thread.
            observedHeader = Nothing
            audited1046 = False
        End Try
        ' The response is returned as given, whether or not observation or auditing failed.
        Return response
    End Function

    ''' <summary>
    ''' Create the POST request to the HMRC gateway submission or poll URL,
    ''' with a 60 second timeout and the ISA credential and proxy settings.
    ''' </summary>
    Friend Shared Function CreateSubmissionRequest(ByVal destination As URLType) As Net.HttpWebRequest
        Dim destinationURL As String

        Select Case destination
            Case URLType.LivePoll
                destinationURL = LivePollURL
            Case URLType.LiveSubmit
                destinationURL = LiveURL
            Case URLType.TestPoll
                destinationURL = TestPollURL
            Case URLType.TestSubmit
                destinationURL = TestURL
            Case Else
                ' Reached only for a value outside the four members, such as an integer cast to
                ' URLType.
                Throw New ArgumentOutOfRangeException("destination")
        End Select

        Dim request = CType(Net.HttpWebRequest.Create(destinationURL), Net.HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "text/xml"
        ' With redirects off, a 3xx reply reaches ReadHttpReply, which treats it as neither a
        ' success nor an HTTP error.
        request.AllowAutoRedirect = False
        ' Both limits are in milliseconds. Timeout bounds obtaining the request stream and the
        ' response; ReadWriteTimeout bounds each read or write on the streams.
        request.Timeout = 60000
        request.ReadWriteTimeout = 60000
        ' When the setting is on, the signed-in Windows user's default credentials are offered to
        ' the gateway itself.
        If My.Settings.useISACredentials Then
            request.Credentials = Net.CredentialCache.DefaultCredentials
        End If
        If Not String.IsNullOrWhiteSpace(My.Settings.ProxyString) Then
            request.Proxy = New Net.WebProxy("http://" & My.Settings.ProxyString, True) With {.Credentials = Net.CredentialCache.DefaultCredentials}
        End If
        Return request
    End Function

    ''' <summary>
    ''' Read an HMRC success body with the encoding and length rules shared
    ''' by submission and queue polling. The
    ''' stream belongs to the caller. The exception is not
    ''' caught here.
    ''' </summary>
    ''' <param name="input">The successful HTTP body stream.</param>
    ''' <param name="maxCharacters">The largest acceptable character count.</param>
    ''' <returns>The complete XML response text.</returns>
    ''' <exception cref="InvalidDataException">The body exceeded the accepted size.</exception>
    Friend Shared Function ReadSuccessResponse(ByVal input As Stream, ByVal maxCharacters As Integer) As String
        Using reader As New StreamReader(input, New UTF8Encoding(False, True), True, 4096, True)
            Dim reply As New StringBuilder()
            Dim buffer(4095) As Char
            Do
                Dim charsRead As Integer = reader.Read(buffer, 0, buffer.Length)
                ' Reaching the end of the stream is the only normal exit, and it returns
                ' everything read.
                If charsRead = 0 Then Return reply.ToString()
                ' The check is written as a subtraction so it cannot overflow for a limit near
                ' Integer.MaxValue. A reply of exactly maxCharacters characters is accepted.
                If charsRead > maxCharacters - reply.Length Then
                    Throw New InvalidDataException("The HMRC reply exceeded the supported size.")
                End If
                reply.Append(buffer, 0, charsRead)
            Loop
        End Using
    End Function

    ''' <summary>
    ''' Turn an HTTP completion into an HMRC response, a typed HMRC failure,
    ''' or "" according to the caller's failure policy.
    ''' Success keeps the original large response limit.
    ''' </summary>
    Friend Shared Function ReadHttpReply(ByVal statusCode As Integer, ByVal input As Stream, ByVal reportFailure As Boolean) As String
        If statusCode >= 200 AndAlso statusCode < 300 Then
            ' The limit counts characters (67,108,864), far above the 4 MiB error-body limit. An
            ' oversize body throws InvalidDataException back into Exchange.
            Return ReadSuccessResponse(input, 64 * 1024 * 1024)
        End If
        If statusCode >= 400 AndAlso statusCode < 600 Then
            Dim failure As String = ReadHttpError(input)
            ' An error status counts as a reply only when its body is an error envelope. Otherwise
            ' it is handled like any other non-success status.
            If failure.Length > 0 Then Return failure
        End If
        ' Covers 1xx and 3xx statuses and error bodies without an envelope, such as a 503 HTML
        ' page. These are thrown for queue sends and return "" for the others.
        If reportFailure Then Throw New HmrcHttpException(statusCode)
        Return ""
    End Function

    ''' <summary>
    ''' Interactive gateway send (response or "").
    ''' </summary>
    Public Function sendMessage(ByVal XML As String) As String
        ' With neither flag set, failures go to Globals.ReportException and the caller receives ""
        ' instead of an exception.
        Return Exchange(XML, False, False).Response
    End Function

    ''' <summary>
    ''' Send a queue message to the gateway.
    ''' </summary>
    ''' <returns>The gateway's reply.</returns>
    ''' <exception cref="HmrcHttpException">A failed HTTP reply carried no usable XML envelope.</exception>
    Friend Function SendQueueMessage(ByVal xml As String) As String
        ' reportFailure True lets WebException, HmrcHttpException and read failures propagate to
        ' the queue caller after any reporting.
        Return Exchange(xml, True, False).Response
    End Function

    ''' <summary>
    ''' Deliver a filing message and classify the outcome.
    ''' <see cref="HmrcFilingDelivery.State"/> distinguishes readable replies
    ''' from unknown outcomes.
    ''' </summary>
    Friend Function SendFilingMessage(ByVal xml As String) As HmrcFilingDelivery
        ' filing True suppresses exception reporting, drops 5xx replies and fills Reason, so the
        ' caller can tell a message surely not sent from an unknown outcome.
        Return Exchange(xml, False, True)
    End Function

    ''' <summary>
    ''' Records how far the request got, so a failure can be classed as happening before any body
    ''' bytes could leave.
    ''' </summary>
    Private Enum RequestPhase
        Preparing
        OpeningBody
        WriteStarted
    End Enum

    Private Shared Function BeforeBodyReason(ByVal phase As RequestPhase, ByVal failure As Net.WebException) As String
        ' Once writing began or the server answered, the message may have arrived, so no not-sent
        ' reason is given.
        If phase = RequestPhase.WriteStarted OrElse failure.Response IsNot Nothing Then Return ""
        ' A timeout while opening the body stream means no connection was established.
        If phase = RequestPhase.OpeningBody AndAlso failure.Status = Net.WebExceptionStatus.Timeout Then
            Return "RequestStreamTimeout"
        End If
        Select Case failure.Status
            Case Net.WebExceptionStatus.ConnectFailure,
                 Net.WebExceptionStatus.NameResolutionFailure,
                 Net.WebExceptionStatus.ProxyNameResolutionFailure,
                 Net.WebExceptionStatus.SecureChannelFailure,
                 Net.WebExceptionStatus.TrustFailure
                ' The status name itself becomes the reason, for example "NameResolutionFailure".
                ' Any other status returns "" and counts as an unknown outcome.
                Return failure.Status.ToString()
            Case Else
                Return ""
        End Select
    End Function

    Private Function Exchange(ByVal xml As String, ByVal reportFailure As Boolean, ByVal filing As Boolean) As HmrcFilingDelivery
        ' A preview build never contacts HMRC.
        If ReleaseConfiguration.IsPreview Then Return New HmrcFilingDelivery("", "LocalPreparation", 0)

        Dim hmrcReply As String = "", reason As String = ""
        Dim status As Integer = 0
        ' Copied once so that the audit, the request and the completion all use one destination.
        Dim destination As URLType = ActiveURL
        Dim phase As RequestPhase = RequestPhase.Preparing
        Try
            ' Temporary fix to HMCE's bug in current GovTalk Schema.
            xml = HackReformatGovTalkMessageElement(xml)
            Dim info As Globals.AuditEnvelope = Globals.ReadAuditEnvelope(xml, False)
            Try
                ' Audit failures are swallowed so that auditing can never stop the send.
                Globals.WriteEnvelopeAudit(info, "request", RequestStage(info, destination), IsTestDestination(destination))
            Catch ex As Exception
            End Try

            Dim request = CreateSubmissionRequest(destination)

            ' No byte-order mark is written, and ContentLength counts bytes, not characters: "£"
            ' is one character but two UTF-8 bytes.
            Dim encodedBytes() = New UTF8Encoding(False).GetBytes(xml)
            request.ContentLength = encodedBytes.Length
            ' Set before GetRequestStream so that BeforeBodyReason classes a connect failure as
            ' OpeningBody.
            phase = RequestPhase.OpeningBody
            Using requestStream As Stream = request.GetRequestStream()
                phase = RequestPhase.WriteStarted
                requestStream.Write(encodedBytes, 0, encodedBytes.Length)
            End Using
            ' 2xx and 3xx replies arrive here. 4xx and 5xx replies raise a WebException carrying
            ' the response, which is handled below.
            Using httpResponse = CType(request.GetResponse, Net.HttpWebResponse)
                status = CInt(httpResponse.StatusCode)
                Using rStream As Stream = httpResponse.GetResponseStream()
                    hmrcReply = ReadHttpReply(status, rStream, reportFailure)
                End Using
            End Using
        Catch ex As Net.WebException
            ' An HTTP error reply is read the same way as a normal one, and disposing it releases
            ' the connection.
            Dim failed As Net.HttpWebResponse = TryCast(ex.Response, Net.HttpWebResponse)
            If failed IsNot Nothing Then
                Using failed
                    status = CInt(failed.StatusCode)
                    Try
                        Using rStream As Stream = failed.GetResponseStream()
                            hmrcReply = ReadHttpReply(status, rStream, reportFailure)
                        End Using
                    Catch streamFailure As Exception
                        ' This includes HmrcHttpException from ReadHttpReply. For other senders
                        ' the reply stays "".
                        If reportFailure Then Throw
                    End Try
                End Using
            ElseIf reportFailure Then
                ' With no HTTP response at all, queue sends rethrow the network failure.
                Throw
            Else
                reason = BeforeBodyReason(phase, ex)
            End If
            ' Interactive sends report the failure only when no readable error envelope came back.
            If (Not filing) AndAlso String.IsNullOrEmpty(hmrcReply) Then Globals.ReportException(ex)
        Catch ex As Exception
            ' Also catches HmrcHttpException and InvalidDataException raised while reading a 2xx
            ' or 3xx reply.
            If Not filing Then Globals.ReportException(ex)
            If reportFailure Then Throw
            ' Failing before the request stream was requested, for example in
            ' CreateSubmissionRequest, means nothing was sent.
            If phase = RequestPhase.Preparing Then reason = "LocalPreparation"
        End Try
        ' A filing reply carried by an HTTP 5xx status is not treated as a readable reply.
        If filing AndAlso status >= 500 Then hmrcReply = ""
        ' The audited request is the rewritten xml. An empty reply with no reason gives
        ' OutcomeUnknown.
        Return New HmrcFilingDelivery(CompleteResponse(xml, hmrcReply, destination), reason, status)
    End Function
    ''' <summary>
    ''' Always returns "" without sending anything.
    ''' </summary>
    Public Function PollMessage() As String
        ' This functionality is now in queue_dispatcher
        Return ""
    End Function
    ''' <summary>
    ''' The parameter is untyped. Replace changes every exact bare "&lt;GovTalkMessage&gt;" tag,
    ''' while a root element already carrying attributes is left as it is.
    ''' </summary>
    Private Function HackReformatGovTalkMessageElement(ByVal XMLString) As String

        HackReformatGovTalkMessageElement = Replace(XMLString, "<GovTalkMessage>", "<GovTalkMessage xmlns=""http://www.govtalk.gov.uk/CM/envelope"">")

    End Function
End Class
