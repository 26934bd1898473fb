Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace HMRC.RTI.v2_1

#Region "Full Payment Submission"

    ''' <summary>
    ''' The single member gzip is written to XML as the text "gzip", because XmlSerializer writes
    ''' enum members by name unless an XmlEnumAttribute gives other text. AnonymousType:=True means
    ''' the type has no schema name of its own, so its element name comes from whichever property
    ''' uses it.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionCompressedPartType
        gzip
    End Enum

    ''' <summary>
    ''' Genders serialize as the bare letters M and F. M is the zero member, so a variable of this
    ''' enum that is never assigned holds M and is written as M.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionEmployeeEmployeeDetailsGender
        M
        F
    End Enum

    ''' <summary>
    ''' A, B and C serialize by name. Their declaration order fixes their numeric values (A = 0, B =
    ''' 1, C = 2), so inserting a member before C would change what any stored integer maps back to.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec
        A
        B
        C
    End Enum

    ''' <summary>
    ''' Holds one employee payment element. XmlSerializer writes its properties as child elements in
    ''' declaration order, so moving a property moves its element in the output. Each Decimal paired
    ''' with a Specified flag is optional: it is written only when the flag is True, and on reading
    ''' the serializer sets the flag True when the element is present. Properties without a flag are
    ''' always written, even when they were never set. DebuggerStepThrough makes the debugger skip
    ''' the plain accessors.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentPayment

        Private bacsHashCodeField As String
        Private payFreqField As RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq
        Private pmtDateField As Date
        ''' <summary>
        ''' Holds the text of either MonthNo or WeekNo. The value alone does not say which element
        ''' it is; itemElementNameField does.
        ''' </summary>
        Private itemField As String
        Private itemElementNameField As ItemChoiceType2
        Private periodsCoveredField As String
        Private hoursWorkedField As RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked
        Private taxCodeField As RTIFullPaymentSubmissionEmployeeEmploymentPaymentTaxCode
        ''' <summary>
        ''' Written only when taxablePayFieldSpecified is True, so a 0D amount with the flag False
        ''' produces no element at all.
        ''' </summary>
        Private taxablePayField As Decimal
        Private taxablePayFieldSpecified As Boolean
        ''' <summary>
        ''' Has no Specified partner, so TaxDeductedOrRefunded is always written, as 0 if it was
        ''' never set.
        ''' </summary>
        Private taxDeductedOrRefundedField As Decimal
        ''' <summary>
        ''' The five year-to-date statutory amounts from here on each pair a Decimal with a flag and
        ''' follow the same optional-element rule as taxablePayField.
        ''' </summary>
        Private sMPYTDField As Decimal
        Private sMPYTDFieldSpecified As Boolean
        Private oSPPYTDField As Decimal
        Private oSPPYTDFieldSpecified As Boolean
        Private sAPYTDField As Decimal
        Private sAPYTDFieldSpecified As Boolean
        Private aSPPYTDField As Decimal
        Private aSPPYTDFieldSpecified As Boolean
        Private sSPYTDField As Decimal
        Private sSPYTDFieldSpecified As Boolean

        Public Property BacsHashCode() As String
            Get
                Return Me.bacsHashCodeField
            End Get
            Set(ByVal value As String)
                Me.bacsHashCodeField = value
            End Set
        End Property

        Public Property PayFreq() As RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq
            Get
                Return Me.payFreqField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq)
                Me.payFreqField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType "date" writes only the calendar part, in xs:date form, so any time of day on
        ''' the value is dropped. An unset PmtDate is Date.MinValue and is still written, because it
        ''' has no Specified flag.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property PmtDate() As Date
            Get
                Return Me.pmtDateField
            End Get
            Set(ByVal value As Date)
                Me.pmtDateField = value
            End Set
        End Property

        ''' <summary>
        ''' Both choices are String, so the serializer cannot tell MonthNo from WeekNo by type.
        ''' XmlChoiceIdentifier makes it read ItemElementName to pick the element name when writing,
        ''' and set ItemElementName from the element it finds when reading. Set both together:
        ''' changing Item alone keeps the old element name. When Item is Nothing, neither element is
        ''' written.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("MonthNo", GetType(String)), _
         Global.System.Xml.Serialization.XmlElementAttribute("WeekNo", GetType(String)), _
         Global.System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
        Public Property Item() As String
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As String)
                Me.itemField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this selector out of the XML. The serializer matches the selected
        ''' ItemChoiceType2 member's name against MonthNo and WeekNo to decide which element Item
        ''' becomes.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ItemElementName() As ItemChoiceType2
            Get
                Return Me.itemElementNameField
            End Get
            Set(ByVal value As ItemChoiceType2)
                Me.itemElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' A String, so no numeric or range check happens here. Whatever text is set is written as
        ''' given, and Nothing omits the element.
        ''' </summary>
        Public Property PeriodsCovered() As String
            Get
                Return Me.periodsCoveredField
            End Get
            Set(ByVal value As String)
                Me.periodsCoveredField = value
            End Set
        End Property

        ''' <summary>
        ''' No Specified flag, so this is always written. Left unset it holds Upto1599, which goes
        ''' out as "Up to 15.99".
        ''' </summary>
        Public Property HoursWorked() As RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked
            Get
                Return Me.hoursWorkedField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked)
                Me.hoursWorkedField = value
            End Set
        End Property

        ''' <summary>
        ''' A reference type. When it is Nothing, the whole TaxCode element, attribute included, is
        ''' omitted.
        ''' </summary>
        Public Property TaxCode() As RTIFullPaymentSubmissionEmployeeEmploymentPaymentTaxCode
            Get
                Return Me.taxCodeField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentPaymentTaxCode)
                Me.taxCodeField = value
            End Set
        End Property

        Public Property TaxablePay() As Decimal
            Get
                Return Me.taxablePayField
            End Get
            Set(ByVal value As Decimal)
                Me.taxablePayField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting TaxablePay does not set this flag, so callers must set both. For example,
        ''' TaxablePay = 1500D with the flag still False yields no TaxablePay element.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TaxablePaySpecified() As Boolean
            Get
                Return Me.taxablePayFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.taxablePayFieldSpecified = value
            End Set
        End Property

        Public Property TaxDeductedOrRefunded() As Decimal
            Get
                Return Me.taxDeductedOrRefundedField
            End Get
            Set(ByVal value As Decimal)
                Me.taxDeductedOrRefundedField = value
            End Set
        End Property

        Public Property SMPYTD() As Decimal
            Get
                Return Me.sMPYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.sMPYTDField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be True for SMPYTD to be written. After deserialization it is True only if SMPYTD
        ''' was present, so False means the element was absent, not that the amount was zero.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SMPYTDSpecified() As Boolean
            Get
                Return Me.sMPYTDFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sMPYTDFieldSpecified = value
            End Set
        End Property

        Public Property OSPPYTD() As Decimal
            Get
                Return Me.oSPPYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.oSPPYTDField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OSPPYTDSpecified() As Boolean
            Get
                Return Me.oSPPYTDFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.oSPPYTDFieldSpecified = value
            End Set
        End Property

        Public Property SAPYTD() As Decimal
            Get
                Return Me.sAPYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.sAPYTDField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SAPYTDSpecified() As Boolean
            Get
                Return Me.sAPYTDFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sAPYTDFieldSpecified = value
            End Set
        End Property

        Public Property ASPPYTD() As Decimal
            Get
                Return Me.aSPPYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.aSPPYTDField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ASPPYTDSpecified() As Boolean
            Get
                Return Me.aSPPYTDFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.aSPPYTDFieldSpecified = value
            End Set
        End Property

        Public Property SSPYTD() As Decimal
            Get
                Return Me.sSPYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.sSPYTDField = value
            End Set
        End Property

        ''' <summary>
        ''' Last of the year-to-date flags. SSPYTD is dropped from the output unless this is True,
        ''' whatever its value.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SSPYTDSpecified() As Boolean
            Get
                Return Me.sSPYTDFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sSPYTDFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Frequencies serialize by member name. W1 is the zero member, and PayFreq has no Specified
    ''' flag, so a payment whose PayFreq was never set is written as W1.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq
        W1
        W2
        W4
        M1
        M3
        M6
        MA
        IO
        IR
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked
        ''' <summary>
        ''' XmlEnumAttribute maps each member to XML text containing spaces, dots or a leading
        ''' digit, none of which a VB identifier can hold. For example, reading "16-29.99 hrs"
        ''' yields Item162999hrs. Text that matches none of the four mapped values makes
        ''' deserialization throw.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlEnumAttribute("Up to 15.99")> _
        Upto1599
        <Global.System.Xml.Serialization.XmlEnumAttribute("16-29.99 hrs")> _
        Item162999hrs
        <Global.System.Xml.Serialization.XmlEnumAttribute("30 hrs or more")> _
        Item30hrsormore
        ''' <summary>
        ''' Has no XmlEnumAttribute, so it is written and read as the plain text "Other".
        ''' </summary>
        Other
    End Enum

    ''' <summary>
    ''' Maps to one element that has text content and one optional attribute. With Value set and
    ''' BasisNonCumulativeSpecified True, the output is a TaxCode element carrying the attribute and
    ''' that text. With the flag False, only the text remains.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentPaymentTaxCode

        Private basisNonCumulativeField As RTI_YesType
        Private basisNonCumulativeFieldSpecified As Boolean
        Private valueField As String

        ''' <summary>
        ''' XmlAttribute places this on the TaxCode element itself rather than in a child element.
        ''' It is written only while BasisNonCumulativeSpecified is True.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property BasisNonCumulative() As RTI_YesType
            Get
                Return Me.basisNonCumulativeField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.basisNonCumulativeField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BasisNonCumulativeSpecified() As Boolean
            Get
                Return Me.basisNonCumulativeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.basisNonCumulativeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' XmlText makes this string the element's own text content rather than a child element.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' None of the nine Decimal amounts has a Specified flag, so every one is always written, as 0
    ''' when unset. NIletter is also always written, so a new instance still sends letter A with all
    ''' amounts zero.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues

        ''' <summary>
        ''' Defaults to A, the zero member of the NIletter enum.
        ''' </summary>
        Private nIletterField As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter
        Private paySubjectToNICField As Decimal
        Private atLELField As Decimal
        Private lELtoPTField As Decimal
        Private pTtoUAPField As Decimal
        Private uAPtoUELField As Decimal
        Private totalEmpNICField As Decimal
        ''' <summary>
        ''' Year-to-date values are stored exactly as given. Nothing here adds the period amounts
        ''' into them, so the caller must keep TotalEmpNICYTD and EmpeeContribnsYTD cumulative.
        ''' </summary>
        Private totalEmpNICYTDField As Decimal
        Private empeeContribnsField As Decimal
        Private empeeContribnsYTDField As Decimal

        Public Property NIletter() As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter
            Get
                Return Me.nIletterField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter)
                Me.nIletterField = value
            End Set
        End Property

        Public Property PaySubjectToNIC() As Decimal
            Get
                Return Me.paySubjectToNICField
            End Get
            Set(ByVal value As Decimal)
                Me.paySubjectToNICField = value
            End Set
        End Property

        Public Property AtLEL() As Decimal
            Get
                Return Me.atLELField
            End Get
            Set(ByVal value As Decimal)
                Me.atLELField = value
            End Set
        End Property

        Public Property LELtoPT() As Decimal
            Get
                Return Me.lELtoPTField
            End Get
            Set(ByVal value As Decimal)
                Me.lELtoPTField = value
            End Set
        End Property

        Public Property PTtoUAP() As Decimal
            Get
                Return Me.pTtoUAPField
            End Get
            Set(ByVal value As Decimal)
                Me.pTtoUAPField = value
            End Set
        End Property

        Public Property UAPtoUEL() As Decimal
            Get
                Return Me.uAPtoUELField
            End Get
            Set(ByVal value As Decimal)
                Me.uAPtoUELField = value
            End Set
        End Property

        Public Property TotalEmpNIC() As Decimal
            Get
                Return Me.totalEmpNICField
            End Get
            Set(ByVal value As Decimal)
                Me.totalEmpNICField = value
            End Set
        End Property

        Public Property TotalEmpNICYTD() As Decimal
            Get
                Return Me.totalEmpNICYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.totalEmpNICYTDField = value
            End Set
        End Property

        Public Property EmpeeContribns() As Decimal
            Get
                Return Me.empeeContribnsField
            End Get
            Set(ByVal value As Decimal)
                Me.empeeContribnsField = value
            End Set
        End Property

        Public Property EmpeeContribnsYTD() As Decimal
            Get
                Return Me.empeeContribnsYTDField
            End Get
            Set(ByVal value As Decimal)
                Me.empeeContribnsYTDField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Fourteen letters, each serialized by its name. A letter outside this list cannot be set, and
    ''' reading one from XML makes deserialization throw.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter
        A
        B
        C
        D
        E
        J
        L
        N
        O
        Q
        R
        T
        W
        X
    End Enum

    ''' <summary>
    ''' DirectorsNIC is an enum without a Specified flag, so it is always written, defaulting to AL,
    ''' whenever an NIliability object is attached. TaxWkOfApptOfDirector is omitted when Nothing.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentNIliability

        Private directorsNICField As RTIFullPaymentSubmissionEmployeeEmploymentNIliabilityDirectorsNIC
        ''' <summary>
        ''' Held as a String, so no week-number range is checked here.
        ''' </summary>
        Private taxWkOfApptOfDirectorField As String

        Public Property DirectorsNIC() As RTIFullPaymentSubmissionEmployeeEmploymentNIliabilityDirectorsNIC
            Get
                Return Me.directorsNICField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentNIliabilityDirectorsNIC)
                Me.directorsNICField = value
            End Set
        End Property

        Public Property TaxWkOfApptOfDirector() As String
            Get
                Return Me.taxWkOfApptOfDirectorField
            End Get
            Set(ByVal value As String)
                Me.taxWkOfApptOfDirectorField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' AL and AN serialize by name. AL is the zero member and therefore the value of an unset
    ''' DirectorsNIC.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTIFullPaymentSubmissionEmployeeEmploymentNIliabilityDirectorsNIC
        AL
        AN
    End Enum

    ''' <summary>
    ''' Two optional yes markers plus ECON. Each marker is written only when its Specified flag is
    ''' True, and ECON is omitted when Nothing, so a new instance with nothing set serializes as an
    ''' empty FinalSubmission element.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionFinalSubmission

        ''' <summary>
        ''' Written only when becauseSchemeCeasedFieldSpecified is True. Assigning
        ''' BecauseSchemeCeased alone leaves it out of the XML.
        ''' </summary>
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
        ''' ECON is a String, so no format check is applied. It is omitted when Nothing.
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

    ''' <summary>
    ''' All six answers are RTI_YesNoType values without Specified flags, so all six are always
    ''' written. Any answer that is never assigned carries the enum's zero member.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionQuestionsAndDeclarations

        Private freeOfTaxPaymentsMadeToEmployeeField As RTI_YesNoType
        Private expensesVouchersOrBenefitsFromOthersField As RTI_YesNoType
        Private personEmployedOutsideUKWorkedFor30DaysOrMoreField As RTI_YesNoType
        Private payToSomeoneElseField As RTI_YesNoType
        Private p11DFormsDueField As RTI_YesNoType
        Private serviceCompanyField As RTI_YesNoType

        Public Property FreeOfTaxPaymentsMadeToEmployee() As RTI_YesNoType
            Get
                Return Me.freeOfTaxPaymentsMadeToEmployeeField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.freeOfTaxPaymentsMadeToEmployeeField = value
            End Set
        End Property

        Public Property ExpensesVouchersOrBenefitsFromOthers() As RTI_YesNoType
            Get
                Return Me.expensesVouchersOrBenefitsFromOthersField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.expensesVouchersOrBenefitsFromOthersField = value
            End Set
        End Property

        Public Property PersonEmployedOutsideUKWorkedFor30DaysOrMore() As RTI_YesNoType
            Get
                Return Me.personEmployedOutsideUKWorkedFor30DaysOrMoreField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.personEmployedOutsideUKWorkedFor30DaysOrMoreField = value
            End Set
        End Property

        Public Property PayToSomeoneElse() As RTI_YesNoType
            Get
                Return Me.payToSomeoneElseField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.payToSomeoneElseField = value
            End Set
        End Property

        Public Property P11DFormsDue() As RTI_YesNoType
            Get
                Return Me.p11DFormsDueField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.p11DFormsDueField = value
            End Set
        End Property

        Public Property ServiceCompany() As RTI_YesNoType
            Get
                Return Me.serviceCompanyField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.serviceCompanyField = value
            End Set
        End Property
    End Class

#End Region

End Namespace
