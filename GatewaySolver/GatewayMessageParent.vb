''' <summary>
''' The GovTalk envelope parts and header values of a PAYE return. A subclass fills MessageDetails
''' and SenderDetails itself and links the parts into GovTalkMessage before serialising;
''' SetGovTalkDetails fills the keys and channel routing from the values held here.
''' </summary>
Public MustInherit Class GatewayMessageParent

    Protected GovTalkMessage As New Envelope.GovTalkMessage
    Protected Header As New Envelope.GovTalkMessageHeader
    Protected MessageDetails As New Envelope.GovTalkMessageHeaderMessageDetails
    Protected SenderDetails As New Envelope.GovTalkMessageHeaderSenderDetails
    Protected GovTalkDetails As New Envelope.GovTalkMessageGovTalkDetails
    Protected Body As New Envelope.GovTalkMessageBody

    ''' <summary>
    ''' The vendor identifier sent as the channel URI; the subclass sets it.
    ''' </summary>
    Protected ChannelNumber As String = ""

    Public Property TaxOfficeNumber As String = My.Settings.HMRCTaxOfficeNumber
    Public Property TaxOfficeReference As String = My.Settings.HMRCTaxOfficeReference
    Public Property PeriodEnd As String = ""

    ''' <summary>
    ''' Read from and written to the current MessageDetails: True stores "1", False clears it.
    ''' </summary>
    Public Property GatewayTest As Boolean
        Get
            Return MessageDetails.GatewayTest = "1"
        End Get
        Set(ByVal value As Boolean)
            If value Then
                MessageDetails.GatewayTest = "1"
            Else
                MessageDetails.GatewayTest = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tax office number in Keys(0), reference in Keys(1), "IR" as the target, and channel routing
    ''' naming this software with ChannelNumber as its URI.
    ''' </summary>
    Protected Sub SetGovTalkDetails()
        Dim TaxOfficeNumberKey As New Envelope.GovTalkMessageGovTalkDetailsKey
        TaxOfficeNumberKey.Type = "TaxOfficeNumber"
        TaxOfficeNumberKey.Value = TaxOfficeNumber

        Dim TaxOfficeReferenceKey As New Envelope.GovTalkMessageGovTalkDetailsKey
        TaxOfficeReferenceKey.Type = "TaxOfficeReference"
        TaxOfficeReferenceKey.Value = TaxOfficeReference

        GovTalkDetails.Keys(0) = TaxOfficeNumberKey
        GovTalkDetails.Keys(1) = TaxOfficeReferenceKey
        GovTalkDetails.TargetDetails(0) = "IR"

        Dim Channel As New Envelope.GovTalkMessageGovTalkDetailsChannelRoutingChannel
        Channel.Product = "Gateway Solver (Desktop)"
        Channel.Version = "3.0"
        Channel.Item = ChannelNumber
        Channel.ItemElementName = Envelope.ItemChoiceType.URI
        GovTalkDetails.ChannelRouting = New Envelope.GovTalkMessageGovTalkDetailsChannelRouting With {.Channel = Channel}
    End Sub

End Class
