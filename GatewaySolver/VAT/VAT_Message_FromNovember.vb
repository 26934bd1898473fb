Namespace VAT_Message_FromNovember

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2", IsNullable:=False)> _
    Public Class IRenvelope

        ''' <summary>
        ''' Both fields start as Nothing, and XmlSerializer leaves out a child element whose
        ''' reference is Nothing. An envelope built without setting them therefore serialises as an
        ''' empty IRenvelope root.
        ''' </summary>
        Private iRheaderField As IRheader
        Private vATDeclarationRequestField As VATDeclarationRequest

        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        Public Property VATDeclarationRequest() As VATDeclarationRequest
            Get
                Return Me.vATDeclarationRequestField
            End Get
            Set(ByVal value As VATDeclarationRequest)
                Me.vATDeclarationRequestField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialises the envelope without an XML declaration, for use as the GovTalk Body content.
        ''' </summary>
        Public Function ToXml() As String
            ' Registering the schema namespace under the empty prefix makes it the default
            ' namespace on the root, so no element carries a prefix. Supplying a namespace set
            ' also stops the serializer from adding its usual xsi and xsd declarations.
            Dim names As New System.Xml.Serialization.XmlSerializerNamespaces
            names.Add("", "http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")
            Dim text As New System.IO.StringWriter
            ' XmlSerializer caches the assembly it generates for this single-type constructor, so
            ' building a new serializer on each call does not regenerate code.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(IRenvelope))
            ' XmlTextWriter writes an empty IRmark as <IRmark Type="generic" />, the text ApplyIRMark removes.
            serializer.Serialize(New System.Xml.XmlTextWriter(text), Me, names)
            ' The writer puts a utf-16 declaration at the top of the StringWriter text. Reloading
            ' that text and returning only the root element's OuterXml drops the declaration. The
            ' result stays on one line because XmlTextWriter does not indent by default.
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(text.ToString)
            Return doc.DocumentElement.OuterXml
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")> _
    Public Class IRheader

        ''' <summary>
        ''' Serialised as a Keys wrapper element holding one Key child per array entry, in array
        ''' order.
        ''' </summary>
        Private keysField() As IRheaderKey
        ''' <summary>
        ''' Passed through as given; nothing here checks its format.
        ''' </summary>
        Private periodIDField As String
        ''' <summary>
        ''' When this is Nothing the IRmark element is left out entirely. An instance whose Value is
        ''' Nothing produces the empty element with only the Type attribute.
        ''' </summary>
        Private iRmarkField As IRheaderIRmark
        ''' <summary>
        ''' Sender is an enum value type, so its element is always written. If it is never assigned,
        ''' it holds Company, the member with value zero.
        ''' </summary>
        Private senderField As IRheaderSender

        Public Sub New()
            MyBase.New()
            ' Starts as a one-slot array whose single slot is Nothing. Assign index 0, or replace
            ' the array, to give the header a real key.
            Me.keysField = New IRheaderKey(0) {}
        End Sub

        <System.Xml.Serialization.XmlArrayItemAttribute("Key", IsNullable:=False)> _
        Public Property Keys() As IRheaderKey()
            Get
                Return Me.keysField
            End Get
            Set(ByVal value As IRheaderKey())
                Me.keysField = value
            End Set
        End Property

        Public Property PeriodID() As String
            Get
                Return Me.periodIDField
            End Get
            Set(ByVal value As String)
                Me.periodIDField = value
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")> _
    Public Class IRheaderKey

        ''' <summary>
        ''' Type becomes an attribute and Value becomes the element text, giving a Key element whose
        ''' Type attribute names the key and whose content is the key value.
        ''' </summary>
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
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")> _
    Public Class IRheaderIRmark

        ''' <summary>
        ''' Because the enum has a single member and no Specified flag, the Type attribute is always
        ''' written and always reads generic.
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
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")> _
    Public Enum IRheaderIRmarkType
        ''' <summary>
        ''' XmlSerializer writes the member name as the attribute text, so renaming this member
        ''' changes the Type value in the output.
        ''' </summary>
        generic
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")> _
    Public Enum IRheaderSender
        ''' <summary>
        ''' Written by member name as the Sender element text. Company is zero and is therefore the
        ''' value an unset header sends.
        ''' </summary>
        Company
        Agent
    End Enum

    ''' <summary>
    ''' Boxes 1 to 5 are amounts with pence; boxes 6 to 9 are whole pounds, kept as the integer text given.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")> _
    Public Class VATDeclarationRequest

        ''' <summary>
        ''' Decimal boxes are always written, even when zero, and use invariant formatting that
        ''' keeps the value's own scale. For example, 12.50D is written as 12.50, while 12.5D is
        ''' written as 12.5.
        ''' </summary>
        Private vATDueOnOutputsField As Decimal
        Private vATDueOnECAcquisitionsField As Decimal
        ''' <summary>
        ''' TotalVAT is a stored value that this class never derives. If VATDueOnOutputs is 100 and
        ''' VATDueOnECAcquisitions is 20, TotalVAT still serialises as 0 unless it is set to 120.
        ''' </summary>
        Private totalVATField As Decimal
        Private vATReclaimedOnInputsField As Decimal
        ''' <summary>
        ''' NetVAT is likewise only what the caller stores. This class does not subtract
        ''' VATReclaimedOnInputs from TotalVAT.
        ''' </summary>
        Private netVATField As Decimal
        ''' <summary>
        ''' Boxes 6 to 9 are sent exactly as the text supplied, with no whole-number check here. A
        ''' Nothing value leaves that element out of the declaration.
        ''' </summary>
        Private netSalesAndOutputsField As String
        Private netPurchasesAndInputsField As String
        Private netECSuppliesField As String
        Private netECAcquisitionsField As String
        ''' <summary>
        ''' XmlSerializer pairs this field with AASBalancingPaymentSpecified by name. The element is
        ''' written only when that flag is True, so setting an amount of 250.00 while the flag stays
        ''' False sends nothing.
        ''' </summary>
        Private aASBalancingPaymentField As Decimal
        ''' <summary>
        ''' Defaults to False, so the balancing payment is omitted unless a caller turns the flag
        ''' on.
        ''' </summary>
        Private aASBalancingPaymentFieldSpecified As Boolean

        Public Property VATDueOnOutputs() As Decimal
            Get
                Return Me.vATDueOnOutputsField
            End Get
            Set(ByVal value As Decimal)
                Me.vATDueOnOutputsField = value
            End Set
        End Property

        Public Property VATDueOnECAcquisitions() As Decimal
            Get
                Return Me.vATDueOnECAcquisitionsField
            End Get
            Set(ByVal value As Decimal)
                Me.vATDueOnECAcquisitionsField = value
            End Set
        End Property

        Public Property TotalVAT() As Decimal
            Get
                Return Me.totalVATField
            End Get
            Set(ByVal value As Decimal)
                Me.totalVATField = value
            End Set
        End Property

        Public Property VATReclaimedOnInputs() As Decimal
            Get
                Return Me.vATReclaimedOnInputsField
            End Get
            Set(ByVal value As Decimal)
                Me.vATReclaimedOnInputsField = value
            End Set
        End Property

        Public Property NetVAT() As Decimal
            Get
                Return Me.netVATField
            End Get
            Set(ByVal value As Decimal)
                Me.netVATField = value
            End Set
        End Property

        Public Property NetSalesAndOutputs() As String
            Get
                Return Me.netSalesAndOutputsField
            End Get
            Set(ByVal value As String)
                Me.netSalesAndOutputsField = value
            End Set
        End Property

        Public Property NetPurchasesAndInputs() As String
            Get
                Return Me.netPurchasesAndInputsField
            End Get
            Set(ByVal value As String)
                Me.netPurchasesAndInputsField = value
            End Set
        End Property

        Public Property NetECSupplies() As String
            Get
                Return Me.netECSuppliesField
            End Get
            Set(ByVal value As String)
                Me.netECSuppliesField = value
            End Set
        End Property

        Public Property NetECAcquisitions() As String
            Get
                Return Me.netECAcquisitionsField
            End Get
            Set(ByVal value As String)
                Me.netECAcquisitionsField = value
            End Set
        End Property

        Public Property AASBalancingPayment() As Decimal
            Get
                Return Me.aASBalancingPaymentField
            End Get
            Set(ByVal value As Decimal)
                Me.aASBalancingPaymentField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML, while the serializer still reads it to decide
        ''' whether AASBalancingPayment is emitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AASBalancingPaymentSpecified() As Boolean
            Get
                Return Me.aASBalancingPaymentFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.aASBalancingPaymentFieldSpecified = value
            End Set
        End Property
    End Class

End Namespace
