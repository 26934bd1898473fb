Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Pay and tax for this employment alone, written nested under P45Part1's ThisEmployment
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class P45Part1ThisEmployment

        ''' <summary>
        ''' Neither Decimal has a Specified flag, so both elements are always present and default to
        ''' 0 when unset.
        ''' </summary>
        Private totalPayField As Decimal

        Private totalTaxField As Decimal

        Public Property TotalPay() As Decimal
            Get
                Return Me.totalPayField
            End Get
            Set(ByVal value As Decimal)
                Me.totalPayField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialized in invariant culture, so 312.40D becomes 312.40 whatever the machine's
        ''' regional settings are.
        ''' </summary>
        Public Property TotalTax() As Decimal
            Get
                Return Me.totalTaxField
            End Get
            Set(ByVal value As Decimal)
                Me.totalTaxField = value
            End Set
        End Property
    End Class
End Namespace
