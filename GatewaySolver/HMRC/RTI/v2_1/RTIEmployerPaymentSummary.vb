Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace HMRC.RTI.v2_1

#Region "Employer Payment Summary"

    ''' <summary>
    ''' Item holds either RTI_YesType.yes (no payment for the period) or the period's recovered amounts.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIEmployerPaymentSummary

        ''' <summary>
        ''' Each reference-typed field here is written as a child element only when it is not
        ''' Nothing, in the order of the properties below.
        ''' </summary>
        Private empRefsField As RTIEmployerPaymentSummaryEmpRefs
        Private relatedTaxYearField As String
        ''' <summary>
        ''' Object so that it can carry either a boxed RTI_YesType or a
        ''' RTIEmployerPaymentSummaryPaymentForPeriod. The runtime type decides the element name.
        ''' </summary>
        Private itemField As Object
        Private finalSubmissionField As RTIEmployerPaymentSummaryFinalSubmission
        Private questionsAndDeclarationsField As RTIEmployerPaymentSummaryQuestionsAndDeclarations

        Public Property EmpRefs() As RTIEmployerPaymentSummaryEmpRefs
            Get
                Return Me.empRefsField
            End Get
            Set(ByVal value As RTIEmployerPaymentSummaryEmpRefs)
                Me.empRefsField = value
            End Set
        End Property

        ''' <summary>
        ''' No tax-year format check happens here. The string is written as given, and Nothing omits
        ''' the element.
        ''' </summary>
        Public Property RelatedTaxYear() As String
            Get
                Return Me.relatedTaxYearField
            End Get
            Set(ByVal value As String)
                Me.relatedTaxYearField = value
            End Set
        End Property

        ''' <summary>
        ''' The element name comes from the value's runtime type. A boxed RTI_YesType is written as
        ''' NoPaymentForPeriod, and a RTIEmployerPaymentSummaryPaymentForPeriod as PaymentForPeriod.
        ''' No choice identifier is needed because the two types differ, unlike the MonthNo and
        ''' WeekNo strings. Any other type makes serialization throw, and Nothing writes neither
        ''' element. After reading, test the value with TypeOf before casting.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("NoPaymentForPeriod", GetType(RTI_YesType)), _
         Global.System.Xml.Serialization.XmlElementAttribute("PaymentForPeriod", GetType(RTIEmployerPaymentSummaryPaymentForPeriod))> _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing omits the whole FinalSubmission element, so leave it unset on an ordinary,
        ''' non-final summary.
        ''' </summary>
        Public Property FinalSubmission() As RTIEmployerPaymentSummaryFinalSubmission
            Get
                Return Me.finalSubmissionField
            End Get
            Set(ByVal value As RTIEmployerPaymentSummaryFinalSubmission)
                Me.finalSubmissionField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing omits the QuestionsAndDeclarations element entirely.
        ''' </summary>
        Public Property QuestionsAndDeclarations() As RTIEmployerPaymentSummaryQuestionsAndDeclarations
            Get
                Return Me.questionsAndDeclarationsField
            End Get
            Set(ByVal value As RTIEmployerPaymentSummaryQuestionsAndDeclarations)
                Me.questionsAndDeclarationsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Three strings written in the order OfficeNo, PayeRef, AORef. Each element is omitted when
    ''' Nothing, and no format or length check is made here.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIEmployerPaymentSummaryEmpRefs

        Private officeNoField As String
        Private payeRefField As String
        Private aORefField As String

        Public Property OfficeNo() As String
            Get
                Return Me.officeNoField
            End Get
            Set(ByVal value As String)
                Me.officeNoField = value
            End Set
        End Property

        Public Property PayeRef() As String
            Get
                Return Me.payeRefField
            End Get
            Set(ByVal value As String)
                Me.payeRefField = value
            End Set
        End Property

        Public Property AORef() As String
            Get
                Return Me.aORefField
            End Get
            Set(ByVal value As String)
                Me.aORefField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Eleven optional amounts, each a Decimal paired with an XmlIgnore'd Specified flag. A new
    ''' instance with no flags set writes an empty PaymentForPeriod element. For example,
    ''' SMPRecovered = 120.50D with SMPRecoveredSpecified = True writes SMPRecovered, but leaving
    ''' the flag False drops it even though the value is non-zero.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIEmployerPaymentSummaryPaymentForPeriod

        ''' <summary>
        ''' Each amount field is immediately followed by its flag. The two must be kept together
        ''' when adding or reordering, because the serializer pairs them by the Specified name
        ''' suffix.
        ''' </summary>
        Private sSPRecoveredField As Decimal
        Private sSPRecoveredFieldSpecified As Boolean
        Private sMPRecoveredField As Decimal
        Private sMPRecoveredFieldSpecified As Boolean
        Private oSPPRecoveredField As Decimal
        Private oSPPRecoveredFieldSpecified As Boolean
        Private sAPRecoveredField As Decimal
        Private sAPRecoveredFieldSpecified As Boolean
        Private aSPPRecoveredField As Decimal
        Private aSPPRecoveredFieldSpecified As Boolean
        ''' <summary>
        ''' The four NIC compensation amounts use the same value-plus-flag pattern as the recovered
        ''' amounts above them.
        ''' </summary>
        Private nICCompensationOnSMPField As Decimal
        Private nICCompensationOnSMPFieldSpecified As Boolean
        Private nICCompensationOnOSPPField As Decimal
        Private nICCompensationOnOSPPFieldSpecified As Boolean
        Private nICCompensationOnSAPField As Decimal
        Private nICCompensationOnSAPFieldSpecified As Boolean
        Private nICCompensationOnASPPField As Decimal
        Private nICCompensationOnASPPFieldSpecified As Boolean
        Private cISDeductionsSufferedField As Decimal
        Private cISDeductionsSufferedFieldSpecified As Boolean
        Private nICsHolidayField As Decimal
        Private nICsHolidayFieldSpecified As Boolean

        Public Property SSPRecovered() As Decimal
            Get
                Return Me.sSPRecoveredField
            End Get
            Set(ByVal value As Decimal)
                Me.sSPRecoveredField = value
            End Set
        End Property

        ''' <summary>
        ''' Set this True along with SSPRecovered. After deserialization it is True only if the
        ''' element was present, which separates an absent amount from a zero one.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SSPRecoveredSpecified() As Boolean
            Get
                Return Me.sSPRecoveredFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sSPRecoveredFieldSpecified = value
            End Set
        End Property

        Public Property SMPRecovered() As Decimal
            Get
                Return Me.sMPRecoveredField
            End Get
            Set(ByVal value As Decimal)
                Me.sMPRecoveredField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SMPRecoveredSpecified() As Boolean
            Get
                Return Me.sMPRecoveredFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sMPRecoveredFieldSpecified = value
            End Set
        End Property

        Public Property OSPPRecovered() As Decimal
            Get
                Return Me.oSPPRecoveredField
            End Get
            Set(ByVal value As Decimal)
                Me.oSPPRecoveredField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OSPPRecoveredSpecified() As Boolean
            Get
                Return Me.oSPPRecoveredFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.oSPPRecoveredFieldSpecified = value
            End Set
        End Property

        Public Property SAPRecovered() As Decimal
            Get
                Return Me.sAPRecoveredField
            End Get
            Set(ByVal value As Decimal)
                Me.sAPRecoveredField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SAPRecoveredSpecified() As Boolean
            Get
                Return Me.sAPRecoveredFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sAPRecoveredFieldSpecified = value
            End Set
        End Property

        Public Property ASPPRecovered() As Decimal
            Get
                Return Me.aSPPRecoveredField
            End Get
            Set(ByVal value As Decimal)
                Me.aSPPRecoveredField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ASPPRecoveredSpecified() As Boolean
            Get
                Return Me.aSPPRecoveredFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.aSPPRecoveredFieldSpecified = value
            End Set
        End Property

        Public Property NICCompensationOnSMP() As Decimal
            Get
                Return Me.nICCompensationOnSMPField
            End Get
            Set(ByVal value As Decimal)
                Me.nICCompensationOnSMPField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NICCompensationOnSMPSpecified() As Boolean
            Get
                Return Me.nICCompensationOnSMPFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nICCompensationOnSMPFieldSpecified = value
            End Set
        End Property

        Public Property NICCompensationOnOSPP() As Decimal
            Get
                Return Me.nICCompensationOnOSPPField
            End Get
            Set(ByVal value As Decimal)
                Me.nICCompensationOnOSPPField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NICCompensationOnOSPPSpecified() As Boolean
            Get
                Return Me.nICCompensationOnOSPPFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nICCompensationOnOSPPFieldSpecified = value
            End Set
        End Property

        Public Property NICCompensationOnSAP() As Decimal
            Get
                Return Me.nICCompensationOnSAPField
            End Get
            Set(ByVal value As Decimal)
                Me.nICCompensationOnSAPField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NICCompensationOnSAPSpecified() As Boolean
            Get
                Return Me.nICCompensationOnSAPFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nICCompensationOnSAPFieldSpecified = value
            End Set
        End Property

        Public Property NICCompensationOnASPP() As Decimal
            Get
                Return Me.nICCompensationOnASPPField
            End Get
            Set(ByVal value As Decimal)
                Me.nICCompensationOnASPPField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NICCompensationOnASPPSpecified() As Boolean
            Get
                Return Me.nICCompensationOnASPPFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nICCompensationOnASPPFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Like every amount here, CISDeductionsSuffered is written only when its Specified flag is
        ''' True.
        ''' </summary>
        Public Property CISDeductionsSuffered() As Decimal
            Get
                Return Me.cISDeductionsSufferedField
            End Get
            Set(ByVal value As Decimal)
                Me.cISDeductionsSufferedField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CISDeductionsSufferedSpecified() As Boolean
            Get
                Return Me.cISDeductionsSufferedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cISDeductionsSufferedFieldSpecified = value
            End Set
        End Property

        Public Property NICsHoliday() As Decimal
            Get
                Return Me.nICsHolidayField
            End Get
            Set(ByVal value As Decimal)
                Me.nICsHolidayField = value
            End Set
        End Property

        ''' <summary>
        ''' Last flag in the element. NICsHoliday is left out of the output unless this is True.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NICsHolidaySpecified() As Boolean
            Get
                Return Me.nICsHolidayFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nICsHolidayFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as the Full Payment Submission's FinalSubmission, but a separate type, because
    ''' each anonymous type belongs to its own parent element. A change to one class is not
    ''' reflected in the other.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIEmployerPaymentSummaryFinalSubmission

        Private becauseSchemeCeasedField As RTI_YesType
        Private becauseSchemeCeasedFieldSpecified As Boolean
        Private forYearField As RTI_YesType
        Private forYearFieldSpecified As Boolean
        Private eCONField As String

        Public Property BecauseSchemeCeased() As RTI_YesType
            Get
                Return Me.becauseSchemeCeasedField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.becauseSchemeCeasedField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be True for BecauseSchemeCeased to be written. After reading, it shows whether the
        ''' element was present.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BecauseSchemeCeasedSpecified() As Boolean
            Get
                Return Me.becauseSchemeCeasedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.becauseSchemeCeasedFieldSpecified = value
            End Set
        End Property

        Public Property ForYear() As RTI_YesType
            Get
                Return Me.forYearField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.forYearField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be True for ForYear to be written. Setting ForYear alone leaves it out of the
        ''' output.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ForYearSpecified() As Boolean
            Get
                Return Me.forYearFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.forYearFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Omitted when Nothing, and any non-empty text is written unchecked.
        ''' </summary>
        Public Property ECON() As String
            Get
                Return Me.eCONField
            End Get
            Set(ByVal value As String)
                Me.eCONField = value
            End Set
        End Property
    End Class

#End Region

End Namespace
