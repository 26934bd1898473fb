Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace HMRC.RTI.v2_1

#Region "Employer Payment Summary"

    ''' <summary>
    ''' Carries the six yes/no answers of an employer payment summary declaration, and XmlSerializer
    ''' writes each one as a child element in the RTI namespace named on the type. AnonymousType
    ''' means the schema type has no name of its own, so the class appears only as the content of
    ''' its parent element. Every answer is an RTI_YesNoType value with no Specified flag or default
    ''' value, so all six are always written, and an answer never assigned goes out as the enum's
    ''' default member. The getters and setters store and return values unchanged, with no checks.
    ''' </summary>
    <Global.System.SerializableAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Diagnostics.DebuggerStepThrough(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/PAYE/RTI/2")> _
    Public Class RTIEmployerPaymentSummaryQuestionsAndDeclarations

        Private freeOfTaxPaymentsMadeToEmployeeField As RTI_YesNoType

        Private expensesVouchersOrBenefitsFromOthersField As RTI_YesNoType

        Private personEmployedOutsideUKWorkedFor30DaysOrMoreField As RTI_YesNoType

        Private payToSomeoneElseField As RTI_YesNoType

        Private p11DFormsDueField As RTI_YesNoType

        Private serviceCompanyField As RTI_YesNoType

        '''<remarks/>
        Public Property FreeOfTaxPaymentsMadeToEmployee() As RTI_YesNoType
            Get
                Return Me.freeOfTaxPaymentsMadeToEmployeeField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.freeOfTaxPaymentsMadeToEmployeeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ExpensesVouchersOrBenefitsFromOthers() As RTI_YesNoType
            Get
                Return Me.expensesVouchersOrBenefitsFromOthersField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.expensesVouchersOrBenefitsFromOthersField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PersonEmployedOutsideUKWorkedFor30DaysOrMore() As RTI_YesNoType
            Get
                Return Me.personEmployedOutsideUKWorkedFor30DaysOrMoreField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.personEmployedOutsideUKWorkedFor30DaysOrMoreField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PayToSomeoneElse() As RTI_YesNoType
            Get
                Return Me.payToSomeoneElseField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.payToSomeoneElseField = value
            End Set
        End Property

        '''<remarks/>
        Public Property P11DFormsDue() As RTI_YesNoType
            Get
                Return Me.p11DFormsDueField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.p11DFormsDueField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ServiceCompany() As RTI_YesNoType
            Get
                Return Me.serviceCompanyField
            End Get
            Set(ByVal value As RTI_YesNoType)
                Me.serviceCompanyField = value
            End Set
        End Property

    End Class

#End Region

End Namespace
