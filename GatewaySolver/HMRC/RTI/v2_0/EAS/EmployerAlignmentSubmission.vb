Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace HMRC.RTI.v2_0.EAS

#Region "Employer Alignment Submission"

    ''' <summary>
    ''' IRenvelope is the root of the submission, serialised in the EmployerAlignmentSubmission
    ''' namespace. It holds the header and the submission body, and ToXml turns it into a standalone
    ''' element string.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2"), _
     Global.System.Xml.Serialization.XmlRootAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2", IsNullable:=False)> _
    Public Class IRenvelope

        ''' <summary>
        ''' No constructor creates this field, so IRheader is omitted until a caller assigns it.
        ''' </summary>
        Private iRheaderField As IRheader
        ''' <summary>
        ''' Like the header, this is Nothing until assigned, and the EmployerAlignmentSubmission
        ''' element is absent while it is.
        ''' </summary>
        Private employerAlignmentSubmissionField As EmployerAlignmentSubmission

        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        Public Property EmployerAlignmentSubmission() As EmployerAlignmentSubmission
            Get
                Return Me.employerAlignmentSubmissionField
            End Get
            Set(ByVal value As EmployerAlignmentSubmission)
                Me.employerAlignmentSubmissionField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialises the envelope without an XML declaration, for use as the GovTalk Body content.
        ''' </summary>
        Public Function ToXml() As String
            ' Passing a namespace set drops the xmlns:xsi and xmlns:xsd declarations that
            ' XmlSerializer would otherwise add to the root.
            Dim names As New Global.System.Xml.Serialization.XmlSerializerNamespaces
            ' The empty prefix makes this namespace the default on IRenvelope, so every element in
            ' it is written unprefixed.
            names.Add("", "http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")
            ' No format provider is passed, so this StringWriter uses the current culture, unlike
            ' the envelope's ToXml, which passes InvariantCulture.
            Dim text As New Global.System.IO.StringWriter
            ' The serializer is built per call from the type, and the framework caches the
            ' generated serializer for this constructor form.
            Dim serializer As New Global.System.Xml.Serialization.XmlSerializer(GetType(IRenvelope))
            ' XmlTextWriter writes an empty IRmark as <IRmark Type="generic" />, the text ApplyIRMark removes.
            serializer.Serialize(New Global.System.Xml.XmlTextWriter(text), Me, names)
            ' Serializing through an XmlTextWriter starts the text with an XML declaration.
            ' Reloading the text and returning only the root element's markup removes that
            ' declaration, so the result can sit inside another document.
            Dim doc As New Global.System.Xml.XmlDocument
            doc.LoadXml(text.ToString)
            ' OuterXml covers the root element and its content only. The XmlTextWriter's default
            ' formatting added no indentation, so the string is unindented.
            Return doc.DocumentElement.OuterXml
        End Function
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class IRheader

        ''' <summary>
        ''' The constructor below gives this array two empty slots, which callers fill by index, as
        ''' with the envelope's Keys.
        ''' </summary>
        Private keysField() As IRheaderKey
        ''' <summary>
        ''' DataType date writes the value as yyyy-MM-dd and drops any time part. There is no
        ''' Specified companion, so the element is always written, and an unset value gives
        ''' 0001-01-01.
        ''' </summary>
        Private periodEndField As Date
        ''' <summary>
        ''' The Agent element is omitted while this is Nothing.
        ''' </summary>
        Private agentField As IRheaderAgent
        ''' <summary>
        ''' This is written only while DefaultCurrencySpecified is True. GBP is the enum's only
        ''' member.
        ''' </summary>
        Private defaultCurrencyField As IRheaderDefaultCurrency
        Private defaultCurrencyFieldSpecified As Boolean
        ''' <summary>
        ''' IRmark is omitted while this is Nothing. An instance with no Value is written as an
        ''' empty element that still carries the Type attribute.
        ''' </summary>
        Private iRmarkField As IRheaderIRmark
        ''' <summary>
        ''' This value-type enum has no Specified flag, so Sender is always written. Unset, it is
        ''' Company, the first member.
        ''' </summary>
        Private senderField As IRheaderSender

        Public Sub New()
            MyBase.New()
            ' The upper bound is 1, giving two elements, Keys(0) and Keys(1), both Nothing until
            ' assigned.
            Me.keysField = New IRheaderKey(1) {}
        End Sub

        ''' <summary>
        ''' The array is written as a Keys wrapper around one Key element per entry.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlArrayItemAttribute("Key", IsNullable:=False)> _
        Public Property Keys() As IRheaderKey()
            Get
                Return Me.keysField
            End Get
            Set(ByVal value As IRheaderKey())
                Me.keysField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property PeriodEnd() As Date
            Get
                Return Me.periodEndField
            End Get
            Set(ByVal value As Date)
                Me.periodEndField = value
            End Set
        End Property

        Public Property Agent() As IRheaderAgent
            Get
                Return Me.agentField
            End Get
            Set(ByVal value As IRheaderAgent)
                Me.agentField = value
            End Set
        End Property

        Public Property DefaultCurrency() As IRheaderDefaultCurrency
            Get
                Return Me.defaultCurrencyField
            End Get
            Set(ByVal value As IRheaderDefaultCurrency)
                Me.defaultCurrencyField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DefaultCurrencySpecified() As Boolean
            Get
                Return Me.defaultCurrencyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.defaultCurrencyFieldSpecified = value
            End Set
        End Property

        Public Property IRmark() As IRheaderIRmark
            Get
                Return Me.iRmarkField
            End Get
            Set(ByVal value As IRheaderIRmark)
                Me.iRmarkField = value
            End Set
        End Property

        Public Property Sender() As IRheaderSender
            Get
                Return Me.senderField
            End Get
            Set(ByVal value As IRheaderSender)
                Me.senderField = value
            End Set
        End Property
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class IRheaderKey

        Private typeField As String
        Private valueField As String

        ''' <summary>
        ''' Type is an attribute and Value is the text, giving &lt;Key
        ''' Type="..."&gt;value&lt;/Key&gt;.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As String)
                Me.typeField = value
            End Set
        End Property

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

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class IRheaderAgent

        Private agentIDField As String
        Private companyField As String

        ''' <summary>
        ''' AgentID and Company are plain strings, and each is omitted while it is Nothing.
        ''' </summary>
        Public Property AgentID() As String
            Get
                Return Me.agentIDField
            End Get
            Set(ByVal value As String)
                Me.agentIDField = value
            End Set
        End Property

        Public Property Company() As String
            Get
                Return Me.companyField
            End Get
            Set(ByVal value As String)
                Me.companyField = value
            End Set
        End Property
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class IRheaderIRmark

        Private typeField As IRheaderIRmarkType
        Private valueField As String

        ''' <summary>
        ''' A value-type attribute with no Specified flag is always written, so this appears as
        ''' Type="generic", the only member.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As IRheaderIRmarkType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As IRheaderIRmarkType)
                Me.typeField = value
            End Set
        End Property

        ''' <summary>
        ''' This is the text content of IRmark. Nothing or an empty string leaves the element with
        ''' no content.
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

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Enum IRheaderIRmarkType
        generic
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Enum IRheaderDefaultCurrency
        GBP
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Enum IRheaderSender
        Company
        Agent
    End Enum

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmission

        ''' <summary>
        ''' EmpRefs is omitted while this is Nothing.
        ''' </summary>
        Private empRefsField As EmployerAlignmentSubmissionEmpRefs
        Private employeeField() As EmployerAlignmentSubmissionEmployee

        Public Sub New()
            MyBase.New()
            ' The (0) is an upper bound, so the array starts with one element, at index 0, set to
            ' Nothing.
            Me.employeeField = New EmployerAlignmentSubmissionEmployee(0) {}
        End Sub

        Public Property EmpRefs() As EmployerAlignmentSubmissionEmpRefs
            Get
                Return Me.empRefsField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmpRefs)
                Me.empRefsField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on an array writes each entry as a sibling Employee element, with no wrapping
        ''' element.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("Employee")> _
        Public Property Employee() As EmployerAlignmentSubmissionEmployee()
            Get
                Return Me.employeeField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployee())
                Me.employeeField = value
            End Set
        End Property

        ''' <summary>
        ''' Each call grows the array by one and stores the new employee in the last slot.
        ''' </summary>
        Sub AddEmployee(ByVal NewEmployee As EmployerAlignmentSubmissionEmployee)
            ' ReDim Preserve to an upper bound equal to the old Length adds exactly one slot and
            ' keeps the existing entries. For example, Length 2 becomes upper bound 2, which is
            ' Length 3.
            ReDim Preserve employeeField(employeeField.Length)
            ' Length has already grown by this point, so Length - 1 is the new slot, index 2 in
            ' that example.
            employeeField(employeeField.Length - 1) = NewEmployee
        End Sub
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmpRefs

        ''' <summary>
        ''' OfficeNo, PayeRef and AORef are plain strings, and any left as Nothing is omitted from
        ''' EmpRefs.
        ''' </summary>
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

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployee

        ''' <summary>
        ''' EmployeeDetails is omitted while this is Nothing.
        ''' </summary>
        Private employeeDetailsField As EmployerAlignmentSubmissionEmployeeEmployeeDetails
        Private employmentField() As EmployerAlignmentSubmissionEmployeeEmployment

        Public Sub New()
            MyBase.New()
            ' The array starts with one element, at index 0, holding Nothing.
            Me.employmentField = New EmployerAlignmentSubmissionEmployeeEmployment(0) {}
        End Sub

        Public Property EmployeeDetails() As EmployerAlignmentSubmissionEmployeeEmployeeDetails
            Get
                Return Me.employeeDetailsField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmployeeDetails)
                Me.employeeDetailsField = value
            End Set
        End Property

        ''' <summary>
        ''' This is a flat array: repeated Employment elements sit directly under Employee, with no
        ''' wrapper.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("Employment")> _
        Public Property Employment() As EmployerAlignmentSubmissionEmployeeEmployment()
            Get
                Return Me.employmentField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmployment())
                Me.employmentField = value
            End Set
        End Property

        ''' <summary>
        ''' This appends the same way AddEmployee does: Length n becomes n + 1, and the new entry
        ''' lands at index n.
        ''' </summary>
        Sub AddEmployment(ByVal NewEmployment As EmployerAlignmentSubmissionEmployeeEmployment)
            ReDim Preserve employmentField(employmentField.Length)
            employmentField(employmentField.Length - 1) = NewEmployment
        End Sub
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmployeeDetails

        ''' <summary>
        ''' The reference-typed members of this class are omitted from the XML while they are
        ''' Nothing.
        ''' </summary>
        Private nINOField As String
        Private nameField As EmployerAlignmentSubmissionEmployeeEmployeeDetailsName
        Private addressField As EmployerAlignmentSubmissionEmployeeEmployeeDetailsAddress
        ''' <summary>
        ''' DataType date with no Specified flag means this is always written as yyyy-MM-dd, giving
        ''' 0001-01-01 if it was never set.
        ''' </summary>
        Private birthDateField As Date
        ''' <summary>
        ''' This enum is always written. An unset value gives M, the first member.
        ''' </summary>
        Private genderField As EmployerAlignmentSubmissionEmployeeEmployeeDetailsGender

        Public Property NINO() As String
            Get
                Return Me.nINOField
            End Get
            Set(ByVal value As String)
                Me.nINOField = value
            End Set
        End Property

        Public Property Name() As EmployerAlignmentSubmissionEmployeeEmployeeDetailsName
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmployeeDetailsName)
                Me.nameField = value
            End Set
        End Property

        Public Property Address() As EmployerAlignmentSubmissionEmployeeEmployeeDetailsAddress
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmployeeDetailsAddress)
                Me.addressField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property BirthDate() As Date
            Get
                Return Me.birthDateField
            End Get
            Set(ByVal value As Date)
                Me.birthDateField = value
            End Set
        End Property

        Public Property Gender() As EmployerAlignmentSubmissionEmployeeEmployeeDetailsGender
            Get
                Return Me.genderField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmployeeDetailsGender)
                Me.genderField = value
            End Set
        End Property
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmployeeDetailsName

        Private ttlField As String
        ''' <summary>
        ''' This flat array writes one Fore element per entry and starts with a single Nothing slot.
        ''' </summary>
        Private foreField() As String
        Private initialsField As String
        Private surField As String

        Public Sub New()
            MyBase.New()
            ' The upper bound is 0, so the array holds one element before any AddForename call.
            Me.foreField = New String(0) {}
        End Sub

        Public Property Ttl() As String
            Get
                Return Me.ttlField
            End Get
            Set(ByVal value As String)
                Me.ttlField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute("Fore")> _
        Public Property Fore() As String()
            Get
                Return Me.foreField
            End Get
            Set(ByVal value As String())
                Me.foreField = value
            End Set
        End Property

        Public Property Initials() As String
            Get
                Return Me.initialsField
            End Get
            Set(ByVal value As String)
                Me.initialsField = value
            End Set
        End Property

        Public Property Sur() As String
            Get
                Return Me.surField
            End Get
            Set(ByVal value As String)
                Me.surField = value
            End Set
        End Property

        ''' <summary>
        ''' This grows the array the same way AddEmployee does. A two-element array becomes three,
        ''' with the new forename at index 2.
        ''' </summary>
        Sub AddForename(ByVal NewForename As String)
            ReDim Preserve foreField(foreField.Length)
            foreField(foreField.Length - 1) = NewForename
        End Sub
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmployeeDetailsAddress

        ''' <summary>
        ''' Each entry is written as its own Line element. The array starts with one Nothing slot.
        ''' </summary>
        Private lineField() As String
        ''' <summary>
        ''' This value is written as either ForeignCountry or UKPostcode, depending on
        ''' ItemElementName, which XmlChoiceIdentifier names on the Item property.
        ''' </summary>
        Private itemField As String
        ''' <summary>
        ''' This uses the EAS namespace's ItemChoiceType, not the envelope's. Its default is
        ''' ForeignCountry, the first member, so a postcode is written as ForeignCountry unless this
        ''' is set to UKPostcode.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType

        Public Sub New()
            MyBase.New()
            Me.lineField = New String(0) {}
        End Sub

        <Global.System.Xml.Serialization.XmlElementAttribute("Line")> _
        Public Property Line() As String()
            Get
                Return Me.lineField
            End Get
            Set(ByVal value As String())
                Me.lineField = value
            End Set
        End Property

        ''' <summary>
        ''' Both element names map to String, so the value's type alone cannot choose between them.
        ''' The serializer takes the name from ItemElementName instead.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("ForeignCountry", GetType(String)), _
         Global.System.Xml.Serialization.XmlElementAttribute("UKPostcode", GetType(String)), _
         Global.System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
        Public Property Item() As String
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As String)
                Me.itemField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ItemElementName() As ItemChoiceType
            Get
                ' XmlIgnore applies here: this only selects Item's element name and is not written
                ' itself.
                Return Me.itemElementNameField
            End Get
            Set(ByVal value As ItemChoiceType)
                Me.itemElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' This appends one Line entry, growing the array one slot the way AddEmployee does.
        ''' </summary>
        Sub AddAddressLine(ByVal NewAddressLine As String)
            ReDim Preserve lineField(lineField.Length)
            lineField(lineField.Length - 1) = NewAddressLine
        End Sub
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Enum EmployerAlignmentSubmissionEmployeeEmployeeDetailsGender
        M
        F
    End Enum

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmployment

        ''' <summary>
        ''' Starter is omitted while this is Nothing.
        ''' </summary>
        Private starterField As EmployerAlignmentSubmissionEmployeeEmploymentStarter
        Private payIdField As String
        Private irrEmpField As EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp
        ''' <summary>
        ''' IrrEmp is written only when this flag is True. The enum field alone would always hold
        ''' yes.
        ''' </summary>
        Private irrEmpFieldSpecified As Boolean
        Private leavingDateField As Date
        ''' <summary>
        ''' LeavingDate is a value type, so this flag is the only way to leave it out. The flag
        ''' starts False, so the date is omitted until it is set True.
        ''' </summary>
        Private leavingDateFieldSpecified As Boolean
        ''' <summary>
        ''' While this is Nothing, Payment is omitted, and TaxCode with it.
        ''' </summary>
        Private paymentField As EmployerAlignmentSubmissionEmployeeEmploymentPayment

        Public Property Starter() As EmployerAlignmentSubmissionEmployeeEmploymentStarter
            Get
                Return Me.starterField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmploymentStarter)
                Me.starterField = value
            End Set
        End Property

        Public Property PayId() As String
            Get
                Return Me.payIdField
            End Get
            Set(ByVal value As String)
                Me.payIdField = value
            End Set
        End Property

        Public Property IrrEmp() As EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp
            Get
                Return Me.irrEmpField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp)
                Me.irrEmpField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IrrEmpSpecified() As Boolean
            Get
                Return Me.irrEmpFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.irrEmpFieldSpecified = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property LeavingDate() As Date
            Get
                Return Me.leavingDateField
            End Get
            Set(ByVal value As Date)
                Me.leavingDateField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LeavingDateSpecified() As Boolean
            Get
                Return Me.leavingDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.leavingDateFieldSpecified = value
            End Set
        End Property

        Public Property Payment() As EmployerAlignmentSubmissionEmployeeEmploymentPayment
            Get
                Return Me.paymentField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmploymentPayment)
                Me.paymentField = value
            End Set
        End Property
    End Class

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmploymentStarter

        ''' <summary>
        ''' Once Starter exists, this is always written as yyyy-MM-dd, giving 0001-01-01 if it was
        ''' never set.
        ''' </summary>
        Private startDateField As Date

        <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set(ByVal value As Date)
                Me.startDateField = value
            End Set
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Enum EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp
        yes
    End Enum

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmploymentPayment

        ''' <summary>
        ''' TaxCode is omitted while this is Nothing.
        ''' </summary>
        Private taxCodeField As EmployerAlignmentSubmissionEmployeeEmploymentPaymentTaxCode

        Public Property TaxCode() As EmployerAlignmentSubmissionEmployeeEmploymentPaymentTaxCode
            Get
                Return Me.taxCodeField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmploymentPaymentTaxCode)
                Me.taxCodeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' BasisNonCumulative shares the yes-only type of IrrEmp, which is the value the form assigns to it.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Class EmployerAlignmentSubmissionEmployeeEmploymentPaymentTaxCode

        Private basisNonCumulativeField As EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp
        ''' <summary>
        ''' The BasisNonCumulative attribute is written only while this flag is True. With the flag
        ''' off, a code serialises as &lt;TaxCode&gt;code&lt;/TaxCode&gt;, and with it on as
        ''' &lt;TaxCode BasisNonCumulative="yes"&gt;code&lt;/TaxCode&gt;.
        ''' </summary>
        Private basisNonCumulativeFieldSpecified As Boolean
        Private valueField As String

        <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property BasisNonCumulative() As EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp
            Get
                Return Me.basisNonCumulativeField
            End Get
            Set(ByVal value As EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp)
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
        ''' This is the element text, which combines with the optional attribute to form one TaxCode
        ''' element.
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
    ''' IncludeInSchema False keeps this enum out of any generated schema. Its member names must
    ''' match the XmlElement names on Address.Item exactly, because the serializer pairs them by
    ''' name.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2")> _
    Public Enum ItemChoiceType
        ForeignCountry
        UKPostcode
    End Enum

#End Region

End Namespace
