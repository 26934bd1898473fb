Imports System.ComponentModel

Namespace CISReturn

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn", IsNullable:=False)> _
    Public Class IRheader

        ''' <summary>
        ''' An Integer always holds a value, so XmlSerializer writes TestMessage only when the
        ''' matching TestMessageSpecified property is True.
        ''' </summary>
        Private testMessageField As Integer

        ''' <summary>
        ''' Exposed through TestMessageSpecified, which XmlIgnore keeps out of the XML; it must be
        ''' set True after assigning TestMessage, or the value is left out even when non-zero.
        ''' </summary>
        Private testMessageFieldSpecified As Boolean

        ''' <summary>
        ''' Written as a Keys wrapper element holding one Key child per item; the constructor starts
        ''' it with two empty slots.
        ''' </summary>
        Private keysField() As IRheaderKey

        ''' <summary>
        ''' A value type with no Specified flag, so PeriodEnd is always written, as its default if
        ''' never set; the date data type writes only the calendar date and drops any time of day.
        ''' </summary>
        Private periodEndField As Date

        ''' <summary>
        ''' Principal, Agent, Manifest, IRmark and Sender are reference-typed members, written as
        ''' child elements only when they are not Nothing.
        ''' </summary>
        Private principalField As IRheaderPrincipal

        Private agentField As IRheaderAgent

        Private defaultCurrencyField As IRheaderDefaultCurrency

        ''' <summary>
        ''' Works like the TestMessage flag: False drops DefaultCurrency from the XML whatever value
        ''' it holds.
        ''' </summary>
        Private defaultCurrencyFieldSpecified As Boolean

        Private manifestField As IRheaderManifest

        Private iRmarkField As IRheaderIRmark

        Private senderField As IRheaderSender

        ''' <summary>
        ''' This also runs when XmlSerializer builds a header from XML, so a document with no Keys
        ''' element leaves the two-slot array of Nothing in place.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' An upper bound of 1 gives two elements, both Nothing until they are assigned or the
            ' array is replaced through Keys.
            Me.keysField = New IRheaderKey(1) {}
        End Sub

        '''<remarks/>
        Public Property TestMessage() As Integer
            Get
                Return Me.testMessageField
            End Get
            Set(ByVal value As Integer)
                Me.testMessageField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TestMessageSpecified() As Boolean
            Get
                Return Me.testMessageFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.testMessageFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Key", IsNullable:=False)> _
        Public Property Keys() As IRheaderKey()
            Get
                ' Returns the array itself, so changing an element through this getter changes the
                ' header directly.
                Return Me.keysField
            End Get
            Set(ByVal value As IRheaderKey())
                ' Assigning Nothing leaves the Keys element out of the written XML.
                Me.keysField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property PeriodEnd() As Date
            Get
                ' The getter returns the stored value unchanged; only serialisation drops the time
                ' part.
                Return Me.periodEndField
            End Get
            Set(ByVal value As Date)
                Me.periodEndField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Principal() As IRheaderPrincipal
            Get
                Return Me.principalField
            End Get
            Set(ByVal value As IRheaderPrincipal)
                Me.principalField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Agent() As IRheaderAgent
            Get
                Return Me.agentField
            End Get
            Set(ByVal value As IRheaderAgent)
                Me.agentField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DefaultCurrency() As IRheaderDefaultCurrency
            Get
                Return Me.defaultCurrencyField
            End Get
            Set(ByVal value As IRheaderDefaultCurrency)
                Me.defaultCurrencyField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DefaultCurrencySpecified() As Boolean
            Get
                Return Me.defaultCurrencyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Must be set True alongside DefaultCurrency for the currency to appear in the
                ' output.
                Me.defaultCurrencyFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Manifest() As IRheaderManifest
            Get
                Return Me.manifestField
            End Get
            Set(ByVal value As IRheaderManifest)
                Me.manifestField = value
            End Set
        End Property

        '''<remarks/>
        Public Property IRmark() As IRheaderIRmark
            Get
                Return Me.iRmarkField
            End Get
            Set(ByVal value As IRheaderIRmark)
                Me.iRmarkField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Sender() As IRheaderSender
            Get
                Return Me.senderField
            End Get
            Set(ByVal value As IRheaderSender)
                Me.senderField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRheaderKey

        ''' <summary>
        ''' Each key is written as a Key element whose Type attribute comes from this field and
        ''' whose text content comes from valueField.
        ''' </summary>
        Private typeField As String

        ''' <summary>
        ''' XmlText makes this the element's inner text, so a key serialises as one element carrying
        ''' a Type attribute and a text value.
        ''' </summary>
        Private valueField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As String
            Get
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class InternationalAddressStructure

        ''' <summary>
        ''' XmlElement on an array writes each item as its own Line element directly inside the
        ''' address, with no wrapper, and Nothing writes no Line elements.
        ''' </summary>
        Private lineField() As String

        ''' <summary>
        ''' PostCode and Country are plain string elements that are left out when Nothing.
        ''' </summary>
        Private postCodeField As String

        Private countryField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Line")> _
        Public Property Line() As String()
            Get
                ' Returns the stored array itself, so edits to its items change the address that
                ' will be serialised.
                Return Me.lineField
            End Get
            Set(ByVal value As String())
                Me.lineField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PostCode() As String
            Get
                Return Me.postCodeField
            End Get
            Set(ByVal value As String)
                Me.postCodeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set(ByVal value As String)
                Me.countryField = value
            End Set
        End Property

    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class TelephoneStructure

        ''' <summary>
        ''' Number and Extension are written as child elements and omitted when Nothing.
        ''' </summary>
        Private numberField As String

        Private extensionField As String

        ''' <summary>
        ''' Type, Mobile and Preferred are written as attributes of the telephone element. Enum
        ''' fields always hold some value, so each has a Specified flag that decides whether it
        ''' appears at all.
        ''' </summary>
        Private typeField As WorkHomeType

        ''' <summary>
        ''' False keeps the Type attribute out of the XML even after Type has been assigned.
        ''' </summary>
        Private typeFieldSpecified As Boolean

        Private mobileField As YesNoType

        ''' <summary>
        ''' Controls the Mobile attribute in the same way.
        ''' </summary>
        Private mobileFieldSpecified As Boolean

        Private preferredField As YesNoType

        ''' <summary>
        ''' Controls the Preferred attribute in the same way.
        ''' </summary>
        Private preferredFieldSpecified As Boolean

        '''<remarks/>
        Public Property Number() As String
            Get
                Return Me.numberField
            End Get
            Set(ByVal value As String)
                Me.numberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Extension() As String
            Get
                Return Me.extensionField
            End Get
            Set(ByVal value As String)
                Me.extensionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As WorkHomeType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As WorkHomeType)
                ' Setting Type alone does not emit it; TypeSpecified must also be True.
                Me.typeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TypeSpecified() As Boolean
            Get
                Return Me.typeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.typeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Mobile() As YesNoType
            Get
                Return Me.mobileField
            End Get
            Set(ByVal value As YesNoType)
                Me.mobileField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MobileSpecified() As Boolean
            Get
                Return Me.mobileFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.mobileFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Preferred() As YesNoType
            Get
                Return Me.preferredField
            End Get
            Set(ByVal value As YesNoType)
                Me.preferredField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PreferredSpecified() As Boolean
            Get
                Return Me.preferredFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.preferredFieldSpecified = value
            End Set
        End Property

    End Class

End Namespace
