Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace Envelope

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/CM/envelope", IsNullable:=False)> _
    Public Class GovTalkMessage

        ''' <summary>
        ''' Property values stay Nothing or default until a caller sets them. For a reference-typed
        ''' member like this one, XmlSerializer leaves out the element entirely while it is Nothing,
        ''' because none of these members is marked IsNullable.
        ''' </summary>
        Private envelopeVersionField As String

        ''' <summary>
        ''' GatewayMessageParent creates Header as a separate object. This field stays Nothing, and
        ''' Header stays out of the XML, until a caller assigns it.
        ''' </summary>
        Private headerField As GovTalkMessageHeader

        Private govTalkDetailsField As GovTalkMessageGovTalkDetails

        ''' <summary>
        ''' GovTalkMessageBody declares no members, so even when it is set, this serialises as an
        ''' empty Body element. No payload can be carried through this object.
        ''' </summary>
        Private bodyField As GovTalkMessageBody

        '''<remarks/>
        Public Property EnvelopeVersion() As String
            Get
                Return Me.envelopeVersionField
            End Get
            Set(ByVal value As String)
                Me.envelopeVersionField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Header() As GovTalkMessageHeader
            Get
                Return Me.headerField
            End Get
            Set(ByVal value As GovTalkMessageHeader)
                Me.headerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property GovTalkDetails() As GovTalkMessageGovTalkDetails
            Get
                Return Me.govTalkDetailsField
            End Get
            Set(ByVal value As GovTalkMessageGovTalkDetails)
                Me.govTalkDetailsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Body() As GovTalkMessageBody
            Get
                Return Me.bodyField
            End Get
            Set(ByVal value As GovTalkMessageBody)
                Me.bodyField = value
            End Set
        End Property

        ''' <summary>
        ''' No XML declaration and only the envelope namespace on the root, so callers can load the
        ''' text and match its root tag literally.
        ''' </summary>
        Public Function ToXml() As String
            ' Passing any namespace set replaces the serializer's default set. The default would
            ' add xmlns:xsi and xmlns:xsd declarations to the root.
            Dim names As New XmlSerializerNamespaces
            ' The empty prefix makes the envelope namespace the default one. The root and all its
            ' child elements in that namespace are then written unprefixed, as <GovTalkMessage
            ' xmlns="..."> containing <Header> rather than a prefixed tag.
            names.Add("", "http://www.govtalk.gov.uk/CM/envelope")
            ' A StringWriter reports UTF-16 as its encoding, but the declaration is omitted, so
            ' that encoding never appears in the returned text. InvariantCulture fixes the
            ' writer's format provider regardless of the machine's culture.
            Using text As New StringWriter(Globalization.CultureInfo.InvariantCulture)
                ' Default XmlWriterSettings keep Indent off, so the whole message comes back on
                ' one line with no whitespace between elements.
                Using writer As XmlWriter = XmlWriter.Create(text, New XmlWriterSettings With {.OmitXmlDeclaration = True})
                    ' VB needs Call to invoke a method directly on a New expression. The framework
                    ' caches the serializer generated for the XmlSerializer(Type) constructor
                    ' form, so creating one per call does not regenerate code each time.
                    Call New XmlSerializer(GetType(GovTalkMessage)).Serialize(writer, Me, names)
                End Using
                ' The text is read only after the inner Using has disposed the XmlWriter, which
                ' flushes its buffered output into the StringWriter. Reading it earlier could
                ' return partial text.
                Return text.ToString()
            End Using
        End Function

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageHeader

        ''' <summary>
        ''' While this is Nothing, Header is written without a MessageDetails element.
        ''' </summary>
        Private messageDetailsField As GovTalkMessageHeaderMessageDetails

        ''' <summary>
        ''' While this is Nothing, Header is written without a SenderDetails element.
        ''' </summary>
        Private senderDetailsField As GovTalkMessageHeaderSenderDetails

        '''<remarks/>
        Public Property MessageDetails() As GovTalkMessageHeaderMessageDetails
            Get
                Return Me.messageDetailsField
            End Get
            Set(ByVal value As GovTalkMessageHeaderMessageDetails)
                Me.messageDetailsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SenderDetails() As GovTalkMessageHeaderSenderDetails
            Get
                Return Me.senderDetailsField
            End Get
            Set(ByVal value As GovTalkMessageHeaderSenderDetails)
                Me.senderDetailsField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageHeaderMessageDetails

        ''' <summary>
        ''' The property is bracketed because Class is a VB keyword. The XML element is still named
        ''' Class, and it is omitted while the value is Nothing.
        ''' </summary>
        Private classField As String

        ''' <summary>
        ''' This value-type enum has no Specified companion, so Qualifier is always written. An
        ''' untouched object still emits request, the enum's only and default member.
        ''' </summary>
        Private qualifierField As GovTalkMessageHeaderMessageDetailsQualifier

        ''' <summary>
        ''' Function is written only while FunctionSpecified is True, because XmlSerializer pairs a
        ''' property with a same-named Specified Boolean. The flag starts False, so setting Function
        ''' alone leaves it out of the XML.
        ''' </summary>
        Private functionField As GovTalkMessageHeaderMessageDetailsFunction

        Private functionFieldSpecified As Boolean

        ''' <summary>
        ''' Like Qualifier, this is always written. An untouched object emits XML, the enum's only
        ''' member.
        ''' </summary>
        Private transformationField As GovTalkMessageHeaderMessageDetailsTransformation

        ''' <summary>
        ''' The type is String but the value is declared as xs:integer, so it holds the number as
        ''' text. GatewayMessageParent.GatewayTest stores "1" or Nothing here, and Nothing drops the
        ''' element from the output.
        ''' </summary>
        Private gatewayTestField As String

        '''<remarks/>
        Public Property [Class]() As String
            Get
                Return Me.classField
            End Get
            Set(ByVal value As String)
                Me.classField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Qualifier() As GovTalkMessageHeaderMessageDetailsQualifier
            Get
                Return Me.qualifierField
            End Get
            Set(ByVal value As GovTalkMessageHeaderMessageDetailsQualifier)
                Me.qualifierField = value
            End Set
        End Property

        '''<remarks/>
        Public Property [Function]() As GovTalkMessageHeaderMessageDetailsFunction
            Get
                Return Me.functionField
            End Get
            Set(ByVal value As GovTalkMessageHeaderMessageDetailsFunction)
                Me.functionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FunctionSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML. When a Function element is read
                ' during deserialisation, the serializer sets this to True.
                Return Me.functionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.functionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Transformation() As GovTalkMessageHeaderMessageDetailsTransformation
            Get
                Return Me.transformationField
            End Get
            Set(ByVal value As GovTalkMessageHeaderMessageDetailsTransformation)
                Me.transformationField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
        Public Property GatewayTest() As String
            Get
                Return Me.gatewayTestField
            End Get
            Set(ByVal value As String)
                Me.gatewayTestField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Enum GovTalkMessageHeaderMessageDetailsQualifier

        '''<remarks/>
        request
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Enum GovTalkMessageHeaderMessageDetailsFunction

        '''<remarks/>
        submit
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Enum GovTalkMessageHeaderMessageDetailsTransformation

        '''<remarks/>
        XML
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageHeaderSenderDetails

        ''' <summary>
        ''' This holds the sender's ID and authentication. While it is Nothing, SenderDetails is
        ''' written as an empty element.
        ''' </summary>
        Private iDAuthenticationField As IDAuthentication

        '''<remarks/>
        Public Property IDAuthentication() As IDAuthentication
            Get
                Return Me.iDAuthenticationField
            End Get
            Set(ByVal value As IDAuthentication)
                Me.iDAuthenticationField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class IDAuthentication

        ''' <summary>
        ''' SenderID is omitted while this is Nothing.
        ''' </summary>
        Private senderIDField As String

        Private authenticationField As IDAuthenticationAuthentication

        '''<remarks/>
        Public Property SenderID() As String
            Get
                Return Me.senderIDField
            End Get
            Set(ByVal value As String)
                Me.senderIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Authentication() As IDAuthenticationAuthentication
            Get
                Return Me.authenticationField
            End Get
            Set(ByVal value As IDAuthenticationAuthentication)
                Me.authenticationField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class IDAuthenticationAuthentication

        ''' <summary>
        ''' This single-member enum has no Specified flag, so Method is always written, as clear.
        ''' </summary>
        Private methodField As IDAuthenticationAuthenticationMethod

        ''' <summary>
        ''' Role is omitted while this is Nothing.
        ''' </summary>
        Private roleField As String

        ''' <summary>
        ''' The authentication value, written as the Value element.
        ''' </summary>
        Private itemField As Object

        '''<remarks/>
        Public Property Method() As IDAuthenticationAuthenticationMethod
            Get
                Return Me.methodField
            End Get
            Set(ByVal value As IDAuthenticationAuthenticationMethod)
                Me.methodField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Role() As String
            Get
                Return Me.roleField
            End Get
            Set(ByVal value As String)
                Me.roleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Value", GetType(String))> _
        Public Property Item() As Object
            Get
                ' The XmlElement attribute maps only String to the Value element. Any other
                ' runtime type stored in Item makes Serialize throw an InvalidOperationException.
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Enum IDAuthenticationAuthenticationMethod

        '''<remarks/>
        clear
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageGovTalkDetails

        ''' <summary>
        ''' Starts with two empty slots, which callers fill by index.
        ''' </summary>
        Private keysField() As GovTalkMessageGovTalkDetailsKey

        ''' <summary>
        ''' Starts with one empty slot for the target organisation.
        ''' </summary>
        Private targetDetailsField() As String

        Private channelRoutingField As GovTalkMessageGovTalkDetailsChannelRouting

        ''' <summary>
        ''' The constructor preallocates the arrays that GatewayMessageParent.SetGovTalkDetails
        ''' writes into by index, because that method assigns slots rather than appending.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' The (1) is the upper bound, so this creates two elements, Keys(0) and Keys(1), both
            ' Nothing. Replacing the array with a shorter one through the Keys setter would make
            ' those index writes throw IndexOutOfRangeException.
            Me.keysField = New GovTalkMessageGovTalkDetailsKey(1) {}
            ' An upper bound of 0 gives a single element, TargetDetails(0), which holds Nothing
            ' until assigned.
            Me.targetDetailsField = New String(0) {}
        End Sub

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Key", IsNullable:=False)> _
        Public Property Keys() As GovTalkMessageGovTalkDetailsKey()
            Get
                ' The getter returns the stored array itself, so a caller that writes Keys(i)
                ' changes this object directly. The array serialises as a Keys wrapper with one
                ' Key element per entry.
                Return Me.keysField
            End Get
            Set(ByVal value As GovTalkMessageGovTalkDetailsKey())
                Me.keysField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Organisation", IsNullable:=False)> _
        Public Property TargetDetails() As String()
            Get
                ' The array serialises as a TargetDetails wrapper with one Organisation element
                ' per entry, such as <Organisation>IR</Organisation> after SetGovTalkDetails runs.
                Return Me.targetDetailsField
            End Get
            Set(ByVal value As String())
                Me.targetDetailsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ChannelRouting() As GovTalkMessageGovTalkDetailsChannelRouting
            Get
                ' While this is Nothing, the ChannelRouting element is left out.
                Return Me.channelRoutingField
            End Get
            Set(ByVal value As GovTalkMessageGovTalkDetailsChannelRouting)
                Me.channelRoutingField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageGovTalkDetailsKey

        Private typeField As String

        Private valueField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As String
            Get
                ' Type is written as an attribute and Value as the element text, so a key
                ' serialises as <Key Type="TaxOfficeNumber">value</Key>.
                Return Me.typeField
            End Get
            Set(ByVal value As String)
                Me.typeField = value
            End Set
        End Property

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageGovTalkDetailsChannelRouting

        Private channelField As GovTalkMessageGovTalkDetailsChannelRoutingChannel

        '''<remarks/>
        Public Property Channel() As GovTalkMessageGovTalkDetailsChannelRoutingChannel
            Get
                ' While this is Nothing, ChannelRouting is written with no Channel inside it.
                Return Me.channelField
            End Get
            Set(ByVal value As GovTalkMessageGovTalkDetailsChannelRoutingChannel)
                Me.channelField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageGovTalkDetailsChannelRoutingChannel

        ''' <summary>
        ''' XmlChoiceIdentifier takes this value's element name from ItemElementName. The envelope's
        ''' ItemChoiceType has only URI, so the value is always written as a URI element.
        ''' </summary>
        Private itemField As String

        ''' <summary>
        ''' This defaults to URI, the enum's only member, so leaving it unset still matches the
        ''' single XmlElement mapping on Item.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType

        Private productField As String

        Private versionField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("URI", GetType(String)), _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
        Public Property Item() As String
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As String)
                Me.itemField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ItemElementName() As ItemChoiceType
            Get
                ' XmlIgnore applies here: the property only chooses Item's element name and is
                ' never written itself.
                Return Me.itemElementNameField
            End Get
            Set(ByVal value As ItemChoiceType)
                Me.itemElementNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Product() As String
            Get
                ' Product and Version are plain strings, and each is omitted while it is Nothing.
                Return Me.productField
            End Get
            Set(ByVal value As String)
                Me.productField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As String)
                Me.versionField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/CM/envelope", IncludeInSchema:=False)> _
    Public Enum ItemChoiceType

        '''<remarks/>
        URI
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/CM/envelope")> _
    Public Class GovTalkMessageBody
    End Class

End Namespace
