Namespace PAYE_MOV_2009_Message

    ''' <summary>
    ''' Root of the serialised document: the element is named IRenvelope and qualified by the same
    ''' namespace that every type in these files declares, so ToXml can map that one namespace to
    ''' the default prefix for the whole tree. IsNullable False means a Nothing envelope is never
    ''' written as an xsi:nil element. A child property left Nothing is omitted from the output
    ''' rather than written as an empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1", IsNullable:=False)> _
    Public Class IRenvelope

        Private iRheaderField As IRheader
        Private inYearMovementsField As IRenvelopeInYearMovements

        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        Public Property InYearMovements() As IRenvelopeInYearMovements
            Get
                Return Me.inYearMovementsField
            End Get
            Set(ByVal value As IRenvelopeInYearMovements)
                Me.inYearMovementsField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialises the envelope without an XML declaration, for use as the GovTalk Body content.
        ''' </summary>
        Public Function ToXml() As String
            ' Passing an explicit namespaces object replaces the xmlns:xsi and xmlns:xsd
            ' declarations the serializer would otherwise add to the root. Binding the namespace
            ' to the empty prefix makes it the default namespace, so no element in the output
            ' carries a prefix.
            Dim names As New System.Xml.Serialization.XmlSerializerNamespaces
            names.Add("", "http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")
            ' The XmlTextWriter built over this StringWriter keeps its default Formatting.None, so
            ' no indentation or line breaks are added between elements.
            Dim text As New System.IO.StringWriter
            ' The framework caches serializers built with the single-Type constructor, so repeated
            ' ToXml calls reuse the generated serialization code instead of rebuilding it.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(IRenvelope))
            ' XmlTextWriter writes an empty IRmark as <IRmark Type="generic" />, the text ApplyIRMark removes.
            serializer.Serialize(New System.Xml.XmlTextWriter(text), Me, names)
            ' The writer puts a declaration node naming utf-16, the StringWriter's encoding, in
            ' front of the root. Reloading the text and returning only DocumentElement.OuterXml
            ' leaves that node out, while keeping the root's namespace declaration.
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(text.ToString)
            Return doc.DocumentElement.OuterXml
        End Function
    End Class

    ''' <summary>
    ''' Header block of the envelope. PeriodEnd and Sender are value types, so they are written on
    ''' every serialisation even when never assigned. Keys, Agent and IRmark are written only when
    ''' they are not Nothing. DefaultCurrency appears only while its Specified flag is True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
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
            ' Upper bound 1 gives two slots, both Nothing at first. Because the array item is not
            ' nullable, a slot left Nothing is skipped on output. If both slots stay empty, only
            ' an empty Keys element is written.
            Me.keysField = New IRheaderKey(1) {}
        End Sub

        ''' <summary>
        ''' The array becomes a Keys wrapper element with one Key child for each non-Nothing entry,
        ''' for example &lt;Keys&gt;&lt;Key Type="t"&gt;v&lt;/Key&gt;&lt;/Keys&gt;.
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
        ''' DataType date writes only the calendar part in yyyy-MM-dd form and drops any time of
        ''' day. Because Date is a value type, the element is always present and shows 0001-01-01 if
        ''' the property was never assigned.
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

        Public Property DefaultCurrency() As IRheaderDefaultCurrency
            Get
                Return Me.defaultCurrencyField
            End Get
            Set(ByVal value As IRheaderDefaultCurrency)
                Me.defaultCurrencyField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer pairs a Boolean named after a member plus Specified with that member.
        ''' While this flag is False, its default, DefaultCurrency is omitted, so assigning
        ''' DefaultCurrency alone emits nothing and this flag must be set to True as well. XmlIgnore
        ''' keeps the flag itself out of the XML.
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
        ''' Leaving IRmark Nothing omits the element entirely, which differs from assigning an
        ''' IRheaderIRmark whose Value is Nothing.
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
        ''' Sender is an enum with no Specified flag, so it is always written. When never assigned,
        ''' it holds its zero value, Company.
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
    ''' One key entry: Type becomes an attribute and Value becomes the element's text, so Type "x"
    ''' with Value "y" gives &lt;Key Type="x"&gt;y&lt;/Key&gt;. A Nothing Type omits the attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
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

    ''' <summary>
    ''' Agent details are written as two child elements, and either one left Nothing is omitted
    ''' rather than written empty.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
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
    ''' Type is a one-member enum with no Specified flag, so the attribute is always written as
    ''' generic. Value, as element text, is the element's only content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class IRheaderIRmark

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
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum IRheaderIRmarkType
        generic
    End Enum

    ''' <summary>
    ''' GBP is the only member, so it is also the zero default. Whether it appears in the output at
    ''' all depends on IRheader.DefaultCurrencySpecified.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum IRheaderDefaultCurrency
        GBP
    End Enum

    ''' <summary>
    ''' Member names are written verbatim as the Sender text, Company or Agent. Company, as the
    ''' first member, is the value of an unassigned field.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum IRheaderSender
        Company
        Agent
    End Enum

    ''' <summary>
    ''' Items starts with one empty slot; each Add method appends one form, whose runtime type picks its element name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class IRenvelopeInYearMovements

        Private employerNameField As String
        Private itemsField() As Object

        Public Sub New()
            MyBase.New()
            ' Upper bound 0 gives a single Nothing slot at index 0. The first Add call therefore
            ' puts its form at index 1, and index 0 stays Nothing unless the caller replaces it
            ' through Items.
            Me.itemsField = New Object(0) {}
        End Sub

        Public Property EmployerName() As String
            Get
                Return Me.employerNameField
            End Get
            Set(ByVal value As String)
                Me.employerNameField = value
            End Set
        End Property

        ''' <summary>
        ''' The three XmlElement attributes make Items a choice list with no wrapper element. Each
        ''' entry is written directly under InYearMovements, so a P46 object becomes a P46 element.
        ''' An object of any other type assigned through Items makes Serialize throw
        ''' InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("P45Part1", GetType(P45Part1)), _
         System.Xml.Serialization.XmlElementAttribute("P45Part3", GetType(P45Part3)), _
         System.Xml.Serialization.XmlElementAttribute("P46", GetType(P46))> _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set(ByVal value As Object())
                Me.itemsField = value
            End Set
        End Property

        Sub AddP45Part1(ByVal NewP45Part1 As P45Part1)
            ' Using the current Length as the new upper bound grows the array by exactly one and
            ' copies the existing entries. For example, a length of 2 becomes 3, and index 2, the
            ' new last slot, receives the form. Each call allocates a new array.
            ReDim Preserve itemsField(itemsField.Length)
            itemsField(itemsField.Length - 1) = NewP45Part1
        End Sub

        Sub AddP45Part3(ByVal NewP45Part3 As P45Part3)
            ' Same append as AddP45Part1; a Nothing argument still adds an empty slot.
            ReDim Preserve itemsField(itemsField.Length)
            itemsField(itemsField.Length - 1) = NewP45Part3
        End Sub

        Sub AddP46(ByVal NewP46 As P46)
            ' Same one-slot append; the P46 object's runtime type makes it serialise as a P46
            ' element.
            ReDim Preserve itemsField(itemsField.Length)
            itemsField(itemsField.Length - 1) = NewP46
        End Sub
    End Class

End Namespace
