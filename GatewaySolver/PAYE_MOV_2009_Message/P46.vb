Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' New-employee statement written as a root P46 element in the MOV namespace. It carries the
    ''' personal fields shared with the P45 classes plus job title, start date and tax code in use,
    ''' with child elements in declaration order and Statement written as an attribute on the root.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1", IsNullable:=False)> _
    Public Class P46

        ''' <summary>
        ''' Reference-typed members left Nothing produce no element, so a P46 with only NINO set
        ''' serializes to a root element with that one child plus the Statement attribute.
        ''' </summary>
        Private nameField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure

        Private addressField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure

        Private worksNumberField As String

        Private nINOField As String

        ''' <summary>
        ''' Both date fields in P46 lack Specified flags, so each is always written, as 0001-01-01
        ''' if unset.
        ''' </summary>
        Private birthDateField As Date

        Private genderField As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType

        Private jobTitleField As String

        Private startDateField As Date

        ''' <summary>
        ''' Shared tax-code structure type, so it can be assigned directly from a P45Part3's
        ''' TaxCodeInUse.
        ''' </summary>
        Private taxCodeInUseField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

        Private studentLoanIndicatorField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        ''' <summary>
        ''' Companion flag for studentLoanIndicatorField, assigned separately from the value.
        ''' </summary>
        Private studentLoanIndicatorFieldSpecified As Boolean

        ''' <summary>
        ''' Backing field for the root attribute. No Specified flag is paired with it.
        ''' </summary>
        Private statementField As Gateway_Solver.PAYE_MOV_2009_Message.P46Statement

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
        ''' Date-only output: a stored 1975-11-02 08:00 is written as 1975-11-02.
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
        ''' Written as xs:date and always present.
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

        Public Property TaxCodeInUse() As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure
            Get
                Return Me.taxCodeInUseField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure)
                Me.taxCodeInUseField = value
            End Set
        End Property

        ''' <summary>
        ''' Appears in the XML only when StudentLoanIndicatorSpecified is True.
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
        ''' The serializer consults this flag on write and sets it True when it reads the element
        ''' back. It is not itself serialized.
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
        ''' Written as an attribute on the P46 element, not as a child. Because there is no
        ''' StatementSpecified flag, this class gives the serializer no way to leave it out.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Statement() As Gateway_Solver.PAYE_MOV_2009_Message.P46Statement
            Get
                Return Me.statementField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.P46Statement)
                Me.statementField = value
            End Set
        End Property
    End Class
End Namespace
