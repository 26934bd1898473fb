Option Strict Off
Option Explicit On

Partial Public Class P35P14Dataset
    Inherits Global.System.Data.DataSet
    
    Private tableP35 As P35DataTable
    
    Private tableP14 As P14DataTable
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property P35() As P35DataTable
        Get
            Return Me.tableP35
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property P14() As P14DataTable
        Get
            Return Me.tableP14
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "P35P14Dataset"
        Me.Namespace = "http://tempuri.org/P35P14Dataset.xsd"
        Me.tableP35 = New P35DataTable()
        MyBase.Tables.Add(Me.tableP35)
        Me.tableP14 = New P14DataTable()
        MyBase.Tables.Add(Me.tableP14)
        Me.Relations.Add(New Global.System.Data.DataRelation("FK_P35_P14", New Global.System.Data.DataColumn() {Me.tableP35.CompanyIDColumn}, New Global.System.Data.DataColumn() {Me.tableP14.CompanyIDColumn}))
    End Sub
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Delegate Sub P35RowChangeEventHandler(ByVal sender As Object, ByVal e As P35RowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Delegate Sub P14RowChangeEventHandler(ByVal sender As Object, ByVal e As P14RowChangeEvent)
    
    Partial Public Class P14DataTable
        Inherits Global.System.Data.TypedTableBase(Of P14Row)
        
        Private columnEmployeeID As Global.System.Data.DataColumn
        
        Private columnCompanyID As Global.System.Data.DataColumn

        Private columnNINO As Global.System.Data.DataColumn

        Private columnDOB As Global.System.Data.DataColumn

        Private columnGender As Global.System.Data.DataColumn

        Private columnWorksNumber As Global.System.Data.DataColumn

        Private columnSurname As Global.System.Data.DataColumn

        Private columnForenameOrInitial As Global.System.Data.DataColumn

        Private columnSecondForename As Global.System.Data.DataColumn

        Private columnAddressLine1 As Global.System.Data.DataColumn

        Private columnAddressLine2 As Global.System.Data.DataColumn

        Private columnAddressLine3 As Global.System.Data.DataColumn

        Private columnAddressLine4 As Global.System.Data.DataColumn

        Private columnPostcode As Global.System.Data.DataColumn

        Private columnCountry As Global.System.Data.DataColumn

        Private columnSCON As Global.System.Data.DataColumn

        Private columnNICategory As Global.System.Data.DataColumn

        Private columnEarningsAtLEL As Global.System.Data.DataColumn

        Private columnEarningsAboveLEL_UptoET As Global.System.Data.DataColumn

        Private columnEarningsAboveET_UptoUAP As Global.System.Data.DataColumn

        Private columnEarningsAboveUAP_UptoUEL As Global.System.Data.DataColumn

        Private columnTotalEmployeesAndEmployersContributionsPayable As Global.System.Data.DataColumn

        Private columnEmployeesContributionPayable As Global.System.Data.DataColumn

        Private columnSSP As Global.System.Data.DataColumn

        Private columnSMP As Global.System.Data.DataColumn

        Private columnSPP As Global.System.Data.DataColumn

        Private columnSAP As Global.System.Data.DataColumn

        Private columnDateOfStarting As Global.System.Data.DataColumn

        Private columnDateOfLeaving As Global.System.Data.DataColumn

        Private columnPayInPreviousEmployment As Global.System.Data.DataColumn

        Private columnTaxDeducatedInPreviousEmployment As Global.System.Data.DataColumn

        Private columnPayInThisEmployment As Global.System.Data.DataColumn

        Private columnTaxDeductedInThisEmployment As Global.System.Data.DataColumn

        Private columnEmployeesWidowsAndLifeAssuranceContributionsInThisEmployment As Global.System.Data.DataColumn

        Private columnStudentLoanDeductionsInThisEmployment As Global.System.Data.DataColumn

        Private columnFinalTaxCode As Global.System.Data.DataColumn

        Private columnWeek1Month1Indicator As Global.System.Data.DataColumn

        Private columnSVRIndicator As Global.System.Data.DataColumn

        Private columnPaymentInWeek53Indicator As Global.System.Data.DataColumn

        Private columnTitle As Global.System.Data.DataColumn

        Private columnID As Global.System.Data.DataColumn

        Private columnASPP As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "P14"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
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
        Public ReadOnly Property EmployeeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployeeID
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
        Public ReadOnly Property NINOColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNINO
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property DOBColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDOB
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property GenderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGender
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property WorksNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWorksNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SurnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSurname
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ForenameOrInitialColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnForenameOrInitial
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SecondForenameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSecondForename
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property AddressLine1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnAddressLine1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property AddressLine2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnAddressLine2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property AddressLine3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnAddressLine3
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property AddressLine4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnAddressLine4
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PostcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPostcode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property CountryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCountry
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SCONColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSCON
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property NICategoryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNICategory
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EarningsAtLELColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEarningsAtLEL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EarningsAboveLEL_UptoETColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEarningsAboveLEL_UptoET
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EarningsAboveET_UptoUAPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEarningsAboveET_UptoUAP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EarningsAboveUAP_UptoUELColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEarningsAboveUAP_UptoUEL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TotalEmployeesAndEmployersContributionsPayableColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalEmployeesAndEmployersContributionsPayable
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EmployeesContributionPayableColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployeesContributionPayable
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
        Public ReadOnly Property SPPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSPP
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
        Public ReadOnly Property DateOfStartingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfStarting
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property DateOfLeavingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDateOfLeaving
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PayInPreviousEmploymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayInPreviousEmployment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TaxDeducatedInPreviousEmploymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTaxDeducatedInPreviousEmployment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PayInThisEmploymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPayInThisEmployment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TaxDeductedInThisEmploymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTaxDeductedInThisEmployment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EmployeesWidowsAndLifeAssuranceContributionsInThisEmploymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmployeesWidowsAndLifeAssuranceContributionsInThisEmployment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property StudentLoanDeductionsInThisEmploymentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStudentLoanDeductionsInThisEmployment
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property FinalTaxCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFinalTaxCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property Week1Month1IndicatorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek1Month1Indicator
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PaymentInWeek53IndicatorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPaymentInWeek53Indicator
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property TitleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTitle
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Default Public ReadOnly Property Item(ByVal index As Integer) As P14Row
            Get
                Return CType(Me.Rows(index),P14Row)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P14RowChanging As P14RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P14RowChanged As P14RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P14RowDeleting As P14RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event P14RowDeleted As P14RowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddP14Row(ByVal row As P14Row)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddP14Row( _
                    ByVal EmployeeID As Integer,  _
                    ByVal parentP35RowByFK_P35_P14 As P35Row,  _
                    ByVal NINO As String,  _
                    ByVal DOB As String,  _
                    ByVal Gender As String,  _
                    ByVal WorksNumber As String,  _
                    ByVal Surname As String,  _
                    ByVal ForenameOrInitial As String,  _
                    ByVal SecondForename As String,  _
                    ByVal AddressLine1 As String,  _
                    ByVal AddressLine2 As String,  _
                    ByVal AddressLine3 As String,  _
                    ByVal AddressLine4 As String,  _
                    ByVal Postcode As String,  _
                    ByVal Country As String,  _
                    ByVal SCON As String,  _
                    ByVal NICategory As String,  _
                    ByVal EarningsAtLEL As String,  _
                    ByVal EarningsAboveLEL_UptoET As String,  _
                    ByVal EarningsAboveET_UptoUAP As String,  _
                    ByVal EarningsAboveUAP_UptoUEL As String,  _
                    ByVal TotalEmployeesAndEmployersContributionsPayable As String,  _
                    ByVal EmployeesContributionPayable As String,  _
                    ByVal SSP As String,  _
                    ByVal SMP As String,  _
                    ByVal SPP As String,  _
                    ByVal SAP As String,  _
                    ByVal DateOfStarting As String,  _
                    ByVal DateOfLeaving As String,  _
                    ByVal PayInPreviousEmployment As String,  _
                    ByVal TaxDeducatedInPreviousEmployment As String,  _
                    ByVal PayInThisEmployment As String,  _
                    ByVal TaxDeductedInThisEmployment As String,  _
                    ByVal EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment As String,  _
                    ByVal StudentLoanDeductionsInThisEmployment As String,  _
                    ByVal FinalTaxCode As String,  _
                    ByVal Week1Month1Indicator As String,  _
                    ByVal SVRIndicator As String,  _
                    ByVal PaymentInWeek53Indicator As String,  _
                    ByVal Title As String,  _
                    ByVal ASPP As String) As P14Row
            Dim rowP14Row As P14Row = CType(Me.NewRow,P14Row)
            Dim columnValuesArray() As Object = New Object() {EmployeeID, Nothing, NINO, DOB, Gender, WorksNumber, Surname, ForenameOrInitial, SecondForename, AddressLine1, AddressLine2, AddressLine3, AddressLine4, Postcode, Country, SCON, NICategory, EarningsAtLEL, EarningsAboveLEL_UptoET, EarningsAboveET_UptoUAP, EarningsAboveUAP_UptoUEL, TotalEmployeesAndEmployersContributionsPayable, EmployeesContributionPayable, SSP, SMP, SPP, SAP, DateOfStarting, DateOfLeaving, PayInPreviousEmployment, TaxDeducatedInPreviousEmployment, PayInThisEmployment, TaxDeductedInThisEmployment, EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment, StudentLoanDeductionsInThisEmployment, FinalTaxCode, Week1Month1Indicator, SVRIndicator, PaymentInWeek53Indicator, Title, Nothing, ASPP}
            If (Not (parentP35RowByFK_P35_P14) Is Nothing) Then
                columnValuesArray(1) = parentP35RowByFK_P35_P14(1)
            End If
            rowP14Row.ItemArray = columnValuesArray
            Me.Rows.Add(rowP14Row)
            Return rowP14Row
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function FindByID(ByVal ID As Integer) As P14Row
            Return CType(Me.Rows.Find(New Object() {ID}),P14Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As P14DataTable = CType(MyBase.Clone,P14DataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New P14DataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnEmployeeID = MyBase.Columns("EmployeeID")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnNINO = MyBase.Columns("NINO")
            Me.columnDOB = MyBase.Columns("DOB")
            Me.columnGender = MyBase.Columns("Gender")
            Me.columnWorksNumber = MyBase.Columns("WorksNumber")
            Me.columnSurname = MyBase.Columns("Surname")
            Me.columnForenameOrInitial = MyBase.Columns("ForenameOrInitial")
            Me.columnSecondForename = MyBase.Columns("SecondForename")
            Me.columnAddressLine1 = MyBase.Columns("AddressLine1")
            Me.columnAddressLine2 = MyBase.Columns("AddressLine2")
            Me.columnAddressLine3 = MyBase.Columns("AddressLine3")
            Me.columnAddressLine4 = MyBase.Columns("AddressLine4")
            Me.columnPostcode = MyBase.Columns("Postcode")
            Me.columnCountry = MyBase.Columns("Country")
            Me.columnSCON = MyBase.Columns("SCON")
            Me.columnNICategory = MyBase.Columns("NICategory")
            Me.columnEarningsAtLEL = MyBase.Columns("EarningsAtLEL")
            Me.columnEarningsAboveLEL_UptoET = MyBase.Columns("EarningsAboveLEL_UptoET")
            Me.columnEarningsAboveET_UptoUAP = MyBase.Columns("EarningsAboveET_UptoUAP")
            Me.columnEarningsAboveUAP_UptoUEL = MyBase.Columns("EarningsAboveUAP_UptoUEL")
            Me.columnTotalEmployeesAndEmployersContributionsPayable = MyBase.Columns("TotalEmployeesAndEmployersContributionsPayable")
            Me.columnEmployeesContributionPayable = MyBase.Columns("EmployeesContributionPayable")
            Me.columnSSP = MyBase.Columns("SSP")
            Me.columnSMP = MyBase.Columns("SMP")
            Me.columnSPP = MyBase.Columns("SPP")
            Me.columnSAP = MyBase.Columns("SAP")
            Me.columnDateOfStarting = MyBase.Columns("DateOfStarting")
            Me.columnDateOfLeaving = MyBase.Columns("DateOfLeaving")
            Me.columnPayInPreviousEmployment = MyBase.Columns("PayInPreviousEmployment")
            Me.columnTaxDeducatedInPreviousEmployment = MyBase.Columns("TaxDeducatedInPreviousEmployment")
            Me.columnPayInThisEmployment = MyBase.Columns("PayInThisEmployment")
            Me.columnTaxDeductedInThisEmployment = MyBase.Columns("TaxDeductedInThisEmployment")
            Me.columnEmployeesWidowsAndLifeAssuranceContributionsInThisEmployment = MyBase.Columns("EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment")
            Me.columnStudentLoanDeductionsInThisEmployment = MyBase.Columns("StudentLoanDeductionsInThisEmployment")
            Me.columnFinalTaxCode = MyBase.Columns("FinalTaxCode")
            Me.columnWeek1Month1Indicator = MyBase.Columns("Week1Month1Indicator")
            Me.columnSVRIndicator = MyBase.Columns("SVRIndicator")
            Me.columnPaymentInWeek53Indicator = MyBase.Columns("PaymentInWeek53Indicator")
            Me.columnTitle = MyBase.Columns("Title")
            Me.columnID = MyBase.Columns("ID")
            Me.columnASPP = MyBase.Columns("ASPP")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnEmployeeID = New Global.System.Data.DataColumn("EmployeeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeeID)
            Me.columnCompanyID = New Global.System.Data.DataColumn("CompanyID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompanyID)
            Me.columnNINO = New Global.System.Data.DataColumn("NINO", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNINO)
            Me.columnDOB = New Global.System.Data.DataColumn("DOB", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDOB)
            Me.columnGender = New Global.System.Data.DataColumn("Gender", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGender)
            Me.columnWorksNumber = New Global.System.Data.DataColumn("WorksNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorksNumber)
            Me.columnSurname = New Global.System.Data.DataColumn("Surname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSurname)
            Me.columnForenameOrInitial = New Global.System.Data.DataColumn("ForenameOrInitial", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnForenameOrInitial)
            Me.columnSecondForename = New Global.System.Data.DataColumn("SecondForename", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSecondForename)
            Me.columnAddressLine1 = New Global.System.Data.DataColumn("AddressLine1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddressLine1)
            Me.columnAddressLine2 = New Global.System.Data.DataColumn("AddressLine2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddressLine2)
            Me.columnAddressLine3 = New Global.System.Data.DataColumn("AddressLine3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddressLine3)
            Me.columnAddressLine4 = New Global.System.Data.DataColumn("AddressLine4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddressLine4)
            Me.columnPostcode = New Global.System.Data.DataColumn("Postcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPostcode)
            Me.columnCountry = New Global.System.Data.DataColumn("Country", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCountry)
            Me.columnSCON = New Global.System.Data.DataColumn("SCON", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSCON)
            Me.columnNICategory = New Global.System.Data.DataColumn("NICategory", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNICategory)
            Me.columnEarningsAtLEL = New Global.System.Data.DataColumn("EarningsAtLEL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarningsAtLEL)
            Me.columnEarningsAboveLEL_UptoET = New Global.System.Data.DataColumn("EarningsAboveLEL_UptoET", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarningsAboveLEL_UptoET)
            Me.columnEarningsAboveET_UptoUAP = New Global.System.Data.DataColumn("EarningsAboveET_UptoUAP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarningsAboveET_UptoUAP)
            Me.columnEarningsAboveUAP_UptoUEL = New Global.System.Data.DataColumn("EarningsAboveUAP_UptoUEL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarningsAboveUAP_UptoUEL)
            Me.columnTotalEmployeesAndEmployersContributionsPayable = New Global.System.Data.DataColumn("TotalEmployeesAndEmployersContributionsPayable", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalEmployeesAndEmployersContributionsPayable)
            Me.columnEmployeesContributionPayable = New Global.System.Data.DataColumn("EmployeesContributionPayable", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeesContributionPayable)
            Me.columnSSP = New Global.System.Data.DataColumn("SSP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSSP)
            Me.columnSMP = New Global.System.Data.DataColumn("SMP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSMP)
            Me.columnSPP = New Global.System.Data.DataColumn("SPP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSPP)
            Me.columnSAP = New Global.System.Data.DataColumn("SAP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSAP)
            Me.columnDateOfStarting = New Global.System.Data.DataColumn("DateOfStarting", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateOfStarting)
            Me.columnDateOfLeaving = New Global.System.Data.DataColumn("DateOfLeaving", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateOfLeaving)
            Me.columnPayInPreviousEmployment = New Global.System.Data.DataColumn("PayInPreviousEmployment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayInPreviousEmployment)
            Me.columnTaxDeducatedInPreviousEmployment = New Global.System.Data.DataColumn("TaxDeducatedInPreviousEmployment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaxDeducatedInPreviousEmployment)
            Me.columnPayInThisEmployment = New Global.System.Data.DataColumn("PayInThisEmployment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayInThisEmployment)
            Me.columnTaxDeductedInThisEmployment = New Global.System.Data.DataColumn("TaxDeductedInThisEmployment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaxDeductedInThisEmployment)
            Me.columnEmployeesWidowsAndLifeAssuranceContributionsInThisEmployment = New Global.System.Data.DataColumn("EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeesWidowsAndLifeAssuranceContributionsInThisEmployment)
            Me.columnStudentLoanDeductionsInThisEmployment = New Global.System.Data.DataColumn("StudentLoanDeductionsInThisEmployment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStudentLoanDeductionsInThisEmployment)
            Me.columnFinalTaxCode = New Global.System.Data.DataColumn("FinalTaxCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFinalTaxCode)
            Me.columnWeek1Month1Indicator = New Global.System.Data.DataColumn("Week1Month1Indicator", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek1Month1Indicator)
            Me.columnSVRIndicator = New Global.System.Data.DataColumn("SVRIndicator", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSVRIndicator)
            Me.columnPaymentInWeek53Indicator = New Global.System.Data.DataColumn("PaymentInWeek53Indicator", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentInWeek53Indicator)
            Me.columnTitle = New Global.System.Data.DataColumn("Title", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTitle)
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnASPP = New Global.System.Data.DataColumn("ASPP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnASPP)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnEmployeeID.AllowDBNull = false
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
            Me.columnID.AllowDBNull = false
            Me.columnID.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewP14Row() As P14Row
            Return CType(Me.NewRow,P14Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P14Row(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P14Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent P14RowChanged(Me, New P14RowChangeEvent(CType(e.Row,P14Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent P14RowChanging(Me, New P14RowChangeEvent(CType(e.Row,P14Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent P14RowDeleted(Me, New P14RowChangeEvent(CType(e.Row,P14Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent P14RowDeleting(Me, New P14RowChangeEvent(CType(e.Row,P14Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveP14Row(ByVal row As P14Row)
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
            attribute2.FixedValue = "P14DataTable"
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
    End Class
End Class
