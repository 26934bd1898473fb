Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace HMRC.RTI.v2_1

#Region "Top Level"

    ''' <summary>
    ''' Builds the object graph for a full payment submission that XmlSerializer turns into RTI XML.
    ''' The root holds employer references, the tax year and an Items array of Employee entries,
    ''' each with identity details and Employment records. Callers fill nested objects through
    ''' properties and grow arrays with the Add methods, which copy each array into one a slot
    ''' larger and write the new entry last. Optional value-type elements are written only when
    ''' their Specified flag is True. Choice properties get their element name from a companion enum
    ''' or from each item's runtime type.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmission

        ''' <summary>
        ''' A reference type, so if it is left Nothing the serializer writes no EmpRefs element at
        ''' all.
        ''' </summary>
        Private empRefsField As RTIFullPaymentSubmissionEmpRefs

        ''' <summary>
        ''' Held as plain text and written exactly as given; no format check is made here.
        ''' </summary>
        Private relatedTaxYearField As String

        ''' <summary>
        ''' Declared with upper bound 0, so the root starts with one slot holding Nothing.
        ''' AddEmployee grows this array rather than replacing it.
        ''' </summary>
        Private itemsField(0) As Object

        ''' <summary>
        ''' Stays Nothing until assigned, and a Nothing reference is left out of the XML.
        ''' </summary>
        Private finalSubmissionField As RTIFullPaymentSubmissionFinalSubmission

        Private questionsAndDeclarationsField As RTIFullPaymentSubmissionQuestionsAndDeclarations

        '''<remarks/>
        Public Property EmpRefs() As RTIFullPaymentSubmissionEmpRefs
            Get
                Return Me.empRefsField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmpRefs)
                Me.empRefsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property RelatedTaxYear() As String
            Get
                Return Me.relatedTaxYearField
            End Get
            Set(ByVal value As String)
                Me.relatedTaxYearField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("CompressedPart", GetType(RTIFullPaymentSubmissionCompressedPart)), _
         Global.System.Xml.Serialization.XmlElementAttribute("Employee", GetType(RTIFullPaymentSubmissionEmployee))> _
        Public Property Items() As Object()
            Get
                ' Each entry is written as a CompressedPart or an Employee element, chosen by its
                ' runtime type. An entry of any other type makes serialization fail with an
                ' unexpected-type error.
                Return Me.itemsField
            End Get
            Set(ByVal value As Object())
                ' Stores the caller's array reference itself, since the CType is a cast to the
                ' same type. A later AddEmployee swaps the field for a new, larger array, so the
                ' caller's array no longer tracks Items after that.
                Me.itemsField = CType(value, Object())
            End Set
        End Property

        '''<remarks/>
        Public Property FinalSubmission() As RTIFullPaymentSubmissionFinalSubmission
            Get
                Return Me.finalSubmissionField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionFinalSubmission)
                Me.finalSubmissionField = value
            End Set
        End Property

        '''<remarks/>
        Public Property QuestionsAndDeclarations() As RTIFullPaymentSubmissionQuestionsAndDeclarations
            Get
                Return Me.questionsAndDeclarationsField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionQuestionsAndDeclarations)
                Me.questionsAndDeclarationsField = value
            End Set
        End Property

        ''' <summary>
        ''' Appends one employee by growing itemsField to Length + 1 and filling the last slot.
        ''' Starting from the one-slot array, the first call gives length 2 with the employee at
        ''' index 1, and a second call gives length 3 with it at index 2. Each call copies the whole
        ''' array. If Items was set to Nothing, the Length read throws NullReferenceException.
        ''' </summary>
        Sub AddEmployee(ByVal newRTIFPSEmployee As RTIFullPaymentSubmissionEmployee)

            ' ReDim Preserve takes an upper bound, so passing the current Length adds exactly one
            ' slot while keeping existing entries at their indexes.
            ReDim Preserve itemsField(itemsField.Length)
            ' Length is read after the resize, so Length - 1 is the slot just added.
            itemsField(itemsField.Length - 1) = newRTIFPSEmployee

        End Sub

    End Class

    ''' <summary>
    ''' Holds the three employer reference strings. None is validated here, and any left Nothing is
    ''' omitted from the XML.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmpRefs

        Private officeNoField As String

        Private payeRefField As String

        Private aORefField As String

        '''<remarks/>
        Public Property OfficeNo() As String
            Get
                Return Me.officeNoField
            End Get
            Set(ByVal value As String)
                Me.officeNoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PayeRef() As String
            Get
                Return Me.payeRefField
            End Get
            Set(ByVal value As String)
                Me.payeRefField = value
            End Set
        End Property

        '''<remarks/>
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
    ''' Carries a block of bytes as base64 text inside a CompressedPart element, labelled by a Type
    ''' attribute.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionCompressedPart

        ''' <summary>
        ''' Set to gzip by the constructor so that it matches the DefaultValue declared on the Type
        ''' property.
        ''' </summary>
        Private typeField As RTIFullPaymentSubmissionCompressedPartType

        Private valueField() As Byte

        Public Sub New()
            MyBase.New()
            ' Because the field now equals the declared DefaultValue, a freshly built part writes
            ' no Type attribute. When the attribute is absent on reading, the value stays gzip.
            Me.typeField = RTIFullPaymentSubmissionCompressedPartType.gzip
        End Sub

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlAttributeAttribute(), _
         Global.System.ComponentModel.DefaultValueAttribute(RTIFullPaymentSubmissionCompressedPartType.gzip)> _
        Public Property Type() As RTIFullPaymentSubmissionCompressedPartType
            Get
                ' XmlSerializer skips an attribute whose value equals its DefaultValue, so Type
                ' appears in the XML only when it has been changed from gzip.
                Return Me.typeField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionCompressedPartType)
                Me.typeField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")> _
        Public Property Value() As Byte()
            Get
                ' XmlText with base64Binary makes these bytes the element's text content. No
                ' compression happens in this class; the stored bytes are encoded exactly as
                ' given.
                Return Me.valueField
            End Get
            Set(ByVal value() As Byte)
                ' Keeps the caller's array reference, so changes the caller makes to that array
                ' after assignment show up in the output.
                Me.valueField = CType(value, Byte())
            End Set
        End Property

    End Class

#End Region


#Region "Employee"

    ''' <summary>
    ''' One employee, made of a details block and an Employment array. The array serializes as
    ''' repeated Employment elements directly under Employee, with no wrapper element.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployee

        ''' <summary>
        ''' Left Nothing, no EmployeeDetails element is written.
        ''' </summary>
        Private employeeDetailsField As RTIFullPaymentSubmissionEmployeeEmployeeDetails

        Private employmentField() As RTIFullPaymentSubmissionEmployeeEmployment

        Public Sub New()
            MyBase.New()
            ' Starts with one slot holding Nothing, so AddEmployment appends after index 0 rather
            ' than filling it.
            Me.employmentField = New RTIFullPaymentSubmissionEmployeeEmployment(0) {}
        End Sub

        '''<remarks/>
        Public Property EmployeeDetails() As RTIFullPaymentSubmissionEmployeeEmployeeDetails
            Get
                Return Me.employeeDetailsField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployeeDetails)
                Me.employeeDetailsField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("Employment")> _
        Public Property Employment() As RTIFullPaymentSubmissionEmployeeEmployment()
            Get
                Return Me.employmentField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployment())
                ' Replacing the array discards everything added by AddEmployment so far. Later
                ' AddEmployment calls extend the new array instead.
                Me.employmentField = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same grow-by-one append as AddEmployee. With the constructor's one-slot array,
        ''' the first employment lands at index 1 and the length becomes 2. Throws
        ''' NullReferenceException if Employment was set to Nothing.
        ''' </summary>
        Sub AddEmployment(ByVal NewEmployment As RTIFullPaymentSubmissionEmployeeEmployment)

            ' An upper bound equal to the old Length adds one slot and keeps the earlier entries.
            ReDim Preserve employmentField(employmentField.Length)

            ' Indexed after the resize, so this fills the newly added last slot.
            employmentField(employmentField.Length - 1) = NewEmployment

        End Sub

    End Class

    ''' <summary>
    ''' Holds the employee's identity data. Reference-typed members left Nothing are omitted.
    ''' BirthDate is a Date with no Specified flag, so it is always written.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmployeeDetails

        ''' <summary>
        ''' Plain text written as supplied; nothing here checks its format.
        ''' </summary>
        Private nINOField As String

        Private nameField As RTIFullPaymentSubmissionEmployeeEmployeeDetailsName

        Private addressField As RTIFullPaymentSubmissionEmployeeEmployeeDetailsAddress

        ''' <summary>
        ''' Holds Date.MinValue if never assigned, and that value is still written because nothing
        ''' marks it optional.
        ''' </summary>
        Private birthDateField As Date

        Private genderField As RTIFullPaymentSubmissionEmployeeEmployeeDetailsGender

        Private passportNumberField As String

        ''' <summary>
        ''' Left Nothing, no PartnerDetails element is written.
        ''' </summary>
        Private partnerDetailsField As RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetails

        '''<remarks/>
        Public Property NINO() As String
            Get
                Return Me.nINOField
            End Get
            Set(ByVal value As String)
                Me.nINOField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Name() As RTIFullPaymentSubmissionEmployeeEmployeeDetailsName
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployeeDetailsName)
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Address() As RTIFullPaymentSubmissionEmployeeEmployeeDetailsAddress
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployeeDetailsAddress)
                Me.addressField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property BirthDate() As Date
            Get
                ' DataType date makes the serializer write only the calendar date, so any
                ' time-of-day part of the value is dropped.
                Return Me.birthDateField
            End Get
            Set(ByVal value As Date)
                Me.birthDateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Gender() As RTIFullPaymentSubmissionEmployeeEmployeeDetailsGender
            Get
                Return Me.genderField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployeeDetailsGender)
                Me.genderField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PassportNumber() As String
            Get
                Return Me.passportNumberField
            End Get
            Set(ByVal value As String)
                Me.passportNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PartnerDetails() As RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetails
            Get
                Return Me.partnerDetailsField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetails)
                Me.partnerDetailsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The employee's name parts. Fore is an array written as one Fore element per entry, with no
    ''' wrapper.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmployeeDetailsName

        Private ttlField As String

        ''' <summary>
        ''' Starts as a single slot from the constructor; AddForename appends after that slot.
        ''' </summary>
        Private foreField() As String

        Private initialsField As String

        Private surField As String

        Public Sub New()
            MyBase.New()
            ' New String(0) {} has one element, index 0, holding Nothing until a caller fills it
            ' or replaces the array.
            Me.foreField = New String(0) {}
        End Sub

        '''<remarks/>
        Public Property Ttl() As String
            Get
                Return Me.ttlField
            End Get
            Set(ByVal value As String)
                Me.ttlField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("Fore")> _
        Public Property Fore() As String()
            Get
                Return Me.foreField
            End Get
            Set(ByVal value As String())
                ' Assigning a new array replaces every forename, including the constructor's
                ' starting slot.
                Me.foreField = value
            End Set
        End Property


        '''<remarks/>
        Public Property Initials() As String
            Get
                Return Me.initialsField
            End Get
            Set(ByVal value As String)
                Me.initialsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Sur() As String
            Get
                Return Me.surField
            End Get
            Set(ByVal value As String)
                Me.surField = value
            End Set
        End Property

        ''' <summary>
        ''' Appends a forename by growing the array by one slot. With the starting length-1 array,
        ''' the first call gives length 2 with the new name at index 1, and a second call gives
        ''' length 3 with it at index 2. Each call copies all existing entries.
        ''' </summary>
        Sub AddForename(ByVal NewForename As String)

            ' Passing the current Length as the new upper bound adds one slot and keeps the
            ' existing names.
            ReDim Preserve foreField(foreField.Length)

            ' Read after the resize, so this index is the new last slot.
            foreField(foreField.Length - 1) = NewForename

        End Sub

    End Class

    ''' <summary>
    ''' An address made of repeated Line elements plus one final string. That string's element name
    ''' is picked at serialization time, either ForeignCountry or UKPostcode.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmployeeDetailsAddress

        ''' <summary>
        ''' One-slot start from the constructor; AddAddressLine appends after it.
        ''' </summary>
        Private lineField() As String

        ''' <summary>
        ''' Both choices are strings, so the value's type cannot select the element name.
        ''' itemElementNameField makes that choice instead.
        ''' </summary>
        Private itemField As String

        ''' <summary>
        ''' If never assigned, it keeps the enum's default value, and that value then decides which
        ''' element name Item is written under.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType

        Public Sub New()
            MyBase.New()
            ' New String(0) {} gives one slot holding Nothing at index 0.
            Me.lineField = New String(0) {}
        End Sub

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("Line")> _
        Public Property Line() As String()
            Get
                Return Me.lineField
            End Get
            Set(ByVal value As String())
                Me.lineField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("ForeignCountry", GetType(String)), _
         Global.System.Xml.Serialization.XmlElementAttribute("UKPostcode", GetType(String)), _
         Global.System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
        Public Property Item() As String
            Get
                ' XmlChoiceIdentifier tells the serializer to read ItemElementName to decide
                ' between the two element names declared above. On reading, it sets
                ' ItemElementName from whichever element it found.
                Return Me.itemField
            End Get
            Set(ByVal value As String)
                Me.itemField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ItemElementName() As ItemChoiceType
            Get
                ' Excluded from the XML itself; its only job is to steer the element name used for
                ' Item.
                Return Me.itemElementNameField
            End Get
            Set(ByVal value As ItemChoiceType)
                Me.itemElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Appends an address line with the same one-slot growth as the other Add methods. From the
        ''' starting length-1 array, two calls leave length 3 with the lines at indexes 1 and 2.
        ''' </summary>
        Sub AddAddressLine(ByVal NewAddressLine As String)

            ' An upper bound equal to the old Length adds exactly one slot and preserves the
            ' earlier lines.
            ReDim Preserve lineField(lineField.Length)

            ' Indexed after the resize, so the new line goes last.
            lineField(lineField.Length - 1) = NewAddressLine

        End Sub

    End Class

    ''' <summary>
    ''' Identifies the employee's partner by a NINO string and a name block; either one is omitted
    ''' when it is Nothing.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetails

        Private nINOField As String

        Private nameField As RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetailsName

        '''<remarks/>
        Public Property NINO() As String
            Get
                Return Me.nINOField
            End Get
            Set(ByVal value As String)
                Me.nINOField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Name() As RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetailsName
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetailsName)
                Me.nameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The partner's name parts. Unlike the employee name, there is no title field and no append
    ''' helper, so forenames are set in the existing slots or by assigning Fore.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmployeeDetailsPartnerDetailsName

        Private foreField() As String

        Private initialsField As String

        Private surField As String

        Public Sub New()
            MyBase.New()
            ' New String(1) {} creates two slots, indexes 0 and 1, both Nothing, which callers can
            ' fill in place.
            Me.foreField = New String(1) {}
        End Sub

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("Fore")> _
        Public Property Fore() As String()
            Get
                Return Me.foreField
            End Get
            Set(ByVal value As String())
                ' Assigning replaces the two starting slots entirely, so the array can then have
                ' any length.
                Me.foreField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Initials() As String
            Get
                Return Me.initialsField
            End Get
            Set(ByVal value As String)
                Me.initialsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Sur() As String
            Get
                Return Me.surField
            End Get
            Set(ByVal value As String)
                Me.surField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' One employment under an employee. Reference-typed blocks such as Starter, PayIdChgd,
    ''' FiguresToDate, Payment and NIliability are omitted when Nothing. The value-typed IrrEmp and
    ''' LeavingDate are written only when their Specified flags are set.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmployment

#Region " Start Element - Starter "
        ''' <summary>
        ''' Left Nothing for an employment with no starter block, in which case no Starter element
        ''' is written.
        ''' </summary>
        Private starterField As RTIFullPaymentSubmissionEmployeeEmploymentStarter
#End Region

#Region " PayID Elements "
        ''' <summary>
        ''' Written as given; Nothing leaves out the PayId element.
        ''' </summary>
        Private payIdField As String

        Private payIdChgdField As RTIFullPaymentSubmissionEmployeeEmploymentPayIdChgd
#End Region

#Region " Irregular Employment Elements "
        ''' <summary>
        ''' An enum value cannot express absence, so irrEmpFieldSpecified decides whether this
        ''' element appears at all.
        ''' </summary>
        Private irrEmpField As RTI_YesType

        Private irrEmpFieldSpecified As Boolean

        ''' <summary>
        ''' Written only when leavingDateFieldSpecified is True; otherwise the serializer ignores
        ''' whatever date is held here.
        ''' </summary>
        Private leavingDateField As Date

        Private leavingDateFieldSpecified As Boolean
#End Region

#Region " Financial Elements "
        ''' <summary>
        ''' Left Nothing, no FiguresToDate element is written.
        ''' </summary>
        Private figuresToDateField As RTIFullPaymentSubmissionEmployeeEmploymentFiguresToDate

        Private paymentField As RTIFullPaymentSubmissionEmployeeEmploymentPayment

        ''' <summary>
        ''' Serialized as repeated NIlettersAndValues elements directly under Employment, with no
        ''' wrapper.
        ''' </summary>
        Private nIlettersAndValuesField() As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues

        Private nIliabilityField As RTIFullPaymentSubmissionEmployeeEmploymentNIliability
#End Region

        Public Sub New()
            MyBase.New()
            ' One slot holding Nothing to start; AddNilettersAndValues appends after it, so the
            ' first added entry sits at index 1.
            Me.nIlettersAndValuesField = New RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues(0) {}
        End Sub

#Region " Start Property "
        '''<remarks/>
        Public Property Starter() As RTIFullPaymentSubmissionEmployeeEmploymentStarter
            Get
                Return Me.starterField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentStarter)
                Me.starterField = value
            End Set
        End Property

#End Region
#Region " PayID Properties"
        '''<remarks/>
        Public Property PayId() As String
            Get
                Return Me.payIdField
            End Get
            Set(ByVal value As String)
                Me.payIdField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PayIdChgd() As RTIFullPaymentSubmissionEmployeeEmploymentPayIdChgd
            Get
                Return Me.payIdChgdField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentPayIdChgd)
                Me.payIdChgdField = value
            End Set
        End Property
#End Region
#Region " Irregular Employment Properties"
        '''<remarks/>
        Public Property IrrEmp() As RTI_YesType
            Get
                Return Me.irrEmpField
            End Get
            Set(ByVal value As RTI_YesType)
                ' Setting IrrEmp alone does not put it in the XML; IrrEmpSpecified must also be
                ' True.
                Me.irrEmpField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IrrEmpSpecified() As Boolean
            Get
                ' XmlSerializer finds this flag by its name, IrrEmp plus Specified. On reading, it
                ' sets the flag True when the element was present.
                Return Me.irrEmpFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.irrEmpFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property LeavingDate() As Date
            Get
                ' DataType date writes only the calendar date part of the value.
                Return Me.leavingDateField
            End Get
            Set(ByVal value As Date)
                Me.leavingDateField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LeavingDateSpecified() As Boolean
            Get
                Return Me.leavingDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Defaults to False, so a LeavingDate value assigned without setting this flag is
                ' silently left out of the output.
                Me.leavingDateFieldSpecified = value
            End Set
        End Property
#End Region
#Region " Financial Properties"
        '''<remarks/>
        Public Property FiguresToDate() As RTIFullPaymentSubmissionEmployeeEmploymentFiguresToDate
            Get
                Return Me.figuresToDateField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentFiguresToDate)
                Me.figuresToDateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Payment() As RTIFullPaymentSubmissionEmployeeEmploymentPayment
            Get
                Return Me.paymentField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentPayment)
                Me.paymentField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("NIlettersAndValues")> _
        Public Property NIlettersAndValues() As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues()
            Get
                Return Me.nIlettersAndValuesField
            End Get
            Set(ByVal value() As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues)
                ' Replacing the array drops the constructor's starting slot and any entries added
                ' so far.
                Me.nIlettersAndValuesField = value
            End Set
        End Property

        '''<remarks/>
        Public Property NIliability() As RTIFullPaymentSubmissionEmployeeEmploymentNIliability
            Get
                Return Me.nIliabilityField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentNIliability)
                Me.nIliabilityField = value
            End Set
        End Property
#End Region

#Region " Additional Methods"
        ''' <summary>
        ''' Appends one NI entry with the same grow-by-one step. From the starting one-slot array,
        ''' three calls leave length 4 with the entries at indexes 1 to 3. Throws
        ''' NullReferenceException if NIlettersAndValues was set to Nothing.
        ''' </summary>
        Sub AddNilettersAndValues(ByVal NewNIlettersAndValues As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues)

            ' An upper bound equal to the old Length adds exactly one slot and keeps the earlier
            ' entries.
            ReDim Preserve nIlettersAndValuesField(nIlettersAndValuesField.Length)
            ' Read after the resize, so the entry goes into the new last slot.
            nIlettersAndValuesField(nIlettersAndValuesField.Length - 1) = NewNIlettersAndValues

        End Sub
#End Region

    End Class

#Region " Start Element"

    ''' <summary>
    ''' Details for a new starter. StartDate, StartDec and StudentLoan are each written only when
    ''' their Specified flag is True. The Seconded and pension blocks are omitted when left Nothing.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentStarter

        Private startDateField As Date

        ''' <summary>
        ''' Stays False unless set, so StartDate is left out by default.
        ''' </summary>
        Private startDateFieldSpecified As Boolean

        Private startDecField As RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec

        ''' <summary>
        ''' Gates the StartDec element; with this False, the startDecField value is not written.
        ''' </summary>
        Private startDecFieldSpecified As Boolean

        Private studentLoanField As RTI_YesType

        ''' <summary>
        ''' Gates the StudentLoan element; an RTI_YesType value alone is always present, so this
        ''' flag is what marks the answer as given.
        ''' </summary>
        Private studentLoanFieldSpecified As Boolean

        Private secondedField As RTIFullPaymentSubmissionEmployeeEmploymentStarterSeconded

        Private occPensionField As RTIFullPaymentSubmissionEmployeeEmploymentStarterOccPension

        Private statePensionField As RTIFullPaymentSubmissionEmployeeEmploymentStarterStatePension

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set(ByVal value As Date)
                ' DataType date keeps only the calendar date when written.
                Me.startDateField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StartDateSpecified() As Boolean
            Get
                Return Me.startDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Read by XmlSerializer through the Specified naming convention, and set True by
                ' it when StartDate is present on reading.
                Me.startDateFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property StartDec() As RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec
            Get
                Return Me.startDecField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec)
                Me.startDecField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StartDecSpecified() As Boolean
            Get
                Return Me.startDecFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Must be True for StartDec to reach the XML.
                Me.startDecFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property StudentLoan() As RTI_YesType
            Get
                Return Me.studentLoanField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.studentLoanField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StudentLoanSpecified() As Boolean
            Get
                Return Me.studentLoanFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Must be True for StudentLoan to reach the XML.
                Me.studentLoanFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Seconded() As RTIFullPaymentSubmissionEmployeeEmploymentStarterSeconded
            Get
                Return Me.secondedField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentStarterSeconded)
                Me.secondedField = value
            End Set
        End Property

        '''<remarks/>
        Public Property OccPension() As RTIFullPaymentSubmissionEmployeeEmploymentStarterOccPension
            Get
                Return Me.occPensionField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentStarterOccPension)
                Me.occPensionField = value
            End Set
        End Property

        '''<remarks/>
        Public Property StatePension() As RTIFullPaymentSubmissionEmployeeEmploymentStarterStatePension
            Get
                Return Me.statePensionField
            End Get
            Set(ByVal value As RTIFullPaymentSubmissionEmployeeEmploymentStarterStatePension)
                Me.statePensionField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Secondment answers: one yes element whose name is picked from three choices, plus two
    ''' optional yes flags.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentStarterSeconded

        ''' <summary>
        ''' Holds the same RTI_YesType value whichever name is chosen, so the element name is what
        ''' carries the distinction.
        ''' </summary>
        Private itemField As RTI_YesType

        ''' <summary>
        ''' Selects InOutUK, StayLessThan6Months or StayOver6Months as the name for Item. Item has
        ''' no Specified flag, so one of the three is written whenever a Seconded block is
        ''' serialized.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType1

        Private eEACommCitField As RTI_YesType

        ''' <summary>
        ''' Gates the EEACommCit element; it is written only when this is True.
        ''' </summary>
        Private eEACommCitFieldSpecified As Boolean

        Private ePM6Field As RTI_YesType

        ''' <summary>
        ''' Gates the EPM6 element; it is written only when this is True.
        ''' </summary>
        Private ePM6FieldSpecified As Boolean

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlElementAttribute("InOutUK", GetType(RTI_YesType)), _
         Global.System.Xml.Serialization.XmlElementAttribute("StayLessThan6Months", GetType(RTI_YesType)), _
         Global.System.Xml.Serialization.XmlElementAttribute("StayOver6Months", GetType(RTI_YesType)), _
         Global.System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
        Public Property Item() As RTI_YesType
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As RTI_YesType)
                ' The name this value is written under comes from ItemElementName, so set that as
                ' well.
                Me.itemField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ItemElementName() As ItemChoiceType1
            Get
                Return Me.itemElementNameField
            End Get
            Set(ByVal value As ItemChoiceType1)
                Me.itemElementNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property EEACommCit() As RTI_YesType
            Get
                Return Me.eEACommCitField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.eEACommCitField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EEACommCitSpecified() As Boolean
            Get
                Return Me.eEACommCitFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.eEACommCitFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property EPM6() As RTI_YesType
            Get
                Return Me.ePM6Field
            End Get
            Set(ByVal value As RTI_YesType)
                Me.ePM6Field = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EPM6Specified() As Boolean
            Get
                Return Me.ePM6FieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.ePM6FieldSpecified = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Occupational pension block. Amount is a Decimal with no Specified flag, so it is always
    ''' written, as 0 if unset. Bereaved appears only when BereavedSpecified is True.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentStarterOccPension

        Private bereavedField As RTI_YesType

        Private bereavedFieldSpecified As Boolean

        ''' <summary>
        ''' Written as stored with no rounding. Decimal keeps its scale, so 12.5 writes as 12.5
        ''' while 12.50 writes as 12.50.
        ''' </summary>
        Private amountField As Decimal

        '''<remarks/>
        Public Property Bereaved() As RTI_YesType
            Get
                Return Me.bereavedField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.bereavedField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BereavedSpecified() As Boolean
            Get
                Return Me.bereavedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Defaults to False, leaving Bereaved out unless a caller sets it.
                Me.bereavedFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set(ByVal value As Decimal)
                Me.amountField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Same shape and serialization rules as the occupational pension block: Amount is always
    ''' written and Bereaved is gated by its flag.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentStarterStatePension

        Private bereavedField As RTI_YesType

        Private bereavedFieldSpecified As Boolean

        ''' <summary>
        ''' Always written; a block created without setting it writes an amount of 0.
        ''' </summary>
        Private amountField As Decimal

        '''<remarks/>
        Public Property Bereaved() As RTI_YesType
            Get
                Return Me.bereavedField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.bereavedField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BereavedSpecified() As Boolean
            Get
                Return Me.bereavedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Must be True for Bereaved to be written.
                Me.bereavedFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set(ByVal value As Decimal)
                Me.amountField = value
            End Set
        End Property

    End Class

#End Region

#Region " PayID Elements"

    ''' <summary>
    ''' Records a payroll ID change. The indicator has no Specified partner, so it is always
    ''' written. The previous ID string is omitted when Nothing.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentPayIdChgd

        ''' <summary>
        ''' Always serialized, so a block created without setting it writes the enum's default
        ''' value.
        ''' </summary>
        Private payrollIdChangedIndicatorField As RTI_YesType

        Private oldPayrollIdField As String

        '''<remarks/>
        Public Property PayrollIdChangedIndicator() As RTI_YesType
            Get
                Return Me.payrollIdChangedIndicatorField
            End Get
            Set(ByVal value As RTI_YesType)
                Me.payrollIdChangedIndicatorField = value
            End Set
        End Property

        '''<remarks/>
        Public Property OldPayrollId() As String
            Get
                Return Me.oldPayrollIdField
            End Get
            Set(ByVal value As String)
                Me.oldPayrollIdField = value
            End Set
        End Property

    End Class

#End Region

#Region " Financial Elements"
    ''' <summary>
    ''' Cumulative figures for the employment. TaxablePay and TotalTax are always written.
    ''' StudentLoansTD is written only when its Specified flag is True.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
    Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIFullPaymentSubmissionEmployeeEmploymentFiguresToDate

        ''' <summary>
        ''' A Decimal keeps its scale, so 1500 and 1500.00 serialize as different text.
        ''' </summary>
        Private taxablePayField As Decimal

        ''' <summary>
        ''' Always written; 0 if never assigned.
        ''' </summary>
        Private totalTaxField As Decimal

        Private studentLoansTDField As Decimal

        ''' <summary>
        ''' Left False, StudentLoansTD is omitted even when it holds a non-zero amount.
        ''' </summary>
        Private studentLoansTDFieldSpecified As Boolean

        '''<remarks/>
        Public Property TaxablePay() As Decimal
            Get
                Return Me.taxablePayField
            End Get
            Set(ByVal value As Decimal)
                Me.taxablePayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TotalTax() As Decimal
            Get
                Return Me.totalTaxField
            End Get
            Set(ByVal value As Decimal)
                Me.totalTaxField = value
            End Set
        End Property

        '''<remarks/>
        Public Property StudentLoansTD() As Decimal
            Get
                Return Me.studentLoansTDField
            End Get
            Set(ByVal value As Decimal)
                Me.studentLoansTDField = value
            End Set
        End Property

        '''<remarks/>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StudentLoansTDSpecified() As Boolean
            Get
                Return Me.studentLoansTDFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' XmlSerializer sets this True when it reads a StudentLoansTD element, and checks
                ' it before writing one.
                Me.studentLoansTDFieldSpecified = value
            End Set
        End Property

    End Class

#End Region

#End Region


End Namespace
