Imports System.Collections.Generic
Imports Gateway_Solver.PAYE_MOV_2009_Message
Imports Gateway_Solver.Envelope
Imports QuabeLio
''' <summary>
''' Collects leaver and starter forms through AddP45P1, AddP45P3 and AddP46. ToXml then builds the
''' inner IR message and the outer GovTalk envelope, using the same tax office properties and
''' settings for both. Set PeriodEnd, EmployerName and the office properties, and make the Add
''' calls, before ToXml, because ToXml reads them only when it runs. ReinitialisePrivateMembers
''' empties the form lists so a new batch can start.
''' </summary>
Public Class PAYE_MOVReturn
    'IR Message Fields
    Private IRenvelope As New PAYE_MOV_2009_Message.IRenvelope
    ''' <summary>
    ''' Filled by SetIRHeader and attached to IRenvelope inside ToXml.
    ''' </summary>
    Private IRheader As New PAYE_MOV_2009_Message.IRheader
    ''' <summary>
    ''' The three lists only ever receive forms whose Add method finished without an exception.
    ''' ToXml writes them in list order: all P45 Part 1s first, then all Part 3s, then all P46s.
    ''' </summary>
    Private P45Part1s As New List(Of P45Part1)
    Private P45Part3s As New List(Of P45Part3)
    Private P46s As New List(Of P46)
    ''' <summary>
    ''' Receives every listed form during ToXml and becomes the InYearMovements part of IRenvelope.
    ''' </summary>
    Private InYearMovements As New PAYE_MOV_2009_Message.IRenvelopeInYearMovements
    'GovTalk Envelope Fields
    Private GovTalkMessage As New Envelope.GovTalkMessage
    ''' <summary>
    ''' Header, MessageDetails, SenderDetails and GovTalkDetails are filled separately and are
    ''' joined to GovTalkMessage only inside ToXml.
    ''' </summary>
    Private Header As New Envelope.GovTalkMessageHeader
    Private MessageDetails As New Envelope.GovTalkMessageHeaderMessageDetails
    Private SenderDetails As New Envelope.GovTalkMessageHeaderSenderDetails
    Private GovTalkDetails As New Envelope.GovTalkMessageGovTalkDetails
    ''' <summary>
    ''' Body stays empty in the object model. applyIRenvelopeHACK writes the serialised IR message
    ''' into the Body element of the serialised envelope instead.
    ''' </summary>
    Private Body As New Envelope.GovTalkMessageBody
    'IRmark Field
    Private IRmark As New PAYE_MOV_2009_Message.IRheaderIRmark
    'Properties
    Public Property TaxOfficeNumber() As String = My.Settings.HMRCTaxOfficeNumber
    ''' <summary>
    ''' TaxOfficeNumber and TaxOfficeReference start from the saved settings when the object is
    ''' created. Both are written as keys into the GovTalk details and into the IR header, so the
    ''' two layers always carry the same employer reference.
    ''' </summary>
    Public Property TaxOfficeReference() As String = My.Settings.HMRCTaxOfficeReference
    ''' <summary>
    ''' Copied into InYearMovements only when ToXml runs.
    ''' </summary>
    Public Property EmployerName() As String = ""
    ''' <summary>
    ''' Replaces the header, envelope and IRmark objects with new ones and empties the three form
    ''' lists so a new batch of forms can be built. The constructor calls it as well.
    ''' </summary>
    Public Sub ReinitialisePrivateMembers()
        'IR Message Fields
        IRenvelope = New PAYE_MOV_2009_Message.IRenvelope
        IRheader = New PAYE_MOV_2009_Message.IRheader
        P45Part1s.Clear()
        P45Part3s.Clear()
        P46s.Clear()
        'GovTalk Envelope Fields
        GovTalkMessage = New Envelope.GovTalkMessage
        Header = New Envelope.GovTalkMessageHeader
        MessageDetails = New Envelope.GovTalkMessageHeaderMessageDetails
        SenderDetails = New Envelope.GovTalkMessageHeaderSenderDetails
        GovTalkDetails = New Envelope.GovTalkMessageGovTalkDetails
        Body = New Envelope.GovTalkMessageBody
        'IRmark Field
        IRmark = New PAYE_MOV_2009_Message.IRheaderIRmark
    End Sub
    Public _PeriodEnd As String = ""
    ''' <summary>
    ''' Read only by SetIRHeader, which copies it into IRheader.PeriodEnd during ToXml, so it must
    ''' be set before ToXml is called.
    ''' </summary>
    Public Property PeriodEnd() As String
        Get
            Return _PeriodEnd
        End Get
        Set(ByVal value As String)
            _PeriodEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True stores 1 in MessageDetails.GatewayTest and setting False stores Nothing; the
    ''' getter hands the stored value back as a Boolean. SetMessageDetails sets this from the
    ''' TestMode setting on every ToXml, so a value assigned here earlier is replaced at build time.
    ''' </summary>
    Public Property GatewayTest() As Boolean
        Get
            Return Not String.IsNullOrEmpty(MessageDetails.GatewayTest) AndAlso CBool(MessageDetails.GatewayTest)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                MessageDetails.GatewayTest = 1
            Else
                MessageDetails.GatewayTest = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each of the four calls fills its own header object from the current properties and settings.
    ''' ToXml calls this first, so the headers reflect the values at the moment of building rather
    ''' than at construction.
    ''' </summary>
    Public Sub InitHeaderInfo()
        SetMessageDetails()
        SetSenderDetails()
        SetGovTalkDetails()
        SetIRHeader()
    End Sub

    ''' <summary>
    ''' Refreshes the headers, moves every stored form into InYearMovements and links the IR parts
    ''' and the GovTalk parts into their two trees. It then returns the envelope text with the IR
    ''' message placed inside Body. The result depends on the Add calls made beforehand; with no
    ''' forms it still returns a complete envelope around an IR message that has no movements.
    ''' </summary>
    Public Function ToXml() As String
        InitHeaderInfo()
        InYearMovements = New PAYE_MOV_2009_Message.IRenvelopeInYearMovements
        Dim P45P1 As PAYE_MOV_2009_Message.P45Part1
        For Each P45P1 In P45Part1s
            ' The log line reads Name.Fore(0) and Name.Sur, which every Add method sets before
            ' storing a form.
            LogThis("Creating the P45P1 for " & P45P1.Name.Fore(0) & " " & P45P1.Name.Sur & " NINO: " & P45P1.NINO)
            InYearMovements.AddP45Part1(P45P1)
        Next
        Dim P45P3 As PAYE_MOV_2009_Message.P45Part3
        For Each P45P3 In P45Part3s
            LogThis("Creating the P45P3 for " & P45P3.Name.Fore(0) & " " & P45P3.Name.Sur & " NINO: " & P45P3.NINO)
            InYearMovements.AddP45Part3(P45P3)
        Next
        Dim P46 As PAYE_MOV_2009_Message.P46
        For Each P46 In P46s
            LogThis("Creating the P46 for " & P46.Name.Fore(0) & " " & P46.Name.Sur & " NINO: " & P46.NINO)
            InYearMovements.AddP46(P46)
        Next
        ' EmployerName is copied here rather than in an Add method, so its value at ToXml time
        ' applies to the whole return.
        InYearMovements.EmployerName = EmployerName
        IRenvelope.IRheader = IRheader
        IRenvelope.InYearMovements = InYearMovements
        Header.MessageDetails = MessageDetails
        Header.SenderDetails = SenderDetails
        GovTalkMessage.Header = Header
        ' The envelope version is fixed at 2.0 for every message this class builds.
        GovTalkMessage.EnvelopeVersion = "2.0"
        GovTalkMessage.GovTalkDetails = GovTalkDetails
        GovTalkMessage.Body = Body
        ' InnerXml of the whole document gives the full GovTalk message text with the IR envelope
        ' already nested inside Body.
        Return applyIRenvelopeHACK().InnerXml
    End Function

    ''' <summary>
    ''' Serialises the GovTalk envelope and loads it into an XmlDocument. It then overwrites the
    ''' inner XML of the first Body element with the separately serialised IRenvelope, so the two
    ''' object models are joined as text rather than as objects.
    ''' </summary>
    Private Function applyIRenvelopeHACK() As Xml.XmlNode
        Dim oXmlDoc As New Xml.XmlDocument
        oXmlDoc.LoadXml(GovTalkMessage.ToXml)
        ' GetElementsByTagName matches the qualified name "Body", and index 0 takes the first
        ' match. Setting InnerXml parses the IR text into child nodes, so it must be well-formed
        ' XML or this line throws.
        oXmlDoc.GetElementsByTagName("Body")(0).InnerXml = IRenvelope.ToXml
        Return oXmlDoc
    End Function

    ''' <summary>
    ''' Builds the routing part of the envelope: two employer keys, the IR target, and a channel
    ''' block naming the product, its version and the vendor ID.
    ''' </summary>
    Private Sub SetGovTalkDetails()
        'Keys
        Dim Key1 As New GovTalkMessageGovTalkDetailsKey()
        Key1.Type = "TaxOfficeNumber"
        Key1.Value = TaxOfficeNumber
        Dim Key2 As New GovTalkMessageGovTalkDetailsKey()
        Key2.Type = "TaxOfficeReference"
        Key2.Value = TaxOfficeReference
        ' Writing into Keys(0) and Keys(1) requires the Keys array to already hold at least two
        ' slots.
        GovTalkDetails.Keys(0) = Key1
        GovTalkDetails.Keys(1) = Key2
        'TargetDetails
        GovTalkDetails.TargetDetails(0) = "IR"
        'ChannelRouting
        Dim ChannelRouting As New Envelope.GovTalkMessageGovTalkDetailsChannelRouting
        Dim Channel As New Envelope.GovTalkMessageGovTalkDetailsChannelRoutingChannel
        Channel.Product = "Gateway Solver (Desktop)"
        Channel.Version = "3.0"

        ' The vendor ID is sent as the URI choice. ItemElementName tells the serializer which
        ' choice element to write for Item.
        Channel.Item = ReleaseConfiguration.VendorId
        Channel.ItemElementName = ItemChoiceType.URI
        ChannelRouting.Channel = Channel
        GovTalkDetails.ChannelRouting = ChannelRouting
        'Cleanup
        ChannelRouting = Nothing
        Channel = Nothing
        Key1 = Nothing
        Key2 = Nothing
    End Sub
    ''' <summary>
    ''' Fills the IR header with the same two employer keys, a fresh IRmark, agent details, the
    ''' sender type, the period end and GBP as the default currency.
    ''' </summary>
    Private Sub SetIRHeader()
        'Keys
        Dim Key1 As New IRheaderKey()
        Key1.Type = "TaxOfficeNumber"
        Key1.Value = TaxOfficeNumber
        Dim Key2 As New IRheaderKey()
        Key2.Type = "TaxOfficeReference"
        Key2.Value = TaxOfficeReference
        'IRMark
        IRmark = New IRheaderIRmark
        ' The IRmark is created new on every call, with the generic type and an empty Value.
        IRmark.Type = IRheaderIRmarkType.generic
        IRmark.Value = ""
        'Agent
        Dim Agent As New IRheaderAgent
        ' Agent company and ID are attached whatever the credentials setting is.
        ' UseAgentCredentials only chooses whether Sender says Agent or Company.
        Agent.Company = My.Settings.CompanyName
        Agent.AgentID = My.Settings.UTR
        With IRheader
            .Agent = Agent
            If My.Settings.UseAgentCredentials = True Then
                .Sender = IRheaderSender.Agent
            Else
                .Sender = IRheaderSender.Company
            End If

            .PeriodEnd = PeriodEnd
            .Keys(0) = Key1
            .Keys(1) = Key2
            .DefaultCurrency = IRheaderDefaultCurrency.GBP
            ' With XmlSerializer, a value-type element whose Specified flag is False is left out
            ' of the output, so this flag makes DefaultCurrency appear.
            .DefaultCurrencySpecified = True
            .IRmark = IRmark
        End With
    End Sub
    ''' <summary>
    ''' Marks the message as a PAYE movements submit request in XML form. FunctionSpecified makes
    ''' the serializer write the Function element.
    ''' </summary>
    Private Sub SetMessageDetails()
        With MessageDetails
            .Class = "IR-PAYE-MOV"
            .Qualifier = Envelope.GovTalkMessageHeaderMessageDetailsQualifier.request
            .Function = Envelope.GovTalkMessageHeaderMessageDetailsFunction.submit
            .FunctionSpecified = True
            .Transformation = Envelope.GovTalkMessageHeaderMessageDetailsTransformation.XML
            ' Goes through the GatewayTest property, so TestMode True becomes 1 and False becomes
            ' Nothing in MessageDetails.
            If My.Settings.TestMode = True Then
                GatewayTest = True
            Else
                GatewayTest = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the sender block with the clear authentication method and the principal role. The
    ''' sender ID and authentication value both come from the saved settings.
    ''' </summary>
    Private Sub SetSenderDetails()
        Dim oIDAuth As New Envelope.IDAuthentication
        Dim oIDAuthAuth As New Envelope.IDAuthenticationAuthentication
        'Sender Details
        oIDAuthAuth.Method = Envelope.IDAuthenticationAuthenticationMethod.clear
        oIDAuthAuth.Role = "principal"
        oIDAuthAuth.Item = My.Settings.GATEWAYAuthenticationValue
        oIDAuth.Authentication = oIDAuthAuth
        oIDAuth.SenderID = My.Settings.GATEWAYSenderID
        SenderDetails.IDAuthentication = oIDAuth
    End Sub
    ''' <summary>
    ''' Maps one dataset row onto a P45 Part 1 form and adds it to P45Part1s. Optional parts are
    ''' omitted when their column is empty or not "YES", and indicator elements appear only when
    ''' their Specified flag is set.
    ''' </summary>
    Public Sub AddP45P1(ByVal P45P1Row As PAYE_MOV_Dataset.P45Part1Row)
        Try
            Dim oP45P1 As New P45Part1
            With oP45P1
                .BirthDate = P45P1Row.BirthDate
                ' Cumulative details are left out when Period is "" or "0". For example, "12"
                ' writes period 12, and the type is always week in this method.
                If P45P1Row.CumulativeDetails_Period <> "" And P45P1Row.CumulativeDetails_Period <> "0" Then
                    .CumulativeDetails = New P45Part1CumulativeDetails
                    With .CumulativeDetails
                        .Period = New mov_WeekOrMonthNumberStructure
                        .Period.Type = mov_WeekOrMonthNumberStructureType.week
                        .Period.Value = P45P1Row.CumulativeDetails_Period
                        .TotalPayToDate = P45P1Row.CumulativeDetails_TotalPayToDate
                        .TotalTaxToDate = P45P1Row.CumulativeDetails_TotalTaxToDate
                    End With
                End If
                ' Only "YES" in any letter case sets the indicator. Any other value leaves
                ' Specified False, so the element is not written.
                If P45P1Row.DeceasedIndicator.ToUpper = "YES" Then
                    .DeceasedIndicator = mov_YesType.yes
                    .DeceasedIndicatorSpecified = True
                End If

                ' Any value containing F in any case gives female, and everything else gives male,
                ' including an empty string. For example, "Female" gives female and "M" gives
                ' male.
                If P45P1Row.Gender.ToUpper.Contains("F") Then
                    .Gender = mov_GenderType.female
                Else
                    .Gender = mov_GenderType.male
                End If
                If P45P1Row.LeavingDate <> "" Then
                    .LeavingDate = P45P1Row.LeavingDate
                End If
                .Name = New mov_PAYENameStructure
                With .Name
                    .Fore(0) = P45P1Row.Forename
                    ' The second forename slot is filled only for a non-empty Secondname, so a
                    ' blank one adds no extra Fore element.
                    If P45P1Row.Secondname <> "" Then
                        .Fore(1) = P45P1Row.Secondname
                    End If
                    .Sur = P45P1Row.Surname
                End With
                If P45P1Row.NINO <> "" Then
                    .NINO = P45P1Row.NINO
                End If
                If P45P1Row.StudentLoanIndicator.ToUpper = "YES" Then
                    .StudentLoanIndicator = mov_YesType.yes
                    .StudentLoanIndicatorSpecified = True
                End If
                ' The leaving tax code is always written, even when its column is empty. The
                ' Week1/Month1 marker is added only for "YES".
                .TaxCodeAtLeaving = New mov_TaxCodeStructure
                With .TaxCodeAtLeaving
                    If P45P1Row.TaxCodeAtLeaving_Week1Month1Indicator.ToUpper = "YES" Then
                        .Week1Month1Indicator = mov_TaxCodeStructureWeek1Month1Indicator.X
                        .Week1Month1IndicatorSpecified = True
                    End If
                    .Value = P45P1Row.TaxCodeAtLeaving
                End With
                .ThisEmployment = New P45Part1ThisEmployment
                With .ThisEmployment
                    .TotalPay = P45P1Row.ThisEmploymentTotalPay
                    .TotalTax = P45P1Row.ThisEmploymentTotalTax
                End With
                If P45P1Row.WorksNumber <> "" Then
                    .WorksNumber = P45P1Row.WorksNumber
                End If
                ' ApplyAddressLines creates the Address object, so it must run before the PostCode
                ' and Country lines below, which write into it.
                ApplyAddressLines(oP45P1, P45P1Row.AddressLine1, P45P1Row.AddressLine2, P45P1Row.AddressLine3, P45P1Row.AddressLine4)
                If P45P1Row.Postcode <> "" Then
                    .Address.PostCode = P45P1Row.Postcode
                End If
                If P45P1Row.Country <> "" Then
                    .Address.Country = P45P1Row.Country
                End If
            End With
            ' The form is added only after every field is set, so a failure part-way through never
            ' leaves a half-built form in the list.
            P45Part1s.Add(oP45P1)
        Catch ex As Exception
            ' The exception is shown in an error dialog and not rethrown, so the caller carries on
            ' and that row is missing from the return.
            ESSMessage(QuabeLio.ESS_Generic.DialogType.ws_OK, "An error occurred parsing the P45P1 data", "The error is: " & ex.ToString, QuabeLio.ESS_Generic.DialogImage.ws_Error)
        End Try

    End Sub
    ''' <summary>
    ''' Maps one row onto a P45 Part 3 form for a new starter, including both tax codes, the
    ''' previous employer's office details and the start date. It adds the form to P45Part3s on
    ''' success.
    ''' </summary>
    Public Sub AddP45P3(ByVal P45P3Row As PAYE_MOV_Dataset.P45Part3Row)
        Try
            Dim oP45P3 As New P45Part3
            With oP45P3
                .BirthDate = P45P3Row.BirthDate
                Dim CumulativeDetailsBypass As Boolean = (P45P3Row.CumulativeDetails_Period = "" Or P45P3Row.CumulativeDetails_Period = "0")
                If P45P3Row.CumulativeDetails_Period <> "" And P45P3Row.CumulativeDetails_Period <> "0" Then
                    .CumulativeDetails = New P45Part3CumulativeDetails
                    With .CumulativeDetails
                        .Period = New mov_WeekOrMonthNumberStructure
                        ' Here the period type follows PaidWeeklyMonthly. "month" in any case
                        ' gives month, and any other value gives week, so a period of "6" is month
                        ' 6 or week 6.
                        If P45P3Row.PaidWeeklyMonthly.ToUpper = "MONTH" Then
                            .Period.Type = mov_WeekOrMonthNumberStructureType.month
                        Else
                            .Period.Type = mov_WeekOrMonthNumberStructureType.week
                        End If
                        .Period.Value = P45P3Row.CumulativeDetails_Period
                        .TotalPayToDate = P45P3Row.CumulativeDetails_TotalPayToDate
                        .TotalTaxToDate = P45P3Row.CumulativeDetails_TotalTaxToDate
                    End With
                End If
                If P45P3Row.Gender.ToUpper.Contains("F") Then
                    .Gender = mov_GenderType.female
                Else
                    .Gender = mov_GenderType.male
                End If
                If P45P3Row.LeavingDate <> "" Then
                    .LeavingDate = P45P3Row.LeavingDate
                End If
                .Name = New mov_PAYENameStructure
                With .Name
                    .Fore(0) = P45P3Row.Forename
                    If P45P3Row.Secondname <> "" Then
                        .Fore(1) = P45P3Row.Secondname
                    End If
                    .Sur = P45P3Row.Surname
                End With
                If P45P3Row.NINO <> "" Then
                    .NINO = P45P3Row.NINO
                End If
                If P45P3Row.StudentLoanIndicator.ToUpper = "YES" Then
                    .StudentLoanIndicator = mov_YesType.yes
                    .StudentLoanIndicatorSpecified = True
                End If
                .TaxCodeAtLeaving = New mov_TaxCodeStructure
                With .TaxCodeAtLeaving
                    If P45P3Row.TaxCodeAtLeaving_Week1Month1Indicator.ToUpper = "YES" Then
                        .Week1Month1Indicator = mov_TaxCodeStructureWeek1Month1Indicator.X
                        .Week1Month1IndicatorSpecified = True
                    End If
                    .Value = P45P3Row.TaxCodeAtLeaving
                End With
                .TaxCodeInUse = New mov_TaxCodeStructure
                With .TaxCodeInUse
                    If P45P3Row.TaxCodeInUse_Week1Month1Indicator.ToUpper = "YES" Then
                        .Week1Month1Indicator = mov_TaxCodeStructureWeek1Month1Indicator.X
                        .Week1Month1IndicatorSpecified = True
                    End If
                    .Value = P45P3Row.TaxCodeInUse
                End With
                .JobTitle = P45P3Row.JobTitle
                If P45P3Row.LeavingDate <> "" Then
                    .LeavingDate = P45P3Row.LeavingDate
                End If
                ' Written only for "YES"; otherwise Specified stays False and the element is
                ' omitted.
                If P45P3Row.NoPayUntilApril.ToUpper = "YES" Then
                    .NoPayUntilApril = mov_YesType.yes
                    .NoPayUntilAprilSpecified = True
                End If
                ' P11Figure is assigned only when the column is non-empty, and its Specified flag
                ' then makes the serializer emit it.
                If P45P3Row.P11Figure <> "" Then
                    .P11Figure = P45P3Row.P11Figure
                    .P11FigureSpecified = True
                End If
                ' The previous employer's office number and reference are always written, straight
                ' from the row, even when they are empty.
                .PreviousEmployer = New P45Part3PreviousEmployer
                With .PreviousEmployer
                    .HMRCOfficeDetails = New mov_PAYEofficeStructure
                    .HMRCOfficeDetails.Number = P45P3Row.PreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber
                    .HMRCOfficeDetails.Reference = P45P3Row.PreviousEmployer_HMRCOfficeDetails_TaxOfficeReference
                End With
                .StartDate = P45P3Row.StartDate
                If P45P3Row.StudentLoanIndicator.ToUpper = "YES" Then
                    .StudentLoanIndicator = mov_YesType.yes
                    .StudentLoanIndicatorSpecified = True
                End If
                ApplyAddressLines(oP45P3, P45P3Row.AddressLine1, P45P3Row.AddressLine2, P45P3Row.AddressLine3, P45P3Row.AddressLine4)
                If P45P3Row.Postcode <> "" Then
                    .Address.PostCode = P45P3Row.Postcode
                End If
                If P45P3Row.Country <> "" Then
                    .Address.Country = P45P3Row.Country
                End If
            End With
            P45Part3s.Add(oP45P3)
        Catch ex As Exception
            ESSMessage(QuabeLio.ESS_Generic.DialogType.ws_OK, "An error occurred parsing the P45P3 data", "The error is: " & ex.ToString, QuabeLio.ESS_Generic.DialogImage.ws_Error)
        End Try
    End Sub
    ''' <summary>
    ''' Maps one row onto a P46 form and adds it to P46s on success. Unlike the P45 methods, it
    ''' writes PostCode even when it is empty.
    ''' </summary>
    Public Sub AddP46(ByVal P46Row As PAYE_MOV_Dataset.P46Row)
        Try
            Dim oP46 As New P46
            With oP46
                ApplyAddressLines(oP46, P46Row.AddressLine1, P46Row.AddressLine2, P46Row.AddressLine3, P46Row.AddressLine4)
                .Address.PostCode = P46Row.Postcode
                If P46Row.Country <> "" Then
                    .Address.Country = P46Row.Country
                End If
                .BirthDate = P46Row.BirthDate
                If P46Row.Gender.ToUpper.Contains("F") Then
                    .Gender = mov_GenderType.female
                Else
                    .Gender = mov_GenderType.male
                End If
                .JobTitle = P46Row.JobTitle
                .Name = New mov_PAYENameStructure
                With .Name
                    .Fore(0) = P46Row.Forename
                    If P46Row.Secondname <> "" Then
                        .Fore(1) = P46Row.Secondname
                    End If
                    .Sur = P46Row.Surname
                End With
                If P46Row.NINO <> "" Then
                    .NINO = P46Row.NINO
                End If
                .StartDate = P46Row.StartDate
                .Statement = Nothing
                ' Only the exact uppercase letters A, B or C set a statement. Any other value,
                ' including a lowercase letter, keeps the Nothing assigned just above.
                Select Case P46Row.StatementLetter
                    Case "A"
                        .Statement = PAYE_MOV_2009_Message.P46Statement.A
                    Case "B"
                        .Statement = PAYE_MOV_2009_Message.P46Statement.B
                    Case "C"
                        .Statement = PAYE_MOV_2009_Message.P46Statement.C
                End Select
                If P46Row.StudentLoanIndicator.ToUpper = "YES" Then
                    .StudentLoanIndicator = mov_YesType.yes
                    .StudentLoanIndicatorSpecified = True
                End If
                .TaxCodeInUse = New mov_TaxCodeStructure
                With .TaxCodeInUse
                    If P46Row.TaxCodeInUse_Week1Month1Indicator.ToUpper = "YES" Then
                        .Week1Month1Indicator = mov_TaxCodeStructureWeek1Month1Indicator.X
                        .Week1Month1IndicatorSpecified = True
                    End If
                    .Value = P46Row.TaxCodeInUse
                End With
                If P46Row.WorksNumber <> "" Then
                    .WorksNumber = P46Row.WorksNumber
                End If
            End With
            P46s.Add(oP46)
        Catch ex As Exception
            ESSMessage(QuabeLio.ESS_Generic.DialogType.ws_OK, "An error occurred parsing the P46 data", "The error is: " & ex.ToString, QuabeLio.ESS_Generic.DialogImage.ws_Error)
        End Try
    End Sub
    ''' <summary>
    ''' Closes gaps in the four address lines, then writes each non-empty line into a new Address
    ''' object on the passed form. The form is late-bound as Object, so any form type with a
    ''' matching Address property works. The gap step moves each line up by at most one slot: "1
    ''' High St", "", "Town", "County" becomes three lines, while "A", "", "", "D" becomes "A", "",
    ''' "D".
    ''' </summary>
    Public Sub ApplyAddressLines(ByRef xmlTaxForm As Object, ByVal AddressLine1 As String, _
     ByVal AddressLine2 As String, _
     ByVal AddressLine3 As String, _
     ByVal AddressLine4 As String)
        If AddressLine2 = "" Then
            AddressLine2 = AddressLine3
            AddressLine3 = ""
            'Break up the address fields (ie: if LINE3 is missing move 4 to 3 etc)
        End If
        If AddressLine3 = "" Then
            AddressLine3 = AddressLine4
            AddressLine4 = ""
        End If
        ' A new Address is always created, so a form passed here gets an Address object even when
        ' all four lines are empty.
        xmlTaxForm.Address = New PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure
        If AddressLine1 <> "" Then
            xmlTaxForm.Address.Line(0) = AddressLine1
        End If
        If AddressLine2 <> "" Then
            xmlTaxForm.Address.Line(1) = AddressLine2
        End If
        If AddressLine3 <> "" Then
            xmlTaxForm.Address.Line(2) = AddressLine3
        End If
        If AddressLine4 <> "" Then
            xmlTaxForm.Address.Line(3) = AddressLine4
        End If
    End Sub
    ''' <summary>
    ''' Calls ReinitialisePrivateMembers so every instance starts with empty form lists and new
    ''' header objects.
    ''' </summary>
    Public Sub New()
        ReinitialisePrivateMembers()
    End Sub
End Class
