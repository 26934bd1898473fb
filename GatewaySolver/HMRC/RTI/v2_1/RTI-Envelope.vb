Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace HMRC.RTI.v2_1

#Region "Envelope"

    ''' <summary>
    ''' Root of the RTI message: serialises as IRenvelope in the RTI namespace, holding IRheader
    ''' followed by whatever the RTI holder carries, and ToXml turns it into the text placed in the
    ''' GovTalk Body.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2"), _
     Global.System.Xml.Serialization.XmlRootAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2", IsNullable:=False)> _
    Public Class IRenvelope

        Private iRheaderField As IRheader
        ''' <summary>
        ''' Holder for the FPS or EPS; ToXml moves its child out and drops the holder element
        ''' itself, so the holder's name never appears in the output.
        ''' </summary>
        Private rTIField As RTI

        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        Public Property RTI() As RTI
            Get
                Return Me.rTIField
            End Get
            Set(ByVal value As RTI)
                Me.rTIField = value
            End Set
        End Property

        ''' <summary>
        ''' The RTI holder element is unwrapped, so the FPS or EPS follows IRheader directly.
        ''' Serialises the envelope without an XML declaration, for use as the GovTalk Body content.
        ''' </summary>
        Public Function ToXml() As String
            ' Registering only the RTI namespace with an empty prefix makes it the default xmlns
            ' on the root, and because an explicit namespace list is passed the serializer does
            ' not add its usual xsi and xsd declarations.
            Dim names As New Global.System.Xml.Serialization.XmlSerializerNamespaces
            names.Add("", "http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")
            Dim text As New Global.System.IO.StringWriter
            Dim serializer As New Global.System.Xml.Serialization.XmlSerializer(GetType(IRenvelope))
            ' XmlTextWriter writes an empty IRmark as <IRmark Type="generic" />, the text ApplyIRMark removes.
            serializer.Serialize(New Global.System.Xml.XmlTextWriter(text), Me, names)
            ' The text is re-parsed so the holder element can be edited as nodes; since only
            ' DocumentElement.OuterXml is returned later, the XML declaration written by the
            ' writer is left out.
            Dim doc As New Global.System.Xml.XmlDocument
            doc.LoadXml(text.ToString)
            ' RTI only groups the submission in code: in the message it sits directly under IRenvelope.
            Dim holder As Global.System.Xml.XmlNode = doc.DocumentElement.Item("RTI", "http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")
            ' Holder is Nothing when the RTI property was Nothing, because the serializer omits
            ' null members; the output then ends after IRheader.
            If holder IsNot Nothing Then
                ' InsertBefore moves a node rather than copying it, so each pass takes the
                ' holder's current first child and the loop ends when it is empty; with children A
                ' and B the root goes IRheader, RTI(A, B) to IRheader, A, RTI(B) to IRheader, A,
                ' B, RTI(), keeping their order.
                While holder.HasChildNodes
                    doc.DocumentElement.InsertBefore(holder.FirstChild, holder)
                End While
                ' Only the now-empty holder remains to remove; the loop above must finish first or
                ' its children would be lost with it.
                doc.DocumentElement.RemoveChild(holder)
            End If
            Return doc.DocumentElement.OuterXml
        End Function
    End Class

    ''' <summary>
    ''' Declaration order of the properties below is the element order the serializer writes inside
    ''' IRheader.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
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
            ' New IRheaderKey(1) makes a two-slot array (upper bound 1) whose slots both start as
            ' Nothing, so callers fill both entries or assign a new array.
            Me.keysField = New IRheaderKey(1) {}
        End Sub

        ''' <summary>
        ''' Serialised as a Keys wrapper with one Key child per array entry, each carrying its Type
        ''' attribute and text value.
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

        ''' <summary>
        ''' DataType date writes only the calendar date in yyyy-MM-dd form, dropping any time part;
        ''' Date is a value type, so the element is always written, as 0001-01-01 if never set.
        ''' </summary>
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

        ''' <summary>
        ''' Written only when DefaultCurrencySpecified is True, which follows the serializer's
        ''' NameSpecified pairing.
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
        ''' XmlIgnore keeps the flag itself out of the XML; it starts False, so DefaultCurrency is
        ''' omitted unless a caller sets this.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DefaultCurrencySpecified() As Boolean
            Get
                Return Me.defaultCurrencyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.defaultCurrencyFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' When left Nothing no IRmark element is written at all; when present but with an empty
        ''' value it produces the element that the comment in ToXml describes.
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
        ''' An enum with no Specified flag is always written; if never set it serialises as Company,
        ''' the first member.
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
    ''' One Key element: Type becomes an attribute and Value the element's text content.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class IRheaderKey

        Private typeField As String
        Private valueField As String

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

    ''' <summary>
    ''' Agent block; the whole element is omitted when the Agent property on IRheader is Nothing.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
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

    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class IRheaderIRmark

        ''' <summary>
        ''' generic is the enum's only member and the default, so the Type attribute is always
        ''' written as generic.
        ''' </summary>
        Private typeField As IRheaderIRmarkType
        Private valueField As String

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
        ''' Text content of IRmark; Nothing gives an element with the attribute and no text.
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
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum IRheaderIRmarkType
        ''' <summary>
        ''' Single member, so this type can only ever serialise as generic.
        ''' </summary>
        generic
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum IRheaderDefaultCurrency
        ''' <summary>
        ''' Only GBP can be expressed through this enum.
        ''' </summary>
        GBP
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum IRheaderSender
        ''' <summary>
        ''' Member names are written verbatim as the Sender element text.
        ''' </summary>
        Company
        Agent
    End Enum

    ''' <summary>
    ''' Holds the one submission (FPS or EPS) of the envelope; its runtime type picks the element name.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTI

        ''' <summary>
        ''' Typed as Object so one field can hold either submission class; the attributes on Item
        ''' below restrict which types the serializer accepts.
        ''' </summary>
        Private itemField As Object

        ''' <summary>
        ''' Assigning an object of any other type makes Serialize fail with
        ''' InvalidOperationException; leaving Item as Nothing writes an empty RTI element, which
        ''' ToXml then removes.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("EmployerPaymentSummary", GetType(RTIEmployerPaymentSummary)), _
         Global.System.Xml.Serialization.XmlElementAttribute("FullPaymentSubmission", GetType(RTIFullPaymentSubmission))> _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTI_YesType
        ''' <summary>
        ''' Single member, so a value of this type can only serialise as yes.
        ''' </summary>
        yes
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum RTI_YesNoType
        ''' <summary>
        ''' Members are written as the lowercase text yes or no.
        ''' </summary>
        yes
        no
    End Enum

    ''' <summary>
    ''' IncludeInSchema False keeps this enum out of generated schemas; its member names are element
    ''' names rather than data values, the form XmlSerializer uses to record which element of a
    ''' choice is written.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum ItemChoiceType
        ForeignCountry
        UKPostcode
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum ItemChoiceType1
        ''' <summary>
        ''' Member names, including StayLessThan6Months and StayOver6Months, must match the element
        ''' names exactly, since the serializer uses the name as written.
        ''' </summary>
        InOutUK
        StayLessThan6Months
        StayOver6Months
    End Enum

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.SerializableAttribute(), _
     Global.System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Enum ItemChoiceType2
        ''' <summary>
        ''' Same choice pattern with two alternatives, MonthNo and WeekNo, written under whichever
        ''' name is chosen.
        ''' </summary>
        MonthNo
        WeekNo
    End Enum

#End Region

End Namespace
