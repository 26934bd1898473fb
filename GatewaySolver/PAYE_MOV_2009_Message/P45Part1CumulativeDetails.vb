Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Content type of P45Part1's CumulativeDetails element. Because it is anonymous, it appears
    ''' only nested under that element, with child names taken from the properties in order: Period,
    ''' TotalPayToDate, TotalTaxToDate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class P45Part1CumulativeDetails

        ''' <summary>
        ''' Left Nothing, no Period element is written, but the two totals are still written.
        ''' </summary>
        Private periodField As Gateway_Solver.PAYE_MOV_2009_Message.mov_WeekOrMonthNumberStructure

        ''' <summary>
        ''' Both totals are plain Decimals with no Specified flag, so they are always serialized,
        ''' and an unset total goes out as 0.
        ''' </summary>
        Private totalPayToDateField As Decimal

        Private totalTaxToDateField As Decimal

        Public Property Period() As Gateway_Solver.PAYE_MOV_2009_Message.mov_WeekOrMonthNumberStructure
            Get
                Return Me.periodField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_WeekOrMonthNumberStructure)
                Me.periodField = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal output keeps the value's scale and uses invariant formatting: 1500.5D is written
        ''' as 1500.5, while 1500.50D is written as 1500.50, always with a point as the separator.
        ''' </summary>
        Public Property TotalPayToDate() As Decimal
            Get
                Return Me.totalPayToDateField
            End Get
            Set(ByVal value As Decimal)
                Me.totalPayToDateField = value
            End Set
        End Property

        Public Property TotalTaxToDate() As Decimal
            Get
                Return Me.totalTaxToDateField
            End Get
            Set(ByVal value As Decimal)
                Me.totalTaxToDateField = value
            End Set
        End Property
    End Class
End Namespace
