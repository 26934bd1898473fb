Imports System.Xml.Serialization

Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Pension notification written as a root PensionNotification element in the MOV namespace.
    ''' Alongside the shared personal fields, it carries a start date, an optional leaving date,
    ''' both tax codes, the annual pension amount, cumulative figures, an optional recently-bereaved
    ''' flag and previous employer details. Children are written in property declaration order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1", IsNullable:=False)> _
    Public Class PensionNotification

        ''' <summary>
        ''' Reference-typed fields here are omitted from the XML while they are Nothing.
        ''' </summary>
        Private nameField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYENameStructure

        Private addressField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEInternationalAddressStructure

        Private worksNumberField As String

        Private nINOField As String

        Private birthDateField As Date

        Private genderField As Gateway_Solver.PAYE_MOV_2009_Message.mov_GenderType

        ''' <summary>
        ''' Unlike leavingDateField, the start date has no Specified flag and is always written.
        ''' </summary>
        Private startDateField As Date

        Private leavingDateField As Date

        ''' <summary>
        ''' Gate for LeavingDate. This is the only date in the class that can be left out of the
        ''' output.
        ''' </summary>
        Private leavingDateFieldSpecified As Boolean

        ''' <summary>
        ''' Both tax-code fields use the shared structure type, and each is written only when
        ''' assigned.
        ''' </summary>
        Private taxCodeAtLeavingField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

        Private taxCodeInUseField As Gateway_Solver.PAYE_MOV_2009_Message.mov_TaxCodeStructure

        ''' <summary>
        ''' Its content comes from the monetary base type it inherits. The class adds no members of
        ''' its own.
        ''' </summary>
        Private annualPensionField As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationAnnualPension

        Private cumulativeDetailsField As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationCumulativeDetails

        Private recentlyBereavedIndicatorField As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType

        ''' <summary>
        ''' Companion flag for recentlyBereavedIndicatorField. Nothing sets it automatically on
        ''' assignment.
        ''' </summary>
        Private recentlyBereavedIndicatorFieldSpecified As Boolean

        ''' <summary>
        ''' Declared last, so PreviousEmployer is the final child element in the output.
        ''' </summary>
        Private previousEmployerField As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationPreviousEmployer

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
        ''' Written as xs:date, so any time of day is lost.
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
        ''' Always written, as 0001-01-01 if never assigned.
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
        ''' Written only when LeavingDateSpecified is True. For example, LeavingDate = 2009-08-31
        ''' with the flag left False produces no LeavingDate element, while setting the flag as well
        ''' writes 2009-08-31.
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
        ''' Set True by the serializer when a LeavingDate element is read. Callers must set it
        ''' themselves before writing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LeavingDateSpecified() As Boolean
            Get
                Return Me.leavingDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.leavingDateFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Placed before TaxCodeInUse, matching declaration order and therefore output order.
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
        ''' Can hold the same structure instance as TaxCodeAtLeaving. In that case, a change through
        ''' one property shows through the other.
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
        ''' Takes the AnnualPension wrapper class, not a plain Decimal, so the amount is set through
        ''' the members the wrapper inherits.
        ''' </summary>
        Public Property AnnualPension() As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationAnnualPension
            Get
                Return Me.annualPensionField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationAnnualPension)
                Me.annualPensionField = value
            End Set
        End Property

        ''' <summary>
        ''' Separate type from the P45 cumulative classes despite identical members. Values are
        ''' copied across field by field.
        ''' </summary>
        Public Property CumulativeDetails() As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationCumulativeDetails
            Get
                Return Me.cumulativeDetailsField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationCumulativeDetails)
                Me.cumulativeDetailsField = value
            End Set
        End Property

        ''' <summary>
        ''' Optional indicator, emitted only when RecentlyBereavedIndicatorSpecified is True.
        ''' </summary>
        Public Property RecentlyBereavedIndicator() As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType
            Get
                Return Me.recentlyBereavedIndicatorField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_YesType)
                Me.recentlyBereavedIndicatorField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set True together with RecentlyBereavedIndicator for the element to be written.
        ''' It is set True on read when the element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property RecentlyBereavedIndicatorSpecified() As Boolean
            Get
                Return Me.recentlyBereavedIndicatorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.recentlyBereavedIndicatorFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Left Nothing, no PreviousEmployer element is written.
        ''' </summary>
        Public Property PreviousEmployer() As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationPreviousEmployer
            Get
                Return Me.previousEmployerField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.PensionNotificationPreviousEmployer)
                Me.previousEmployerField = value
            End Set
        End Property
    End Class
End Namespace
