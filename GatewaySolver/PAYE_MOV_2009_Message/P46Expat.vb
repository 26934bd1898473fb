Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Expatriate starter statement written as a root P46Expat element in the MOV namespace. It
    ''' extends the P46 field set with an EEA-or-Commonwealth citizen flag and an EPM6 scheme flag,
    ''' both optional through Specified companions, and writes Statement as an attribute on the
    ''' root. Children follow declaration order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1", IsNullable:=False)> _
    Public Class P46Expat

        ''' <summary>
        ''' Reference-typed members left Nothing are omitted from the output.
        ''' </summary>
        Private nameField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure

        Private addressField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure

        ''' <summary>
        ''' Optional value, serialized only when its companion flag below is True.
        ''' </summary>
        Private eEAOrCommonwealthCitizenField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        ''' <summary>
        ''' Never changed by the value setter, so it must be assigned separately.
        ''' </summary>
        Private eEAOrCommonwealthCitizenFieldSpecified As Boolean

        Private worksNumberField As String

        Private nINOField As String

        ''' <summary>
        ''' Both date fields lack Specified flags and are always written, as 0001-01-01 if unset.
        ''' </summary>
        Private birthDateField As Date

        Private genderField As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType

        Private jobTitleField As String

        Private startDateField As Date

        ''' <summary>
        ''' Optional like the citizen flag, gated by ePM6SchemeFieldSpecified.
        ''' </summary>
        Private ePM6SchemeField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        Private ePM6SchemeFieldSpecified As Boolean

        Private taxCodeInUseField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

        Private studentLoanIndicatorField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        Private studentLoanIndicatorFieldSpecified As Boolean

        ''' <summary>
        ''' Backing field for the root attribute. No Specified flag is paired with it.
        ''' </summary>
        Private statementField As Gateway_Solver.PAYE_MOV_2009_Message.P46ExpatStatement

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

        ''' <summary>
        ''' Sits between Address and WorksNumber in declaration order, so when
        ''' EEAOrCommonwealthCitizenSpecified is True its element appears at that position in the
        ''' XML.
        ''' </summary>
        Public Property EEAOrCommonwealthCitizen() As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType
            Get
                Return Me.eEAOrCommonwealthCitizenField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType)
                Me.eEAOrCommonwealthCitizenField = value
            End Set
        End Property

        ''' <summary>
        ''' The serializer reads this flag on write and sets it True when it reads the element.
        ''' XmlIgnore keeps it out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EEAOrCommonwealthCitizenSpecified() As Boolean
            Get
                Return Me.eEAOrCommonwealthCitizenFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.eEAOrCommonwealthCitizenFieldSpecified = value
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
        ''' Date-only output: 1988-01-15 23:59 is written as 1988-01-15.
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
        ''' Always written as xs:date.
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
        ''' Written between StartDate and TaxCodeInUse, and only when EPM6SchemeSpecified is True.
        ''' </summary>
        Public Property EPM6Scheme() As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType
            Get
                Return Me.ePM6SchemeField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType)
                Me.ePM6SchemeField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set True alongside EPM6Scheme for the element to appear. It comes back True
        ''' after reading XML that contains the element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EPM6SchemeSpecified() As Boolean
            Get
                Return Me.ePM6SchemeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.ePM6SchemeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Shared tax-code structure type, omitted when Nothing.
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
        ''' Emitted only when StudentLoanIndicatorSpecified is True.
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
        ''' Gate for StudentLoanIndicator, set by the serializer on read and by the caller before
        ''' write.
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
        ''' Written as an attribute on the P46Expat element. Its type is the expatriate-specific
        ''' statement type, not P46Statement, so a P46's value cannot be assigned here directly.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Statement() As Gateway_Solver.PAYE_MOV_2009_Message.P46ExpatStatement
            Get
                Return Me.statementField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.P46ExpatStatement)
                Me.statementField = value
            End Set
        End Property
    End Class
End Namespace
