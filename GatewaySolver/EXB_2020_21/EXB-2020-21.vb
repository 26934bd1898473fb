Namespace EXB_2020_21

    ''' <summary>
    ''' Root of the EXB submission. XmlRoot places IRenvelope in the EXB namespace, and its two
    ''' children, IRheader and then ExpensesAndBenefits, are written in the order they are declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1", IsNullable:=False)> _
    Public Class IRenvelope

        ''' <summary>
        ''' A header of Nothing omits the IRheader element, leaving only the ExpensesAndBenefits
        ''' content under the root.
        ''' </summary>
        Private iRheaderField As IRheader
        ''' <summary>
        ''' The element name comes from the property, ExpensesAndBenefits, not from its content type
        ''' EXB.
        ''' </summary>
        Private expensesAndBenefitsField As EXB

        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        Public Property ExpensesAndBenefits() As EXB
            Get
                Return Me.expensesAndBenefitsField
            End Get
            Set(ByVal value As EXB)
                Me.expensesAndBenefitsField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialises the envelope without an XML declaration, for use as the GovTalk Body content.
        ''' </summary>
        Public Function ToXml() As String
            ' Makes the EXB namespace the default, so no element gets a prefix. It also replaces
            ' the xsi and xsd declarations XmlSerializer would otherwise add to the root.
            Dim names As New System.Xml.Serialization.XmlSerializerNamespaces
            names.Add("", "http://www.govtalk.gov.uk/taxation/EXB/20-21/1")
            ' No culture is passed, so the StringWriter uses the current culture as its format
            ' provider. XmlSerializer writes decimals and dates through XmlConvert, which does not
            ' depend on that culture.
            Dim text As New System.IO.StringWriter
            ' A serializer built for the root type reaches every nested type through the property
            ' types, so none of them has to be listed here.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(IRenvelope))
            ' XmlTextWriter writes an empty IRmark as <IRmark Type="generic" />, the text ApplyIRMark removes.
            serializer.Serialize(New System.Xml.XmlTextWriter(text), Me, names)
            ' The text starts with the XML declaration that the XmlTextWriter wrote. Loading it
            ' into a document lets the root element be taken apart from that declaration.
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(text.ToString)
            ' OuterXml of the document element leaves out the declaration, giving the same output
            ' shape as the CIS envelope's ToXml: just the root element with the default namespace
            ' on it.
            Return doc.DocumentElement.OuterXml
        End Function
    End Class

    ''' <summary>
    ''' Header of the EXB envelope. Its members are written in the order Keys, PeriodEnd, Agent,
    ''' DefaultCurrency, IRmark, Sender.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class IRheader

        ''' <summary>
        ''' Written inside a Keys wrapper element, one Key child for each slot that is not Nothing.
        ''' </summary>
        Private keysField() As IRheaderKey
        Private periodEndField As Date
        Private agentField As IRheaderAgent
        Private defaultCurrencyField As IRheaderDefaultCurrency
        Private defaultCurrencyFieldSpecified As Boolean
        Private iRmarkField As IRheaderIRmark
        Private senderField As IRheaderSender

        Public Sub New()
            MyBase.New()
            ' New IRheaderKey(1) {} has an upper bound of 1, so Keys starts as two Nothing slots.
            ' Because IsNullable is False on the items, a slot left Nothing writes no Key element.
            ' The Keys wrapper is still written as long as the array itself is not Nothing.
            Me.keysField = New IRheaderKey(1) {}
        End Sub

        <System.Xml.Serialization.XmlArrayItemAttribute("Key", IsNullable:=False)> _
        Public Property Keys() As IRheaderKey()
            Get
                Return Me.keysField
            End Get
            Set(ByVal value As IRheaderKey())
                ' Replacing the array changes how many keys can be written. Assigning Nothing
                ' drops the whole Keys element, wrapper included.
                Me.keysField = value
            End Set
        End Property

        ''' <summary>
        ''' The date data type writes only the calendar date in yyyy-MM-dd form, so any time of day
        ''' stored in the value is dropped. There is no Specified flag, so an unset PeriodEnd is
        ''' written as 0001-01-01.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property PeriodEnd() As Date
            Get
                Return Me.periodEndField
            End Get
            Set(ByVal value As Date)
                Me.periodEndField = value
            End Set
        End Property

        ''' <summary>
        ''' An Agent of Nothing leaves the Agent element out of the header.
        ''' </summary>
        Public Property Agent() As IRheaderAgent
            Get
                Return Me.agentField
            End Get
            Set(ByVal value As IRheaderAgent)
                Me.agentField = value
            End Set
        End Property

        ''' <summary>
        ''' DefaultCurrency is written only when DefaultCurrencySpecified is True. GBP is its one
        ''' member, so the written text can only be GBP.
        ''' </summary>
        Public Property DefaultCurrency() As IRheaderDefaultCurrency
            Get
                Return Me.defaultCurrencyField
            End Get
            Set(ByVal value As IRheaderDefaultCurrency)
                Me.defaultCurrencyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DefaultCurrencySpecified() As Boolean
            Get
                Return Me.defaultCurrencyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.defaultCurrencyFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' An IRmark of Nothing writes no IRmark element. An IRmark with its Value left Nothing
        ''' writes the empty element described in ToXml.
        ''' </summary>
        Public Property IRmark() As IRheaderIRmark
            Get
                Return Me.iRmarkField
            End Get
            Set(ByVal value As IRheaderIRmark)
                Me.iRmarkField = value
            End Set
        End Property

        ''' <summary>
        ''' An enum with no Specified flag, so Sender is always written. Left unset, it holds 0,
        ''' which is Company, the first member.
        ''' </summary>
        Public Property Sender() As IRheaderSender
            Get
                Return Me.senderField
            End Get
            Set(ByVal value As IRheaderSender)
                Me.senderField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each key becomes a Key element whose Type attribute labels it and whose text carries the
    ''' value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class IRheaderKey

        ''' <summary>
        ''' Written as the Type attribute, and omitted when Nothing.
        ''' </summary>
        Private typeField As String
        ''' <summary>
        ''' Written as the element's text, so a Value of Nothing gives an empty Key element with
        ''' just its attribute.
        ''' </summary>
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As String)
                Me.typeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()> _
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
    ''' Agent details for the header. Each string becomes a child element, and any that is Nothing
    ''' is left out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class IRheaderAgent

        Private agentIDField As String
        Private companyField As String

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

    ''' <summary>
    ''' Type becomes an attribute and Value becomes the element's text, giving the form
    ''' Type="generic" followed by the text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class IRheaderIRmark

        ''' <summary>
        ''' generic is the only member of this enum, so Type is written as generic whether or not it
        ''' was ever set.
        ''' </summary>
        Private typeField As IRheaderIRmarkType
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As IRheaderIRmarkType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As IRheaderIRmarkType)
                Me.typeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum IRheaderIRmarkType
        ''' <summary>
        ''' The single member has the value 0, which is the default of any field of this type.
        ''' </summary>
        generic
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum IRheaderDefaultCurrency
        ''' <summary>
        ''' The only member, so a DefaultCurrency element, when written, always reads GBP.
        ''' </summary>
        GBP
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum IRheaderSender
        ''' <summary>
        ''' Company is member 0, the value an unset Sender holds. Both members are written as their
        ''' names.
        ''' </summary>
        Company
        Agent
    End Enum

    ''' <summary>
    ''' P11D starts with one empty slot that AddP11d grows from, so the record count is P11D.Length - 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class EXB

        ''' <summary>
        ''' An Employer of Nothing omits the Employer element, which is written before Declarations.
        ''' </summary>
        Private employerField As EXBEmployer
        ''' <summary>
        ''' A Declarations of Nothing omits the Declarations element.
        ''' </summary>
        Private declarationsField As EXBDeclarations
        ''' <summary>
        ''' Stored and written as text. Nothing in this class keeps it in step with the P11D array,
        ''' so whatever sets it must count the records itself.
        ''' </summary>
        Private p11DrecordCountField As String
        ''' <summary>
        ''' Written as given, and omitted when Nothing. No code here derives it from other members.
        ''' </summary>
        Private p46CarRecordCountField As String
        ''' <summary>
        ''' Declared before the P11D array, so the P11Db element comes before every P11D element in
        ''' the output.
        ''' </summary>
        Private p11DbField As P11Db
        Private p11DField() As P11D

        Public Sub New()
            MyBase.New()
            ' New P11D(0) {} has an upper bound of 0, giving one slot at index 0 that holds
            ' Nothing. AddP11d always appends after it, and a Nothing item writes no P11D element.
            Me.p11DField = New P11D(0) {}
        End Sub

        Public Property Employer() As EXBEmployer
            Get
                Return Me.employerField
            End Get
            Set(ByVal value As EXBEmployer)
                Me.employerField = value
            End Set
        End Property

        Public Property Declarations() As EXBDeclarations
            Get
                Return Me.declarationsField
            End Get
            Set(ByVal value As EXBDeclarations)
                Me.declarationsField = value
            End Set
        End Property

        Public Property P11DrecordCount() As String
            Get
                Return Me.p11DrecordCountField
            End Get
            Set(ByVal value As String)
                Me.p11DrecordCountField = value
            End Set
        End Property

        Public Property P46CarRecordCount() As String
            Get
                Return Me.p46CarRecordCountField
            End Get
            Set(ByVal value As String)
                Me.p46CarRecordCountField = value
            End Set
        End Property

        Public Property P11Db() As P11Db
            Get
                Return Me.p11DbField
            End Get
            Set(ByVal value As P11Db)
                Me.p11DbField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on an array flattens it. Each item that is not Nothing becomes a sibling P11D
        ''' element directly under ExpensesAndBenefits, with no wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("P11D")> _
        Public Property P11D() As P11D()
            Get
                Return Me.p11DField
            End Get
            Set(ByVal value As P11D())
                ' Assigning a new array drops the starting empty slot unless the caller's array
                ' has one too. Assigning Nothing makes a later AddP11d fail.
                Me.p11DField = value
            End Set
        End Property

        ''' <summary>
        ''' Appends one record at the end. Trace: from length 1, the first call gives length 2 with
        ''' the record at index 1, and a second call gives length 3 with its record at index 2.
        ''' </summary>
        Sub AddP11d(ByVal NewP11D As P11D)
            ' The new upper bound equals the old length, so the length grows by exactly one, and
            ' Preserve keeps earlier records at their indexes. If P11D was set to Nothing, reading
            ' Length throws NullReferenceException.
            ReDim Preserve p11DField(p11DField.Length)
            ' Length - 1 is the slot just created, so records are written in the order they were
            ' added.
            p11DField(p11DField.Length - 1) = NewP11D
        End Sub
    End Class

    ''' <summary>
    ''' Employer section with a single Name element. A Name of Nothing leaves the section empty.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class EXBEmployer

        Private nameField As String

        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class EXBDeclarations

        ''' <summary>
        ''' An enum with no Specified flag, so it is always written. Left unset it holds aredue,
        ''' which is written as the text "are due".
        ''' </summary>
        Private p11DincludedField As EXBDeclarationsP11Dincluded

        Public Property P11Dincluded() As EXBDeclarationsP11Dincluded
            Get
                Return Me.p11DincludedField
            End Get
            Set(ByVal value As EXBDeclarationsP11Dincluded)
                Me.p11DincludedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The XmlEnum attributes set the written text, and the member names themselves never appear in
    ''' the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum EXBDeclarationsP11Dincluded
        ''' <summary>
        ''' The text has a space, "are due", which the member name cannot hold.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("are due")> _
        aredue
        ''' <summary>
        ''' Written as "are not due". This member has the value 1, so it must be assigned explicitly
        ''' to be used.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("are not due")> _
        arenotdue
    End Enum

    ''' <summary>
    ''' Name of an employee within a P11D record: up to two Fore elements followed by Sur.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class EXBNameStructure

        Private foreField() As String
        Private surField As String

        Public Sub New()
            MyBase.New()
            ' An upper bound of 1 gives two Nothing slots. For example, filling only Fore(0)
            ' writes one Fore element before Sur.
            Me.foreField = New String(1) {}
        End Sub

        <System.Xml.Serialization.XmlElementAttribute("Fore")> _
        Public Property Fore() As String()
            Get
                Return Me.foreField
            End Get
            Set(ByVal value As String())
                ' A longer array allows more forenames. Nothing writes no Fore elements.
                Me.foreField = value
            End Set
        End Property

        Public Property Sur() As String
            Get
                Return Me.surField
            End Get
            Set(ByVal value As String)
                ' Sur is written whenever it is not Nothing, always after the forenames.
                Me.surField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum exb_GenderType
        ''' <summary>
        ''' Written as the member names, "male" or "female". male is 0, the value an unset field
        ''' holds.
        ''' </summary>
        male
        female
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum exb_ISOcurrencyType
        ''' <summary>
        ''' The only member. An amount's Currency attribute, when written, is GBP.
        ''' </summary>
        GBP
    End Enum

    ''' <summary>
    ''' Money amount with its optional currency attribute; the anonymous amount types below derive from it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class exb_IRmonetaryStructure

        ''' <summary>
        ''' Written as the Currency attribute, but only when CurrencySpecified is True.
        ''' </summary>
        Private currencyField As exb_ISOcurrencyType
        ''' <summary>
        ''' Defaults to False, so new amounts carry no Currency attribute unless it is turned on.
        ''' </summary>
        Private currencyFieldSpecified As Boolean
        ''' <summary>
        ''' Written as the element text through XmlConvert, which keeps the decimal's scale. For
        ''' example, 1500.50D is written as 1500.50 and 1500D as 1500.
        ''' </summary>
        Private valueField As Decimal

        ''' <summary>
        ''' Example: Value 250 with CurrencySpecified True writes &lt;TaxPaid
        ''' Currency="GBP"&gt;250&lt;/TaxPaid&gt;. With the flag False it writes
        ''' &lt;TaxPaid&gt;250&lt;/TaxPaid&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Currency() As exb_ISOcurrencyType
            Get
                Return Me.currencyField
            End Get
            Set(ByVal value As exb_ISOcurrencyType)
                Me.currencyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CurrencySpecified() As Boolean
            Get
                Return Me.currencyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.currencyFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As Decimal
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As Decimal)
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One employee's record. XmlRoot also lets a P11D be serialised as a document of its own,
    ''' while inside EXB it appears as one of the flattened P11D elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1", IsNullable:=False)> _
    Public Class P11D

        ''' <summary>
        ''' The four sections are written in the order Employee, Loans, Other, ExpPaid. Any section
        ''' that is Nothing is left out.
        ''' </summary>
        Private employeeField As P11DEmployee
        ''' <summary>
        ''' Loans has its own Type attribute and Loan list.
        ''' </summary>
        Private loansField As P11DLoans
        ''' <summary>
        ''' Other has its own Type attribute, a NonClass1A list and TaxPaid.
        ''' </summary>
        Private otherField As P11DOther
        ''' <summary>
        ''' ExpPaid has its own Type attribute and a TravAndSub group.
        ''' </summary>
        Private expPaidField As P11DExpPaid

        Public Property Employee() As P11DEmployee
            Get
                Return Me.employeeField
            End Get
            Set(ByVal value As P11DEmployee)
                Me.employeeField = value
            End Set
        End Property

        Public Property Loans() As P11DLoans
            Get
                Return Me.loansField
            End Get
            Set(ByVal value As P11DLoans)
                Me.loansField = value
            End Set
        End Property

        Public Property Other() As P11DOther
            Get
                Return Me.otherField
            End Get
            Set(ByVal value As P11DOther)
                Me.otherField = value
            End Set
        End Property

        Public Property ExpPaid() As P11DExpPaid
            Get
                Return Me.expPaidField
            End Get
            Set(ByVal value As P11DExpPaid)
                Me.expPaidField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Employee identity block: Name, WksNo and NINO, then the optional BirthDate, Gender and
    ''' DirInd.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DEmployee

        ''' <summary>
        ''' A Name of Nothing omits the Name element.
        ''' </summary>
        Private nameField As EXBNameStructure
        ''' <summary>
        ''' Written verbatim, and omitted when Nothing.
        ''' </summary>
        Private wksNoField As String
        ''' <summary>
        ''' Written verbatim, with no format check in this class.
        ''' </summary>
        Private nINOField As String
        ''' <summary>
        ''' Written with the date data type, so only yyyy-MM-dd appears, and only when
        ''' BirthDateSpecified is True.
        ''' </summary>
        Private birthDateField As Date
        ''' <summary>
        ''' Defaults to False. An unset birth date therefore never appears as 0001-01-01, unlike
        ''' PeriodEnd.
        ''' </summary>
        Private birthDateFieldSpecified As Boolean
        ''' <summary>
        ''' Written only when GenderSpecified is True. Without the flag, the default male would
        ''' never be emitted by accident.
        ''' </summary>
        Private genderField As exb_GenderType
        Private genderFieldSpecified As Boolean
        ''' <summary>
        ''' The only value is yes, so the flag decides everything. True writes
        ''' &lt;DirInd&gt;yes&lt;/DirInd&gt;, and False writes nothing.
        ''' </summary>
        Private dirIndField As P11DEmployeeDirInd
        Private dirIndFieldSpecified As Boolean

        Public Property Name() As EXBNameStructure
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As EXBNameStructure)
                Me.nameField = value
            End Set
        End Property

        Public Property WksNo() As String
            Get
                Return Me.wksNoField
            End Get
            Set(ByVal value As String)
                Me.wksNoField = value
            End Set
        End Property

        Public Property NINO() As String
            Get
                Return Me.nINOField
            End Get
            Set(ByVal value As String)
                Me.nINOField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property BirthDate() As Date
            Get
                Return Me.birthDateField
            End Get
            Set(ByVal value As Date)
                Me.birthDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BirthDateSpecified() As Boolean
            Get
                Return Me.birthDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.birthDateFieldSpecified = value
            End Set
        End Property

        Public Property Gender() As exb_GenderType
            Get
                Return Me.genderField
            End Get
            Set(ByVal value As exb_GenderType)
                Me.genderField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property GenderSpecified() As Boolean
            Get
                Return Me.genderFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.genderFieldSpecified = value
            End Set
        End Property

        Public Property DirInd() As P11DEmployeeDirInd
            Get
                Return Me.dirIndField
            End Get
            Set(ByVal value As P11DEmployeeDirInd)
                Me.dirIndField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DirIndSpecified() As Boolean
            Get
                Return Me.dirIndFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dirIndFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum P11DEmployeeDirInd
        ''' <summary>
        ''' The single member, 0, so any DirInd that is written always reads yes.
        ''' </summary>
        yes
    End Enum

    ''' <summary>
    ''' Loans section: a Type attribute, always H, and any number of Loan elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoans

        ''' <summary>
        ''' Flattened into sibling Loan elements with no wrapper. Items that are Nothing are
        ''' skipped.
        ''' </summary>
        Private loanField() As P11DLoansLoan
        ''' <summary>
        ''' Written as the Type attribute on every Loans element, because the enum's only member is
        ''' H and there is no Specified flag.
        ''' </summary>
        Private typeField As P11DLoansType

        Public Sub New()
            MyBase.New()
            ' An upper bound of 0 gives one Nothing slot. This class has no add helper, so loans
            ' go in through Loan(0) or by assigning a whole array to Loan.
            Me.loanField = New P11DLoansLoan(0) {}
        End Sub

        <System.Xml.Serialization.XmlElementAttribute("Loan")> _
        Public Property Loan() As P11DLoansLoan()
            Get
                Return Me.loanField
            End Get
            Set(ByVal value As P11DLoansLoan())
                ' Assigning Nothing writes no Loan elements, leaving a Loans element that carries
                ' only its Type attribute.
                Me.loanField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As P11DLoansType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As P11DLoansType)
                Me.typeField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum P11DLoansType
        ''' <summary>
        ''' Only member, so Type="H" is always written.
        ''' </summary>
        H
    End Enum

    ''' <summary>
    ''' One loan. Its amount elements derive from exb_IRmonetaryStructure, and its dates are
    ''' date-only and optional.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoansLoan

        ''' <summary>
        ''' Written verbatim, and omitted when Nothing.
        ''' </summary>
        Private jointField As String
        ''' <summary>
        ''' Each amount element that is Nothing is left out, and the rest are written in declared
        ''' order: InitOS, FinalOS, MaxOS, IntPaid.
        ''' </summary>
        Private initOSField As P11DLoansLoanInitOS
        Private finalOSField As P11DLoansLoanFinalOS
        Private maxOSField As P11DLoansLoanMaxOS
        Private intPaidField As P11DLoansLoanIntPaid
        ''' <summary>
        ''' Written only when DateSpecified is True, and as yyyy-MM-dd.
        ''' </summary>
        Private dateField As Date
        Private dateFieldSpecified As Boolean
        ''' <summary>
        ''' Written only when DischargeSpecified is True, with the time part dropped.
        ''' </summary>
        Private dischargeField As Date
        Private dischargeFieldSpecified As Boolean
        ''' <summary>
        ''' Written last in the Loan element, and omitted when Nothing.
        ''' </summary>
        Private cashEquivOrRelevantAmtField As P11DLoansLoanCashEquivOrRelevantAmt

        Public Property Joint() As String
            Get
                Return Me.jointField
            End Get
            Set(ByVal value As String)
                Me.jointField = value
            End Set
        End Property

        Public Property InitOS() As P11DLoansLoanInitOS
            Get
                Return Me.initOSField
            End Get
            Set(ByVal value As P11DLoansLoanInitOS)
                Me.initOSField = value
            End Set
        End Property

        Public Property FinalOS() As P11DLoansLoanFinalOS
            Get
                Return Me.finalOSField
            End Get
            Set(ByVal value As P11DLoansLoanFinalOS)
                Me.finalOSField = value
            End Set
        End Property

        Public Property MaxOS() As P11DLoansLoanMaxOS
            Get
                Return Me.maxOSField
            End Get
            Set(ByVal value As P11DLoansLoanMaxOS)
                Me.maxOSField = value
            End Set
        End Property

        Public Property IntPaid() As P11DLoansLoanIntPaid
            Get
                Return Me.intPaidField
            End Get
            Set(ByVal value As P11DLoansLoanIntPaid)
                Me.intPaidField = value
            End Set
        End Property

        ''' <summary>
        ''' [Date] is bracketed because Date is a VB keyword. The element is still named Date.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property [Date]() As Date
            Get
                Return Me.dateField
            End Get
            Set(ByVal value As Date)
                Me.dateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DateSpecified() As Boolean
            Get
                Return Me.dateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dateFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property Discharge() As Date
            Get
                Return Me.dischargeField
            End Get
            Set(ByVal value As Date)
                Me.dischargeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DischargeSpecified() As Boolean
            Get
                Return Me.dischargeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dischargeFieldSpecified = value
            End Set
        End Property

        Public Property CashEquivOrRelevantAmt() As P11DLoansLoanCashEquivOrRelevantAmt
            Get
                Return Me.cashEquivOrRelevantAmtField
            End Get
            Set(ByVal value As P11DLoansLoanCashEquivOrRelevantAmt)
                Me.cashEquivOrRelevantAmtField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds no members, so it serialises as a decimal text with an optional Currency attribute,
    ''' like every other amount type here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoansLoanInitOS
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Same shape as its base: Value as text, plus Currency only when flagged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoansLoanFinalOS
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Inherits everything, so MaxOS follows the same CurrencySpecified rule as the other amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoansLoanMaxOS
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Inherits everything from exb_IRmonetaryStructure, so it too is a decimal text with an
    ''' optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoansLoanIntPaid
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Inherits everything from exb_IRmonetaryStructure, and is written last within Loan.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DLoansLoanCashEquivOrRelevantAmt
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Other section: a list of NonClass1A items, then TaxPaid, with a Type attribute that is
    ''' always M.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DOther

        ''' <summary>
        ''' Flattened into sibling NonClass1A elements. Items that are Nothing write nothing.
        ''' </summary>
        Private nonClass1AField() As P11DOtherNonClass1A
        ''' <summary>
        ''' Written after every NonClass1A element. A TaxPaid of Nothing is left out.
        ''' </summary>
        Private taxPaidField As P11DOtherTaxPaid
        ''' <summary>
        ''' Always written as Type="M": the enum has one member and there is no Specified flag.
        ''' </summary>
        Private typeField As P11DOtherType

        Public Sub New()
            MyBase.New()
            ' An upper bound of 0 gives one Nothing slot, which AddNonClass1A then grows past.
            Me.nonClass1AField = New P11DOtherNonClass1A(0) {}
        End Sub

        <System.Xml.Serialization.XmlElementAttribute("NonClass1A")> _
        Public Property NonClass1A() As P11DOtherNonClass1A()
            Get
                Return Me.nonClass1AField
            End Get
            Set(ByVal value As P11DOtherNonClass1A())
                Me.nonClass1AField = value
            End Set
        End Property

        Public Property TaxPaid() As P11DOtherTaxPaid
            Get
                Return Me.taxPaidField
            End Get
            Set(ByVal value As P11DOtherTaxPaid)
                Me.taxPaidField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As P11DOtherType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As P11DOtherType)
                Me.typeField = value
            End Set
        End Property

        ''' <summary>
        ''' Appends one item after the existing ones. From length 1, the first call gives length 2
        ''' with the item at index 1, and the next gives index 2.
        ''' </summary>
        Sub AddNonClass1A(ByVal NewNonClass1A As P11DOtherNonClass1A)
            ' The new upper bound equals the old length, so the array grows by one and earlier
            ' items keep their indexes. A NonClass1A set to Nothing makes Length throw.
            ReDim Preserve nonClass1AField(nonClass1AField.Length)
            ' The item goes into the slot just created, so items are written in the order they
            ' were added.
            nonClass1AField(nonClass1AField.Length - 1) = NewNonClass1A
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum P11DOtherType
        ''' <summary>
        ''' Only member, so every Other section carries Type="M".
        ''' </summary>
        M
    End Enum

    ''' <summary>
    ''' One item of the Other section. Desc is always written, followed by the optional Other text
    ''' and three amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DOtherNonClass1A

        ''' <summary>
        ''' An enum with no Specified flag and a single member, so Desc is always written as
        ''' "other".
        ''' </summary>
        Private descField As P11DOtherNonClass1ADesc
        ''' <summary>
        ''' Free text, written verbatim and omitted when Nothing.
        ''' </summary>
        Private otherField As String
        ''' <summary>
        ''' The amounts are written in the order CostOrAmtForgone, MadeGood, CashEquivOrRelevantAmt,
        ''' and each is left out when Nothing.
        ''' </summary>
        Private costOrAmtForgoneField As P11DOtherNonClass1ACostOrAmtForgone
        Private madeGoodField As P11DOtherNonClass1AMadeGood
        Private cashEquivOrRelevantAmtField As P11DOtherNonClass1ACashEquivOrRelevantAmt

        Public Property Desc() As P11DOtherNonClass1ADesc
            Get
                Return Me.descField
            End Get
            Set(ByVal value As P11DOtherNonClass1ADesc)
                Me.descField = value
            End Set
        End Property

        Public Property Other() As String
            Get
                Return Me.otherField
            End Get
            Set(ByVal value As String)
                Me.otherField = value
            End Set
        End Property

        Public Property CostOrAmtForgone() As P11DOtherNonClass1ACostOrAmtForgone
            Get
                Return Me.costOrAmtForgoneField
            End Get
            Set(ByVal value As P11DOtherNonClass1ACostOrAmtForgone)
                Me.costOrAmtForgoneField = value
            End Set
        End Property

        Public Property MadeGood() As P11DOtherNonClass1AMadeGood
            Get
                Return Me.madeGoodField
            End Get
            Set(ByVal value As P11DOtherNonClass1AMadeGood)
                Me.madeGoodField = value
            End Set
        End Property

        Public Property CashEquivOrRelevantAmt() As P11DOtherNonClass1ACashEquivOrRelevantAmt
            Get
                Return Me.cashEquivOrRelevantAmtField
            End Get
            Set(ByVal value As P11DOtherNonClass1ACashEquivOrRelevantAmt)
                Me.cashEquivOrRelevantAmtField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum P11DOtherNonClass1ADesc
        ''' <summary>
        ''' Only member, the default 0, so an unset Desc still writes "other".
        ''' </summary>
        other
    End Enum

    ''' <summary>
    ''' Adds nothing to its base: a decimal text and an optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DOtherNonClass1ACostOrAmtForgone
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, so it is written exactly like the other amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DOtherNonClass1AMadeGood
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base. Whether its Currency attribute appears follows CurrencySpecified.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DOtherNonClass1ACashEquivOrRelevantAmt
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, and is written after the NonClass1A items.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DOtherTaxPaid
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Expenses-paid section: a TravAndSub group plus a Type attribute that is always N.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DExpPaid

        ''' <summary>
        ''' A TravAndSub of Nothing leaves the section with only its Type attribute.
        ''' </summary>
        Private travAndSubField As P11DExpPaidTravAndSub
        ''' <summary>
        ''' Written as Type="N" on every ExpPaid element, because the enum has one member and there
        ''' is no flag.
        ''' </summary>
        Private typeField As P11DExpPaidType

        Public Property TravAndSub() As P11DExpPaidTravAndSub
            Get
                Return Me.travAndSubField
            End Get
            Set(ByVal value As P11DExpPaidTravAndSub)
                Me.travAndSubField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As P11DExpPaidType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As P11DExpPaidType)
                Me.typeField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Enum P11DExpPaidType
        ''' <summary>
        ''' Only member, 0, so N is the value even when Type is never assigned.
        ''' </summary>
        N
    End Enum

    ''' <summary>
    ''' Three amounts written in declared order: CostOrAmtForgone, MadeGood,
    ''' TaxablePmtOrRelevantAmt.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DExpPaidTravAndSub

        ''' <summary>
        ''' Each amount is omitted when Nothing, so any subset of the three can be written.
        ''' </summary>
        Private costOrAmtForgoneField As P11DExpPaidTravAndSubCostOrAmtForgone
        Private madeGoodField As P11DExpPaidTravAndSubMadeGood
        Private taxablePmtOrRelevantAmtField As P11DExpPaidTravAndSubTaxablePmtOrRelevantAmt

        Public Property CostOrAmtForgone() As P11DExpPaidTravAndSubCostOrAmtForgone
            Get
                Return Me.costOrAmtForgoneField
            End Get
            Set(ByVal value As P11DExpPaidTravAndSubCostOrAmtForgone)
                Me.costOrAmtForgoneField = value
            End Set
        End Property

        Public Property MadeGood() As P11DExpPaidTravAndSubMadeGood
            Get
                Return Me.madeGoodField
            End Get
            Set(ByVal value As P11DExpPaidTravAndSubMadeGood)
                Me.madeGoodField = value
            End Set
        End Property

        Public Property TaxablePmtOrRelevantAmt() As P11DExpPaidTravAndSubTaxablePmtOrRelevantAmt
            Get
                Return Me.taxablePmtOrRelevantAmtField
            End Get
            Set(ByVal value As P11DExpPaidTravAndSubTaxablePmtOrRelevantAmt)
                Me.taxablePmtOrRelevantAmtField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds nothing to its base: a decimal text with an optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DExpPaidTravAndSubCostOrAmtForgone
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, so it serialises like the other amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DExpPaidTravAndSubMadeGood
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, and is written last within TravAndSub.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DExpPaidTravAndSubTaxablePmtOrRelevantAmt
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' XmlRoot allows this type to be serialised on its own. Within EXB it is the P11Db element
    ''' written before the P11D list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1", IsNullable:=False)> _
    Public Class P11Db

        ''' <summary>
        ''' A Class1AcontributionsDue of Nothing leaves P11Db as an empty element.
        ''' </summary>
        Private class1AcontributionsDueField As P11DbClass1AcontributionsDue

        Public Property Class1AcontributionsDue() As P11DbClass1AcontributionsDue
            Get
                Return Me.class1AcontributionsDueField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDue)
                Me.class1AcontributionsDueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Written in the order TotalBenefit, Adjustments, NICsRate, NICpayable. Each optional part is
    ''' left out when Nothing or when not flagged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDue

        Private totalBenefitField As P11DbClass1AcontributionsDueTotalBenefit
        Private adjustmentsField As P11DbClass1AcontributionsDueAdjustments
        ''' <summary>
        ''' A plain decimal with no Currency attribute, written through XmlConvert with its scale
        ''' kept. For example, 12.50 writes "12.50".
        ''' </summary>
        Private nICsRateField As Decimal
        ''' <summary>
        ''' NICsRate is written only when this flag is True, so an unset rate of 0 is not emitted by
        ''' default.
        ''' </summary>
        Private nICsRateFieldSpecified As Boolean
        ''' <summary>
        ''' Written last in the group, and omitted when Nothing.
        ''' </summary>
        Private nICpayableField As P11DbClass1AcontributionsDueNICpayable

        Public Property TotalBenefit() As P11DbClass1AcontributionsDueTotalBenefit
            Get
                Return Me.totalBenefitField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueTotalBenefit)
                Me.totalBenefitField = value
            End Set
        End Property

        Public Property Adjustments() As P11DbClass1AcontributionsDueAdjustments
            Get
                Return Me.adjustmentsField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustments)
                Me.adjustmentsField = value
            End Set
        End Property

        Public Property NICsRate() As Decimal
            Get
                Return Me.nICsRateField
            End Get
            Set(ByVal value As Decimal)
                Me.nICsRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NICsRateSpecified() As Boolean
            Get
                Return Me.nICsRateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nICsRateFieldSpecified = value
            End Set
        End Property

        Public Property NICpayable() As P11DbClass1AcontributionsDueNICpayable
            Get
                Return Me.nICpayableField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueNICpayable)
                Me.nICpayableField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds nothing to its base: a decimal text with an optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueTotalBenefit
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, so Currency appears only when CurrencySpecified is set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueNICpayable
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adjustment block written in the order TotalBenefit, AmountDue, AmountNotDue, Total, Payable.
    ''' Any member that is Nothing is left out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustments

        Private totalBenefitField As P11DbClass1AcontributionsDueAdjustmentsTotalBenefit
        ''' <summary>
        ''' Holds its own Description text and Adjustment amount.
        ''' </summary>
        Private amountDueField As P11DbClass1AcontributionsDueAdjustmentsAmountDue
        ''' <summary>
        ''' Same two-part shape as AmountDue, with its own types.
        ''' </summary>
        Private amountNotDueField As P11DbClass1AcontributionsDueAdjustmentsAmountNotDue
        Private totalField As P11DbClass1AcontributionsDueAdjustmentsTotal
        Private payableField As P11DbClass1AcontributionsDueAdjustmentsPayable

        Public Property TotalBenefit() As P11DbClass1AcontributionsDueAdjustmentsTotalBenefit
            Get
                Return Me.totalBenefitField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsTotalBenefit)
                Me.totalBenefitField = value
            End Set
        End Property

        Public Property AmountDue() As P11DbClass1AcontributionsDueAdjustmentsAmountDue
            Get
                Return Me.amountDueField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsAmountDue)
                Me.amountDueField = value
            End Set
        End Property

        Public Property AmountNotDue() As P11DbClass1AcontributionsDueAdjustmentsAmountNotDue
            Get
                Return Me.amountNotDueField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsAmountNotDue)
                Me.amountNotDueField = value
            End Set
        End Property

        Public Property Total() As P11DbClass1AcontributionsDueAdjustmentsTotal
            Get
                Return Me.totalField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsTotal)
                Me.totalField = value
            End Set
        End Property

        Public Property Payable() As P11DbClass1AcontributionsDueAdjustmentsPayable
            Get
                Return Me.payableField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsPayable)
                Me.payableField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds nothing to its base: a decimal text with an optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsTotalBenefit
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, so it is written like the other amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsTotal
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Adds nothing to its base, and is written last within Adjustments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsPayable
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' A described adjustment: Description text followed by the Adjustment amount.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsAmountDue

        ''' <summary>
        ''' Written verbatim before the amount, and omitted when Nothing.
        ''' </summary>
        Private descriptionField As String
        ''' <summary>
        ''' Omitted when Nothing. When set, it is a decimal text with an optional Currency
        ''' attribute.
        ''' </summary>
        Private adjustmentField As P11DbClass1AcontributionsDueAdjustmentsAmountDueAdjustment

        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set(ByVal value As String)
                Me.descriptionField = value
            End Set
        End Property

        Public Property Adjustment() As P11DbClass1AcontributionsDueAdjustmentsAmountDueAdjustment
            Get
                Return Me.adjustmentField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsAmountDueAdjustment)
                Me.adjustmentField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds nothing to its base: a decimal text with an optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsAmountDueAdjustment
        Inherits exb_IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Mirrors AmountDue: Description text, then the Adjustment amount.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsAmountNotDue

        ''' <summary>
        ''' Written verbatim, and omitted when Nothing.
        ''' </summary>
        Private descriptionField As String
        ''' <summary>
        ''' Omitted when Nothing, and otherwise written after Description.
        ''' </summary>
        Private adjustmentField As P11DbClass1AcontributionsDueAdjustmentsAmountNotDueAdjustment

        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set(ByVal value As String)
                Me.descriptionField = value
            End Set
        End Property

        Public Property Adjustment() As P11DbClass1AcontributionsDueAdjustmentsAmountNotDueAdjustment
            Get
                Return Me.adjustmentField
            End Get
            Set(ByVal value As P11DbClass1AcontributionsDueAdjustmentsAmountNotDueAdjustment)
                Me.adjustmentField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds nothing to its base: a decimal text with an optional Currency attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/EXB/20-21/1")> _
    Public Class P11DbClass1AcontributionsDueAdjustmentsAmountNotDueAdjustment
        Inherits exb_IRmonetaryStructure
    End Class

End Namespace
