Option Strict Off
Option Explicit On

Partial Public Class P35P14Dataset
    Inherits Global.System.Data.DataSet
    
    Partial Public Class P35DataTable
        Inherits Global.System.Data.TypedTableBase(Of P35Row)
        
        Private columnSUBMISSION_STATUS As Global.System.Data.DataColumn
        
        Private columnCompanyID As Global.System.Data.DataColumn
        
        Private columnHMRCOfficeNumber As Global.System.Data.DataColumn
        
        Private columnEmployerPAYEreference As Global.System.Data.DataColumn
        
        Private columnTaxYear As Global.System.Data.DataColumn
        
        Private columnEmployerName As Global.System.Data.DataColumn
        
        Private columnCompletedEOYSummary As Global.System.Data.DataColumn
        
        Private columnFreeOfTaxPayments As Global.System.Data.DataColumn
        
        Private columnEmployeesOutOfUK As Global.System.Data.DataColumn
        
        Private columnEmployeesOutOfUKInc As Global.System.Data.DataColumn
        
        Private columnPayTo3rdParty As Global.System.Data.DataColumn
        
        Private columnPayTo3rdPartyInc As Global.System.Data.DataColumn
        
        Private columnServiceComp As Global.System.Data.DataColumn
        
        Private columnServiceCompInc As Global.System.Data.DataColumn
        
        Private columnP14Decs As Global.System.Data.DataColumn
        
        Private columnP38ADec As Global.System.Data.DataColumn
        
        Private columnP11dDec As Global.System.Data.DataColumn
        
        Private columnTotalNI As Global.System.Data.DataColumn
        
        Private columnSSP_SMP_SPP As Global.System.Data.DataColumn
        
        Private columnSSP As Global.System.Data.DataColumn
        
        Private columnSMP As Global.System.Data.DataColumn
        
        Private columnSMPNICComp As Global.System.Data.DataColumn
        
        Private columnSPP As Global.System.Data.DataColumn
        
        Private columnSPPNICComp As Global.System.Data.DataColumn
        
        Private columnSAP As Global.System.Data.DataColumn
        
        Private columnSAPNICComp As Global.System.Data.DataColumn
        
        Private columnTotalP14Tax As Global.System.Data.DataColumn
        
        Private columnHMRCTaxRefund As Global.System.Data.DataColumn
        
        Private columnTotalTax As Global.System.Data.DataColumn
        
        Private columnTotalTaxNIC As Global.System.Data.DataColumn
        
        Private columnStudentLoanDed As Global.System.Data.DataColumn
        
        Private columnTotalSL_Tax_NIC As Global.System.Data.DataColumn
        
        Private columnNetStatPayments As Global.System.Data.DataColumn
        
        Private columnCombinedMinusStatRecovered As Global.System.Data.DataColumn
        
        Private columnDeductions As Global.System.Data.DataColumn
        
        Private columnTotalPayable As Global.System.Data.DataColumn
        
        Private columnTotalPaid As Global.System.Data.DataColumn
        
        Private columnIncentivePayment As Global.System.Data.DataColumn
        
        Private columnTotalRemainingToPay As Global.System.Data.DataColumn
        
        Private columnCISDeductions As Global.System.Data.DataColumn
        
        Private columnTotalAfterCISDeductions As Global.System.Data.DataColumn
        
        Private columnExpensesOrBenefits As Global.System.Data.DataColumn
        
        Private columnECON As Global.System.Data.DataColumn
        
        Private columnCORRELATION_ID As Global.System.Data.DataColumn
        
        Private columnTotalASPP As Global.System.Data.DataColumn
        
        Private columnASPP As Global.System.Data.DataColumn
        
        Private columnASPPComp As Global.System.Data.DataColumn
        
        Private columnCessationDate As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "P35"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SUBMISSION_STATUSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSUBMISSION_STATUS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CompanyIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property HMRCOfficeNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHMRCOfficeNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EmployerPAYEreferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployerPAYEreference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EmployerNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployerName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CompletedEOYSummaryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCompletedEOYSummary
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property FreeOfTaxPaymentsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFreeOfTaxPayments
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EmployeesOutOfUKColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployeesOutOfUK
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EmployeesOutOfUKIncColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployeesOutOfUKInc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PayTo3rdPartyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayTo3rdParty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PayTo3rdPartyIncColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayTo3rdPartyInc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ServiceCompColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnServiceComp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ServiceCompIncColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnServiceCompInc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property P14DecsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnP14Decs
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property P38ADecColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnP38ADec
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property P11dDecColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnP11dDec
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalNIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalNI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SSP_SMP_SPPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSSP_SMP_SPP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SSPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSSP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SMPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSMP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SMPNICCompColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSMPNICComp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SPPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSPP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SPPNICCompColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSPPNICComp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SAPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSAP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SAPNICCompColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSAPNICComp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalP14TaxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalP14Tax
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property HMRCTaxRefundColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHMRCTaxRefund
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalTaxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalTax
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalTaxNICColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalTaxNIC
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property StudentLoanDedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStudentLoanDed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalSL_Tax_NICColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalSL_Tax_NIC
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property NetStatPaymentsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNetStatPayments
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CombinedMinusStatRecoveredColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCombinedMinusStatRecovered
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property DeductionsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductions
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalPayableColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalPayable
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalPaidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalPaid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property IncentivePaymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncentivePayment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalRemainingToPayColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalRemainingToPay
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CISDeductionsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCISDeductions
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalAfterCISDeductionsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalAfterCISDeductions
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ExpensesOrBenefitsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExpensesOrBenefits
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ECONColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnECON
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CORRELATION_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCORRELATION_ID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ASPPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnASPP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ASPPCompColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnASPPComp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CessationDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCessationDate
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P35RowChanging As P35RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P35RowChanged As P35RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P35RowDeleting As P35RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P35RowDeleted As P35RowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddP35Row(ByVal row As P35Row)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnSUBMISSION_STATUS = MyBase.Columns("SUBMISSION_STATUS")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnHMRCOfficeNumber = MyBase.Columns("HMRCOfficeNumber")
            Me.columnEmployerPAYEreference = MyBase.Columns("EmployerPAYEreference")
            Me.columnTaxYear = MyBase.Columns("TaxYear")
            Me.columnEmployerName = MyBase.Columns("EmployerName")
            Me.columnCompletedEOYSummary = MyBase.Columns("CompletedEOYSummary")
            Me.columnFreeOfTaxPayments = MyBase.Columns("FreeOfTaxPayments")
            Me.columnEmployeesOutOfUK = MyBase.Columns("EmployeesOutOfUK")
            Me.columnEmployeesOutOfUKInc = MyBase.Columns("EmployeesOutOfUKInc")
            Me.columnPayTo3rdParty = MyBase.Columns("PayTo3rdParty")
            Me.columnPayTo3rdPartyInc = MyBase.Columns("PayTo3rdPartyInc")
            Me.columnServiceComp = MyBase.Columns("ServiceComp")
            Me.columnServiceCompInc = MyBase.Columns("ServiceCompInc")
            Me.columnP14Decs = MyBase.Columns("P14Decs")
            Me.columnP38ADec = MyBase.Columns("P38ADec")
            Me.columnP11dDec = MyBase.Columns("P11dDec")
            Me.columnTotalNI = MyBase.Columns("TotalNI")
            Me.columnSSP_SMP_SPP = MyBase.Columns("SSP_SMP_SPP")
            Me.columnSSP = MyBase.Columns("SSP")
            Me.columnSMP = MyBase.Columns("SMP")
            Me.columnSMPNICComp = MyBase.Columns("SMPNICComp")
            Me.columnSPP = MyBase.Columns("SPP")
            Me.columnSPPNICComp = MyBase.Columns("SPPNICComp")
            Me.columnSAP = MyBase.Columns("SAP")
            Me.columnSAPNICComp = MyBase.Columns("SAPNICComp")
            Me.columnTotalP14Tax = MyBase.Columns("TotalP14Tax")
            Me.columnHMRCTaxRefund = MyBase.Columns("HMRCTaxRefund")
            Me.columnTotalTax = MyBase.Columns("TotalTax")
            Me.columnTotalTaxNIC = MyBase.Columns("TotalTaxNIC")
            Me.columnStudentLoanDed = MyBase.Columns("StudentLoanDed")
            Me.columnTotalSL_Tax_NIC = MyBase.Columns("TotalSL_Tax_NIC")
            Me.columnNetStatPayments = MyBase.Columns("NetStatPayments")
            Me.columnCombinedMinusStatRecovered = MyBase.Columns("CombinedMinusStatRecovered")
            Me.columnDeductions = MyBase.Columns("Deductions")
            Me.columnTotalPayable = MyBase.Columns("TotalPayable")
            Me.columnTotalPaid = MyBase.Columns("TotalPaid")
            Me.columnIncentivePayment = MyBase.Columns("IncentivePayment")
            Me.columnTotalRemainingToPay = MyBase.Columns("TotalRemainingToPay")
            Me.columnCISDeductions = MyBase.Columns("CISDeductions")
            Me.columnTotalAfterCISDeductions = MyBase.Columns("TotalAfterCISDeductions")
            Me.columnExpensesOrBenefits = MyBase.Columns("ExpensesOrBenefits")
            Me.columnECON = MyBase.Columns("ECON")
            Me.columnCORRELATION_ID = MyBase.Columns("CORRELATION_ID")
            Me.columnTotalASPP = MyBase.Columns("TotalASPP")
            Me.columnASPP = MyBase.Columns("ASPP")
            Me.columnASPPComp = MyBase.Columns("ASPPComp")
            Me.columnCessationDate = MyBase.Columns("CessationDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnSUBMISSION_STATUS = New Global.System.Data.DataColumn("SUBMISSION_STATUS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSUBMISSION_STATUS)
            Me.columnCompanyID = New Global.System.Data.DataColumn("CompanyID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompanyID)
            Me.columnHMRCOfficeNumber = New Global.System.Data.DataColumn("HMRCOfficeNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHMRCOfficeNumber)
            Me.columnEmployerPAYEreference = New Global.System.Data.DataColumn("EmployerPAYEreference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployerPAYEreference)
            Me.columnTaxYear = New Global.System.Data.DataColumn("TaxYear", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaxYear)
            Me.columnEmployerName = New Global.System.Data.DataColumn("EmployerName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployerName)
            Me.columnCompletedEOYSummary = New Global.System.Data.DataColumn("CompletedEOYSummary", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompletedEOYSummary)
            Me.columnFreeOfTaxPayments = New Global.System.Data.DataColumn("FreeOfTaxPayments", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFreeOfTaxPayments)
            Me.columnEmployeesOutOfUK = New Global.System.Data.DataColumn("EmployeesOutOfUK", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeesOutOfUK)
            Me.columnEmployeesOutOfUKInc = New Global.System.Data.DataColumn("EmployeesOutOfUKInc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeesOutOfUKInc)
            Me.columnPayTo3rdParty = New Global.System.Data.DataColumn("PayTo3rdParty", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayTo3rdParty)
            Me.columnPayTo3rdPartyInc = New Global.System.Data.DataColumn("PayTo3rdPartyInc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayTo3rdPartyInc)
            Me.columnServiceComp = New Global.System.Data.DataColumn("ServiceComp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnServiceComp)
            Me.columnServiceCompInc = New Global.System.Data.DataColumn("ServiceCompInc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnServiceCompInc)
            Me.columnP14Decs = New Global.System.Data.DataColumn("P14Decs", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnP14Decs)
            Me.columnP38ADec = New Global.System.Data.DataColumn("P38ADec", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnP38ADec)
            Me.columnP11dDec = New Global.System.Data.DataColumn("P11dDec", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnP11dDec)
            Me.columnTotalNI = New Global.System.Data.DataColumn("TotalNI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalNI)
            Me.columnSSP_SMP_SPP = New Global.System.Data.DataColumn("SSP_SMP_SPP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSSP_SMP_SPP)
            Me.columnSSP = New Global.System.Data.DataColumn("SSP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSSP)
            Me.columnSMP = New Global.System.Data.DataColumn("SMP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSMP)
            Me.columnSMPNICComp = New Global.System.Data.DataColumn("SMPNICComp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSMPNICComp)
            Me.columnSPP = New Global.System.Data.DataColumn("SPP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSPP)
            Me.columnSPPNICComp = New Global.System.Data.DataColumn("SPPNICComp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSPPNICComp)
            Me.columnSAP = New Global.System.Data.DataColumn("SAP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSAP)
            Me.columnSAPNICComp = New Global.System.Data.DataColumn("SAPNICComp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSAPNICComp)
            Me.columnTotalP14Tax = New Global.System.Data.DataColumn("TotalP14Tax", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalP14Tax)
            Me.columnHMRCTaxRefund = New Global.System.Data.DataColumn("HMRCTaxRefund", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHMRCTaxRefund)
            Me.columnTotalTax = New Global.System.Data.DataColumn("TotalTax", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalTax)
            Me.columnTotalTaxNIC = New Global.System.Data.DataColumn("TotalTaxNIC", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalTaxNIC)
            Me.columnStudentLoanDed = New Global.System.Data.DataColumn("StudentLoanDed", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStudentLoanDed)
            Me.columnTotalSL_Tax_NIC = New Global.System.Data.DataColumn("TotalSL_Tax_NIC", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalSL_Tax_NIC)
            Me.columnNetStatPayments = New Global.System.Data.DataColumn("NetStatPayments", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNetStatPayments)
            Me.columnCombinedMinusStatRecovered = New Global.System.Data.DataColumn("CombinedMinusStatRecovered", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCombinedMinusStatRecovered)
            Me.columnDeductions = New Global.System.Data.DataColumn("Deductions", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeductions)
            Me.columnTotalPayable = New Global.System.Data.DataColumn("TotalPayable", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalPayable)
            Me.columnTotalPaid = New Global.System.Data.DataColumn("TotalPaid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalPaid)
            Me.columnIncentivePayment = New Global.System.Data.DataColumn("IncentivePayment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncentivePayment)
            Me.columnTotalRemainingToPay = New Global.System.Data.DataColumn("TotalRemainingToPay", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalRemainingToPay)
            Me.columnCISDeductions = New Global.System.Data.DataColumn("CISDeductions", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCISDeductions)
            Me.columnTotalAfterCISDeductions = New Global.System.Data.DataColumn("TotalAfterCISDeductions", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalAfterCISDeductions)
            Me.columnExpensesOrBenefits = New Global.System.Data.DataColumn("ExpensesOrBenefits", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExpensesOrBenefits)
            Me.columnECON = New Global.System.Data.DataColumn("ECON", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnECON)
            Me.columnCORRELATION_ID = New Global.System.Data.DataColumn("CORRELATION_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCORRELATION_ID)
            Me.columnTotalASPP = New Global.System.Data.DataColumn("TotalASPP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalASPP)
            Me.columnASPP = New Global.System.Data.DataColumn("ASPP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnASPP)
            Me.columnASPPComp = New Global.System.Data.DataColumn("ASPPComp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnASPPComp)
            Me.columnCessationDate = New Global.System.Data.DataColumn("CessationDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCessationDate)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnCompanyID}, true))
            Me.columnCompanyID.AllowDBNull = false
            Me.columnCompanyID.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewP35Row() As P35Row
            Return CType(Me.NewRow,P35Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P35Row(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P35Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.P35RowChangedEvent) Is Nothing) Then
                RaiseEvent P35RowChanged(Me, New P35RowChangeEvent(CType(e.Row,P35Row), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.P35RowChangingEvent) Is Nothing) Then
                RaiseEvent P35RowChanging(Me, New P35RowChangeEvent(CType(e.Row,P35Row), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.P35RowDeletedEvent) Is Nothing) Then
                RaiseEvent P35RowDeleted(Me, New P35RowChangeEvent(CType(e.Row,P35Row), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.P35RowDeletingEvent) Is Nothing) Then
                RaiseEvent P35RowDeleting(Me, New P35RowChangeEvent(CType(e.Row,P35Row), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveP35Row(ByVal row As P35Row)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As P35P14Dataset = New P35P14Dataset()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "P35DataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
        
        Private Sub P35DataTable_ColumnChanging(ByVal sender As System.Object, ByVal e As System.Data.DataColumnChangeEventArgs)
            If (e.Column.ColumnName = Me.SUBMISSION_STATUSColumn.ColumnName) Then
            End If
        End Sub
        
        Private Sub P35DataTable_P35RowChanging(ByVal sender As System.Object, ByVal e As P35RowChangeEvent)
        End Sub
    End Class
    
    '''<summary>
    ''' Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class P14Row
        Inherits Global.System.Data.DataRow
        
        Private tableP14 As P14DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP14 = CType(Me.Table,P14DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployeeID() As Integer
            Get
                Return CType(Me(Me.tableP14.EmployeeIDColumn),Integer)
            End Get
            Set
                Me(Me.tableP14.EmployeeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CompanyID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableP14.CompanyIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CompanyID' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.CompanyIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property NINO() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.NINOColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NINO' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.NINOColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DOB() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.DOBColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DOB' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.DOBColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Gender() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.GenderColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Gender' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.GenderColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property WorksNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.WorksNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'WorksNumber' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.WorksNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Surname() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SurnameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Surname' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SurnameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ForenameOrInitial() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.ForenameOrInitialColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ForenameOrInitial' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.ForenameOrInitialColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SecondForename() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SecondForenameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SecondForename' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SecondForenameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AddressLine1() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.AddressLine1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AddressLine1' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.AddressLine1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AddressLine2() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.AddressLine2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AddressLine2' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.AddressLine2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AddressLine3() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.AddressLine3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AddressLine3' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.AddressLine3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AddressLine4() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.AddressLine4Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AddressLine4' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.AddressLine4Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Postcode() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.PostcodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Postcode' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.PostcodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Country() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.CountryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Country' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.CountryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SCON() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SCONColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SCON' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SCONColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property NICategory() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.NICategoryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NICategory' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.NICategoryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EarningsAtLEL() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.EarningsAtLELColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EarningsAtLEL' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.EarningsAtLELColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EarningsAboveLEL_UptoET() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.EarningsAboveLEL_UptoETColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EarningsAboveLEL_UptoET' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.EarningsAboveLEL_UptoETColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EarningsAboveET_UptoUAP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.EarningsAboveET_UptoUAPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EarningsAboveET_UptoUAP' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.EarningsAboveET_UptoUAPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EarningsAboveUAP_UptoUEL() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.EarningsAboveUAP_UptoUELColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EarningsAboveUAP_UptoUEL' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.EarningsAboveUAP_UptoUELColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalEmployeesAndEmployersContributionsPayable() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.TotalEmployeesAndEmployersContributionsPayableColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalEmployeesAndEmployersContributionsPayable' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.TotalEmployeesAndEmployersContributionsPayableColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployeesContributionPayable() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.EmployeesContributionPayableColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployeesContributionPayable' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.EmployeesContributionPayableColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SSP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SSPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SSP' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SSPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SMP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SMPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SMP' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SMPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SPP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SPPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SPP' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SPPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SAP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.SAPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SAP' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.SAPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DateOfStarting() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.DateOfStartingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateOfStarting' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.DateOfStartingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DateOfLeaving() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.DateOfLeavingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateOfLeaving' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.DateOfLeavingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PayInPreviousEmployment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.PayInPreviousEmploymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PayInPreviousEmployment' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.PayInPreviousEmploymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TaxDeducatedInPreviousEmployment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.TaxDeducatedInPreviousEmploymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TaxDeducatedInPreviousEmployment' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.TaxDeducatedInPreviousEmploymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PayInThisEmployment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.PayInThisEmploymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PayInThisEmployment' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.PayInThisEmploymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TaxDeductedInThisEmployment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.TaxDeductedInThisEmploymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TaxDeductedInThisEmployment' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.TaxDeductedInThisEmploymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.EmployeesWidowsAndLifeAssuranceContributionsInThisEmploymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.EmployeesWidowsAndLifeAssuranceContributionsInThisEmploymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property StudentLoanDeductionsInThisEmployment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.StudentLoanDeductionsInThisEmploymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'StudentLoanDeductionsInThisEmployment' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.StudentLoanDeductionsInThisEmploymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property FinalTaxCode() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.FinalTaxCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FinalTaxCode' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.FinalTaxCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Week1Month1Indicator() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.Week1Month1IndicatorColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week1Month1Indicator' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.Week1Month1IndicatorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PaymentInWeek53Indicator() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.PaymentInWeek53IndicatorColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PaymentInWeek53Indicator' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.PaymentInWeek53IndicatorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Title() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.TitleColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Title' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.TitleColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ASPP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP14.ASPPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ASPP' in table 'P14' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP14.ASPPColumn) = value
            End Set
        End Property
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class P35Row
        Inherits Global.System.Data.DataRow
        
        Private tableP35 As P35DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP35 = CType(Me.Table,P35DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SUBMISSION_STATUS() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SUBMISSION_STATUSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SUBMISSION_STATUS' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SUBMISSION_STATUSColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CompanyID() As Integer
            Get
                Return CType(Me(Me.tableP35.CompanyIDColumn),Integer)
            End Get
            Set
                Me(Me.tableP35.CompanyIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property HMRCOfficeNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.HMRCOfficeNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'HMRCOfficeNumber' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.HMRCOfficeNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployerPAYEreference() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.EmployerPAYEreferenceColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployerPAYEreference' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.EmployerPAYEreferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployerName() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.EmployerNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployerName' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.EmployerNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CompletedEOYSummary() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.CompletedEOYSummaryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CompletedEOYSummary' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.CompletedEOYSummaryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property FreeOfTaxPayments() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.FreeOfTaxPaymentsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FreeOfTaxPayments' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.FreeOfTaxPaymentsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployeesOutOfUK() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.EmployeesOutOfUKColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployeesOutOfUK' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.EmployeesOutOfUKColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployeesOutOfUKInc() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.EmployeesOutOfUKIncColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployeesOutOfUKInc' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.EmployeesOutOfUKIncColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PayTo3rdParty() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.PayTo3rdPartyColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PayTo3rdParty' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.PayTo3rdPartyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PayTo3rdPartyInc() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.PayTo3rdPartyIncColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PayTo3rdPartyInc' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.PayTo3rdPartyIncColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ServiceComp() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.ServiceCompColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ServiceComp' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.ServiceCompColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ServiceCompInc() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.ServiceCompIncColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ServiceCompInc' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.ServiceCompIncColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property P14Decs() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.P14DecsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'P14Decs' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.P14DecsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property P38ADec() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.P38ADecColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'P38ADec' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.P38ADecColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property P11dDec() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.P11dDecColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'P11dDec' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.P11dDecColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalNI() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalNIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalNI' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalNIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SSP_SMP_SPP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SSP_SMP_SPPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SSP_SMP_SPP' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SSP_SMP_SPPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SSP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SSPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SSP' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SSPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SMP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SMPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SMP' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SMPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SMPNICComp() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SMPNICCompColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SMPNICComp' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SMPNICCompColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SPP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SPPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SPP' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SPPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SPPNICComp() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SPPNICCompColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SPPNICComp' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SPPNICCompColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SAP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SAPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SAP' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SAPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SAPNICComp() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.SAPNICCompColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SAPNICComp' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.SAPNICCompColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalP14Tax() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalP14TaxColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalP14Tax' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalP14TaxColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property HMRCTaxRefund() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.HMRCTaxRefundColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'HMRCTaxRefund' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.HMRCTaxRefundColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalTax() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalTaxColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalTax' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalTaxColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalTaxNIC() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalTaxNICColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalTaxNIC' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalTaxNICColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property StudentLoanDed() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.StudentLoanDedColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'StudentLoanDed' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.StudentLoanDedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalSL_Tax_NIC() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalSL_Tax_NICColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalSL_Tax_NIC' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalSL_Tax_NICColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property NetStatPayments() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.NetStatPaymentsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NetStatPayments' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.NetStatPaymentsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CombinedMinusStatRecovered() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.CombinedMinusStatRecoveredColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CombinedMinusStatRecovered' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.CombinedMinusStatRecoveredColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Deductions() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.DeductionsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Deductions' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.DeductionsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalPayable() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalPayableColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalPayable' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalPayableColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalPaid() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalPaidColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalPaid' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalPaidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property IncentivePayment() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.IncentivePaymentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IncentivePayment' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.IncentivePaymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalRemainingToPay() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalRemainingToPayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalRemainingToPay' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalRemainingToPayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CISDeductions() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.CISDeductionsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CISDeductions' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.CISDeductionsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TotalAfterCISDeductions() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.TotalAfterCISDeductionsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalAfterCISDeductions' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.TotalAfterCISDeductionsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ExpensesOrBenefits() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.ExpensesOrBenefitsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ExpensesOrBenefits' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.ExpensesOrBenefitsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ECON() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.ECONColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ECON' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.ECONColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CORRELATION_ID() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.CORRELATION_IDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CORRELATION_ID' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.CORRELATION_IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ASPP() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.ASPPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ASPP' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.ASPPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ASPPComp() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.ASPPCompColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ASPPComp' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.ASPPCompColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CessationDate() As String
            Get
                Try 
                    Return CType(Me(Me.tableP35.CessationDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CessationDate' in table 'P35' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableP35.CessationDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function IsCessationDateNull() As Boolean
            Return Me.IsNull(Me.tableP35.CessationDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function GetP14Rows() As P14Row()
            If (Me.Table.ChildRelations("FK_P35_P14") Is Nothing) Then
                Return New P14Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_P35_P14")),P14Row())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Class P35RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As P35Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New(ByVal row As P35Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property Row() As P35Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Class P14RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As P14Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New(ByVal row As P14Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property Row() As P14Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
