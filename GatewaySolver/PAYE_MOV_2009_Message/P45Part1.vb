Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Class that XmlSerializer writes as a root P45Part1 element in the MOV namespace. Because
    ''' IsNullable is False, a Nothing root is never written as an xsi:nil element. AnonymousType
    ''' True means the class is not treated as a named schema type. Each public property without an
    ''' attribute becomes a child element named after the property, in declaration order, so
    ''' reordering properties reorders the XML. DebuggerStepThrough makes the debugger step over
    ''' every property body below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1", IsNullable:=False)> _
    Public Class P45Part1

        ''' <summary>
        ''' Reference-typed fields like this stay Nothing until assigned. The serializer writes no
        ''' element for a Nothing value, so leaving one unset produces XML without that element and
        ''' no error is raised here.
        ''' </summary>
        Private nameField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure

        Private addressField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure

        ''' <summary>
        ''' A Nothing string is omitted from the output, while an empty string is written as an
        ''' empty element, so the two are not interchangeable.
        ''' </summary>
        Private worksNumberField As String

        Private nINOField As String

        ''' <summary>
        ''' Date has no Nothing state. An unassigned date holds the default 0001-01-01, and since
        ''' this one has no Specified flag it is still written.
        ''' </summary>
        Private birthDateField As Date

        Private genderField As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType

        Private leavingDateField As Date

        Private taxCodeAtLeavingField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

        Private cumulativeDetailsField As Gateway_Solver.PAYE_MOV_2009_Message.P45Part1CumulativeDetails

        Private thisEmploymentField As Gateway_Solver.PAYE_MOV_2009_Message.P45Part1ThisEmployment

        Private studentLoanIndicatorField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        ''' <summary>
        ''' Companion flag for studentLoanIndicatorField. The value setter never touches it, so the
        ''' value and the flag must be assigned together.
        ''' </summary>
        Private studentLoanIndicatorFieldSpecified As Boolean

        Private deceasedIndicatorField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        ''' <summary>
        ''' Companion flag for deceasedIndicatorField, used by the serializer in the same way as the
        ''' student loan flag.
        ''' </summary>
        Private deceasedIndicatorFieldSpecified As Boolean

        Public Property Name() As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure)
                Me.nameField = value
            End Set
        End Property

        Public Property Address() As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure)
                Me.addressField = value
            End Set
        End Property

        Public Property WorksNumber() As String
            Get
                Return Me.worksNumberField
            End Get
            Set(ByVal value As String)
                Me.worksNumberField = value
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

        ''' <summary>
        ''' DataType date writes only the calendar day: a value of 1980-03-07 14:20 goes out as
        ''' 1980-03-07, so the time of day is lost on a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property BirthDate() As Date
            Get
                Return Me.birthDateField
            End Get
            Set(ByVal value As Date)
                Me.birthDateField = value
            End Set
        End Property

        Public Property Gender() As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType
            Get
                Return Me.genderField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType)
                Me.genderField = value
            End Set
        End Property

        ''' <summary>
        ''' Also date-only. With no LeavingDateSpecified flag it is always emitted, so an unset
        ''' leaving date is written as 0001-01-01.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property LeavingDate() As Date
            Get
                Return Me.leavingDateField
            End Get
            Set(ByVal value As Date)
                Me.leavingDateField = value
            End Set
        End Property

        ''' <summary>
        ''' The tax-code structure type is shared with the other forms in this namespace. Assigning
        ''' the same instance to two forms means a later change to it shows up in both.
        ''' </summary>
        Public Property TaxCodeAtLeaving() As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure
            Get
                Return Me.taxCodeAtLeavingField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure)
                Me.taxCodeAtLeavingField = value
            End Set
        End Property

        ''' <summary>
        ''' Typed to the leaver-specific class rather than the P45Part3 or pension cumulative
        ''' classes, even though all three have the same members, so values can only move between
        ''' them property by property.
        ''' </summary>
        Public Property CumulativeDetails() As Gateway_Solver.PAYE_MOV_2009_Message.P45Part1CumulativeDetails
            Get
                Return Me.cumulativeDetailsField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.P45Part1CumulativeDetails)
                Me.cumulativeDetailsField = value
            End Set
        End Property

        ''' <summary>
        ''' Holds figures for this employment only, separate from the year-to-date figures in
        ''' CumulativeDetails. It is omitted from the XML when left Nothing.
        ''' </summary>
        Public Property ThisEmployment() As Gateway_Solver.PAYE_MOV_2009_Message.P45Part1ThisEmployment
            Get
                Return Me.thisEmploymentField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.P45Part1ThisEmployment)
                Me.thisEmploymentField = value
            End Set
        End Property

        ''' <summary>
        ''' Reaches the XML only when StudentLoanIndicatorSpecified is True. Assigning this property
        ''' alone leaves the flag False, and the element is silently dropped.
        ''' </summary>
        Public Property StudentLoanIndicator() As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType
            Get
                Return Me.studentLoanIndicatorField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType)
                Me.studentLoanIndicatorField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer reads this flag to decide whether to write StudentLoanIndicator, and sets
        ''' it True when it finds that element while deserializing. XmlIgnore stops the flag from
        ''' becoming an element itself.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StudentLoanIndicatorSpecified() As Boolean
            Get
                Return Me.studentLoanIndicatorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.studentLoanIndicatorFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written as an attribute on the P45Part1 element instead of as a child element, and only
        ''' when DeceasedIndicatorSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property DeceasedIndicator() As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType
            Get
                Return Me.deceasedIndicatorField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType)
                Me.deceasedIndicatorField = value
            End Set
        End Property

        ''' <summary>
        ''' Controls whether the DeceasedIndicator attribute is written, and is set True after
        ''' reading XML that carries the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DeceasedIndicatorSpecified() As Boolean
            Get
                Return Me.deceasedIndicatorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.deceasedIndicatorFieldSpecified = value
            End Set
        End Property
    End Class
End Namespace
