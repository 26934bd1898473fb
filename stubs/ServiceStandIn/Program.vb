' Stand-in for every outside HTTPS service Gateway Solver calls, served on 127.0.0.1:443 and routed by Host and path:
' HMRC Transaction Engine (TransactionEngine.vb), Companies House XML gateway (CompaniesHouse.vb), and here the
' licence server licensing.example, the licence API gatewaysolver.example, the RTI upload API gateway.service.example,
' the update file on download.torlatec.com and the home page www.vendor.example. stubs/start makes the certificate,
' maps the host names to 127.0.0.1 and starts this program; settings come from STANDIN_* environment variables.
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.Web.Script.Serialization

''' <summary>
''' Serves exactly one request per TLS connection and then closes it, and reads a body only by its
''' Content-Length, so a chunked request arrives with an empty body. Real HTTPS services keep
''' connections alive and accept chunked bodies.
''' </summary>
Module Program
    Friend Function Setting(name As String, fallback As String) As String
        Dim value = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(value), fallback, value)
    End Function

    Private ReadOnly DataFolder As String = Setting("STANDIN_DATA", "/tmp/service-standin")
    Private ReadOnly RecordLock As New Object()

    Sub Main()
        Directory.CreateDirectory(DataFolder)
        Dim certificate As New X509Certificate2(Setting("STANDIN_PFX", Path.Combine(DataFolder, "server.pfx")), Setting("STANDIN_PFX_PASSWORD", "standin"))
        Dim listener As New TcpListener(IPAddress.Loopback, 443)
        listener.Start()
        Console.WriteLine("Service stand-in listening on https://127.0.0.1:443")
        Do
            Dim client = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Serve(client, certificate))
        Loop
    End Sub

    ''' <summary>One HTTP/1.1 exchange per connection: head, optional 100-continue, Content-Length body, reply, close.</summary>
    Private Sub Serve(client As TcpClient, certificate As X509Certificate2)
        Try
            client.ReceiveTimeout = 30000
            Using tls As New SslStream(client.GetStream(), False)
                tls.AuthenticateAsServer(certificate, False, SslProtocols.Tls12, False)
                Dim head As New StringBuilder()
                Do Until head.ToString().EndsWith(vbCrLf & vbCrLf)
                    Dim value = tls.ReadByte()
                    If value < 0 Then Return
                    head.Append(ChrW(value))
                Loop
                Dim lines = head.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim request = lines(0).Split(" "c)
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each line In lines.Skip(1)
                    Dim colon = line.IndexOf(":"c)
                    If colon > 0 Then headers(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
                Next
                Dim length = If(headers.ContainsKey("Content-Length"), CInt(headers("Content-Length")), 0)
                If length > 0 AndAlso headers.ContainsKey("Expect") Then Send(tls, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                Dim body(length - 1) As Byte, read = 0
                Do While read < length
                    Dim count = tls.Read(body, read, length - read)
                    If count = 0 Then Exit Do
                    read += count
                Loop
                Dim host = If(headers.ContainsKey("Host"), headers("Host").Split(":"c)(0).ToLowerInvariant(), "")
                Dim reply = Route(request(0), host, request(1), Encoding.UTF8.GetString(body, 0, read))
                Console.WriteLine(Date.UtcNow.ToString("s") & " " & request(0) & " https://" & host & request(1) & " -> " & reply.Status)
                Dim payload = Encoding.UTF8.GetBytes(reply.Text)
                Send(tls, "HTTP/1.1 " & reply.Status & " " & CType(reply.Status, HttpStatusCode).ToString() & vbCrLf &
                          "Content-Type: " & reply.Type & "; charset=utf-8" & vbCrLf & "Content-Length: " & payload.Length & vbCrLf &
                          "Connection: close" & vbCrLf & vbCrLf)
                tls.Write(payload, 0, payload.Length)
            End Using
        Catch ex As Exception
            Console.WriteLine("Connection failed: " & ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    Private Sub Send(tls As SslStream, text As String)
        Dim bytes = Encoding.ASCII.GetBytes(text)
        tls.Write(bytes, 0, bytes.Length)
    End Sub

    Private Function Route(method As String, host As String, target As String, body As String) As (Status As Integer, Type As String, Text As String)
        Dim path = target.Split("?"c)(0)
        Select Case host
            Case "test-transaction-engine.tax.service.gov.uk", "transaction-engine.tax.service.gov.uk"
                If method = "POST" AndAlso (path = "/submission" OrElse path = "/poll") Then Return (200, "text/xml", TransactionEngine.Answer(host, body))
            Case "xmlgw.companieshouse.gov.uk"
                If method = "POST" AndAlso path = "/v1-0/xmlgw/Gateway" Then Return (200, "text/xml", CompaniesHouse.Answer(body))
            Case "licensing.example"
                ' The licence server knows no workstation: every lookup is refused.
                If path = "/db/retrieveGatewaySolver_Authority.php" Then Return (200, "text/plain", "none")
            Case "gatewaysolver.example"
                ' No company holds a licence here, so the expiry is always refused (null).
                If method = "GET" AndAlso path = "/api/LicenseCheck/GetLicenseExpiry" Then Return (200, "application/json", "{""licenseExpiry"":null}")
                If method = "POST" AndAlso path = "/api/LicenseCheck/RequestGatewaySolverAccount" Then
                    Return Record("account-requests", body, {"FilingModule", "ContactName", "ContactEmail", "CompanyName", "LicensedCompanyPasscode"}, "{""accepted"":true,""request"":{0}}")
                End If
            Case "gateway.service.example"
                If method = "POST" AndAlso (path = "/api/RTIReturn/PostNewRTIReturn" OrElse path = "/api/RTIReturn/PostNewRTIReturnBatch") Then
                    Return Record("rti-returns", body, {"CompanyName", "LicensedCompanyPasscode", "HMRCMessageType", "PayloadFileType", "PayloadContent"}, "SUCCESS: RTI return {0} recorded")
                End If
            Case "download.torlatec.com"
                If path = "/update_check/GatewaySolver.cfg" Then
                    ' A GatewaySolver.cfg in the data folder, if present, is served as it stands; otherwise the settings.
                    Dim file = IO.Path.Combine(DataFolder, "GatewaySolver.cfg")
                    Return (200, "text/plain", If(IO.File.Exists(file), IO.File.ReadAllText(file), Setting("STANDIN_UPDATE_VERSION", "2.96.0.0") & ";" & Setting("STANDIN_UPDATE_NOTES", "")))
                End If
            Case "www.vendor.example"
                If path = "/" Then Return (200, "text/html", "<!DOCTYPE html><html><head><title>Gateway Solver</title></head><body><h1>Gateway Solver</h1><p>Local stand-in of the vendor's home page.</p></body></html>")
        End Select
        Return (404, "text/plain", "No stand-in for " & method & " https://" & host & path)
    End Function

    ''' <summary>Appends a JSON request with all required fields to DataFolder/kind.log and confirms it with its number.</summary>
    Private Function Record(kind As String, body As String, required As String(), answer As String) As (Status As Integer, Type As String, Text As String)
        Dim fields As Dictionary(Of String, Object) = Nothing
        Try
            fields = TryCast(New JavaScriptSerializer().DeserializeObject(body), Dictionary(Of String, Object))
        Catch ex As ArgumentException
        End Try
        If fields Is Nothing OrElse required.Any(Function(name) Not fields.ContainsKey(name) OrElse String.IsNullOrWhiteSpace(CStr(fields(name)))) Then
            Return (400, "text/plain", "Required fields: " & String.Join(", ", required))
        End If
        Dim file = Path.Combine(DataFolder, kind & ".log"), number As Integer
        SyncLock RecordLock
            number = If(IO.File.Exists(file), IO.File.ReadAllLines(file).Length, 0) + 1
            IO.File.AppendAllText(file, New JavaScriptSerializer().Serialize(fields) & vbLf)
        End SyncLock
        Return (200, If(answer.StartsWith("{"), "application/json", "text/plain"), answer.Replace("{0}", number.ToString()))
    End Function
End Module
