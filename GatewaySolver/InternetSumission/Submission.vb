Imports Gateway_Solver.Envelope
Namespace InternetSumission
''' <summary>
''' Abstract base for a standard payroll filing: derived code sets the public properties and
''' EmpRefs, calls InitHeaderInfo to fill the Friend part objects, and then uses applyIRenvelopeHACK
''' to turn GovTalkMessage and IRenvelope into one XML document.
''' </summary>
Public MustInherit Class Submission

    ''' <summary>
    ''' Each instance gets its own credentials object, so SetSenderDetails has something to read
    ''' unless a caller assigns Nothing.
    ''' </summary>
    Public Property GatewayCredentials() As Gateway_Solver.RTI.Model.GatewayCredentials = New RTI.Model.GatewayCredentials
    Public Property TestMode As Boolean = False
    ''' <summary>
    ''' Set once when the object is built and later copied into IRheader.PeriodEnd, so an object
    ''' that is kept for a while carries its creation time as the period end.
    ''' </summary>
    Public Property SubmissionDate As Date = Now
    Public Property CompanyName As String
    Public Property CompanyUTR As String
    Public Property RelatedTaxYear As String
    Public Property IsAgent As Boolean = False
    Public Property UseAgentCredentials As Boolean = False
    Public Property MessageClass As String
    ''' <summary>
    ''' A plain field rather than a property, and never given a default; it must be assigned before
    ''' InitHeaderInfo, or reading OfficeNo throws NullReferenceException.
    ''' </summary>
    Public EmpRefs As RTI.Model.EmpRefs


    ''' <summary>
    ''' The envelope parts are built per instance; InitHeaderInfo fills MessageDetails,
    ''' SenderDetails, GovTalkDetails and IRheader but never links them to Header or GovTalkMessage.
    ''' </summary>
    Friend GovTalkMessage As New GovTalkMessage
    Friend Header As New GovTalkMessageHeader
    Friend MessageDetails As New GovTalkMessageHeaderMessageDetails
    Friend SenderDetails As New GovTalkMessageHeaderSenderDetails
    Friend GovTalkDetails As New GovTalkMessageGovTalkDetails
    Friend Body As New GovTalkMessageBody
    Friend IRenvelope As New HMRC.RTI.v2_1.IRenvelope
    Friend IRheader As New HMRC.RTI.v2_1.IRheader
    Friend IRmark As New HMRC.RTI.v2_1.IRheaderIRmark


    Public Function SendSubmissionToAzure() As String
        Return "Success"
    End Function

    ''' <summary>
    ''' The four steps each read only public state and write their own part, so their order is free,
    ''' but EmpRefs, MessageClass and GatewayCredentials must already be set.
    ''' </summary>
    Friend Sub InitHeaderInfo()
        Call SetMessageDetails()
        Call SetSenderDetails()
        Call SetGovTalkDetails()
        Call SetIRHeader()
    End Sub

    Private Sub SetMessageDetails()
        With MessageDetails
            .Class = MessageClass
            .Qualifier = GovTalkMessageHeaderMessageDetailsQualifier.request
            .Function = GovTalkMessageHeaderMessageDetailsFunction.submit
            .FunctionSpecified = True
            .Transformation = GovTalkMessageHeaderMessageDetailsTransformation.XML
            ' GatewayTest is only ever set, to "1", when TestMode is on, and is otherwise left as
            ' it stands.
            If TestMode Then .GatewayTest = "1"
        End With
    End Sub

    Private Sub SetSenderDetails()

        Dim ida As New Envelope.IDAuthentication ' IDAuthentication
        Dim iat As New Envelope.IDAuthenticationAuthentication ' IDAuthentication.Authentication
        ' With the clear method, AuthenticationValue goes into Item exactly as supplied; nothing
        ' here hashes or encodes it.
        iat.Method = IDAuthenticationAuthenticationMethod.clear
        iat.Role = "principal"
        iat.Item = GatewayCredentials.AuthenticationValue

        ida.Authentication = iat
        ida.SenderID = GatewayCredentials.SenderID

        SenderDetails.IDAuthentication = ida

    End Sub

    Private Sub SetGovTalkDetails()

        ' In Visual Basic, As New on a list of names creates a separate instance for each, so k1
        ' and k2 are distinct keys.
        Dim k1, k2 As New GovTalkMessageGovTalkDetailsKey

        k1.Type = "TaxOfficeNumber"
        k1.Value = EmpRefs.OfficeNo

        k2.Type = "TaxOfficeReference"
        k2.Value = EmpRefs.PAYERef

        ' Writing by index assumes Keys and TargetDetails already exist with at least two slots
        ' and one slot; otherwise this throws.
        GovTalkDetails.Keys(0) = k1
        GovTalkDetails.Keys(1) = k2
        GovTalkDetails.TargetDetails(0) = "IR"


        Dim gcdc As New Envelope.GovTalkMessageGovTalkDetailsChannelRouting
        Dim gcdcc As New Envelope.GovTalkMessageGovTalkDetailsChannelRoutingChannel
        gcdcc.Product = "Gateway Solver (Desktop)"
        gcdcc.Version = "3.0"
        ' ItemElementName tells the XML serializer to write Item as a URI element, which carries
        ' the VendorId.
        gcdcc.Item = ReleaseConfiguration.VendorId
        gcdcc.ItemElementName = ItemChoiceType.URI
        gcdc.Channel = gcdcc

        GovTalkDetails.ChannelRouting = gcdc
    End Sub

    Private Sub SetIRHeader()

        Dim k1, k2 As New HMRC.RTI.v2_1.IRheaderKey


        k1.Type = "TaxOfficeNumber"
        k1.Value = EmpRefs.OfficeNo

        k2.Type = "TaxOfficeReference"
        k2.Value = EmpRefs.PAYERef

        IRmark = New HMRC.RTI.v2_1.IRheaderIRmark()
        IRmark.Type = HMRC.RTI.v2_1.IRheaderIRmarkType.generic
        IRmark.Value = ""

        With IRheader
            ' On a single-line If, every colon-separated statement after Then is conditional, so
            ' Agent is created and filled only when IsAgent is true, from CompanyName and
            ' CompanyUTR.
            If Me.IsAgent Then .Agent = New HMRC.RTI.v2_1.IRheaderAgent : .Agent.Company = Me.CompanyName : .Agent.AgentID = Me.CompanyUTR
            ' Independent of IsAgent, so a header can carry Agent details yet still name Company
            ' as sender when UseAgentCredentials is false.
            If Me.UseAgentCredentials Then
                .Sender = HMRC.RTI.v2_1.IRheaderSender.Agent
            Else
                .Sender = HMRC.RTI.v2_1.IRheaderSender.Company
            End If

            .PeriodEnd = Me.SubmissionDate
            .Keys(0) = k1
            .Keys(1) = k2
            .DefaultCurrency = HMRC.RTI.v2_1.IRheaderDefaultCurrency.GBP
            .DefaultCurrencySpecified = True
            .IRmark = Me.IRmark
        End With
    End Sub

    ''' <summary>
    ''' Serialises GovTalkMessage, then replaces the content of the first element whose name is Body
    ''' with the serialised IRenvelope, and returns the whole document; if no Body element exists,
    ''' indexing returns Nothing and the assignment throws.
    ''' </summary>
    Friend Function applyIRenvelopeHACK() As Xml.XmlNode
        Dim myDocument As New Xml.XmlDocument
        myDocument.LoadXml(GovTalkMessage.ToXml)
        ' Setting InnerXml parses the IRenvelope text as a fragment, so it must be well-formed XML
        ' or an XmlException is raised.
        myDocument.GetElementsByTagName("Body")(0).InnerXml = IRenvelope.ToXml
        Return myDocument
    End Function

End Class
''' <summary>
''' Same build flow as Submission, but the IRenvelope, IRheader and IRmark fields use the
''' HMRC.RTI.v2_0.EAS types for employment-allowance filings; a change to the shared envelope steps
''' must be made in both classes.
''' </summary>
Public MustInherit Class EASSubmission

    Public Property GatewayCredentials() As Gateway_Solver.RTI.Model.GatewayCredentials = New RTI.Model.GatewayCredentials
    Public Property TestMode As Boolean = False
    Public Property SubmissionDate As Date = Now
    Public Property CompanyName As String
    Public Property CompanyUTR As String
    Public Property RelatedTaxYear As String
    Public Property IsAgent As Boolean = False
    Public Property UseAgentCredentials As Boolean = False
    Public Property MessageClass As String
    ''' <summary>
    ''' As in Submission, this must be assigned before InitHeaderInfo, since SetGovTalkDetails and
    ''' SetIRHeader both read OfficeNo and PAYERef.
    ''' </summary>
    Public EmpRefs As RTI.Model.EmpRefs


    Friend GovTalkMessage As New GovTalkMessage
    Friend Header As New GovTalkMessageHeader
    Friend MessageDetails As New GovTalkMessageHeaderMessageDetails
    Friend SenderDetails As New GovTalkMessageHeaderSenderDetails
    Friend GovTalkDetails As New GovTalkMessageGovTalkDetails
    Friend Body As New GovTalkMessageBody
    Friend IRenvelope As New HMRC.RTI.v2_0.EAS.IRenvelope
    Friend IRheader As New HMRC.RTI.v2_0.EAS.IRheader
    Friend IRmark As New HMRC.RTI.v2_0.EAS.IRheaderIRmark


    Public Function SendSubmissionToAzure() As String
        Return "Success"
    End Function

    Friend Sub InitHeaderInfo()
        Call SetMessageDetails()
        Call SetSenderDetails()
        Call SetGovTalkDetails()
        Call SetIRHeader()
    End Sub

    Private Sub SetMessageDetails()
        With MessageDetails
            .Class = MessageClass
            .Qualifier = GovTalkMessageHeaderMessageDetailsQualifier.request
            .Function = GovTalkMessageHeaderMessageDetailsFunction.submit
            .FunctionSpecified = True
            .Transformation = GovTalkMessageHeaderMessageDetailsTransformation.XML
            If TestMode Then .GatewayTest = "1"
        End With
    End Sub

    Private Sub SetSenderDetails()

        Dim ida As New Envelope.IDAuthentication ' IDAuthentication
        Dim iat As New Envelope.IDAuthenticationAuthentication ' IDAuthentication.Authentication
        iat.Method = IDAuthenticationAuthenticationMethod.clear
        iat.Role = "principal"
        iat.Item = GatewayCredentials.AuthenticationValue

        ida.Authentication = iat
        ida.SenderID = GatewayCredentials.SenderID

        SenderDetails.IDAuthentication = ida

    End Sub

    Private Sub SetGovTalkDetails()

        Dim k1, k2 As New GovTalkMessageGovTalkDetailsKey

        k1.Type = "TaxOfficeNumber"
        k1.Value = EmpRefs.OfficeNo

        k2.Type = "TaxOfficeReference"
        k2.Value = EmpRefs.PAYERef

        ' The office number and PAYE reference appear twice: once as GovTalk keys here and again
        ' as IRheader keys in SetIRHeader, and both pairs read the same EmpRefs values.
        GovTalkDetails.Keys(0) = k1
        GovTalkDetails.Keys(1) = k2
        GovTalkDetails.TargetDetails(0) = "IR"


        Dim gcdc As New Envelope.GovTalkMessageGovTalkDetailsChannelRouting
        Dim gcdcc As New Envelope.GovTalkMessageGovTalkDetailsChannelRoutingChannel
        gcdcc.Product = "Gateway Solver (Desktop)"
        gcdcc.Version = "3.0"
        gcdcc.Item = ReleaseConfiguration.VendorId
        gcdcc.ItemElementName = ItemChoiceType.URI
        gcdc.Channel = gcdcc

        GovTalkDetails.ChannelRouting = gcdc
    End Sub

    Private Sub SetIRHeader()

        Dim k1, k2 As New HMRC.RTI.v2_0.EAS.IRheaderKey


        k1.Type = "TaxOfficeNumber"
        k1.Value = EmpRefs.OfficeNo

        k2.Type = "TaxOfficeReference"
        k2.Value = EmpRefs.PAYERef

        IRmark = New HMRC.RTI.v2_0.EAS.IRheaderIRmark()
        IRmark.Type = HMRC.RTI.v2_0.EAS.IRheaderIRmarkType.generic
        IRmark.Value = ""

        With IRheader
            ' Only the EAS Agent type is created here; Agent, Sender, Keys and DefaultCurrency are
            ' set the same way as in the standard header.
            If Me.IsAgent Then .Agent = New HMRC.RTI.v2_0.EAS.IRheaderAgent : .Agent.Company = Me.CompanyName : .Agent.AgentID = Me.CompanyUTR
            If Me.UseAgentCredentials Then
                .Sender = HMRC.RTI.v2_0.EAS.IRheaderSender.Agent
            Else
                .Sender = HMRC.RTI.v2_0.EAS.IRheaderSender.Company
            End If

            .PeriodEnd = Me.SubmissionDate
            .Keys(0) = k1
            .Keys(1) = k2
            .DefaultCurrency = HMRC.RTI.v2_0.EAS.IRheaderDefaultCurrency.GBP
            .DefaultCurrencySpecified = True
            .IRmark = Me.IRmark
        End With
    End Sub

    ''' <summary>
    ''' Returns an XmlDocument typed as XmlNode; the body is always replaced wholesale, so any
    ''' content GovTalkMessage.Body held before is discarded.
    ''' </summary>
    Friend Function applyIRenvelopeHACK() As Xml.XmlNode
        Dim myDocument As New Xml.XmlDocument
        myDocument.LoadXml(GovTalkMessage.ToXml)
        myDocument.GetElementsByTagName("Body")(0).InnerXml = IRenvelope.ToXml
        Return myDocument
    End Function

End Class
End Namespace
