Namespace PAYE_MOV_2009_Message

    ''' <summary>
    ''' Yes is the only member and is written verbatim as the element text. A property of this type
    ''' can only say yes, so any other answer has to be expressed by leaving the element out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum mov_YesType
        yes
    End Enum

    ''' <summary>
    ''' Member names are written verbatim in lower case. An unassigned field of this type holds its
    ''' zero value, male.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum mov_GenderType
        male
        female
    End Enum

    ''' <summary>
    ''' Unlike the header types, this is a named, non-anonymous schema type, so several containing
    ''' classes can share it. Fore is written as repeated Fore elements placed directly under the
    ''' name element, with no wrapper element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class mov_PAYENameStructure

        Private foreField() As String
        Private surField As String

        Public Sub New()
            MyBase.New()
            ' Fore starts with two Nothing slots. Nothing strings are skipped on output, so Fore
            ' set to {"A", Nothing} yields a single Fore element.
            Me.foreField = New String(1) {}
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

    ''' <summary>
    ''' Address with a free-text Country element. PostCode and Country are each omitted when they
    ''' are Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class mov_PAYEInternationalAddressStructure

        Private lineField() As String
        Private postCodeField As String
        Private countryField As String

        Public Sub New()
            MyBase.New()
            ' Line starts with four Nothing slots, and only the filled ones are written, each as
            ' its own Line element. Filling indices 0 and 1 gives two Line elements. Assigning a
            ' longer array writes every non-Nothing entry, since nothing here limits the count.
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

    ''' <summary>
    ''' Value is the element's text, and Week1Month1Indicator is an optional attribute on the same
    ''' element. The element's name comes from whichever property holds this object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class mov_TaxCodeStructure

        Private week1Month1IndicatorField As mov_TaxCodeStructureWeek1Month1Indicator
        Private week1Month1IndicatorFieldSpecified As Boolean
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Week1Month1Indicator() As mov_TaxCodeStructureWeek1Month1Indicator
            Get
                Return Me.week1Month1IndicatorField
            End Get
            Set(ByVal value As mov_TaxCodeStructureWeek1Month1Indicator)
                Me.week1Month1IndicatorField = value
            End Set
        End Property

        ''' <summary>
        ''' The indicator attribute is emitted only while this flag is True, and the flag defaults
        ''' to False. For example, Value "abc" with the flag set gives an element E written as &lt;E
        ''' Week1Month1Indicator="X"&gt;abc&lt;/E&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Week1Month1IndicatorSpecified() As Boolean
            Get
                Return Me.week1Month1IndicatorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.week1Month1IndicatorFieldSpecified = value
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
    Public Enum mov_TaxCodeStructureWeek1Month1Indicator
        ''' <summary>
        ''' X is the only member and therefore the only value the attribute can carry.
        ''' </summary>
        X
    End Enum

    ''' <summary>
    ''' Type has no Specified flag, so the attribute is always written and defaults to week when
    ''' unset. Value is free text with no numeric check here, so Type month with Value "3" gives
    ''' Type="month" with the text 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class mov_WeekOrMonthNumberStructure

        Private typeField As mov_WeekOrMonthNumberStructureType
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As mov_WeekOrMonthNumberStructureType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As mov_WeekOrMonthNumberStructureType)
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
    Public Enum mov_WeekOrMonthNumberStructureType
        ''' <summary>
        ''' Member names become the Type attribute text, week or month.
        ''' </summary>
        week
        month
    End Enum

    ''' <summary>
    ''' Office number and reference are written as two child elements, each omitted when it is
    ''' Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class mov_PAYEofficeStructure

        Private numberField As String
        Private referenceField As String

        Public Property Number() As String
            Get
                Return Me.numberField
            End Get
            Set(ByVal value As String)
                Me.numberField = value
            End Set
        End Property

        Public Property Reference() As String
            Get
                Return Me.referenceField
            End Get
            Set(ByVal value As String)
                Me.referenceField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The class declares no members, so an instance serialises as an element with neither
    ''' attributes nor content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class mov_IRnonNegativeMonetaryStructure
    End Class

    ''' <summary>
    ''' A, B and C are written verbatim as the element text. An unassigned field of this type
    ''' defaults to A, the zero value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum P46Statement
        A
        B
        C
    End Enum

    ''' <summary>
    ''' Same three names as P46Statement but a separate enum type, which serialises independently
    ''' with the text A, B or C and also defaults to A.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Enum P46ExpatStatement
        A
        B
        C
    End Enum

End Namespace
