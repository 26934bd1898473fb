Namespace PAYE_EOY2012_Message

    ''' <summary>
    ''' Root type of the message. The XmlRoot attribute makes XmlSerializer write it as an
    ''' IRenvelope element in the namespace given in its attributes. Its children are the header and
    ''' the end-of-year return, in that order. ToXml is its only behaviour; everything else is data
    ''' that callers fill in before calling it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1", IsNullable:=False)> _
    Public Class IRenvelope

        ''' <summary>
        ''' Either field may be Nothing. XmlSerializer then leaves out the matching child element
        ''' rather than writing an empty one.
        ''' </summary>
        Private iRheaderField As IRheader
        Private endOfYearReturnField As IRenvelopeEndOfYearReturn

        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        ''' <summary>
        ''' The element is named EndOfYearReturn after the property, not after the class
        ''' IRenvelopeEndOfYearReturn.
        ''' </summary>
        Public Property EndOfYearReturn() As IRenvelopeEndOfYearReturn
            Get
                Return Me.endOfYearReturnField
            End Get
            Set(ByVal value As IRenvelopeEndOfYearReturn)
                Me.endOfYearReturnField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialises the envelope without an XML declaration, for use as the GovTalk Body content.
        ''' </summary>
        Public Function ToXml() As String
            ' Mapping the empty prefix to the envelope namespace makes the root declare it as the
            ' default xmlns, so child elements carry no prefix. Supplying an explicit namespace
            ' list also stops the serializer adding its usual xsi and xsd declarations to the
            ' root.
            Dim names As New System.Xml.Serialization.XmlSerializerNamespaces
            names.Add("", "http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")
            ' The StringWriter holds the whole document in memory as UTF-16. The declaration the
            ' serializer writes through XmlTextWriter therefore names utf-16; that declaration is
            ' discarded below.
            Dim text As New System.IO.StringWriter
            ' Serialisation starts from the IRenvelope type, so every class reachable from its
            ' properties is mapped and written through this one serializer.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(IRenvelope))
            ' XmlTextWriter writes an empty IRmark as <IRmark Type="generic" />, the text ApplyIRMark removes.
            serializer.Serialize(New System.Xml.XmlTextWriter(text), Me, names)
            ' Reloading the text and returning only DocumentElement.OuterXml drops the XML
            ' declaration. The root element, its namespace declaration and every child are kept.
            ' An element loaded from a self-closing tag is written back self-closing, so the empty
            ' IRmark keeps the form noted above.
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(text.ToString)
            Return doc.DocumentElement.OuterXml
        End Function
    End Class

    ''' <summary>
    ''' Header children are written in declaration order: Keys, PeriodEnd, Agent, DefaultCurrency,
    ''' IRmark, Sender. A reference member left Nothing is omitted. PeriodEnd and Sender are value
    ''' types and are always written; DefaultCurrency depends on its Specified flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class IRheader

        Private keysField() As IRheaderKey
        Private periodEndField As Date
        Private agentField As IRheaderAgent
        Private defaultCurrencyField As IRheaderDefaultCurrency
        Private defaultCurrencyFieldSpecified As Boolean
        Private iRmarkField As IRheaderIRmark
        Private senderField As IRheaderSender

        Public Sub New()
            MyBase.New()
            ' A VB upper bound of 1 gives two slots, both Nothing until the caller fills them or
            ' assigns a new array through Keys.
            Me.keysField = New IRheaderKey(1) {}
        End Sub

        ''' <summary>
        ''' Serialised as a Keys wrapper element holding one Key child per array entry. Each Key
        ''' carries its Type attribute and its Value as text.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Key", IsNullable:=False)> _
        Public Property Keys() As IRheaderKey()
            Get
                Return Me.keysField
            End Get
            Set(ByVal value As IRheaderKey())
                Me.keysField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType date makes the serializer write only the calendar part, as yyyy-MM-dd, and drop
        ''' any time of day. Being a Date value, it is always written, as 0001-01-01 if never set.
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

        Public Property Agent() As IRheaderAgent
            Get
                Return Me.agentField
            End Get
            Set(ByVal value As IRheaderAgent)
                Me.agentField = value
            End Set
        End Property

        ''' <summary>
        ''' Written only when DefaultCurrencySpecified is True. The enum's single member GBP is also
        ''' the field's default value, so the flag, not the value, signals absence.
        ''' </summary>
        Public Property DefaultCurrency() As IRheaderDefaultCurrency
            Get
                Return Me.defaultCurrencyField
            End Get
            Set(ByVal value As IRheaderDefaultCurrency)
                Me.defaultCurrencyField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer recognises the Specified
        ''' name pattern and reads this flag to decide whether DefaultCurrency is emitted.
        ''' </summary>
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
        ''' When this is set, the element always carries a Type attribute, because that attribute is
        ''' a value-typed enum. A Nothing Value leaves the element without text content.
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
        ''' Sender has no Specified flag, so its element is always written. Company is the enum's
        ''' only member and therefore the only value that can appear.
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
    ''' Type becomes an XML attribute and Value the element's text, so one key serialises as a
    ''' single Key element with that attribute and that text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class IRheaderKey

        Private typeField As String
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class IRheaderAgent

        ''' <summary>
        ''' Both fields are plain strings with no format checks here; a Nothing value omits its
        ''' child element of Agent.
        ''' </summary>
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class IRheaderIRmark

        ''' <summary>
        ''' The field defaults to the enum's first and only member, so Type="generic" appears even
        ''' when never assigned.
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
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum IRheaderIRmarkType
        generic
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum IRheaderDefaultCurrency
        GBP
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum IRheaderSender
        Company
    End Enum

    ''' <summary>
    ''' The return body is written in declaration order: P35, the repeated P14 records, P14Count,
    ''' SubmissionType and ReturnType. SubmissionType and ReturnType are one-member enums with no
    ''' Specified flag, so they always appear, as complete and original.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class IRenvelopeEndOfYearReturn

        Private p35Field As P35
        Private p14Field() As P14
        Private p14CountField As String
        Private submissionTypeField As IRenvelopeEndOfYearReturnSubmissionType
        Private returnTypeField As IRenvelopeEndOfYearReturnReturnType

        Public Sub New()
            MyBase.New()
            ' Starts as a one-slot array holding Nothing; AddP14 grows it from this length.
            Me.p14Field = New P14(0) {}
        End Sub

        Public Property P35() As P35
            Get
                Return Me.p35Field
            End Get
            Set(ByVal value As P35)
                Me.p35Field = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on an array writes each entry as its own P14 element directly under
        ''' EndOfYearReturn, with no wrapper element around the group.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("P14")> _
        Public Property P14() As P14()
            Get
                Return Me.p14Field
            End Get
            Set(ByVal value As P14())
                Me.p14Field = value
            End Set
        End Property

        ''' <summary>
        ''' Held as text and never derived from the P14 array here. Nothing in this class updates it
        ''' when AddP14 runs, so it must be set separately.
        ''' </summary>
        Public Property P14Count() As String
            Get
                Return Me.p14CountField
            End Get
            Set(ByVal value As String)
                Me.p14CountField = value
            End Set
        End Property

        Public Property SubmissionType() As IRenvelopeEndOfYearReturnSubmissionType
            Get
                Return Me.submissionTypeField
            End Get
            Set(ByVal value As IRenvelopeEndOfYearReturnSubmissionType)
                Me.submissionTypeField = value
            End Set
        End Property

        Public Property ReturnType() As IRenvelopeEndOfYearReturnReturnType
            Get
                Return Me.returnTypeField
            End Get
            Set(ByVal value As IRenvelopeEndOfYearReturnReturnType)
                Me.returnTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' ReDim Preserve, with the old Length as the new upper bound, grows the array by exactly
        ''' one slot and copies the existing entries; the new record goes in that last slot. Traced
        ''' from the constructor, length 1 with slot 0 Nothing becomes length 2 with the record at
        ''' index 1, and slot 0 stays Nothing until assigned. If P14 was set to Nothing, reading
        ''' Length throws NullReferenceException.
        ''' </summary>
        Sub AddP14(ByVal NewP14 As P14)
            ReDim Preserve p14Field(p14Field.Length)
            p14Field(p14Field.Length - 1) = NewP14
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum IRenvelopeEndOfYearReturnSubmissionType
        complete
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum IRenvelopeEndOfYearReturnReturnType
        original
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum YesNoType
        yes
        no
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum GenderType
        ''' <summary>
        ''' Values serialise as the member names, male or female.
        ''' </summary>
        male
        female
    End Enum

    ''' <summary>
    ''' Money amount; the many anonymous amount types of the P35 and P14 derive from it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class IRmonetaryStructure

        ''' <summary>
        ''' A Decimal keeps its scale, so 1234.50 is written as 1234.50 and 1234.5 as 1234.5, using
        ''' invariant formatting with no thousands separators.
        ''' </summary>
        Private valueField As Decimal

        ''' <summary>
        ''' XmlText puts the amount directly inside the element. A derived type used by a property
        ''' named Tax therefore serialises as a Tax element whose text is the number, with no inner
        ''' element.
        ''' </summary>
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class NameStructure

        Private foreField() As String
        Private surField As String

        Public Sub New()
            MyBase.New()
            ' One Fore slot holding Nothing to start. Each array entry is written as its own Fore
            ' element, ahead of Sur.
            Me.foreField = New String(0) {}
        End Sub

        <System.Xml.Serialization.XmlElementAttribute("Fore")> _
        Public Property Fore() As String()
            Get
                Return Me.foreField
            End Get
            Set(ByVal value As String())
                Me.foreField = value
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
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class InternationalAddressStructure

        Private lineField() As String
        Private postCodeField As String
        Private countryField As String

        Public Sub New()
            MyBase.New()
            ' Upper bound 3 gives four Line slots, all Nothing until assigned. Each entry is
            ' written as its own Line element, before PostCode and Country.
            Me.lineField = New String(3) {}
        End Sub

        <System.Xml.Serialization.XmlElementAttribute("Line")> _
        Public Property Line() As String()
            Get
                Return Me.lineField
            End Get
            Set(ByVal value As String())
                Me.lineField = value
            End Set
        End Property

        Public Property PostCode() As String
            Get
                Return Me.postCodeField
            End Get
            Set(ByVal value As String)
                Me.postCodeField = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set(ByVal value As String)
                Me.countryField = value
            End Set
        End Property
    End Class

End Namespace
