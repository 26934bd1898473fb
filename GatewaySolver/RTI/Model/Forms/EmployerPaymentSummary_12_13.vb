Imports Gateway_Solver.RTI
Imports Gateway_Solver.InternetSumission
Imports System.Xml.Serialization
Imports System.Xml
Imports Gateway_Solver.RTI.Model
Imports Gateway_Solver.HMRC.RTI.v2_1

Namespace RTI.Model.Forms
''' <summary>
''' Holds the figures for one employer payment summary and turns them into GovTalk XML; the
''' inherited header, envelope and reference members are filled in by GenerateSubmissionXML.
''' </summary>
Public Class EmployerPaymentSummary_12_13
    Inherits Submission
    ''' <summary>
    ''' When True, the summary reports no payment for the period, and PaymentForPeriod is ignored
    ''' even if it is set.
    ''' </summary>
    Public NoPaymentForPeriod As Boolean = False
    ''' <summary>
    ''' Amounts equal to zero are never written; only non-zero values reach the XML.
    ''' </summary>
    Public PaymentForPeriod As PaymentForPeriod
    ''' <summary>
    ''' Leaving this Nothing omits both the final-submission block and the declarations; when it is
    ''' set, QuestionsAndDeclarations must be set too, or reading its answers throws a
    ''' NullReferenceException.
    ''' </summary>
    Public FinalSubmission As FinalSubmission
    Public QuestionsAndDeclarations As QuestionsAndDeclarations

    ''' <summary>
    ''' Builds an RTIEmployerPaymentSummary from the fields and hangs it on IRenvelope.RTI. It then
    ''' wires the inherited header, details and body into GovTalkMessage and returns the XML from
    ''' applyIRenvelopeHACK with a UTF-8 declaration in front. Each call builds a new RTI object, so
    ''' earlier output is replaced rather than added to.
    ''' </summary>
    Public Function GenerateSubmissionXML() As String
        Try
            ' Marks the message as an EPS; the alignment submission sets its own class the same
            ' way.
            Me.MessageClass = "HMRC-PAYE-RTI-EPS"

            'Fill in the boiler plate stuff and environmental details
            InitHeaderInfo()

            'EPS uses the latest version x.y
            Me.IRenvelope.IRheader = Me.IRheader
            Me.IRenvelope.RTI = New HMRC.RTI.v2_1.RTI
            Dim EmployerPaymentSummary As New RTIEmployerPaymentSummary


            'initialise this data
            EmployerPaymentSummary.EmpRefs = New RTIEmployerPaymentSummaryEmpRefs()

            'Just set this data
            With EmployerPaymentSummary
                ' PAYERef on the model maps to PayeRef in the schema type; the three references
                ' are copied as they are, with no checks.
                .EmpRefs.AORef = Me.EmpRefs.AORef
                .EmpRefs.OfficeNo = Me.EmpRefs.OfficeNo
                .EmpRefs.PayeRef = Me.EmpRefs.PAYERef
                .RelatedTaxYear = Me.RelatedTaxYear

                ' Item is a schema choice: either the period figures or a yes flag saying nothing
                ' was paid.
                If NoPaymentForPeriod = False Then
                    ' Now deal with the period data
                    Dim PFP As New RTIEmployerPaymentSummaryPaymentForPeriod
                    With PFP
                        ' If PaymentForPeriod is Nothing while NoPaymentForPeriod is False, Item
                        ' is never assigned and neither choice is written.
                        If Not Me.PaymentForPeriod Is Nothing Then

                            ' Only set values that are present and non zero, then set "Specified" to true.
                            ' If "Specified" is not true, then the element is not serialised.

                            If Me.PaymentForPeriod.SSPRecovered <> 0 Then
                                ' For example, an SSPRecovered of 0 leaves SSPRecoveredSpecified
                                ' False and the element is dropped, while 125.40 or a negative
                                ' amount is written.
                                .SSPRecovered = Me.PaymentForPeriod.SSPRecovered
                                .SSPRecoveredSpecified = True
                            End If
                            If Me.PaymentForPeriod.SMPRecovered <> 0 Then
                                .SMPRecovered = Me.PaymentForPeriod.SMPRecovered
                                .SMPRecoveredSpecified = True
                            End If

                            If Me.PaymentForPeriod.OSPPRecovered <> 0 Then
                                .OSPPRecovered = Me.PaymentForPeriod.OSPPRecovered
                                .OSPPRecoveredSpecified = True
                            End If
                            If Me.PaymentForPeriod.SAPRecovered <> 0 Then
                                .SAPRecovered = Me.PaymentForPeriod.SAPRecovered
                                .SAPRecoveredSpecified = True
                            End If

                            If Me.PaymentForPeriod.ASPPRecovered <> 0 Then
                                .ASPPRecovered = Me.PaymentForPeriod.ASPPRecovered
                                .ASPPRecoveredSpecified = True
                            End If

                            If Me.PaymentForPeriod.NICCompensationOnSMP <> 0 Then
                                .NICCompensationOnSMP = Me.PaymentForPeriod.NICCompensationOnSMP
                                .NICCompensationOnSMPSpecified = True
                            End If

                            If Me.PaymentForPeriod.NICCompensationOnOSPP <> 0 Then
                                .NICCompensationOnOSPP = Me.PaymentForPeriod.NICCompensationOnOSPP
                                .NICCompensationOnOSPPSpecified = True
                            End If

                            If Me.PaymentForPeriod.NICCompensationOnSAP <> 0 Then
                                .NICCompensationOnSAP = Me.PaymentForPeriod.NICCompensationOnSAP
                                .NICCompensationOnSAPSpecified = True
                            End If

                            If Me.PaymentForPeriod.NICCompensationOnASPP <> 0 Then
                                .NICCompensationOnASPP = Me.PaymentForPeriod.NICCompensationOnASPP
                                .NICCompensationOnASPPSpecified = True
                            End If

                            ' CISDeductionsSuffered follows the same non-zero rule and Specified
                            ' flag as the recovered amounts.
                            If Me.PaymentForPeriod.CISDeductionsSuffered <> 0 Then
                                .CISDeductionsSuffered = Me.PaymentForPeriod.CISDeductionsSuffered
                                .CISDeductionsSufferedSpecified = True
                            End If


                            If Me.PaymentForPeriod.NICsHoliday <> 0 Then
                                .NICsHoliday = Me.PaymentForPeriod.NICsHoliday
                                .NICsHolidaySpecified = True
                            End If

                            ' The period figures are attached whenever PaymentForPeriod exists,
                            ' even if every amount was zero and nothing was marked as specified.
                            EmployerPaymentSummary.Item = PFP
                        End If
                    End With
                Else
                    ' No empllyees so no payment
                    ' This could be just specified, but needs to be "Yes"
                    .Item = New RTI_YesType
                    ' The final value of Item is the yes enum member, which selects the no-payment
                    ' branch of the choice.
                    .Item = RTI_YesType.yes

                End If


                ' Only if the final submsission is true
                If Me.FinalSubmission IsNot Nothing Then


                    ' Built fresh whenever FinalSubmission is set, even if none of its flags is
                    ' True.
                    .FinalSubmission = New RTIEmployerPaymentSummaryFinalSubmission
                    With .FinalSubmission

                        ' A False flag leaves its Specified property False, so the element is
                        ' omitted rather than written as no.
                        If Me.FinalSubmission.BecauseSchemeCeased = True Then
                            .BecauseSchemeCeased = RTI_YesType.yes
                            .BecauseSchemeCeasedSpecified = True
                        End If

                        If Me.FinalSubmission.ForYear = True Then
                            .ForYear = RTI_YesType.yes
                            .ForYearSpecified = True
                        End If

                        ' In VB a Nothing string compares equal to an empty one, so both leave
                        ' ECON unset.
                        If Not Me.FinalSubmission.ECON = "" Then
                            .ECON = Me.FinalSubmission.ECON
                        End If

                    End With

                    ' Unlike the final-submission flags, every declaration is always written as
                    ' yes or no, so a False answer still appears in the XML.
                    .QuestionsAndDeclarations = New RTIEmployerPaymentSummaryQuestionsAndDeclarations
                    With .QuestionsAndDeclarations
                        If Me.QuestionsAndDeclarations.FreeOfTaxPaymentsMadeToEmployee = True Then
                            .FreeOfTaxPaymentsMadeToEmployee = RTI_YesNoType.yes
                        Else
                            .FreeOfTaxPaymentsMadeToEmployee = RTI_YesNoType.no
                        End If

                        If Me.QuestionsAndDeclarations.ExpensesVouchersOrBenefitsFromOthers = True Then
                            .ExpensesVouchersOrBenefitsFromOthers = RTI_YesNoType.yes
                        Else
                            .ExpensesVouchersOrBenefitsFromOthers = RTI_YesNoType.no
                        End If

                        If Me.QuestionsAndDeclarations.PersonEmployedOutsideUKWorkedFor30DaysOrMore = True Then
                            .PersonEmployedOutsideUKWorkedFor30DaysOrMore = RTI_YesNoType.yes
                        Else
                            .PersonEmployedOutsideUKWorkedFor30DaysOrMore = RTI_YesNoType.no
                        End If

                        If Me.QuestionsAndDeclarations.PayToSomeoneElse = True Then
                            .PayToSomeoneElse = RTI_YesNoType.yes
                        Else
                            .PayToSomeoneElse = RTI_YesNoType.no
                        End If

                        If Me.QuestionsAndDeclarations.P11DFormsDue = True Then
                            .P11DFormsDue = RTI_YesNoType.yes
                        Else
                            .P11DFormsDue = RTI_YesNoType.no
                        End If

                        If Me.QuestionsAndDeclarations.ServiceCompany = True Then
                            .ServiceCompany = RTI_YesNoType.yes
                        Else
                            .ServiceCompany = RTI_YesNoType.no
                        End If

                    End With
                End If
            End With

            ' Add to the hierachy of classes
            Me.IRenvelope.RTI.Item = EmployerPaymentSummary

            ' And store incoming gateway credentials
            Me.Header.MessageDetails = MyBase.MessageDetails
            ' Wires the inherited header, details and body into GovTalkMessage before the XML is
            ' generated below; EnvelopeVersion is fixed at 2.0.
            Me.Header.SenderDetails = MyBase.SenderDetails
            Me.GovTalkMessage.Header = MyBase.Header
            Me.GovTalkMessage.EnvelopeVersion = "2.0"
            Me.GovTalkMessage.GovTalkDetails = GovTalkDetails
            Me.GovTalkMessage.Body = MyBase.Body

            ' Generate the top level of XML
            Dim Generated As String = Me.applyIRenvelopeHACK.InnerXml

            ' The XML declaration is prepended as literal text ahead of the generated markup.
            Return "<?xml version=""1.0"" encoding=""UTF-8""?>" + Generated

        Catch ex As Exception
            ' Rethrows with the original stack trace; the handler adds nothing, so any error
            ' reaches the caller unchanged.
            Throw
        End Try

    End Function

End Class
End Namespace
