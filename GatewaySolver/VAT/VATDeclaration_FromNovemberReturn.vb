''' <summary>
''' The VAT counterpart of PAYE_MOVReturn: wraps one VAT declaration for a period in its IRenvelope
''' and a GovTalk message of class HMRC-VAT-DEC. The IRenvelope is left without its namespace and
''' with an empty generic IRmark, because the caller applies the mark and then adds the namespace.
''' </summary>
Public Class VATDeclaration_FromNovemberReturn
    ''' <summary>
    ''' Set once in the constructor and written only to IRheader.PeriodID, so one instance always
    ''' describes a single period.
    ''' </summary>
    Private ReadOnly m_VATPeriod As String
    Public Property GatewayTest As Boolean
    Public Property VATRegistrationNumber As String
    Public Property VATDeclaration As VAT_Message_FromNovember.VATDeclarationRequest

    Public Sub New(ByVal VATPeriod As String)
        m_VATPeriod = VATPeriod
    End Sub

    Public Function ToXml() As String
        Dim MessageDetails As New Envelope.GovTalkMessageHeaderMessageDetails
        With MessageDetails
            .Class = "HMRC-VAT-DEC"
            .Qualifier = Envelope.GovTalkMessageHeaderMessageDetailsQualifier.request
            .Function = Envelope.GovTalkMessageHeaderMessageDetailsFunction.submit
            .FunctionSpecified = True
            .Transformation = Envelope.GovTalkMessageHeaderMessageDetailsTransformation.XML
            ' GatewayTest is written only when the property is True; otherwise the header keeps
            ' the generated type's default.
            If GatewayTest Then .GatewayTest = "1"
        End With
        Dim Authentication As New Envelope.IDAuthenticationAuthentication
        ' Clear authentication puts the stored GATEWAYAuthenticationValue setting into the message
        ' as it stands, alongside the GATEWAYSenderID setting.
        Authentication.Method = Envelope.IDAuthenticationAuthenticationMethod.clear
        Authentication.Role = "principal"
        Authentication.Item = My.Settings.GATEWAYAuthenticationValue
        Dim SenderDetails As New Envelope.GovTalkMessageHeaderSenderDetails
        SenderDetails.IDAuthentication = New Envelope.IDAuthentication
        SenderDetails.IDAuthentication.SenderID = My.Settings.GATEWAYSenderID
        SenderDetails.IDAuthentication.Authentication = Authentication
        Dim Header As New Envelope.GovTalkMessageHeader
        Header.MessageDetails = MessageDetails
        Header.SenderDetails = SenderDetails

        Dim Key As New Envelope.GovTalkMessageGovTalkDetailsKey
        ' The same VATRegistrationNumber also goes into the IRheader key below, so the GovTalk key
        ' and the IRheader key always match.
        Key.Type = "VATRegNo"
        Key.Value = VATRegistrationNumber
        Dim Channel As New Envelope.GovTalkMessageGovTalkDetailsChannelRoutingChannel
        Channel.Product = "Gateway Solver (Desktop)"
        Channel.Version = "3.0"
        Channel.Item = ReleaseConfiguration.VendorId
        Channel.ItemElementName = Envelope.ItemChoiceType.URI
        Dim GovTalkDetails As New Envelope.GovTalkMessageGovTalkDetails
        ' Assigns the first slot of the existing Keys array rather than building a new one;
        ' TargetDetails and the IRheader Keys are filled the same way.
        GovTalkDetails.Keys(0) = Key
        GovTalkDetails.TargetDetails(0) = "HMRC"
        GovTalkDetails.ChannelRouting = New Envelope.GovTalkMessageGovTalkDetailsChannelRouting
        GovTalkDetails.ChannelRouting.Channel = Channel

        Dim GovTalkMessage As New Envelope.GovTalkMessage
        GovTalkMessage.EnvelopeVersion = "2.0"
        GovTalkMessage.Header = Header
        GovTalkMessage.GovTalkDetails = GovTalkDetails
        GovTalkMessage.Body = New Envelope.GovTalkMessageBody

        Dim IRheaderKey As New VAT_Message_FromNovember.IRheaderKey
        IRheaderKey.Type = "VATRegNo"
        IRheaderKey.Value = VATRegistrationNumber
        Dim IRheader As New VAT_Message_FromNovember.IRheader
        IRheader.Keys(0) = IRheaderKey
        IRheader.PeriodID = m_VATPeriod
        IRheader.IRmark = New VAT_Message_FromNovember.IRheaderIRmark
        IRheader.IRmark.Type = VAT_Message_FromNovember.IRheaderIRmarkType.generic
        IRheader.IRmark.Value = ""
        ' The sender type follows the UseAgentCredentials setting: True marks the return as sent
        ' by an agent, False as sent by the company.
        If My.Settings.UseAgentCredentials Then
            IRheader.Sender = VAT_Message_FromNovember.IRheaderSender.Agent
        Else
            IRheader.Sender = VAT_Message_FromNovember.IRheaderSender.Company
        End If
        Dim IRenvelope As New VAT_Message_FromNovember.IRenvelope
        IRenvelope.IRheader = IRheader
        IRenvelope.VATDeclarationRequest = VATDeclaration

        ' The GovTalk shell is serialized first, and the IRenvelope text is then written into the
        ' first element named Body, which is the empty GovTalk body.
        Dim MessageDocument As New Xml.XmlDocument
        MessageDocument.LoadXml(GovTalkMessage.ToXml)
        ' Only this exact attribute text is removed, so a serializer that wrote the namespace any
        ' other way would leave it in place.
        MessageDocument.GetElementsByTagName("Body")(0).InnerXml = IRenvelope.ToXml.Replace(" xmlns=""http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2""", "")
        Return MessageDocument.InnerXml
    End Function
End Class
