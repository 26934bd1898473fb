Option Strict Off
Option Explicit On

Partial Public Class PAYE_MOV_Dataset
    Inherits Global.System.Data.DataSet
    
    Private tableEmployer As EmployerDataTable
    
    Private tableP45Part1 As P45Part1DataTable
    
    Private tableP45Part3 As P45Part3DataTable
    
    Private tableP46 As P46DataTable
    
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    Public ReadOnly Property Employer() As EmployerDataTable
        Get
            Return Me.tableEmployer
        End Get
    End Property
    
    Public ReadOnly Property P45Part1() As P45Part1DataTable
        Get
            Return Me.tableP45Part1
        End Get
    End Property
    
    Public ReadOnly Property P45Part3() As P45Part3DataTable
        Get
            Return Me.tableP45Part3
        End Get
    End Property
    
    Public ReadOnly Property P46() As P46DataTable
        Get
            Return Me.tableP46
        End Get
    End Property
    
    Private Sub InitClass()
        Me.DataSetName = "PAYE_MOV_Dataset"
        Me.Namespace = "http://tempuri.org/PAYE_MOV_Dataset.xsd"
        Me.tableEmployer = New EmployerDataTable()
        MyBase.Tables.Add(Me.tableEmployer)
        Me.tableP45Part1 = New P45Part1DataTable()
        MyBase.Tables.Add(Me.tableP45Part1)
        Me.tableP45Part3 = New P45Part3DataTable()
        MyBase.Tables.Add(Me.tableP45Part3)
        Me.tableP46 = New P46DataTable()
        MyBase.Tables.Add(Me.tableP46)
        Me.Relations.Add(New Global.System.Data.DataRelation("Employer_P45Part1", Me.tableEmployer.columnCompanyID, Me.tableP45Part1.columnCompanyID, false))
        Me.Relations.Add(New Global.System.Data.DataRelation("Employer_P45Part3", Me.tableEmployer.columnCompanyID, Me.tableP45Part3.columnCompanyID, false))
        Me.Relations.Add(New Global.System.Data.DataRelation("Employer_P46", Me.tableEmployer.columnCompanyID, Me.tableP46.columnCompanyID, false))
    End Sub
    
    Partial Public Class EmployerDataTable
        Inherits Global.System.Data.TypedTableBase(Of EmployerRow)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnEmployerName As Global.System.Data.DataColumn
        Friend columnTaxOfficeNumber As Global.System.Data.DataColumn
        Friend columnTaxOfficeReference As Global.System.Data.DataColumn
        Friend columnCORRELATION_ID As Global.System.Data.DataColumn
        Friend columnSUBMISSION_STATUS As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "Employer"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Default Public ReadOnly Property Item(ByVal index As Integer) As EmployerRow
            Get
                Return CType(Me.Rows(index),EmployerRow)
            End Get
        End Property
        
        Public Sub AddEmployerRow(ByVal row As EmployerRow)
            Me.Rows.Add(row)
        End Sub
        
        Public Function NewEmployerRow() As EmployerRow
            Return CType(Me.NewRow,EmployerRow)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnCompanyID = MyBase.Columns.Add("CompanyID", GetType(Long))
            Me.columnEmployerName = MyBase.Columns.Add("EmployerName", GetType(String))
            Me.columnTaxOfficeNumber = MyBase.Columns.Add("TaxOfficeNumber", GetType(String))
            Me.columnTaxOfficeReference = MyBase.Columns.Add("TaxOfficeReference", GetType(String))
            Me.columnCORRELATION_ID = MyBase.Columns.Add("CORRELATION_ID", GetType(String))
            Me.columnSUBMISSION_STATUS = MyBase.Columns.Add("SUBMISSION_STATUS", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New EmployerRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(EmployerRow)
        End Function
    End Class
    
    Partial Public Class P45Part1DataTable
        Inherits Global.System.Data.TypedTableBase(Of P45Part1Row)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnEmployeeID As Global.System.Data.DataColumn
        Friend columnTitle As Global.System.Data.DataColumn
        Friend columnForename As Global.System.Data.DataColumn
        Friend columnSecondname As Global.System.Data.DataColumn
        Friend columnSurname As Global.System.Data.DataColumn
        Friend columnAddressLine1 As Global.System.Data.DataColumn
        Friend columnAddressLine2 As Global.System.Data.DataColumn
        Friend columnAddressLine3 As Global.System.Data.DataColumn
        Friend columnAddressLine4 As Global.System.Data.DataColumn
        Friend columnPostcode As Global.System.Data.DataColumn
        Friend columnCountry As Global.System.Data.DataColumn
        Friend columnWorksNumber As Global.System.Data.DataColumn
        Friend columnNINO As Global.System.Data.DataColumn
        Friend columnBirthDate As Global.System.Data.DataColumn
        Friend columnGender As Global.System.Data.DataColumn
        Friend columnLeavingDate As Global.System.Data.DataColumn
        Friend columnTaxCodeAtLeaving As Global.System.Data.DataColumn
        Friend columnTaxCodeAtLeaving_Week1Month1Indicator As Global.System.Data.DataColumn
        Friend columnCumulativeDetails_Period As Global.System.Data.DataColumn
        Friend columnCumulativeDetails_TotalPayToDate As Global.System.Data.DataColumn
        Friend columnCumulativeDetails_TotalTaxToDate As Global.System.Data.DataColumn
        Friend columnThisEmploymentTotalPay As Global.System.Data.DataColumn
        Friend columnThisEmploymentTotalTax As Global.System.Data.DataColumn
        Friend columnStudentLoanIndicator As Global.System.Data.DataColumn
        Friend columnDeceasedIndicator As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "P45Part1"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Sub AddP45Part1Row(ByVal row As P45Part1Row)
            Me.Rows.Add(row)
        End Sub
        
        Public Function NewP45Part1Row() As P45Part1Row
            Return CType(Me.NewRow,P45Part1Row)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnCompanyID = MyBase.Columns.Add("CompanyID", GetType(Long))
            Me.columnEmployeeID = MyBase.Columns.Add("EmployeeID", GetType(Long))
            Me.columnTitle = MyBase.Columns.Add("Title", GetType(String))
            Me.columnForename = MyBase.Columns.Add("Forename", GetType(String))
            Me.columnSecondname = MyBase.Columns.Add("Secondname", GetType(String))
            Me.columnSurname = MyBase.Columns.Add("Surname", GetType(String))
            Me.columnAddressLine1 = MyBase.Columns.Add("AddressLine1", GetType(String))
            Me.columnAddressLine2 = MyBase.Columns.Add("AddressLine2", GetType(String))
            Me.columnAddressLine3 = MyBase.Columns.Add("AddressLine3", GetType(String))
            Me.columnAddressLine4 = MyBase.Columns.Add("AddressLine4", GetType(String))
            Me.columnPostcode = MyBase.Columns.Add("Postcode", GetType(String))
            Me.columnCountry = MyBase.Columns.Add("Country", GetType(String))
            Me.columnWorksNumber = MyBase.Columns.Add("WorksNumber", GetType(String))
            Me.columnNINO = MyBase.Columns.Add("NINO", GetType(String))
            Me.columnBirthDate = MyBase.Columns.Add("BirthDate", GetType(String))
            Me.columnGender = MyBase.Columns.Add("Gender", GetType(String))
            Me.columnLeavingDate = MyBase.Columns.Add("LeavingDate", GetType(String))
            Me.columnTaxCodeAtLeaving = MyBase.Columns.Add("TaxCodeAtLeaving", GetType(String))
            Me.columnTaxCodeAtLeaving_Week1Month1Indicator = MyBase.Columns.Add("TaxCodeAtLeaving_Week1Month1Indicator", GetType(String))
            Me.columnCumulativeDetails_Period = MyBase.Columns.Add("CumulativeDetails_Period", GetType(String))
            Me.columnCumulativeDetails_TotalPayToDate = MyBase.Columns.Add("CumulativeDetails_TotalPayToDate", GetType(String))
            Me.columnCumulativeDetails_TotalTaxToDate = MyBase.Columns.Add("CumulativeDetails_TotalTaxToDate", GetType(String))
            Me.columnThisEmploymentTotalPay = MyBase.Columns.Add("ThisEmploymentTotalPay", GetType(String))
            Me.columnThisEmploymentTotalTax = MyBase.Columns.Add("ThisEmploymentTotalTax", GetType(String))
            Me.columnStudentLoanIndicator = MyBase.Columns.Add("StudentLoanIndicator", GetType(String))
            Me.columnDeceasedIndicator = MyBase.Columns.Add("DeceasedIndicator", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P45Part1Row(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P45Part1Row)
        End Function
    End Class
    
    Partial Public Class P45Part3DataTable
        Inherits Global.System.Data.TypedTableBase(Of P45Part3Row)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnEmployeeID As Global.System.Data.DataColumn
        Friend columnTitle As Global.System.Data.DataColumn
        Friend columnForename As Global.System.Data.DataColumn
        Friend columnSecondname As Global.System.Data.DataColumn
        Friend columnSurname As Global.System.Data.DataColumn
        Friend columnAddressLine1 As Global.System.Data.DataColumn
        Friend columnAddressLine2 As Global.System.Data.DataColumn
        Friend columnAddressLine3 As Global.System.Data.DataColumn
        Friend columnAddressLine4 As Global.System.Data.DataColumn
        Friend columnPostcode As Global.System.Data.DataColumn
        Friend columnCountry As Global.System.Data.DataColumn
        Friend columnNINO As Global.System.Data.DataColumn
        Friend columnBirthDate As Global.System.Data.DataColumn
        Friend columnGender As Global.System.Data.DataColumn
        Friend columnJobTitle As Global.System.Data.DataColumn
        Friend columnStartDate As Global.System.Data.DataColumn
        Friend columnLeavingDate As Global.System.Data.DataColumn
        Friend columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber As Global.System.Data.DataColumn
        Friend columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeReference As Global.System.Data.DataColumn
        Friend columnTaxCodeInUse As Global.System.Data.DataColumn
        Friend columnTaxCodeInUse_Week1Month1Indicator As Global.System.Data.DataColumn
        Friend columnTaxCodeAtLeaving As Global.System.Data.DataColumn
        Friend columnTaxCodeAtLeaving_Week1Month1Indicator As Global.System.Data.DataColumn
        Friend columnPaidWeeklyMonthly As Global.System.Data.DataColumn
        Friend columnCumulativeDetails_Period As Global.System.Data.DataColumn
        Friend columnCumulativeDetails_TotalPayToDate As Global.System.Data.DataColumn
        Friend columnCumulativeDetails_TotalTaxToDate As Global.System.Data.DataColumn
        Friend columnNoPayUntilApril As Global.System.Data.DataColumn
        Friend columnP11Figure As Global.System.Data.DataColumn
        Friend columnStudentLoanIndicator As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "P45Part3"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Sub AddP45Part3Row(ByVal row As P45Part3Row)
            Me.Rows.Add(row)
        End Sub
        
        Public Function NewP45Part3Row() As P45Part3Row
            Return CType(Me.NewRow,P45Part3Row)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnCompanyID = MyBase.Columns.Add("CompanyID", GetType(Long))
            Me.columnEmployeeID = MyBase.Columns.Add("EmployeeID", GetType(Long))
            Me.columnTitle = MyBase.Columns.Add("Title", GetType(String))
            Me.columnForename = MyBase.Columns.Add("Forename", GetType(String))
            Me.columnSecondname = MyBase.Columns.Add("Secondname", GetType(String))
            Me.columnSurname = MyBase.Columns.Add("Surname", GetType(String))
            Me.columnAddressLine1 = MyBase.Columns.Add("AddressLine1", GetType(String))
            Me.columnAddressLine2 = MyBase.Columns.Add("AddressLine2", GetType(String))
            Me.columnAddressLine3 = MyBase.Columns.Add("AddressLine3", GetType(String))
            Me.columnAddressLine4 = MyBase.Columns.Add("AddressLine4", GetType(String))
            Me.columnPostcode = MyBase.Columns.Add("Postcode", GetType(String))
            Me.columnCountry = MyBase.Columns.Add("Country", GetType(String))
            Me.columnNINO = MyBase.Columns.Add("NINO", GetType(String))
            Me.columnBirthDate = MyBase.Columns.Add("BirthDate", GetType(String))
            Me.columnGender = MyBase.Columns.Add("Gender", GetType(String))
            Me.columnJobTitle = MyBase.Columns.Add("JobTitle", GetType(String))
            Me.columnStartDate = MyBase.Columns.Add("StartDate", GetType(String))
            Me.columnLeavingDate = MyBase.Columns.Add("LeavingDate", GetType(String))
            Me.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber = MyBase.Columns.Add("PreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber", GetType(String))
            Me.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeReference = MyBase.Columns.Add("PreviousEmployer_HMRCOfficeDetails_TaxOfficeReference", GetType(String))
            Me.columnTaxCodeInUse = MyBase.Columns.Add("TaxCodeInUse", GetType(String))
            Me.columnTaxCodeInUse_Week1Month1Indicator = MyBase.Columns.Add("TaxCodeInUse_Week1Month1Indicator", GetType(String))
            Me.columnTaxCodeAtLeaving = MyBase.Columns.Add("TaxCodeAtLeaving", GetType(String))
            Me.columnTaxCodeAtLeaving_Week1Month1Indicator = MyBase.Columns.Add("TaxCodeAtLeaving_Week1Month1Indicator", GetType(String))
            Me.columnPaidWeeklyMonthly = MyBase.Columns.Add("PaidWeeklyMonthly", GetType(String))
            Me.columnCumulativeDetails_Period = MyBase.Columns.Add("CumulativeDetails_Period", GetType(String))
            Me.columnCumulativeDetails_TotalPayToDate = MyBase.Columns.Add("CumulativeDetails_TotalPayToDate", GetType(String))
            Me.columnCumulativeDetails_TotalTaxToDate = MyBase.Columns.Add("CumulativeDetails_TotalTaxToDate", GetType(String))
            Me.columnNoPayUntilApril = MyBase.Columns.Add("NoPayUntilApril", GetType(String))
            Me.columnP11Figure = MyBase.Columns.Add("P11Figure", GetType(String))
            Me.columnStudentLoanIndicator = MyBase.Columns.Add("StudentLoanIndicator", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P45Part3Row(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P45Part3Row)
        End Function
    End Class
    
    Partial Public Class P46DataTable
        Inherits Global.System.Data.TypedTableBase(Of P46Row)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnEmployeeID As Global.System.Data.DataColumn
        Friend columnTitle As Global.System.Data.DataColumn
        Friend columnForename As Global.System.Data.DataColumn
        Friend columnSecondname As Global.System.Data.DataColumn
        Friend columnSurname As Global.System.Data.DataColumn
        Friend columnAddressLine1 As Global.System.Data.DataColumn
        Friend columnAddressLine2 As Global.System.Data.DataColumn
        Friend columnAddressLine3 As Global.System.Data.DataColumn
        Friend columnAddressLine4 As Global.System.Data.DataColumn
        Friend columnPostcode As Global.System.Data.DataColumn
        Friend columnCountry As Global.System.Data.DataColumn
        Friend columnWorksNumber As Global.System.Data.DataColumn
        Friend columnNINO As Global.System.Data.DataColumn
        Friend columnBirthDate As Global.System.Data.DataColumn
        Friend columnGender As Global.System.Data.DataColumn
        Friend columnJobTitle As Global.System.Data.DataColumn
        Friend columnStartDate As Global.System.Data.DataColumn
        Friend columnTaxCodeInUse As Global.System.Data.DataColumn
        Friend columnTaxCodeInUse_Week1Month1Indicator As Global.System.Data.DataColumn
        Friend columnStudentLoanIndicator As Global.System.Data.DataColumn
        Friend columnStatementLetter As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "P46"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Sub AddP46Row(ByVal row As P46Row)
            Me.Rows.Add(row)
        End Sub
        
        Public Function NewP46Row() As P46Row
            Return CType(Me.NewRow,P46Row)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnCompanyID = MyBase.Columns.Add("CompanyID", GetType(Long))
            Me.columnEmployeeID = MyBase.Columns.Add("EmployeeID", GetType(Long))
            Me.columnTitle = MyBase.Columns.Add("Title", GetType(String))
            Me.columnForename = MyBase.Columns.Add("Forename", GetType(String))
            Me.columnSecondname = MyBase.Columns.Add("Secondname", GetType(String))
            Me.columnSurname = MyBase.Columns.Add("Surname", GetType(String))
            Me.columnAddressLine1 = MyBase.Columns.Add("AddressLine1", GetType(String))
            Me.columnAddressLine2 = MyBase.Columns.Add("AddressLine2", GetType(String))
            Me.columnAddressLine3 = MyBase.Columns.Add("AddressLine3", GetType(String))
            Me.columnAddressLine4 = MyBase.Columns.Add("AddressLine4", GetType(String))
            Me.columnPostcode = MyBase.Columns.Add("Postcode", GetType(String))
            Me.columnCountry = MyBase.Columns.Add("Country", GetType(String))
            Me.columnWorksNumber = MyBase.Columns.Add("WorksNumber", GetType(String))
            Me.columnNINO = MyBase.Columns.Add("NINO", GetType(String))
            Me.columnBirthDate = MyBase.Columns.Add("BirthDate", GetType(String))
            Me.columnGender = MyBase.Columns.Add("Gender", GetType(String))
            Me.columnJobTitle = MyBase.Columns.Add("JobTitle", GetType(String))
            Me.columnStartDate = MyBase.Columns.Add("StartDate", GetType(String))
            Me.columnTaxCodeInUse = MyBase.Columns.Add("TaxCodeInUse", GetType(String))
            Me.columnTaxCodeInUse_Week1Month1Indicator = MyBase.Columns.Add("TaxCodeInUse_Week1Month1Indicator", GetType(String))
            Me.columnStudentLoanIndicator = MyBase.Columns.Add("StudentLoanIndicator", GetType(String))
            Me.columnStatementLetter = MyBase.Columns.Add("StatementLetter", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P46Row(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P46Row)
        End Function
    End Class
    
    Partial Public Class EmployerRow
        Inherits Global.System.Data.DataRow
        
        Private tableEmployer As EmployerDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableEmployer = CType(Me.Table,EmployerDataTable)
        End Sub
        
        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableEmployer.columnCompanyID),Long)
            End Get
            Set
                Me(Me.tableEmployer.columnCompanyID) = value
            End Set
        End Property
        
        Public Property EmployerName() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnEmployerName), String.Empty, CType(Me(Me.tableEmployer.columnEmployerName),String))
            End Get
            Set
                Me(Me.tableEmployer.columnEmployerName) = value
            End Set
        End Property
        
        Public Property TaxOfficeNumber() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnTaxOfficeNumber), String.Empty, CType(Me(Me.tableEmployer.columnTaxOfficeNumber),String))
            End Get
            Set
                Me(Me.tableEmployer.columnTaxOfficeNumber) = value
            End Set
        End Property
        
        Public Property TaxOfficeReference() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnTaxOfficeReference), String.Empty, CType(Me(Me.tableEmployer.columnTaxOfficeReference),String))
            End Get
            Set
                Me(Me.tableEmployer.columnTaxOfficeReference) = value
            End Set
        End Property
        
        Public Property CORRELATION_ID() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnCORRELATION_ID), String.Empty, CType(Me(Me.tableEmployer.columnCORRELATION_ID),String))
            End Get
            Set
                Me(Me.tableEmployer.columnCORRELATION_ID) = value
            End Set
        End Property
        
        Public Property SUBMISSION_STATUS() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnSUBMISSION_STATUS), String.Empty, CType(Me(Me.tableEmployer.columnSUBMISSION_STATUS),String))
            End Get
            Set
                Me(Me.tableEmployer.columnSUBMISSION_STATUS) = value
            End Set
        End Property
        
        Public Function GetP45Part1Rows() As P45Part1Row()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("Employer_P45Part1")),P45Part1Row())
        End Function
        
        Public Function GetP45Part3Rows() As P45Part3Row()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("Employer_P45Part3")),P45Part3Row())
        End Function
        
        Public Function GetP46Rows() As P46Row()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("Employer_P46")),P46Row())
        End Function
    End Class
    
    Partial Public Class P45Part1Row
        Inherits Global.System.Data.DataRow
        
        Private tableP45Part1 As P45Part1DataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP45Part1 = CType(Me.Table,P45Part1DataTable)
        End Sub
        
        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableP45Part1.columnCompanyID),Long)
            End Get
            Set
                Me(Me.tableP45Part1.columnCompanyID) = value
            End Set
        End Property
        
        Public Property EmployeeID() As Long
            Get
                Return CType(Me(Me.tableP45Part1.columnEmployeeID),Long)
            End Get
            Set
                Me(Me.tableP45Part1.columnEmployeeID) = value
            End Set
        End Property
        
        Public Property Title() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnTitle), String.Empty, CType(Me(Me.tableP45Part1.columnTitle),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnTitle) = value
            End Set
        End Property
        
        Public Property Forename() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnForename), String.Empty, CType(Me(Me.tableP45Part1.columnForename),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnForename) = value
            End Set
        End Property
        
        Public Property Secondname() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnSecondname), String.Empty, CType(Me(Me.tableP45Part1.columnSecondname),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnSecondname) = value
            End Set
        End Property
        
        Public Property Surname() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnSurname), String.Empty, CType(Me(Me.tableP45Part1.columnSurname),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnSurname) = value
            End Set
        End Property
        
        Public Property AddressLine1() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnAddressLine1), String.Empty, CType(Me(Me.tableP45Part1.columnAddressLine1),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnAddressLine1) = value
            End Set
        End Property
        
        Public Property AddressLine2() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnAddressLine2), String.Empty, CType(Me(Me.tableP45Part1.columnAddressLine2),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnAddressLine2) = value
            End Set
        End Property
        
        Public Property AddressLine3() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnAddressLine3), String.Empty, CType(Me(Me.tableP45Part1.columnAddressLine3),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnAddressLine3) = value
            End Set
        End Property
        
        Public Property AddressLine4() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnAddressLine4), String.Empty, CType(Me(Me.tableP45Part1.columnAddressLine4),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnAddressLine4) = value
            End Set
        End Property
        
        Public Property Postcode() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnPostcode), String.Empty, CType(Me(Me.tableP45Part1.columnPostcode),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnPostcode) = value
            End Set
        End Property
        
        Public Property Country() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnCountry), String.Empty, CType(Me(Me.tableP45Part1.columnCountry),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnCountry) = value
            End Set
        End Property
        
        Public Property WorksNumber() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnWorksNumber), String.Empty, CType(Me(Me.tableP45Part1.columnWorksNumber),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnWorksNumber) = value
            End Set
        End Property
        
        Public Property NINO() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnNINO), String.Empty, CType(Me(Me.tableP45Part1.columnNINO),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnNINO) = value
            End Set
        End Property
        
        Public Property BirthDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnBirthDate), String.Empty, CType(Me(Me.tableP45Part1.columnBirthDate),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnBirthDate) = value
            End Set
        End Property
        
        Public Property Gender() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnGender), String.Empty, CType(Me(Me.tableP45Part1.columnGender),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnGender) = value
            End Set
        End Property
        
        Public Property LeavingDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnLeavingDate), String.Empty, CType(Me(Me.tableP45Part1.columnLeavingDate),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnLeavingDate) = value
            End Set
        End Property
        
        Public Property TaxCodeAtLeaving() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnTaxCodeAtLeaving), String.Empty, CType(Me(Me.tableP45Part1.columnTaxCodeAtLeaving),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnTaxCodeAtLeaving) = value
            End Set
        End Property
        
        Public Property TaxCodeAtLeaving_Week1Month1Indicator() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnTaxCodeAtLeaving_Week1Month1Indicator), String.Empty, CType(Me(Me.tableP45Part1.columnTaxCodeAtLeaving_Week1Month1Indicator),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnTaxCodeAtLeaving_Week1Month1Indicator) = value
            End Set
        End Property
        
        Public Property CumulativeDetails_Period() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnCumulativeDetails_Period), String.Empty, CType(Me(Me.tableP45Part1.columnCumulativeDetails_Period),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnCumulativeDetails_Period) = value
            End Set
        End Property
        
        Public Property CumulativeDetails_TotalPayToDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnCumulativeDetails_TotalPayToDate), String.Empty, CType(Me(Me.tableP45Part1.columnCumulativeDetails_TotalPayToDate),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnCumulativeDetails_TotalPayToDate) = value
            End Set
        End Property
        
        Public Property CumulativeDetails_TotalTaxToDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnCumulativeDetails_TotalTaxToDate), String.Empty, CType(Me(Me.tableP45Part1.columnCumulativeDetails_TotalTaxToDate),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnCumulativeDetails_TotalTaxToDate) = value
            End Set
        End Property
        
        Public Property ThisEmploymentTotalPay() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnThisEmploymentTotalPay), String.Empty, CType(Me(Me.tableP45Part1.columnThisEmploymentTotalPay),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnThisEmploymentTotalPay) = value
            End Set
        End Property
        
        Public Property ThisEmploymentTotalTax() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnThisEmploymentTotalTax), String.Empty, CType(Me(Me.tableP45Part1.columnThisEmploymentTotalTax),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnThisEmploymentTotalTax) = value
            End Set
        End Property
        
        Public Property StudentLoanIndicator() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnStudentLoanIndicator), String.Empty, CType(Me(Me.tableP45Part1.columnStudentLoanIndicator),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnStudentLoanIndicator) = value
            End Set
        End Property
        
        Public Property DeceasedIndicator() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part1.columnDeceasedIndicator), String.Empty, CType(Me(Me.tableP45Part1.columnDeceasedIndicator),String))
            End Get
            Set
                Me(Me.tableP45Part1.columnDeceasedIndicator) = value
            End Set
        End Property
        
        Public ReadOnly Property EmployerRow() As EmployerRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("Employer_P45Part1")),EmployerRow)
            End Get
        End Property
    End Class
    
    Partial Public Class P45Part3Row
        Inherits Global.System.Data.DataRow
        
        Private tableP45Part3 As P45Part3DataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP45Part3 = CType(Me.Table,P45Part3DataTable)
        End Sub
        
        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableP45Part3.columnCompanyID),Long)
            End Get
            Set
                Me(Me.tableP45Part3.columnCompanyID) = value
            End Set
        End Property
        
        Public Property EmployeeID() As Long
            Get
                Return CType(Me(Me.tableP45Part3.columnEmployeeID),Long)
            End Get
            Set
                Me(Me.tableP45Part3.columnEmployeeID) = value
            End Set
        End Property
        
        Public Property Title() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnTitle), String.Empty, CType(Me(Me.tableP45Part3.columnTitle),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnTitle) = value
            End Set
        End Property
        
        Public Property Forename() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnForename), String.Empty, CType(Me(Me.tableP45Part3.columnForename),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnForename) = value
            End Set
        End Property
        
        Public Property Secondname() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnSecondname), String.Empty, CType(Me(Me.tableP45Part3.columnSecondname),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnSecondname) = value
            End Set
        End Property
        
        Public Property Surname() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnSurname), String.Empty, CType(Me(Me.tableP45Part3.columnSurname),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnSurname) = value
            End Set
        End Property
        
        Public Property AddressLine1() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnAddressLine1), String.Empty, CType(Me(Me.tableP45Part3.columnAddressLine1),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnAddressLine1) = value
            End Set
        End Property
        
        Public Property AddressLine2() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnAddressLine2), String.Empty, CType(Me(Me.tableP45Part3.columnAddressLine2),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnAddressLine2) = value
            End Set
        End Property
        
        Public Property AddressLine3() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnAddressLine3), String.Empty, CType(Me(Me.tableP45Part3.columnAddressLine3),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnAddressLine3) = value
            End Set
        End Property
        
        Public Property AddressLine4() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnAddressLine4), String.Empty, CType(Me(Me.tableP45Part3.columnAddressLine4),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnAddressLine4) = value
            End Set
        End Property
        
        Public Property Postcode() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnPostcode), String.Empty, CType(Me(Me.tableP45Part3.columnPostcode),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnPostcode) = value
            End Set
        End Property
        
        Public Property Country() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnCountry), String.Empty, CType(Me(Me.tableP45Part3.columnCountry),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnCountry) = value
            End Set
        End Property
        
        Public Property NINO() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnNINO), String.Empty, CType(Me(Me.tableP45Part3.columnNINO),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnNINO) = value
            End Set
        End Property
        
        Public Property BirthDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnBirthDate), String.Empty, CType(Me(Me.tableP45Part3.columnBirthDate),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnBirthDate) = value
            End Set
        End Property
        
        Public Property Gender() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnGender), String.Empty, CType(Me(Me.tableP45Part3.columnGender),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnGender) = value
            End Set
        End Property
        
        Public Property JobTitle() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnJobTitle), String.Empty, CType(Me(Me.tableP45Part3.columnJobTitle),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnJobTitle) = value
            End Set
        End Property
        
        Public Property StartDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnStartDate), String.Empty, CType(Me(Me.tableP45Part3.columnStartDate),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnStartDate) = value
            End Set
        End Property
        
        Public Property LeavingDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnLeavingDate), String.Empty, CType(Me(Me.tableP45Part3.columnLeavingDate),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnLeavingDate) = value
            End Set
        End Property
        
        Public Property PreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber), String.Empty, CType(Me(Me.tableP45Part3.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber) = value
            End Set
        End Property
        
        Public Property PreviousEmployer_HMRCOfficeDetails_TaxOfficeReference() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeReference), String.Empty, CType(Me(Me.tableP45Part3.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeReference),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnPreviousEmployer_HMRCOfficeDetails_TaxOfficeReference) = value
            End Set
        End Property
        
        Public Property TaxCodeInUse() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnTaxCodeInUse), String.Empty, CType(Me(Me.tableP45Part3.columnTaxCodeInUse),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnTaxCodeInUse) = value
            End Set
        End Property
        
        Public Property TaxCodeInUse_Week1Month1Indicator() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnTaxCodeInUse_Week1Month1Indicator), String.Empty, CType(Me(Me.tableP45Part3.columnTaxCodeInUse_Week1Month1Indicator),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnTaxCodeInUse_Week1Month1Indicator) = value
            End Set
        End Property
        
        Public Property TaxCodeAtLeaving() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnTaxCodeAtLeaving), String.Empty, CType(Me(Me.tableP45Part3.columnTaxCodeAtLeaving),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnTaxCodeAtLeaving) = value
            End Set
        End Property
        
        Public Property TaxCodeAtLeaving_Week1Month1Indicator() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnTaxCodeAtLeaving_Week1Month1Indicator), String.Empty, CType(Me(Me.tableP45Part3.columnTaxCodeAtLeaving_Week1Month1Indicator),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnTaxCodeAtLeaving_Week1Month1Indicator) = value
            End Set
        End Property
        
        Public Property PaidWeeklyMonthly() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnPaidWeeklyMonthly), String.Empty, CType(Me(Me.tableP45Part3.columnPaidWeeklyMonthly),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnPaidWeeklyMonthly) = value
            End Set
        End Property
        
        Public Property CumulativeDetails_Period() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnCumulativeDetails_Period), String.Empty, CType(Me(Me.tableP45Part3.columnCumulativeDetails_Period),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnCumulativeDetails_Period) = value
            End Set
        End Property
        
        Public Property CumulativeDetails_TotalPayToDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnCumulativeDetails_TotalPayToDate), String.Empty, CType(Me(Me.tableP45Part3.columnCumulativeDetails_TotalPayToDate),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnCumulativeDetails_TotalPayToDate) = value
            End Set
        End Property
        
        Public Property CumulativeDetails_TotalTaxToDate() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnCumulativeDetails_TotalTaxToDate), String.Empty, CType(Me(Me.tableP45Part3.columnCumulativeDetails_TotalTaxToDate),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnCumulativeDetails_TotalTaxToDate) = value
            End Set
        End Property
        
        Public Property NoPayUntilApril() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnNoPayUntilApril), String.Empty, CType(Me(Me.tableP45Part3.columnNoPayUntilApril),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnNoPayUntilApril) = value
            End Set
        End Property
        
        Public Property P11Figure() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnP11Figure), String.Empty, CType(Me(Me.tableP45Part3.columnP11Figure),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnP11Figure) = value
            End Set
        End Property
        
        Public Property StudentLoanIndicator() As String
            Get
                Return If(Me.IsNull(Me.tableP45Part3.columnStudentLoanIndicator), String.Empty, CType(Me(Me.tableP45Part3.columnStudentLoanIndicator),String))
            End Get
            Set
                Me(Me.tableP45Part3.columnStudentLoanIndicator) = value
            End Set
        End Property
    End Class
    
    Partial Public Class P46Row
        Inherits Global.System.Data.DataRow
        
        Private tableP46 As P46DataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP46 = CType(Me.Table,P46DataTable)
        End Sub
        
        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableP46.columnCompanyID),Long)
            End Get
            Set
                Me(Me.tableP46.columnCompanyID) = value
            End Set
        End Property
        
        Public Property EmployeeID() As Long
            Get
                Return CType(Me(Me.tableP46.columnEmployeeID),Long)
            End Get
            Set
                Me(Me.tableP46.columnEmployeeID) = value
            End Set
        End Property
        
        Public Property Title() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnTitle), String.Empty, CType(Me(Me.tableP46.columnTitle),String))
            End Get
            Set
                Me(Me.tableP46.columnTitle) = value
            End Set
        End Property
        
        Public Property Forename() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnForename), String.Empty, CType(Me(Me.tableP46.columnForename),String))
            End Get
            Set
                Me(Me.tableP46.columnForename) = value
            End Set
        End Property
        
        Public Property Secondname() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnSecondname), String.Empty, CType(Me(Me.tableP46.columnSecondname),String))
            End Get
            Set
                Me(Me.tableP46.columnSecondname) = value
            End Set
        End Property
        
        Public Property Surname() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnSurname), String.Empty, CType(Me(Me.tableP46.columnSurname),String))
            End Get
            Set
                Me(Me.tableP46.columnSurname) = value
            End Set
        End Property
        
        Public Property AddressLine1() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnAddressLine1), String.Empty, CType(Me(Me.tableP46.columnAddressLine1),String))
            End Get
            Set
                Me(Me.tableP46.columnAddressLine1) = value
            End Set
        End Property
        
        Public Property AddressLine2() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnAddressLine2), String.Empty, CType(Me(Me.tableP46.columnAddressLine2),String))
            End Get
            Set
                Me(Me.tableP46.columnAddressLine2) = value
            End Set
        End Property
        
        Public Property AddressLine3() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnAddressLine3), String.Empty, CType(Me(Me.tableP46.columnAddressLine3),String))
            End Get
            Set
                Me(Me.tableP46.columnAddressLine3) = value
            End Set
        End Property
        
        Public Property AddressLine4() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnAddressLine4), String.Empty, CType(Me(Me.tableP46.columnAddressLine4),String))
            End Get
            Set
                Me(Me.tableP46.columnAddressLine4) = value
            End Set
        End Property
        
        Public Property Postcode() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnPostcode), String.Empty, CType(Me(Me.tableP46.columnPostcode),String))
            End Get
            Set
                Me(Me.tableP46.columnPostcode) = value
            End Set
        End Property
        
        Public Property Country() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnCountry), String.Empty, CType(Me(Me.tableP46.columnCountry),String))
            End Get
            Set
                Me(Me.tableP46.columnCountry) = value
            End Set
        End Property
        
        Public Property WorksNumber() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnWorksNumber), String.Empty, CType(Me(Me.tableP46.columnWorksNumber),String))
            End Get
            Set
                Me(Me.tableP46.columnWorksNumber) = value
            End Set
        End Property
        
        Public Property NINO() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnNINO), String.Empty, CType(Me(Me.tableP46.columnNINO),String))
            End Get
            Set
                Me(Me.tableP46.columnNINO) = value
            End Set
        End Property
        
        Public Property BirthDate() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnBirthDate), String.Empty, CType(Me(Me.tableP46.columnBirthDate),String))
            End Get
            Set
                Me(Me.tableP46.columnBirthDate) = value
            End Set
        End Property
        
        Public Property Gender() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnGender), String.Empty, CType(Me(Me.tableP46.columnGender),String))
            End Get
            Set
                Me(Me.tableP46.columnGender) = value
            End Set
        End Property
        
        Public Property JobTitle() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnJobTitle), String.Empty, CType(Me(Me.tableP46.columnJobTitle),String))
            End Get
            Set
                Me(Me.tableP46.columnJobTitle) = value
            End Set
        End Property
        
        Public Property StartDate() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnStartDate), String.Empty, CType(Me(Me.tableP46.columnStartDate),String))
            End Get
            Set
                Me(Me.tableP46.columnStartDate) = value
            End Set
        End Property
        
        Public Property TaxCodeInUse() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnTaxCodeInUse), String.Empty, CType(Me(Me.tableP46.columnTaxCodeInUse),String))
            End Get
            Set
                Me(Me.tableP46.columnTaxCodeInUse) = value
            End Set
        End Property
        
        Public Property TaxCodeInUse_Week1Month1Indicator() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnTaxCodeInUse_Week1Month1Indicator), String.Empty, CType(Me(Me.tableP46.columnTaxCodeInUse_Week1Month1Indicator),String))
            End Get
            Set
                Me(Me.tableP46.columnTaxCodeInUse_Week1Month1Indicator) = value
            End Set
        End Property
        
        Public Property StudentLoanIndicator() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnStudentLoanIndicator), String.Empty, CType(Me(Me.tableP46.columnStudentLoanIndicator),String))
            End Get
            Set
                Me(Me.tableP46.columnStudentLoanIndicator) = value
            End Set
        End Property
        
        Public Property StatementLetter() As String
            Get
                Return If(Me.IsNull(Me.tableP46.columnStatementLetter), String.Empty, CType(Me(Me.tableP46.columnStatementLetter),String))
            End Get
            Set
                Me(Me.tableP46.columnStatementLetter) = value
            End Set
        End Property
    End Class
End Class
