Imports System.Xml
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports QuabeLio.ESS_Generic

''' <summary>
''' Gathers one employer's P35 summary through AddP35 and any number of employee P14 records through
''' AddP14, then ToXml builds the GovTalk and IR headers and nests the filled IR envelope inside the
''' GovTalk message body. The fields below are separate objects that stay unlinked until ToXml
''' attaches them to one another. Filling them again for another return on the same instance needs
''' ReinitialisePrivateMembers first.
''' </summary>
Public Class PAYE_EOY2012Return


#Region "Private members to reference the one and only element of each end-of-year submission."
    ''' <summary>
    ''' Each field holds a single element of the message. AddP35, AddP14 and the header setters fill
    ''' these fields, and ToXml then hangs them onto IRenvelope and GovTalkMessage in one pass.
    ''' </summary>
    Private IRenvelope As PAYE_EOY2012_Message.IRenvelope = New PAYE_EOY2012_Message.IRenvelope()
    Private IRheader As PAYE_EOY2012_Message.IRheader = New PAYE_EOY2012_Message.IRheader()
    Private EndOfYearReturn As PAYE_EOY2012_Message.IRenvelopeEndOfYearReturn = _
                            New PAYE_EOY2012_Message.IRenvelopeEndOfYearReturn()
    Private EndOfYearReturnType As New PAYE_EOY2012_Message.IRenvelopeEndOfYearReturnReturnType
    Private EndOfYearReturnSubmissionType As New PAYE_EOY2012_Message.IRenvelopeEndOfYearReturnSubmissionType
    Private P35 As PAYE_EOY2012_Message.P35 = New PAYE_EOY2012_Message.P35()
    ''' <summary>
    ''' Employees are kept in the order AddP14 received them, and ToXml passes them on in that
    ''' order.
    ''' </summary>
    Private P14Employees As New List(Of Gateway_Solver.PAYE_EOY2012_Message.P14)
    Private GovTalkMessage As Envelope.GovTalkMessage = New Envelope.GovTalkMessage()
    Private Header As Envelope.GovTalkMessageHeader = New Envelope.GovTalkMessageHeader()
    Private MessageDetails As Envelope.GovTalkMessageHeaderMessageDetails = New Envelope.GovTalkMessageHeaderMessageDetails()
    Private SenderDetails As Envelope.GovTalkMessageHeaderSenderDetails = New Envelope.GovTalkMessageHeaderSenderDetails()
    Private GovTalkDetails As Envelope.GovTalkMessageGovTalkDetails = New Envelope.GovTalkMessageGovTalkDetails()
    Private Body As Envelope.GovTalkMessageBody = New Envelope.GovTalkMessageBody()
    Private IRmark As New PAYE_EOY2012_Message.IRheaderIRmark

#End Region

#Region "Public properties for the more commonly used values in the message"

    ''' <summary>
    ''' Tax office number (typically 3 digits)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TaxOfficeNumber As String = My.Settings.HMRCTaxOfficeNumber

    ''' <summary>
    ''' Agents tax office reference (unique 10-chars assigned by tax office).
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TaxOfficeReference As String = My.Settings.HMRCTaxOfficeReference

    ''' <summary>
    ''' Period end - in the case of end-of-year this will be the 5th of April preceding the submission
    ''' date.
    '''</summary>
    ''' <remarks></remarks>
    Public _PeriodEnd As String = ""

    ''' <summary>
    ''' Replaces every message element with a fresh object so the instance can build another return.
    ''' TaxOfficeNumber, TaxOfficeReference and PeriodEnd are not touched, so their values carry
    ''' over to the next return.
    ''' </summary>
    Public Sub ReinitialisePrivateMembers()
        Me.IRenvelope = New Gateway_Solver.PAYE_EOY2012_Message.IRenvelope()
        Me.IRheader = New Gateway_Solver.PAYE_EOY2012_Message.IRheader()
        Me.EndOfYearReturn = New PAYE_EOY2012_Message.IRenvelopeEndOfYearReturn
        Me.EndOfYearReturnType = Nothing
        Me.EndOfYearReturnSubmissionType = Nothing
        Me.P35 = New PAYE_EOY2012_Message.P35
        ' The list is emptied in place rather than replaced, so it is still the same list object
        ' afterwards.
        Me.P14Employees.Clear()
        ' A new MessageDetails object also drops any GatewayTest value that was set on the old
        ' one.
        Me.GovTalkMessage = New Gateway_Solver.Envelope.GovTalkMessage
        Me.Header = New Gateway_Solver.Envelope.GovTalkMessageHeader
        Me.MessageDetails = New Gateway_Solver.Envelope.GovTalkMessageHeaderMessageDetails
        Me.SenderDetails = New Gateway_Solver.Envelope.GovTalkMessageHeaderSenderDetails
        Me.GovTalkDetails = New Gateway_Solver.Envelope.GovTalkMessageGovTalkDetails
        Me.Body = New Gateway_Solver.Envelope.GovTalkMessageBody
        Me.IRmark = New PAYE_EOY2012_Message.IRheaderIRmark()

    End Sub

    Public Property PeriodEnd() As String
        Get
            Return _PeriodEnd
        End Get
        Set(ByVal value As String)
            _PeriodEnd = value

        End Set
    End Property

    ''' <summary>
    ''' Flag the entire submission as a test in the Gateway.
    '''</summary>
    ''' <remarks></remarks>
    Public Property GatewayTest() As Boolean
        Get
            ' The getter reads GatewayTest from the current MessageDetails, so its value follows
            ' whichever MessageDetails object the instance holds at the time.
            Return Not String.IsNullOrEmpty(Me.MessageDetails.GatewayTest) AndAlso CBool(Me.MessageDetails.GatewayTest)
        End Get
        Set(ByVal value As Boolean)
            ' True stores 1 and False stores Nothing. SetMessageDetails sets this property again
            ' from My.Settings.TestMode during every ToXml call, so a value the caller assigns
            ' beforehand does not reach the output.
            If value Then
                Me.MessageDetails.GatewayTest = 1
            Else
                Me.MessageDetails.GatewayTest = Nothing
            End If
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Default constructor, needed to populate all the fixed default attributes.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Runs the same reset a caller uses between returns, so a new instance starts from the
        ' same fresh state.
        Me.ReinitialisePrivateMembers()
    End Sub


    ''' <summary>
    ''' Prepare the header information for the XML message.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitHeaderInfo()

        ' The message details go first because SetMessageDetails also sets the test flag.
        ' SetIRHeader copies PeriodEnd and the tax office values as they stand at this moment.
        Me.SetMessageDetails()
        Me.SetSenderDetails()
        Me.SetGovTalkDetails()
        Me.SetIRHeader()

    End Sub

    ''' <summary>
    ''' Create an XML string which is a serialized rendition of this IRenvelope object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ToXml() As String

        ' Create the essential message elements.
        Me.InitHeaderInfo()

        ' AddP35 is expected to have run first. Until it does, P35 is the empty object from the
        ' constructor, and the employer name read here comes from that object.
        LogThis("Creating the P35 part for " & Me.P35.EmployerDetails.EmployerName)
        ' Add the P35 envelope part for the employer's end of year return information.
        Me.EndOfYearReturn = New PAYE_EOY2012_Message.IRenvelopeEndOfYearReturn()
        Me.EndOfYearReturn.P35 = Me.P35
        ' EndOfYearReturn is recreated in this method. A second ToXml call without
        ' ReinitialisePrivateMembers hands each P14 to it only once, so P14Count equals the list
        ' size.
        For Each P14 As PAYE_EOY2012_Message.P14 In Me.P14Employees
            LogThis("Creating the P14 part for " & P14.Name.Fore(0) & " " & P14.Name.Sur & " NINO: " & P14.NINO)
            Me.EndOfYearReturn.AddP14(P14)
        Next

        ' The count comes from the class's own list. With three AddP14 successes and one failed
        ' row, P14Count is 3.
        Me.EndOfYearReturn.P14Count = Me.P14Employees.Count
        ' Every return built by this class is marked as a complete, original submission. No input
        ' chooses these two values.
        Me.EndOfYearReturn.SubmissionType = PAYE_EOY2012_Message.IRenvelopeEndOfYearReturnSubmissionType.complete
        Me.EndOfYearReturn.ReturnType = PAYE_EOY2012_Message.IRenvelopeEndOfYearReturnReturnType.original

        ' Add end-of-yr return envelope part to IRenvelope.
        Me.IRenvelope.IRheader = Me.IRheader
        ' IRheader must already be populated by InitHeaderInfo above, because it is attached by
        ' reference and serialized later inside applyIRenvelopeHACK.
        Me.IRenvelope.EndOfYearReturn = Me.EndOfYearReturn

        ' Add message and sender details to the GovTalk header.
        Me.Header.MessageDetails = Me.MessageDetails
        Me.Header.SenderDetails = Me.SenderDetails

        ' Add GovTalk header, body, and envelope version.
        Me.GovTalkMessage.Header = Me.Header
        ' The envelope version is fixed here and is not taken from settings.
        Me.GovTalkMessage.EnvelopeVersion = "2.0"
        Me.GovTalkMessage.GovTalkDetails = Me.GovTalkDetails
        Me.GovTalkMessage.Body = Me.Body


        ' InnerXml of the whole XmlDocument is the text of the full GovTalk message with the IR
        ' envelope placed inside its Body.
        Return Me.applyIRenvelopeHACK().InnerXml

    End Function

    ''' <summary>
    ''' Encapsulate the serialized output for the IRenvelope in a valid GovTalk body.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function applyIRenvelopeHACK() As XmlNode
        ' Manually concatenate the GovTalkMessage and IR envelopes.
        Dim doc As XmlDocument = New XmlDocument()
        ' The GovTalk message is serialized and parsed first, on its own. At that point the only
        ' Body element in the document is the GovTalk one, and the IR envelope is not yet present.
        doc.LoadXml(Me.GovTalkMessage.ToXml())
        ' This takes the first element whose tag name is Body and replaces its content with the
        ' serialized IR envelope. Setting InnerXml parses that text, so it must be well-formed
        ' XML. If the GovTalk output has no Body element, indexing the empty list gives Nothing
        ' and the assignment throws.
        doc.GetElementsByTagName("Body")(0).InnerXml = Me.IRenvelope.ToXml()
        Return doc
    End Function

    ''' <summary>
    ''' Populate the fields in the GovTalkDetails header section.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGovTalkDetails()


        ' Two keys identify the employer to the gateway, in a fixed order: tax office number in
        ' slot 0 and reference in slot 1. The same two values are repeated in the IR header by
        ' SetIRHeader.
        Dim TaxOfficeNumberKey As New Envelope.GovTalkMessageGovTalkDetailsKey
        TaxOfficeNumberKey.Type = "TaxOfficeNumber"
        TaxOfficeNumberKey.Value = TaxOfficeNumber

        Dim TaxOfficeReferenceKey As New Envelope.GovTalkMessageGovTalkDetailsKey
        TaxOfficeReferenceKey.Type = "TaxOfficeReference"
        TaxOfficeReferenceKey.Value = TaxOfficeReference

        ' Writing by index assumes GovTalkDetails already holds Keys and TargetDetails arrays of
        ' at least two and one slots.
        GovTalkDetails.Keys(0) = TaxOfficeNumberKey
        GovTalkDetails.Keys(1) = TaxOfficeReferenceKey
        GovTalkDetails.TargetDetails(0) = "IR"

        ' Channel routing names the submitting software. Product and Version are fixed strings,
        ' and the vendor identifier comes from ReleaseConfiguration.
        Dim ChannelRouting As New Envelope.GovTalkMessageGovTalkDetailsChannelRouting
        Dim Channel As New Envelope.GovTalkMessageGovTalkDetailsChannelRoutingChannel
        Channel.Product = "Gateway Solver (Desktop)"
        Channel.Version = "3.0"
        Channel.Item = ReleaseConfiguration.VendorId
        ' ItemElementName tells the serializer which element name to use when writing Item, which
        ' here is URI carrying the vendor id.
        Channel.ItemElementName = Envelope.ItemChoiceType.URI
        ChannelRouting.Channel = Channel
        GovTalkDetails.ChannelRouting = ChannelRouting

        ' Clearing these locals does not remove the objects, because GovTalkDetails still refers
        ' to them.
        ChannelRouting = Nothing
        Channel = Nothing
        TaxOfficeNumberKey = Nothing
        TaxOfficeReferenceKey = Nothing

    End Sub

    ''' <summary>
    ''' Populate the fields in the IRHeader section.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetIRHeader()
        ' Sender details fields.

        Dim SenderTaxOfficeNumberKey As New PAYE_EOY2012_Message.IRheaderKey
        ' These keys repeat the GovTalkDetails pair in the same order, so the GovTalk header and
        ' the IR header carry the same tax office values.
        SenderTaxOfficeNumberKey.Type = "TaxOfficeNumber"
        SenderTaxOfficeNumberKey.Value = TaxOfficeNumber

        Dim SenderTaxOfficeReferenceKey As New PAYE_EOY2012_Message.IRheaderKey
        SenderTaxOfficeReferenceKey.Type = "TaxOfficeReference"
        SenderTaxOfficeReferenceKey.Value = TaxOfficeReference

        ' A new IRmark of generic type with an empty value is built on every call, so no IRmark
        ' value from an earlier call carries into this header.
        IRmark = New PAYE_EOY2012_Message.IRheaderIRmark
        IRmark.Type = PAYE_EOY2012_Message.IRheaderIRmarkType.generic
        IRmark.Value = ""

        Dim Agent As New PAYE_EOY2012_Message.IRheaderAgent
        ' Agent company and AgentID are read from My.Settings, not from the instance properties.
        Agent.Company = My.Settings.CompanyName
        Agent.AgentID = My.Settings.UTR


        With IRheader
            .Agent = Agent
            .Sender = PAYE_EOY2012_Message.IRheaderSender.Company
            ' PeriodEnd is copied as a plain string with no checks. If the caller never sets it,
            ' the header gets the empty default.
            .PeriodEnd = PeriodEnd
            .Keys(0) = SenderTaxOfficeNumberKey
            .Keys(1) = SenderTaxOfficeReferenceKey
            .DefaultCurrency = PAYE_EOY2012_Message.IRheaderDefaultCurrency.GBP
            ' The serializer only writes DefaultCurrency when its Specified flag is True, so the
            ' flag has to be set next to the value.
            .DefaultCurrencySpecified = True
            .IRmark = IRmark
        End With

        SenderTaxOfficeNumberKey = Nothing
        SenderTaxOfficeReferenceKey = Nothing
        ' After this line the IRmark field is Nothing, and IRheader alone holds the IRmark object
        ' built above.
        IRmark = Nothing
    End Sub


    ''' <summary>
    ''' Set the values in the MessageDetails section of the Header.
    '''</summary>
    ''' <remarks></remarks>
    Private Sub SetMessageDetails()
        With Me.MessageDetails
            ' Class, qualifier, function and transformation are fixed for this return type.
            .Class = "IR-PAYE-EOY"
            .Qualifier = Envelope.GovTalkMessageHeaderMessageDetailsQualifier.request
            .Function = Envelope.GovTalkMessageHeaderMessageDetailsFunction.submit
            ' Without FunctionSpecified set to True, the serializer would leave the Function
            ' element out.
            .FunctionSpecified = True
            .Transformation = Envelope.GovTalkMessageHeaderMessageDetailsTransformation.XML
            ' The test flag is decided here from My.Settings.TestMode, and this replaces anything
            ' assigned through GatewayTest before ToXml ran.
            If My.Settings.TestMode Then
                Me.GatewayTest = True
            Else
                Me.GatewayTest = False
            End If

        End With
    End Sub

    ''' <summary>
    '''  Set the values of the IDAuthentication section in the header.
    '''</summary>
    ''' <remarks></remarks>
    Private Sub SetSenderDetails()
        ' Initialize member variable.
        Dim IDAuth As Envelope.IDAuthentication = New Envelope.IDAuthentication()
        Dim IDAuthAuthentication As Envelope.IDAuthenticationAuthentication = New Envelope.IDAuthenticationAuthentication()

        ' The clear method is paired with the authentication value exactly as stored in
        ' My.Settings. This method applies no hashing or encoding to it.
        IDAuthAuthentication.Method = Envelope.IDAuthenticationAuthenticationMethod.clear
        IDAuthAuthentication.Role = "principal"
        IDAuthAuthentication.Item = My.Settings.GATEWAYAuthenticationValue

        IDAuth.Authentication = IDAuthAuthentication
        IDAuth.SenderID = My.Settings.GATEWAYSenderID

        ' Only the IDAuthentication part of SenderDetails is set, and it replaces any earlier one.
        Me.SenderDetails.IDAuthentication = IDAuth

        IDAuth = Nothing
        IDAuthAuthentication = Nothing
    End Sub

    ''' <summary>
    ''' Add the P35 part to this Return object.
    ''' </summary>
    ''' <param name="P35Row"></param>
    ''' <remarks></remarks>
    Public Sub AddP35(ByVal P35Row As P35P14Dataset.P35Row)
        ' Everything is built on a local holder, and P35 is only replaced at the end. If any step
        ' throws, the previous P35 stays and the user is shown an error dialog. Reading a null
        ' column on a typed dataset row is one case that would throw.
        Try
            Dim P35Holder = New PAYE_EOY2012_Message.P35
            With P35Holder
                .CheckList = New PAYE_EOY2012_Message.P35CheckList()

                ' Checklist answers match YES or NO in any letter case. Any other text, such as Y
                ' or a blank, leaves that answer at its default and does not raise an error.
                If P35Row.CompletedEOYSummary.ToUpper = "YES" Then
                    .CheckList.CompletedEndOfYearSummary = PAYE_EOY2012_Message.YesNoType.yes
                End If
                If P35Row.CompletedEOYSummary.ToUpper = "NO" Then
                    .CheckList.CompletedEndOfYearSummary = PAYE_EOY2012_Message.YesNoType.no
                End If

                ' EmployeesOutOfUK, EmployeesPayToThirdParty and ServicePayments are wrapper
                ' objects, so they are created before their Value is set, and they exist even when
                ' the answer is neither YES nor NO.
                .CheckList.EmployeesOutOfUK = New PAYE_EOY2012_Message.P35CheckListEmployeesOutOfUK
                If P35Row.EmployeesOutOfUK.ToUpper = "YES" Then
                    .CheckList.EmployeesOutOfUK.Value = PAYE_EOY2012_Message.YesNoType.yes
                End If

                If P35Row.EmployeesOutOfUK.ToUpper = "NO" Then
                    .CheckList.EmployeesOutOfUK.Value = PAYE_EOY2012_Message.YesNoType.no
                End If

                .CheckList.EmployeesPayToThirdParty = New PAYE_EOY2012_Message.P35CheckListEmployeesPayToThirdParty
                If P35Row.PayTo3rdParty.ToUpper = "YES" Then
                    .CheckList.EmployeesPayToThirdParty.Value = PAYE_EOY2012_Message.YesNoType.yes
                End If

                If P35Row.PayTo3rdParty.ToUpper = "NO" Then
                    .CheckList.EmployeesPayToThirdParty.Value = PAYE_EOY2012_Message.YesNoType.no
                End If
                If P35Row.ExpensesOrBenefits.ToUpper = "YES" Then
                    .CheckList.ExpensesOrBenefits = PAYE_EOY2012_Message.YesNoType.yes
                End If
                If P35Row.ExpensesOrBenefits.ToUpper = "NO" Then
                    .CheckList.ExpensesOrBenefits = PAYE_EOY2012_Message.YesNoType.no
                End If
                If P35Row.FreeOfTaxPayments.ToUpper = "YES" Then
                    .CheckList.FreeOfTaxPayments = PAYE_EOY2012_Message.YesNoType.yes
                End If
                If P35Row.FreeOfTaxPayments.ToUpper = "NO" Then
                    .CheckList.FreeOfTaxPayments = PAYE_EOY2012_Message.YesNoType.no
                End If


                .CheckList.ServicePayments = New PAYE_EOY2012_Message.P35CheckListServicePayments
                If P35Row.ServiceComp.ToUpper = "YES" Then
                    .CheckList.ServicePayments.Value = PAYE_EOY2012_Message.YesNoType.yes
                End If
                If P35Row.ServiceComp.ToUpper = "NO" Then
                    .CheckList.ServicePayments.Value = PAYE_EOY2012_Message.YesNoType.no
                End If

                ' IsIncluded is written only when the answer is YES or NO, because its Specified
                ' flag is set only in those two branches. A blank answer leaves the attribute out.
                If P35Row.ServiceCompInc.ToUpper = "YES" Then
                    .CheckList.ServicePayments.IsIncluded = PAYE_EOY2012_Message.YesNoType.yes
                    .CheckList.ServicePayments.IsIncludedSpecified = True
                ElseIf P35Row.ServiceCompInc.ToUpper = "NO" Then
                    .CheckList.ServicePayments.IsIncluded = PAYE_EOY2012_Message.YesNoType.no
                    .CheckList.ServicePayments.IsIncludedSpecified = True

                End If

                .Declarations = New PAYE_EOY2012_Message.P35Declarations
                ' The P14 declaration is only ever set to yes. Any other text leaves it at its
                ' default.
                If P35Row.P14Decs.ToUpper = "YES" Then
                    .Declarations.P14Declaration = PAYE_EOY2012_Message.P35DeclarationsP14Declaration.yes
                End If

                ' For the P11D and P38A declarations, YES and ARE DUE both give aredue, and ARE
                ' NOT DUE gives arenotdue. A value such as NO matches none of these and leaves the
                ' default.
                If P35Row.P11dDec.ToUpper = "YES" Then
                    .Declarations.P11Ddeclaration = PAYE_EOY2012_Message.P35DeclarationsP11Ddeclaration.aredue
                End If

                If P35Row.P11dDec.ToUpper = "ARE DUE" Then
                    .Declarations.P11Ddeclaration = PAYE_EOY2012_Message.P35DeclarationsP11Ddeclaration.aredue
                End If

                If P35Row.P11dDec.ToUpper = "ARE NOT DUE" Then
                    .Declarations.P11Ddeclaration = PAYE_EOY2012_Message.P35DeclarationsP11Ddeclaration.arenotdue
                End If


                If P35Row.P38ADec.ToUpper = "YES" Then
                    .Declarations.P38Adeclaration = PAYE_EOY2012_Message.P35DeclarationsP38Adeclaration.aredue
                End If

                If P35Row.P38ADec.ToUpper = "ARE DUE" Then
                    .Declarations.P38Adeclaration = PAYE_EOY2012_Message.P35DeclarationsP38Adeclaration.aredue
                End If

                If P35Row.P38ADec.ToUpper = "ARE NOT DUE" Then
                    .Declarations.P38Adeclaration = PAYE_EOY2012_Message.P35DeclarationsP38Adeclaration.arenotdue
                End If

                .EmployerDetails = New PAYE_EOY2012_Message.P35EmployerDetails
                ' ECON is copied only when non-empty. The employer name is always copied.
                If P35Row.ECON <> "" Then
                    .EmployerDetails.ECON = P35Row.ECON
                End If
                .EmployerDetails.EmployerName = P35Row.EmployerName
                .Summary = New PAYE_EOY2012_Message.P35Summary
                ' Every amount element is created fresh and filled through FormatMonetaryValue.
                ' Several dataset columns have names that differ from their elements, for example
                ' SubcontractorTax is filled from Deductions, OSPP from SPP and TaxAdvance from
                ' HMRCTaxRefund.
                .Summary.CombinedAmounts = New PAYE_EOY2012_Message.P35SummaryCombinedAmounts
                .Summary.CombinedAmounts.CISdeductions = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsCISdeductions
                .Summary.CombinedAmounts.CISdeductions.Value = FormatMonetaryValue(P35Row.CISDeductions, False)

                .Summary.CombinedAmounts.CombinedLessStatutoryRecovered = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsCombinedLessStatutoryRecovered
                .Summary.CombinedAmounts.CombinedLessStatutoryRecovered.Value = FormatMonetaryValue(P35Row.CombinedMinusStatRecovered, False)

                .Summary.CombinedAmounts.IncentivePayment = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsIncentivePayment
                .Summary.CombinedAmounts.IncentivePayment.Value = FormatMonetaryValue(P35Row.IncentivePayment, False)

                .Summary.CombinedAmounts.NetStatutoryPaymentsRecovered = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsNetStatutoryPaymentsRecovered
                .Summary.CombinedAmounts.NetStatutoryPaymentsRecovered.Value = FormatMonetaryValue(P35Row.NetStatPayments, False)

                .Summary.CombinedAmounts.StudentLoan = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsStudentLoan
                .Summary.CombinedAmounts.StudentLoan.Value = FormatMonetaryValue(P35Row.StudentLoanDed, False)

                .Summary.CombinedAmounts.SubcontractorTax = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsSubcontractorTax
                .Summary.CombinedAmounts.SubcontractorTax.Value = FormatMonetaryValue(P35Row.Deductions, False)


                .Summary.CombinedAmounts.TotalAfterCISdeductions = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsTotalAfterCISdeductions
                .Summary.CombinedAmounts.TotalAfterCISdeductions.Value = FormatMonetaryValue(P35Row.TotalAfterCISDeductions, False)

                .Summary.CombinedAmounts.TotalNICsTaxAndStudentLoan = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsTotalNICsTaxAndStudentLoan
                .Summary.CombinedAmounts.TotalNICsTaxAndStudentLoan.Value = FormatMonetaryValue(P35Row.TotalSL_Tax_NIC, False)


                .Summary.CombinedAmounts.TotalPaid = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsTotalPaid
                .Summary.CombinedAmounts.TotalPaid.Value = FormatMonetaryValue(P35Row.TotalPaid, False)

                .Summary.CombinedAmounts.TotalPayable = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsTotalPayable
                .Summary.CombinedAmounts.TotalPayable.Value = FormatMonetaryValue(P35Row.TotalPayable, False)


                .Summary.CombinedAmounts.TotalRemainingToPay = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsTotalRemainingToPay
                .Summary.CombinedAmounts.TotalRemainingToPay.Value = FormatMonetaryValue(P35Row.TotalRemainingToPay, False)

                .Summary.CombinedAmounts.TotalTaxAndNIC = New PAYE_EOY2012_Message.P35SummaryCombinedAmountsTotalTaxAndNIC
                .Summary.CombinedAmounts.TotalTaxAndNIC.Value = FormatMonetaryValue(P35Row.TotalTaxNIC, False)


                .Summary.NIC = New PAYE_EOY2012_Message.P35SummaryNIC
                .Summary.NIC.SAP = New PAYE_EOY2012_Message.P35SummaryNICSAP
                .Summary.NIC.SAP.Value = FormatMonetaryValue(P35Row.SAP, False)

                .Summary.NIC.SAPcompensation = New PAYE_EOY2012_Message.P35SummaryNICSAPcompensation
                .Summary.NIC.SAPcompensation.Value = FormatMonetaryValue(P35Row.SAPNICComp, False)

                .Summary.NIC.SMP = New PAYE_EOY2012_Message.P35SummaryNICSMP
                .Summary.NIC.SMP.Value = FormatMonetaryValue(P35Row.SMP, False)

                .Summary.NIC.SMPcompensation = New PAYE_EOY2012_Message.P35SummaryNICSMPcompensation
                .Summary.NIC.SMPcompensation.Value = FormatMonetaryValue(P35Row.SMPNICComp, False)

                .Summary.NIC.OSPP = New PAYE_EOY2012_Message.P35SummaryNICOSPP
                .Summary.NIC.OSPP.Value = FormatMonetaryValue(P35Row.SPP, False)

                .Summary.NIC.OSPPcompensation = New PAYE_EOY2012_Message.P35SummaryNICOSPPcompensation
                .Summary.NIC.OSPPcompensation.Value = FormatMonetaryValue(P35Row.SPPNICComp, False)


                .Summary.NIC.SSP = New PAYE_EOY2012_Message.P35SummaryNICSSP
                .Summary.NIC.SSP.Value = FormatMonetaryValue(P35Row.SSP, False)

                .Summary.NIC.ASPP = New PAYE_EOY2012_Message.P35SummaryNICASPP
                .Summary.NIC.ASPP.Value = FormatMonetaryValue(P35Row.ASPP, False)

                .Summary.NIC.ASPPcompensation = New PAYE_EOY2012_Message.P35SummaryNICASPPcompensation
                .Summary.NIC.ASPPcompensation.Value = FormatMonetaryValue(P35Row.ASPPComp, False)

                .Summary.NIC.SSPSMPOSPPASPPandSAPfunding = New PAYE_EOY2012_Message.P35SummaryNICSSPSMPOSPPASPPandSAPfunding
                .Summary.NIC.SSPSMPOSPPASPPandSAPfunding.Value = FormatMonetaryValue(P35Row.SSP_SMP_SPP, False)

                .Summary.NIC.TotalNIC = New PAYE_EOY2012_Message.P35SummaryNICTotalNIC
                .Summary.NIC.TotalNIC.Value = FormatMonetaryValue(P35Row.TotalNI, False)

                .Summary.PAYE = New PAYE_EOY2012_Message.P35SummaryPAYE
                .Summary.PAYE.P14Tax = New PAYE_EOY2012_Message.P35SummaryPAYEP14Tax
                .Summary.PAYE.P14Tax.Value = FormatMonetaryValue(P35Row.TotalP14Tax, False)

                .Summary.PAYE.TaxAdvance = New PAYE_EOY2012_Message.P35SummaryPAYETaxAdvance
                .Summary.PAYE.TaxAdvance.Value = FormatMonetaryValue(P35Row.HMRCTaxRefund, False)

                .Summary.PAYE.TotalTax = New PAYE_EOY2012_Message.P35SummaryPAYETotalTax
                .Summary.PAYE.TotalTax.Value = FormatMonetaryValue(P35Row.TotalTax, False)

                ' The null check has to come first, since reading a null typed column throws. The
                ' blank test trims the value, but the untrimmed value is what gets stored, and the
                ' Specified flag makes the serializer write it.
                If Not (P35Row.IsCessationDateNull()) AndAlso P35Row.CessationDate.Trim.Length > 0 Then
                    .CessationDate = P35Row.CessationDate
                    .CessationDateSpecified = True
                End If

            End With

            ' The new P35 is swapped in only after all fields have been set.
            P35 = P35Holder

        Catch ex As Exception

            ' The error is shown to the user instead of being rethrown, so the caller carries on
            ' and a later ToXml uses the P35 that was already there.
            ESSMessage(DialogType.MsgError, "An error occurred parsing the P14 data", "The error is: " & ex.ToString, DialogImage.Information, "", "")

        End Try

    End Sub

    ''' <summary>
    ''' Helper routine to apply address lines to the XML P14 section.
    '''</summary>
    ''' <param name="xmlP14"></param>
    ''' <param name="AddressLine1"></param>
    ''' <param name="AddressLine2"></param>
    ''' <param name="AddressLine3"></param>
    ''' <param name="AddressLine4"></param>
    ''' <remarks></remarks>
    Public Sub ApplyAddressLines(ByRef xmlP14 As Gateway_Solver.PAYE_EOY2012_Message.P14, ByVal AddressLine1 As String, _
                                 ByVal AddressLine2 As String, ByVal AddressLine3 As String, ByVal AddressLine4 As String)
        If AddressLine2 = "" Then
            AddressLine2 = AddressLine3
            AddressLine3 = ""
        End If
        If AddressLine3 = "" Then
            AddressLine3 = AddressLine4
            AddressLine4 = ""
        End If
        ' Address.Line is assumed to already have four slots, and an empty line leaves its slot
        ' unset rather than writing an empty string. The caller has to create Address before
        ' calling this method.
        If AddressLine1 <> "" Then xmlP14.Address.Line(0) = AddressLine1
        If AddressLine2 <> "" Then xmlP14.Address.Line(1) = AddressLine2
        If AddressLine3 <> "" Then xmlP14.Address.Line(2) = AddressLine3
        If AddressLine4 <> "" Then xmlP14.Address.Line(3) = AddressLine4
    End Sub

    ''' <summary>
    ''' Convert these old-style P14 fields into a P14 element of this return.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddP14(P14Row As P35P14Dataset.P14Row)

        ' As with AddP35, the record is built on a local holder and added to P14Employees only if
        ' every step succeeds. A failing row shows an error and is skipped, so P14Count at ToXml
        ' time counts only the rows that were added.
        Try
            ' Initialize member variable.
            Dim P14Holder As New PAYE_EOY2012_Message.P14
            With P14Holder

                .Name = New Gateway_Solver.PAYE_EOY2012_Message.NameStructure
                ' Only one forename is written, into the first slot of an array the name structure
                ' is assumed to provide. ToXml's log line reads the same slot.
                .Name.Fore(0) = P14Row.ForenameOrInitial
                .Name.Sur = P14Row.Surname
                .Address = New PAYE_EOY2012_Message.InternationalAddressStructure
                .Address.Country = P14Row.Country
                ' Country is set before the address lines and the postcode after them.
                ' ApplyAddressLines writes into the Address object created just above.
                ApplyAddressLines(P14Holder, P14Row.AddressLine1, P14Row.AddressLine2, P14Row.AddressLine3, _
                                  P14Row.AddressLine4)
                .Address.PostCode = P14Row.Postcode

                ' DOB is written only when the text is non-empty, and the Specified flag controls
                ' whether it is serialized.
                If P14Row.DOB <> "" Then
                    .DOB = P14Row.DOB
                    .DOBSpecified = True
                End If

                ' Each employee gets exactly one NICs entry in slot 0, carrying the single NI
                ' category letter from the row.
                .NICs(0) = New PAYE_EOY2012_Message.P14NICs
                .NICs(0).Tab = P14Row.NICategory

                .NICs(0).Earn = New PAYE_EOY2012_Message.P14NICsEarn

                .NICs(0).Earn.AtLEL = New PAYE_EOY2012_Message.P14NICsEarnAtLEL
                .NICs(0).Earn.AtLEL.Value = FormatMonetaryValue(P14Row.EarningsAtLEL, False)

                .NICs(0).Earn.LELtoPT = New PAYE_EOY2012_Message.P14NICsEarnLELtoPT
                .NICs(0).Earn.LELtoPT.Value = FormatMonetaryValue(P14Row.EarningsAboveLEL_UptoET, False)

                .NICs(0).Earn.PTtoUAP = New PAYE_EOY2012_Message.P14NICsEarnPTtoUAP
                .NICs(0).Earn.PTtoUAP.Value = FormatMonetaryValue(P14Row.EarningsAboveET_UptoUAP, False)

                .NICs(0).Earn.UAPtoUEL = New PAYE_EOY2012_Message.P14NICsEarnUAPtoUEL
                .NICs(0).Earn.UAPtoUEL.Value = FormatMonetaryValue(P14Row.EarningsAboveUAP_UptoUEL, False)

                .NICs(0).Both = New PAYE_EOY2012_Message.P14NICsBoth
                .NICs(0).Both.Value = FormatMonetaryValue(P14Row.TotalEmployeesAndEmployersContributionsPayable, False)

                .NICs(0).Emp = New PAYE_EOY2012_Message.P14NICsEmp
                .NICs(0).Emp.Value = FormatMonetaryValue(P14Row.EmployeesContributionPayable, False)


                ' Gender matches M, MALE, F or FEMALE in any case. Anything else leaves
                ' SexSpecified False, so no sex element is written.
                Select Case P14Row.Gender.ToUpper
                    Case "M", "MALE"
                        .Sex = PAYE_EOY2012_Message.GenderType.male
                        .SexSpecified = True
                    Case "F", "FEMALE"
                        .Sex = PAYE_EOY2012_Message.GenderType.female
                        .SexSpecified = True
                End Select
                ' NINO is copied only when it is not blank after trimming, but the value copied is
                ' untrimmed.
                If P14Row.NINO.Trim <> "" Then
                    .NINO = P14Row.NINO

                End If

                .SSP = New PAYE_EOY2012_Message.P14SSP
                .SSP.Value = FormatMonetaryValue(P14Row.SSP, False)

                .SMP = New PAYE_EOY2012_Message.P14SMP
                .SMP.Value = FormatMonetaryValue(P14Row.SMP, False)

                .OSPP = New PAYE_EOY2012_Message.P14OSPP
                .OSPP.Value = FormatMonetaryValue(P14Row.SPP, False)

                .SAP = New PAYE_EOY2012_Message.P14SAP
                .SAP.Value = FormatMonetaryValue(P14Row.SAP, False)

                .PayAndTax = New PAYE_EOY2012_Message.P14PayAndTax

                .PayAndTax.PrevEmp = New PAYE_EOY2012_Message.P14PayAndTaxPrevEmp
                .PayAndTax.PrevEmp.TaxablePay = New PAYE_EOY2012_Message.P14PayAndTaxPrevEmpTaxablePay
                .PayAndTax.PrevEmp.TaxablePay.Value = FormatMonetaryValue(P14Row.PayInPreviousEmployment, False)

                .PayAndTax.PrevEmp.Tax = New PAYE_EOY2012_Message.P14PayAndTaxPrevEmpTax
                .PayAndTax.PrevEmp.Tax.Value = FormatMonetaryValue(P14Row.TaxDeducatedInPreviousEmployment, False)

                .PayAndTax.ThisEmp = New PAYE_EOY2012_Message.P14PayAndTaxThisEmp
                .PayAndTax.ThisEmp.TaxablePay = New PAYE_EOY2012_Message.P14PayAndTaxThisEmpTaxablePay

                .PayAndTax.ThisEmp.TaxablePay.Value = FormatMonetaryValue(P14Row.PayInThisEmployment, False)
                .PayAndTax.ThisEmp.Tax = New PAYE_EOY2012_Message.P14PayAndTaxThisEmpTax
                .PayAndTax.ThisEmp.Tax.Value = FormatMonetaryValue(P14Row.TaxDeductedInThisEmployment, False)
                .PayAndTax.ThisEmp.Code = New PAYE_EOY2012_Message.P14PayAndTaxThisEmpCode
                ' The final tax code is always copied. The week indicator is added only when
                ' Week1Month1Indicator equals YES in any case.
                .PayAndTax.ThisEmp.Code.Value = P14Row.FinalTaxCode
                If P14Row.Week1Month1Indicator.ToUpper() = "YES" Then
                    .PayAndTax.ThisEmp.Code.W1M1Ind = Nothing
                    .PayAndTax.ThisEmp.Code.W1M1Ind = PAYE_EOY2012_Message.P14PayAndTaxThisEmpCodeW1M1Ind.week
                End If

                ' Start and end dates are copied as text only when non-empty. They are not trimmed
                ' or parsed.
                If P14Row.DateOfStarting <> "" Then
                    .PayAndTax.ThisEmp.Start = P14Row.DateOfStarting
                End If
                If P14Row.DateOfLeaving <> "" Then
                    .PayAndTax.ThisEmp.EndDate = P14Row.DateOfLeaving
                End If

                .PayAndTax.ThisEmp.StLoan = New PAYE_EOY2012_Message.P14PayAndTaxThisEmpStLoan
                .PayAndTax.ThisEmp.StLoan.Value = FormatMonetaryValue(P14Row.StudentLoanDeductionsInThisEmployment, False)

                ' The indicator starts cleared and its Specified flag is set only for the values
                ' 53, 54 or 56. Any other text, including a lowercase no that gets past the
                ' case-sensitive No test, leaves it out of the output.
                .PayAndTax.ThisEmp.Week53Indicator = Nothing

                If P14Row.PaymentInWeek53Indicator <> "No" Then
                    If P14Row.PaymentInWeek53Indicator = "53" Then
                        .PayAndTax.ThisEmp.Week53Indicator = PAYE_EOY2012_Message.P14PayAndTaxThisEmpWeek53Indicator.Item53
                        .PayAndTax.ThisEmp.Week53IndicatorSpecified = True

                    End If
                    If P14Row.PaymentInWeek53Indicator = "54" Then
                        .PayAndTax.ThisEmp.Week53Indicator = PAYE_EOY2012_Message.P14PayAndTaxThisEmpWeek53Indicator.Item54
                        .PayAndTax.ThisEmp.Week53IndicatorSpecified = True
                    End If

                    If P14Row.PaymentInWeek53Indicator = "56" Then
                        .PayAndTax.ThisEmp.Week53Indicator = PAYE_EOY2012_Message.P14PayAndTaxThisEmpWeek53Indicator.Item56
                        .PayAndTax.ThisEmp.Week53IndicatorSpecified = True
                    End If


                End If


                .PayAndTax.ThisEmp.WidOrph = New PAYE_EOY2012_Message.P14PayAndTaxThisEmpWidOrph
                .PayAndTax.ThisEmp.WidOrph.Value = FormatMonetaryValue(P14Row.EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment, False)

                ' The works number is written only when it has non-blank text.
                If P14Row.WorksNumber.Trim <> "" Then
                    .WkNo = P14Row.WorksNumber
                End If

                ' ASPP is the one pay element created only when the row has a value. The other
                ' amounts are always created, even when empty.
                If P14Row.ASPP.Trim.Length > 0 Then
                    .ASPP = New PAYE_EOY2012_Message.P14ASPP
                    .ASPP.Value = Globals.FormatMonetaryValue(P14Row.ASPP, False)
                End If

            End With

            ' Add new P14 duly completed.
            Me.P14Employees.Add(P14Holder)

        Catch ex As Exception

            ' The same dialog is used as in AddP35. After it, the caller moves on to the next row
            ' with this employee left out of the return.
            ESSMessage(DialogType.MsgError, "An error occurred parsing the P14 data", "The error is: " & ex.ToString, DialogImage.Information, "", "")

        End Try


    End Sub

End Class
