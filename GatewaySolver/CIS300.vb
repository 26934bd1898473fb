Option Strict On
Option Explicit On


Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports Gateway_Solver.Envelope
Imports Gateway_Solver.CISReturn

''' <summary>
''' Holds one monthly return. Callers construct it with the subcontractor count, call AddContractor,
''' AddSubcontractor for each subcontractor and ApplyDeclarations, and set PeriodEnd. ToXml then
''' fills the header parts from application settings and assembles the two envelopes.
''' </summary>
Public Class CIS300

    Private IRenvelope As New CISReturn.IRenvelope
    Private IRheader As New CISReturn.IRheader
    Private ReturnData As New CISReturn.IRenvelopeCISreturn
    ''' <summary>
    ''' Sized by ReDim in the constructor and filled in order by AddSubcontractor, which uses
    ''' subcontractorCount as the next free index. ToXml hands the whole array to the return as it
    ''' is.
    ''' </summary>
    Private Subcontractors As CISReturn.IRenvelopeCISreturnSubcontractor()
	''' <summary>
	''' Index of the next free slot in Subcontractors. Each AddSubcontractor call writes there and
	''' then increments it, so a call past the array's upper bound throws IndexOutOfRangeException.
	''' </summary>
	Private subcontractorCount As Integer = 0
	Private GovTalkMessage As New GovTalkMessage
	Private Header As New GovTalkMessageHeader
	Private MessageDetails As New GovTalkMessageHeaderMessageDetails
	Private SenderDetails As New GovTalkMessageHeaderSenderDetails
	Private GovTalkDetails As New GovTalkMessageGovTalkDetails
	Private Body As New GovTalkMessageBody
    Private IRmark As New CISReturn.IRheaderIRmark

	''' <summary>
	''' SetIRHeader parses this with CDate under the current culture. It must hold an accepted date
	''' string before ToXml runs, or that call throws.
	''' </summary>
	Public _PeriodEnd As String = ""
	Public Property PeriodEnd() As String
		Get
			Return _PeriodEnd
		End Get
		Set(ByVal Value As String)
			_PeriodEnd = Value
		End Set
	End Property

	''' <summary>
	''' The setter stores "1" for True and clears the field for False. The getter returns False
	''' for a cleared field and converts any other stored string back with CBool.
	''' </summary>
	Public Property GatewayTest() As Boolean
		Get
            Return Not String.IsNullOrEmpty(MessageDetails.GatewayTest) AndAlso CBool(MessageDetails.GatewayTest)
		End Get
		Set(ByVal Value As Boolean)
			If Value = True Then
				MessageDetails.GatewayTest = CStr(1)
			Else
				MessageDetails.GatewayTest = Nothing
			End If
		End Set
	End Property

	''' <summary>
	''' PeriodEnd must be set first, because InitHeaderInfo parses it. The method then links the
	''' separately built parts into the outer message and the inner envelope, and returns the
	''' combined document's InnerXml.
	''' </summary>
	Public Function ToXml() As String
		InitHeaderInfo()
		ReturnData.Subcontractor = Subcontractors
		IRenvelope.IRheader = IRheader
		IRenvelope.CISreturn = ReturnData
		Header.MessageDetails = MessageDetails
		Header.SenderDetails = SenderDetails
		GovTalkMessage.Header = Header
		GovTalkMessage.EnvelopeVersion = "2.0"
		GovTalkMessage.GovTalkDetails = GovTalkDetails
		GovTalkMessage.Body = Body
        Return applyIRenvelopeHACK().InnerXml
    End Function

    ''' <summary>
    ''' Serializes the outer message and loads it into an XmlDocument. It then replaces the content
    ''' of the first Body element with the serialized inner envelope, so that envelope appears as
    ''' child markup of Body. The Body object assigned in ToXml does not supply that content.
    ''' </summary>
    Private Function applyIRenvelopeHACK() As XmlNode
        Dim xnode As New XmlDocument
        xnode.LoadXml(GovTalkMessage.ToXml)
        xnode.GetElementsByTagName("Body").ItemOf(0).InnerXml = IRenvelope.ToXml()
        Return xnode
    End Function

    ''' <summary>
    ''' A False verification or employment flag is passed on as an empty Boolean?, so that element
    ''' is left out rather than written as no. For example, (True, False, True, False, False) yields
    ''' only Verification yes and InformationCorrect yes.
    ''' </summary>
    Public Sub ApplyDeclarations(ByVal SubcontractorEngagementVerification As Boolean,
                                         ByVal Inactivity As Boolean,
                                         ByVal InformationCorrect As Boolean,
                                         ByVal EmploymentStatus As Boolean,
                                         ByVal NilReturn As Boolean)

        SetReviewedDeclarations(If(SubcontractorEngagementVerification, True, New Boolean?()),
                                Inactivity,
                                InformationCorrect,
                                If(EmploymentStatus, True, New Boolean?()),
                                NilReturn)
    End Sub

    ''' <summary>
    ''' Builds a fresh declarations object on each call and replaces any earlier one. An empty
    ''' nullable leaves its element unset, while True or False writes yes or no.
    ''' </summary>
    Friend Sub SetReviewedDeclarations(ByVal verification As Boolean?, ByVal inactivity As Boolean,
                               ByVal informationCorrect As Boolean, ByVal employment As Boolean?, ByVal nilReturn As Boolean)
        Dim declarations As New IRenvelopeCISreturnDeclarations
        With declarations
            If verification.HasValue Then
                .Verification = If(verification.Value,
                                   IRenvelopeCISreturnDeclarationsEmploymentVerification.yes,
                                   IRenvelopeCISreturnDeclarationsEmploymentVerification.no)
                ' Setting a Specified flag makes XmlSerializer emit the optional enum value.
                ' Without it the value is dropped from the output even though it is assigned.
                .VerificationSpecified = True
            End If

            If inactivity Then
                .Inactivity = IRenvelopeCISreturnDeclarationsInactivity.yes
                .InactivitySpecified = True
            End If

            ' Only yes is ever assigned here. When the flag is False the property keeps its
            ' default.
            If informationCorrect Then
                .InformationCorrect = IRenvelopeCISreturnDeclarationsInformationCorrect.yes
            End If

            If employment.HasValue Then
                .EmploymentStatus = If(employment.Value, CISReturn.YesNoType.yes, CISReturn.YesNoType.no)
                .EmploymentStatusSpecified = True
            End If
        End With
        ReturnData.Declarations = declarations

        ' A False nilReturn leaves NilReturn and its flag untouched, so a yes set by an earlier
        ' call remains.
        If nilReturn Then
            ReturnData.NilReturn = CISReturn.IRenvelopeCISreturnNilReturn.yes
            ReturnData.NilReturnSpecified = True
        End If
        declarations = Nothing
    End Sub

    ''' <summary>
    ''' Settings-driven parts come first. SetIRHeader also reads PeriodEnd, so it fails if that has
    ''' not been set.
    ''' </summary>
    Public Sub InitHeaderInfo()
		SetMessageDetails()
		SetSenderDetails()
		SetGovTalkDetails()
        SetIRHeader()
	End Sub

	''' <summary>
	''' Places the two tax office keys from application settings into slots 0 and 1 of Keys, and
	''' sets the target in slot 0 of TargetDetails. This relies on both arrays already existing on
	''' GovTalkDetails. The channel identifies the sending software by a URI taken from
	''' ReleaseConfiguration.VendorId.
	''' </summary>
	Public Sub SetGovTalkDetails()
		Dim TaxOfficeNumber As New GovTalkMessageGovTalkDetailsKey
		Dim TaxOfficeReference As New GovTalkMessageGovTalkDetailsKey
		TaxOfficeNumber.Type = "TaxOfficeNumber"
		TaxOfficeNumber.Value = My.Settings.HMRCTaxOfficeNumber
		TaxOfficeReference.Type = "TaxOfficeReference"
		TaxOfficeReference.Value = My.Settings.HMRCTaxOfficeReference
		GovTalkDetails.Keys(0) = TaxOfficeNumber
		GovTalkDetails.Keys(1) = TaxOfficeReference
		GovTalkDetails.TargetDetails(0) = "IR"
		Dim routing As New GovTalkMessageGovTalkDetailsChannelRouting
		Dim channel As New GovTalkMessageGovTalkDetailsChannelRoutingChannel
		channel.Product = "Gateway Solver (Desktop)"
		channel.Version = "3.0"
		channel.Item = ReleaseConfiguration.VendorId
		channel.ItemElementName = Envelope.ItemChoiceType.URI
		routing.Channel = channel
		GovTalkDetails.ChannelRouting = routing
		routing = Nothing
		channel = Nothing
		TaxOfficeNumber = Nothing
		TaxOfficeReference = Nothing
	End Sub

    ''' <summary>
    ''' Repeats the same two tax office keys inside the inner header. It attaches an IRmark of
    ''' generic type with an empty value.
    ''' </summary>
    Private Sub SetIRHeader()
        Dim TaxOfficeNumber As New IRheaderKey
        Dim TaxOfficeReference As New IRheaderKey
        TaxOfficeNumber.Type = "TaxOfficeNumber"
        TaxOfficeNumber.Value = My.Settings.HMRCTaxOfficeNumber
        TaxOfficeReference.Type = "TaxOfficeReference"
        TaxOfficeReference.Value = My.Settings.HMRCTaxOfficeReference
        Dim irm As CISReturn.IRheaderIRmarkType = Nothing
        irm = CISReturn.IRheaderIRmarkType.generic
        If IRmark Is Nothing Then IRmark = New CISReturn.IRheaderIRmark
        IRmark.Type = irm
        IRmark.Value = ""
        With IRheader
            .Sender = CISReturn.IRheaderSender.Company
            ' CDate follows the current culture, so the same text can parse to different dates on
            ' differently configured machines.
            .PeriodEnd = CDate(PeriodEnd)
            .Keys(0) = TaxOfficeNumber
            .Keys(1) = TaxOfficeReference
            .DefaultCurrency = CISReturn.IRheaderDefaultCurrency.GBP
            .DefaultCurrencySpecified = True
            .IRmark = IRmark
        End With
        TaxOfficeNumber = Nothing
        TaxOfficeReference = Nothing
        IRmark = Nothing
    End Sub

    Private Sub SetMessageDetails()
		With MessageDetails
			.Class = "IR-CIS-CIS300MR"
			.Qualifier = GovTalkMessageHeaderMessageDetailsQualifier.request
			.Function = GovTalkMessageHeaderMessageDetailsFunction.submit
			.FunctionSpecified = True
			.Transformation = GovTalkMessageHeaderMessageDetailsTransformation.XML
			' The TestMode setting alone decides the test flag, through the GatewayTest setter.
			If My.Settings.TestMode = True Then
                GatewayTest = True
            Else
                GatewayTest = False
            End If
        End With
	End Sub

	''' <summary>
	''' Wraps the sender ID and the authentication value from settings in an IDAuthentication, using
	''' method clear and role principal.
	''' </summary>
	Private Sub SetSenderDetails()
		Dim authentication As New IDAuthentication
		Dim credentials As New IDAuthenticationAuthentication
		credentials.Method = IDAuthenticationAuthenticationMethod.clear
		credentials.Role = "principal"
		credentials.Item = My.Settings.GATEWAYAuthenticationValue
		authentication.Authentication = credentials
		authentication.SenderID = My.Settings.GATEWAYSenderID
		SenderDetails.IDAuthentication = authentication
		authentication = Nothing
		credentials = Nothing
	End Sub

	''' <summary>
	''' Holds a single contractor per return. A later call replaces the earlier one.
	''' </summary>
	Public Sub AddContractor(ByVal UTR As String, ByVal AOref As String)
		Dim contractor As New CISReturn.IRenvelopeCISreturnContractor
		contractor.UTR = UTR
		contractor.AOref = AOref
		ReturnData.Contractor = contractor
		contractor = Nothing
	End Sub

	''' <summary>
	''' Every string argument except NINO is trimmed before it is checked, so those arguments must
	''' not be Nothing. Blank optional values leave their elements unset, and non-blank values are
	''' stored untrimmed.
	''' </summary>
	Public Sub AddSubcontractor(ByVal FirstName As String, ByVal SecondName As String, ByVal SurName As String, ByVal TradingName As String, ByVal CostOfMaterials As Decimal, ByVal CRN As String, ByVal NINO As String, ByVal TotalDeducted As Decimal, ByVal TotalPayments As Decimal, ByVal UnmatchedRate As Boolean, ByVal UTR As String, ByVal VerificationNumber As String, ByVal WorksRef As String)
		Dim subcontractor As New CISReturn.IRenvelopeCISreturnSubcontractor
		With subcontractor
                Dim subName As CISReturn.NameStructure = Nothing
                ' Item holds either a trading name string or a NameStructure, and a trading name
                ' wins. For example, TradingName "  Roof Co " stores "Roof Co" and ignores the
                ' three personal names.
                If Not String.IsNullOrEmpty(TradingName.Trim()) Then
                    .Item = TradingName.Trim() ' mutually exclusive with surname etc.
                Else
                    ' Add any non-trivial names
                    If Not String.IsNullOrEmpty(FirstName.Trim()) Then
                        ' The NameStructure is created only when the first non-blank personal name
                        ' appears.
                        If subName Is Nothing Then subName = New CISReturn.NameStructure
                        subName.Fore(0) = FirstName
                    End If

                    If Not String.IsNullOrEmpty(SecondName.Trim()) Then
                        If subName Is Nothing Then subName = New CISReturn.NameStructure
                        subName.Fore(1) = SecondName
                    End If

                    If Not String.IsNullOrEmpty(SurName.Trim()) Then
                        If subName Is Nothing Then subName = New CISReturn.NameStructure
                        subName.Sur = SurName
                    End If

                    ' If all three names are blank, Item stays unset.
                    If subName IsNot Nothing Then .Item = subName
                End If

                .CostOfMaterials = CostOfMaterials
                ' Setting the Specified flag makes the amount appear in the output, including when
                ' it is zero.
                If .CostOfMaterials = CostOfMaterials Then .CostOfMaterialsSpecified = True

                If Not String.IsNullOrEmpty(CRN.Trim) Then .CRN = CRN

                ' Add a trailing space to a valid NINO
                If Not String.IsNullOrWhiteSpace(NINO) Then
                    ' Matches two prefix letters followed by six digits with no suffix letter, and
                    ' appends a space to such values. For example, "AB123456" becomes "AB123456 ",
                    ' while "AB123456C" or a lower-case value is stored unchanged.
                    If System.Text.RegularExpressions.Regex.IsMatch(NINO, "\A[ABCEGHJKLMNOPRSTWXYZ][ABCEGHJKLMNPRSTWXYZ][0-9]{6}\z") Then
                        .NINO = NINO & " "
                    Else
                        .NINO = NINO
                    End If
                End If


                .TotalDeducted = TotalDeducted
				If .TotalDeducted = TotalDeducted Then .TotalDeductedSpecified = True

				.TotalPayments = TotalPayments
				If .TotalPayments = TotalPayments Then .TotalPaymentsSpecified = True

				' In a single-line If, both colon-separated statements run only when UnmatchedRate
				' is True.
				If UnmatchedRate = True Then .UnmatchedRate = CISReturn.IRenvelopeCISreturnSubcontractorUnmatchedRate.yes : .UnmatchedRateSpecified = True

				If Not String.IsNullOrEmpty(UTR.Trim) Then .UTR = UTR

				If Not String.IsNullOrEmpty(VerificationNumber.Trim) Then .VerificationNumber = VerificationNumber

				If Not String.IsNullOrEmpty(WorksRef.Trim) Then .WorksRef = WorksRef
		End With
		Subcontractors(subcontractorCount) = subcontractor
		subcontractorCount += 1
		subcontractor = Nothing
	End Sub

	Public Sub New(ByVal NoOfSubcontractors As Integer)
		MyBase.New
		' ReDim takes an upper bound, so a count of 3 gives slots 0 to 3. Any slots that are never
		' filled stay Nothing and are passed on with the rest of the array.
		ReDim Subcontractors(NoOfSubcontractors)
	End Sub
End Class
