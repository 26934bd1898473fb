Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Starter record written as a root P45Part3 element in the MOV namespace, with child elements
    ''' in property declaration order. It repeats P45Part1's personal fields and adds job title,
    ''' start date, previous employer, tax code in use and optional flags. It is a separate type
    ''' from P45Part1, so data from a leaver record must be copied across property by property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1", IsNullable:=False)> _
    Public Class P45Part3

        Private nameField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure

        Private addressField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure

        Private worksNumberField As String

        Private nINOField As String

        ''' <summary>
        ''' The date fields in this class have no Specified flags, so each is always written and
        ''' defaults to 0001-01-01 when unset.
        ''' </summary>
        Private birthDateField As Date

        Private genderField As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType

        Private jobTitleField As String

        Private startDateField As Date

        ''' <summary>
        ''' Declared without the namespace prefix, and it resolves to the class of the same name in
        ''' this namespace. Left Nothing, no PreviousEmployer element is written.
        ''' </summary>
        Private previousEmployerField As P45Part3PreviousEmployer

        Private taxCodeInUseField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

        ''' <summary>
        ''' A different type from P45Part1CumulativeDetails despite having the same members, so the
        ''' two cannot be assigned to each other.
        ''' </summary>
        Private cumulativeDetailsField As P45Part3CumulativeDetails

        Private noPayUntilAprilField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        ''' <summary>
        ''' Each optional value-typed field below is paired with a Boolean flag that the serializer
        ''' consults. The setters never change these flags.
        ''' </summary>
        Private noPayUntilAprilFieldSpecified As Boolean

        Private p11FigureField As Decimal

        ''' <summary>
        ''' Because P11Figure has its own flag, a figure of 0 that is meant to be sent can be told
        ''' apart from an absent figure, unlike the always-written cumulative totals.
        ''' </summary>
        Private p11FigureFieldSpecified As Boolean

        Private studentLoanIndicatorField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        Private studentLoanIndicatorFieldSpecified As Boolean

        Private leavingDateField As Date

        Private taxCodeAtLeavingField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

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
        ''' Written as xs:date, dropping any time of day.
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

        Public Property JobTitle() As String
            Get
                Return Me.jobTitleField
            End Get
            Set(ByVal value As String)
                Me.jobTitleField = value
            End Set
        End Property

        ''' <summary>
        ''' Date-only, and always emitted. A start of 2009-05-11 is written exactly as 2009-05-11.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set(ByVal value As Date)
                Me.startDateField = value
            End Set
        End Property

        ''' <summary>
        ''' Wrapper around the previous employer's office details, nested as
        ''' PreviousEmployer/HMRCOfficeDetails.
        ''' </summary>
        Public Property PreviousEmployer() As P45Part3PreviousEmployer
            Get
                Return Me.previousEmployerField
            End Get
            Set(ByVal value As P45Part3PreviousEmployer)
                Me.previousEmployerField = value
            End Set
        End Property

        ''' <summary>
        ''' Written after PreviousEmployer and before CumulativeDetails, following the declaration
        ''' order.
        ''' </summary>
        Public Property TaxCodeInUse() As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure
            Get
                Return Me.taxCodeInUseField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure)
                Me.taxCodeInUseField = value
            End Set
        End Property

        ''' <summary>
        ''' Left Nothing, the whole CumulativeDetails block is omitted, including its always-written
        ''' totals.
        ''' </summary>
        Public Property CumulativeDetails() As P45Part3CumulativeDetails
            Get
                Return Me.cumulativeDetailsField
            End Get
            Set(ByVal value As P45Part3CumulativeDetails)
                Me.cumulativeDetailsField = value
            End Set
        End Property

        ''' <summary>
        ''' Written only when NoPayUntilAprilSpecified is True.
        ''' </summary>
        Public Property NoPayUntilApril() As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType
            Get
                Return Me.noPayUntilAprilField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType)
                Me.noPayUntilAprilField = value
            End Set
        End Property

        ''' <summary>
        ''' Gate for NoPayUntilApril. Deserializing XML that contains the element sets it True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NoPayUntilAprilSpecified() As Boolean
            Get
                Return Me.noPayUntilAprilFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.noPayUntilAprilFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written only when P11FigureSpecified is True. For example, P11Figure = 250.00D with the
        ''' flag left False produces no P11Figure element at all.
        ''' </summary>
        Public Property P11Figure() As Decimal
            Get
                Return Me.p11FigureField
            End Get
            Set(ByVal value As Decimal)
                Me.p11FigureField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set True alongside P11Figure for the figure to be serialized. It comes back True
        ''' after reading XML that contains the element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property P11FigureSpecified() As Boolean
            Get
                Return Me.p11FigureFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.p11FigureFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same optional pattern as the other indicators: the element appears only when
        ''' StudentLoanIndicatorSpecified is True.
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
        ''' Set by the serializer on read and by the caller before write. XmlIgnore keeps the flag
        ''' itself out of the XML.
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
        ''' No LeavingDateSpecified exists in this class, so this element is always written, as
        ''' 0001-01-01 if it was never assigned.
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
        ''' Last property, so its element comes last in the P45Part3 output. It is omitted when
        ''' Nothing.
        ''' </summary>
        Public Property TaxCodeAtLeaving() As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure
            Get
                Return Me.taxCodeAtLeavingField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure)
                Me.taxCodeAtLeavingField = value
            End Set
        End Property
    End Class
End Namespace
