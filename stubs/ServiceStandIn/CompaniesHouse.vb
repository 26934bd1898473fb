' Stand-in for the Companies House XML gateway (https://xmlgw.companieshouse.gov.uk/v1-0/xmlgw/Gateway): checks the
' presenter's authentication (MD5 of STANDIN_CH_PRESENTER_ID / STANDIN_CH_AUTHENTICATION, else error 502) and that
' transaction IDs increase (else 503), acknowledges an accounts submission and records its state, and answers
' GetSubmissionStatus with the recorded state (ACCEPT when the document is readable Inline XBRL for that company).
Imports System.Security.Cryptography

''' <summary>
''' Decides ACCEPT or REJECT the moment the accounts arrive, judging only the XBRL context
''' identifiers, with none of the validation of the accounts themselves that the real gateway
''' performs. Filings are kept only in memory, so a restart forgets every recorded status.
''' </summary>
Module CompaniesHouse
    Private ReadOnly Gov As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    Private ReadOnly Header As XNamespace = "http://xmlgw.companieshouse.gov.uk/Header"
    Private ReadOnly Ch As XNamespace = "http://xmlgw.companieshouse.gov.uk"
    Private ReadOnly Presenter As String = Digest(Setting("STANDIN_CH_PRESENTER_ID", "STANDIN0001"))
    Private ReadOnly Authentication As String = Digest(Setting("STANDIN_CH_AUTHENTICATION", "standin-code"))
    Private ReadOnly Filings As New Dictionary(Of String, XElement)
    Private lastTransaction As String = ""

    Private Function Digest(secret As String) As String
        Using hash = MD5.Create()
            Return BitConverter.ToString(hash.ComputeHash(Encoding.UTF8.GetBytes(secret))).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    Friend Function Answer(xml As String) As String
        Dim message As XElement = Nothing
        Try
            message = XElement.Parse(xml)
        Catch ex As Xml.XmlException
        End Try
        Dim details = message?.Element(Gov + "Header")?.Element(Gov + "MessageDetails")
        Dim operation = CStr(details?.Element(Gov + "Class")), tx = CStr(details?.Element(Gov + "TransactionID")) & ""
        Dim test = CStr(details?.Element(Gov + "GatewayTest"))
        If details Is Nothing Then Return Reply("", "", Nothing, "error", Nothing, "500", "The message could not be read.")
        Dim identity = message.Element(Gov + "Header").Element(Gov + "SenderDetails")?.Element(Gov + "IDAuthentication")
        If CStr(identity?.Element(Gov + "SenderID")) <> Presenter OrElse
           CStr(identity.Element(Gov + "Authentication")?.Element(Gov + "Value")) <> Authentication Then
            Return Reply(operation, tx, test, "error", Nothing, "502", "Authorisation Failure")
        End If
        Dim body = message.Element(Gov + "Body")
        SyncLock Filings
            If String.CompareOrdinal(tx, lastTransaction) <= 0 Then Return Reply(operation, tx, test, "error", Nothing, "503", "Transaction ID is not greater than the last one used")
            lastTransaction = tx
            Select Case operation
                Case "Accounts"
                    Dim form = body?.Element(Header + "FormSubmission")
                    Dim formHeader = form?.Element(Header + "FormHeader")
                    Dim submission = CStr(formHeader?.Element(Header + "SubmissionNumber"))
                    If submission Is Nothing Then Return Reply(operation, tx, test, "error", Nothing, "9999", "The accounts submission has no form header.")
                    Dim company = CStr(formHeader.Element(Header + "CompanyNumber"))
                    Filings(Presenter & "|" & submission) = New XElement(Ch + "Status",
                        New XElement(Ch + "SubmissionNumber", submission), New XElement(Ch + "CompanyNumber", company),
                        New XElement(Ch + "StatusCode", If(Readable(CStr(form.Element(Header + "Document")?.Element(Header + "Data")), company), "ACCEPT", "REJECT")))
                    Return Reply(operation, tx, test, "acknowledgement", Nothing)
                Case "GetSubmissionStatus"
                    Dim found As XElement = Nothing
                    Filings.TryGetValue(Presenter & "|" & CStr(body?.Element(Ch + "GetSubmissionStatus")?.Element(Ch + "SubmissionNumber")), found)
                    Return Reply(operation, tx, test, "response", New XElement(Ch + "SubmissionStatus", found))
            End Select
        End SyncLock
        Return Reply(operation, tx, test, "error", Nothing, "500", "Unknown message class")
    End Function

    ''' <summary>True when the Base64 data is an XHTML Inline XBRL document whose every context identifies the company.</summary>
    Private Function Readable(data As String, company As String) As Boolean
        Try
            Dim document = XDocument.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(data)))
            Dim identifiers = document.Descendants(XName.Get("identifier", "http://www.xbrl.org/2003/instance")).ToArray()
            Return document.Root.Name.LocalName = "html" AndAlso identifiers.Length > 0 AndAlso identifiers.All(Function(i) i.Value.Trim() = company)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function Reply(operation As String, tx As String, test As String, qualifier As String, content As XElement,
                           Optional number As String = Nothing, Optional text As String = Nothing) As String
        Dim errors = If(number Is Nothing, Nothing, New XElement(Gov + "GovTalkErrors", New XElement(Gov + "Error",
            New XElement(Gov + "RaisedBy", "Gateway"), New XElement(Gov + "Number", number), New XElement(Gov + "Type", "fatal"),
            New XElement(Gov + "Text", text), New XElement(Gov + "Location"))))
        Return New XElement(Gov + "GovTalkMessage", New XElement(Gov + "EnvelopeVersion", "1.0"),
            New XElement(Gov + "Header", New XElement(Gov + "MessageDetails",
                New XElement(Gov + "Class", operation), New XElement(Gov + "Qualifier", qualifier), New XElement(Gov + "TransactionID", tx),
                If(test Is Nothing, Nothing, New XElement(Gov + "GatewayTest", test)),
                New XElement(Gov + "GatewayTimestamp", Date.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture)))),
            New XElement(Gov + "GovTalkDetails", New XElement(Gov + "Keys"), errors),
            New XElement(Gov + "Body", content)).ToString(SaveOptions.DisableFormatting)
    End Function
End Module
