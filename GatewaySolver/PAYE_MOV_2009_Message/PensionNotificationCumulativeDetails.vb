Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Content of PensionNotification's CumulativeDetails element, with children written as Period,
    ''' TotalPayToDate, TotalTaxToDate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class PensionNotificationCumulativeDetails

        ''' <summary>
        ''' Left Nothing, only the Period child is omitted.
        ''' </summary>
        Private periodField As Gateway_Solver.PAYE_MOV_2009_Message.mov_WeekOrMonthNumberStructure

        ''' <summary>
        ''' Neither total has a Specified flag, so both are always written and default to 0.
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
        ''' Invariant-culture output with scale kept: 4200.00D is written as 4200.00, and 4200D as
        ''' 4200.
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
        ''' Serialized after TotalPayToDate, and as 0 when never set.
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
