Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Content of P45Part3's CumulativeDetails element, written as Period, TotalPayToDate and
    ''' TotalTaxToDate in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class P45Part3CumulativeDetails

        ''' <summary>
        ''' A Nothing Period omits only that child element; the totals below are still written.
        ''' </summary>
        Private periodField As Gateway_Solver.PAYE_MOV_2009_Message.mov_WeekOrMonthNumberStructure

        ''' <summary>
        ''' The totals have no Specified flags, so they are always serialized and read as 0 when
        ''' never set.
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
        ''' Written in invariant culture with its scale kept: 9876.50D is written as 9876.50, not
        ''' 9876.5.
        ''' </summary>
        Public Property TotalPayToDate() As Decimal
            Get
                Return Me.totalPayToDateField
            End Get
            Set(ByVal value As Decimal)
                Me.totalPayToDateField = value
            End Set
        End Property

        ''' <summary>
        ''' Default 0, written like TotalPayToDate.
        ''' </summary>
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
