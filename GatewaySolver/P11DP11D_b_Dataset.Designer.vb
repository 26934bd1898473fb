Option Strict Off
Option Explicit On

Partial Public Class P11DP11D_b_Dataset
    Inherits Global.System.Data.DataSet
    
    Private tableEmployer As EmployerDataTable
    
    Private tableP11D As P11DDataTable
    
    Private tableSectionH As SectionHDataTable
    
    Private tableSectionM As SectionMDataTable
    
    Private tableSectionN As SectionNDataTable
    
    Private tableP11Db As P11DbDataTable
    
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
    
    Public ReadOnly Property P11D() As P11DDataTable
        Get
            Return Me.tableP11D
        End Get
    End Property
    
    Public ReadOnly Property SectionH() As SectionHDataTable
        Get
            Return Me.tableSectionH
        End Get
    End Property
    
    Public ReadOnly Property SectionM() As SectionMDataTable
        Get
            Return Me.tableSectionM
        End Get
    End Property
    
    Public ReadOnly Property SectionN() As SectionNDataTable
        Get
            Return Me.tableSectionN
        End Get
    End Property
    
    Public ReadOnly Property P11Db() As P11DbDataTable
        Get
            Return Me.tableP11Db
        End Get
    End Property
    
    Public ReadOnly Property SectionA() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionA")
        End Get
    End Property
    
    Public ReadOnly Property SectionB() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionB")
        End Get
    End Property
    
    Public ReadOnly Property SectionC() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionC")
        End Get
    End Property
    
    Public ReadOnly Property SectionD() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionD")
        End Get
    End Property
    
    Public ReadOnly Property SectionE() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionE")
        End Get
    End Property
    
    Public ReadOnly Property SectionF() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionF")
        End Get
    End Property
    
    Public ReadOnly Property SectionG() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionG")
        End Get
    End Property
    
    Public ReadOnly Property SectionI() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionI")
        End Get
    End Property
    
    Public ReadOnly Property SectionJ() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionJ")
        End Get
    End Property
    
    Public ReadOnly Property SectionK() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionK")
        End Get
    End Property
    
    Public ReadOnly Property SectionL() As Global.System.Data.DataTable
        Get
            Return MyBase.Tables("SectionL")
        End Get
    End Property
    
    Private Sub InitClass()
        Me.DataSetName = "P11DP11D_b_Dataset"
        Me.Namespace = "http://tempuri.org/P11DP11D_b_Dataset.xsd"
        Me.tableEmployer = New EmployerDataTable()
        MyBase.Tables.Add(Me.tableEmployer)
        Me.tableP11D = New P11DDataTable()
        MyBase.Tables.Add(Me.tableP11D)
        Me.tableSectionH = New SectionHDataTable()
        MyBase.Tables.Add(Me.tableSectionH)
        Me.tableSectionM = New SectionMDataTable()
        MyBase.Tables.Add(Me.tableSectionM)
        Me.tableSectionN = New SectionNDataTable()
        MyBase.Tables.Add(Me.tableSectionN)
        Me.tableP11Db = New P11DbDataTable()
        MyBase.Tables.Add(Me.tableP11Db)
        MyBase.Tables.Add("SectionA")
        MyBase.Tables.Add("SectionB")
        MyBase.Tables.Add("SectionC")
        MyBase.Tables.Add("SectionD")
        MyBase.Tables.Add("SectionE")
        MyBase.Tables.Add("SectionF")
        MyBase.Tables.Add("SectionG")
        MyBase.Tables.Add("SectionI")
        MyBase.Tables.Add("SectionJ")
        MyBase.Tables.Add("SectionK")
        MyBase.Tables.Add("SectionL")
        Me.Relations.Add(New Global.System.Data.DataRelation("Employer_P11D", Me.tableEmployer.columnCompanyID, Me.tableP11D.columnCompanyID, false))
        Me.Relations.Add(New Global.System.Data.DataRelation("Employer_P11Db", Me.tableEmployer.columnCompanyID, Me.tableP11Db.columnCompanyID, false))
        Me.Relations.Add(New Global.System.Data.DataRelation("P11D_SectionH", Me.tableP11D.columnP11DID, Me.tableSectionH.columnP11DID, false))
        Me.Relations.Add(New Global.System.Data.DataRelation("P11D_SectionM", Me.tableP11D.columnP11DID, Me.tableSectionM.columnP11DID, false))
        Me.Relations.Add(New Global.System.Data.DataRelation("P11D_SectionN", Me.tableP11D.columnP11DID, Me.tableSectionN.columnP11DID, false))
    End Sub
    
    Partial Public Class EmployerDataTable
        Inherits Global.System.Data.TypedTableBase(Of EmployerRow)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnEmployerName_1 As Global.System.Data.DataColumn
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
            Me.columnEmployerName_1 = MyBase.Columns.Add("EmployerName_1", GetType(String))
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
    
    Partial Public Class P11DDataTable
        Inherits Global.System.Data.TypedTableBase(Of P11DRow)
        
        Friend columnP11DID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnEmployeeID As Global.System.Data.DataColumn
        Friend columnDirInd_2 As Global.System.Data.DataColumn
        Friend columnTitle_3 As Global.System.Data.DataColumn
        Friend columnForename_4 As Global.System.Data.DataColumn
        Friend columnSecondForename_4 As Global.System.Data.DataColumn
        Friend columnSurname_5 As Global.System.Data.DataColumn
        Friend columnWorksNumber_6 As Global.System.Data.DataColumn
        Friend columnNINO_7 As Global.System.Data.DataColumn
        Friend columnDateOfBirth_8 As Global.System.Data.DataColumn
        Friend columnGender_9 As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "P11D"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Sub AddP11DRow(ByVal row As P11DRow)
            Me.Rows.Add(row)
        End Sub
        
        Public Function NewP11DRow() As P11DRow
            Return CType(Me.NewRow,P11DRow)
        End Function
        
        Private Sub InitClass()
            Me.columnP11DID = MyBase.Columns.Add("P11DID", GetType(Integer))
            Me.columnCompanyID = MyBase.Columns.Add("CompanyID", GetType(Long))
            Me.columnEmployeeID = MyBase.Columns.Add("EmployeeID", GetType(Long))
            Me.columnDirInd_2 = MyBase.Columns.Add("DirInd_2", GetType(String))
            Me.columnTitle_3 = MyBase.Columns.Add("Title_3", GetType(String))
            Me.columnForename_4 = MyBase.Columns.Add("Forename_4", GetType(String))
            Me.columnSecondForename_4 = MyBase.Columns.Add("SecondForename_4", GetType(String))
            Me.columnSurname_5 = MyBase.Columns.Add("Surname_5", GetType(String))
            Me.columnWorksNumber_6 = MyBase.Columns.Add("WorksNumber_6", GetType(String))
            Me.columnNINO_7 = MyBase.Columns.Add("NINO_7", GetType(String))
            Me.columnDateOfBirth_8 = MyBase.Columns.Add("DateOfBirth_8", GetType(Date))
            Me.columnGender_9 = MyBase.Columns.Add("Gender_9", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnP11DID}, true))
            Me.columnP11DID.AutoIncrement = true
            Me.columnP11DID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P11DRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P11DRow)
        End Function
    End Class
    
    Partial Public Class SectionHDataTable
        Inherits Global.System.Data.TypedTableBase(Of SectionHRow)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnP11DID As Global.System.Data.DataColumn
        Friend columnSectionH_Type_51 As Global.System.Data.DataColumn
        Friend columnSectionH_NumberOfJointBorrowers_52 As Global.System.Data.DataColumn
        Friend columnSectionH_AmountOfLoanOutstanding_InitOS_53 As Global.System.Data.DataColumn
        Friend columnSectionH_AmountOfLoanOutstandingFinalOS_54 As Global.System.Data.DataColumn
        Friend columnSectionH_MaximumAmountOfLoan_55 As Global.System.Data.DataColumn
        Friend columnSectionH_TotalAmountOfInterestPaid_56 As Global.System.Data.DataColumn
        Friend columnSectionH_DateLoanWasMade_57 As Global.System.Data.DataColumn
        Friend columnSectionH_DateLoanWasDischarged_58 As Global.System.Data.DataColumn
        Friend columnSectionH_CashEquivilentOfLoans_59 As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "SectionH"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Function NewSectionHRow() As SectionHRow
            Return CType(Me.NewRow,SectionHRow)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnP11DID = MyBase.Columns.Add("P11DID", GetType(Integer))
            Me.columnSectionH_Type_51 = MyBase.Columns.Add("SectionH_Type_51", GetType(String))
            Me.columnSectionH_NumberOfJointBorrowers_52 = MyBase.Columns.Add("SectionH_NumberOfJointBorrowers_52", GetType(String))
            Me.columnSectionH_AmountOfLoanOutstanding_InitOS_53 = MyBase.Columns.Add("SectionH_AmountOfLoanOutstanding_InitOS_53", GetType(String))
            Me.columnSectionH_AmountOfLoanOutstandingFinalOS_54 = MyBase.Columns.Add("SectionH_AmountOfLoanOutstandingFinalOS_54", GetType(String))
            Me.columnSectionH_MaximumAmountOfLoan_55 = MyBase.Columns.Add("SectionH_MaximumAmountOfLoan_55", GetType(String))
            Me.columnSectionH_TotalAmountOfInterestPaid_56 = MyBase.Columns.Add("SectionH_TotalAmountOfInterestPaid_56", GetType(String))
            Me.columnSectionH_DateLoanWasMade_57 = MyBase.Columns.Add("SectionH_DateLoanWasMade_57", GetType(String))
            Me.columnSectionH_DateLoanWasDischarged_58 = MyBase.Columns.Add("SectionH_DateLoanWasDischarged_58", GetType(String))
            Me.columnSectionH_CashEquivilentOfLoans_59 = MyBase.Columns.Add("SectionH_CashEquivilentOfLoans_59", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SectionHRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SectionHRow)
        End Function
    End Class
    
    Partial Public Class SectionMDataTable
        Inherits Global.System.Data.TypedTableBase(Of SectionMRow)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnP11DID As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_1_Description_76 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_1_CostToYou_77 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_1_AmountMadeGood_78 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_1_CashEquivilent_79 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_2_Description_80 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_2_CostToYou_81 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_2_AmountMadeGood_82 As Global.System.Data.DataColumn
        Friend columnSectionM_NonClass1A_2_CashEquivilent_83 As Global.System.Data.DataColumn
        Friend columnSectionM_IncomeTaxPaid_87 As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "SectionM"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Function NewSectionMRow() As SectionMRow
            Return CType(Me.NewRow,SectionMRow)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnP11DID = MyBase.Columns.Add("P11DID", GetType(Integer))
            Me.columnSectionM_NonClass1A_1_Description_76 = MyBase.Columns.Add("SectionM_NonClass1A_1_Description_76", GetType(String))
            Me.columnSectionM_NonClass1A_1_CostToYou_77 = MyBase.Columns.Add("SectionM_NonClass1A_1_CostToYou_77", GetType(String))
            Me.columnSectionM_NonClass1A_1_AmountMadeGood_78 = MyBase.Columns.Add("SectionM_NonClass1A_1_AmountMadeGood_78", GetType(String))
            Me.columnSectionM_NonClass1A_1_CashEquivilent_79 = MyBase.Columns.Add("SectionM_NonClass1A_1_CashEquivilent_79", GetType(String))
            Me.columnSectionM_NonClass1A_2_Description_80 = MyBase.Columns.Add("SectionM_NonClass1A_2_Description_80", GetType(String))
            Me.columnSectionM_NonClass1A_2_CostToYou_81 = MyBase.Columns.Add("SectionM_NonClass1A_2_CostToYou_81", GetType(String))
            Me.columnSectionM_NonClass1A_2_AmountMadeGood_82 = MyBase.Columns.Add("SectionM_NonClass1A_2_AmountMadeGood_82", GetType(String))
            Me.columnSectionM_NonClass1A_2_CashEquivilent_83 = MyBase.Columns.Add("SectionM_NonClass1A_2_CashEquivilent_83", GetType(String))
            Me.columnSectionM_IncomeTaxPaid_87 = MyBase.Columns.Add("SectionM_IncomeTaxPaid_87", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SectionMRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SectionMRow)
        End Function
    End Class
    
    Partial Public Class SectionNDataTable
        Inherits Global.System.Data.TypedTableBase(Of SectionNRow)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnP11DID As Global.System.Data.DataColumn
        Friend columnSectionN_Type_88 As Global.System.Data.DataColumn
        Friend columnDescription As Global.System.Data.DataColumn
        Friend columnSectionN_TravellingAndSubsistenceCost_89 As Global.System.Data.DataColumn
        Friend columnSectionN_AmountMadeGood_90 As Global.System.Data.DataColumn
        Friend columnSectionN_TaxablePayment_91 As Global.System.Data.DataColumn
        Friend columnSectionN_GeneralExpenses_96 As Global.System.Data.DataColumn
        Friend columnSectionN_AmountMadeGood_97 As Global.System.Data.DataColumn
        Friend columnSectionN_TaxablePayment_98 As Global.System.Data.DataColumn
        Friend columnGalrivioBenefitCategory As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "SectionN"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnP11DID = MyBase.Columns.Add("P11DID", GetType(Integer))
            Me.columnSectionN_Type_88 = MyBase.Columns.Add("SectionN_Type_88", GetType(String))
            Me.columnDescription = MyBase.Columns.Add("Description", GetType(String))
            Me.columnSectionN_TravellingAndSubsistenceCost_89 = MyBase.Columns.Add("SectionN_TravellingAndSubsistenceCost_89", GetType(String))
            Me.columnSectionN_AmountMadeGood_90 = MyBase.Columns.Add("SectionN_AmountMadeGood_90", GetType(String))
            Me.columnSectionN_TaxablePayment_91 = MyBase.Columns.Add("SectionN_TaxablePayment_91", GetType(String))
            MyBase.Columns.Add("SectionN_TradingOrganisationIndicator_92", GetType(String))
            MyBase.Columns.Add("SectionN_CostToYou_93", GetType(String))
            MyBase.Columns.Add("SectionN_AmountMadeGood_94", GetType(String))
            MyBase.Columns.Add("SectionN_TaxablePayment_95", GetType(String))
            Me.columnSectionN_GeneralExpenses_96 = MyBase.Columns.Add("SectionN_GeneralExpenses_96", GetType(String))
            Me.columnSectionN_AmountMadeGood_97 = MyBase.Columns.Add("SectionN_AmountMadeGood_97", GetType(String))
            Me.columnSectionN_TaxablePayment_98 = MyBase.Columns.Add("SectionN_TaxablePayment_98", GetType(String))
            MyBase.Columns.Add("SectionN_PaymentsForUseOfHomeTelephone_99", GetType(String))
            MyBase.Columns.Add("SectionN_AmountMadeGood_100", GetType(String))
            MyBase.Columns.Add("SectionN_TaxablePayment_101", GetType(String))
            MyBase.Columns.Add("SectionN_NonQualifyingRelocationExpenses_102", GetType(String))
            MyBase.Columns.Add("SectionN_AmountMadeGood_103", GetType(String))
            MyBase.Columns.Add("SectionN_TaxablePayment_104", GetType(String))
            MyBase.Columns.Add("SectionN_DescriptionOfOther_105", GetType(String))
            MyBase.Columns.Add("SectionN_CostToYou_106", GetType(String))
            MyBase.Columns.Add("SectionN_AmountMadeGood_107", GetType(String))
            MyBase.Columns.Add("SectionN_TaxablePAyment_108", GetType(String))
            Me.columnGalrivioBenefitCategory = MyBase.Columns.Add("GalrivioBenefitCategory", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SectionNRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SectionNRow)
        End Function
    End Class
    
    Partial Public Class P11DbDataTable
        Inherits Global.System.Data.TypedTableBase(Of P11DbRow)
        
        Friend columnID As Global.System.Data.DataColumn
        Friend columnCompanyID As Global.System.Data.DataColumn
        Friend columnTotalBenefit_109 As Global.System.Data.DataColumn
        Friend columnAdjustmentRequired_110 As Global.System.Data.DataColumn
        Friend columnClass1ANICSrate_111 As Global.System.Data.DataColumn
        Friend columnClass1ANICSpayable_112 As Global.System.Data.DataColumn
        Friend columnAdjustmentToClass1ANIC_TotalBenefit_113 As Global.System.Data.DataColumn
        Friend columnAmountDueDescription_114 As Global.System.Data.DataColumn
        Friend columnAmountDue_115 As Global.System.Data.DataColumn
        Friend columnNotDueDescription_116 As Global.System.Data.DataColumn
        Friend columnAmountNotDue_117 As Global.System.Data.DataColumn
        Friend columnTotalBenefitOnClass1A_118 As Global.System.Data.DataColumn
        Friend columnClass1ANICPayable_119 As Global.System.Data.DataColumn
        Friend columnRecordCount_120 As Global.System.Data.DataColumn
        Friend columnDeclaration_121 As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "P11Db"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public Function NewP11DbRow() As P11DbRow
            Return CType(Me.NewRow,P11DbRow)
        End Function
        
        Private Sub InitClass()
            Me.columnID = MyBase.Columns.Add("ID", GetType(Integer))
            Me.columnCompanyID = MyBase.Columns.Add("CompanyID", GetType(Long))
            Me.columnTotalBenefit_109 = MyBase.Columns.Add("TotalBenefit_109", GetType(String))
            Me.columnAdjustmentRequired_110 = MyBase.Columns.Add("AdjustmentRequired_110", GetType(String))
            Me.columnClass1ANICSrate_111 = MyBase.Columns.Add("Class1ANICSrate_111", GetType(String))
            Me.columnClass1ANICSpayable_112 = MyBase.Columns.Add("Class1ANICSpayable_112", GetType(String))
            Me.columnAdjustmentToClass1ANIC_TotalBenefit_113 = MyBase.Columns.Add("AdjustmentToClass1ANIC_TotalBenefit_113", GetType(String))
            Me.columnAmountDueDescription_114 = MyBase.Columns.Add("AmountDueDescription_114", GetType(String))
            Me.columnAmountDue_115 = MyBase.Columns.Add("AmountDue_115", GetType(String))
            Me.columnNotDueDescription_116 = MyBase.Columns.Add("NotDueDescription_116", GetType(String))
            Me.columnAmountNotDue_117 = MyBase.Columns.Add("AmountNotDue_117", GetType(String))
            Me.columnTotalBenefitOnClass1A_118 = MyBase.Columns.Add("TotalBenefitOnClass1A_118", GetType(String))
            Me.columnClass1ANICPayable_119 = MyBase.Columns.Add("Class1ANICPayable_119", GetType(String))
            Me.columnRecordCount_120 = MyBase.Columns.Add("RecordCount_120", GetType(String))
            Me.columnDeclaration_121 = MyBase.Columns.Add("Declaration_121", GetType(String))
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AutoIncrementSeed = 1
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New P11DbRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(P11DbRow)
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
        
        Public Property EmployerName_1() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnEmployerName_1), Nothing, CType(Me(Me.tableEmployer.columnEmployerName_1),String))
            End Get
            Set
                Me(Me.tableEmployer.columnEmployerName_1) = value
            End Set
        End Property
        
        Public Property TaxOfficeNumber() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnTaxOfficeNumber), Nothing, CType(Me(Me.tableEmployer.columnTaxOfficeNumber),String))
            End Get
            Set
                Me(Me.tableEmployer.columnTaxOfficeNumber) = value
            End Set
        End Property
        
        Public Property TaxOfficeReference() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnTaxOfficeReference), Nothing, CType(Me(Me.tableEmployer.columnTaxOfficeReference),String))
            End Get
            Set
                Me(Me.tableEmployer.columnTaxOfficeReference) = value
            End Set
        End Property
        
        Public Property CORRELATION_ID() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnCORRELATION_ID), Nothing, CType(Me(Me.tableEmployer.columnCORRELATION_ID),String))
            End Get
            Set
                Me(Me.tableEmployer.columnCORRELATION_ID) = value
            End Set
        End Property
        
        Public Property SUBMISSION_STATUS() As String
            Get
                Return If(Me.IsNull(Me.tableEmployer.columnSUBMISSION_STATUS), Nothing, CType(Me(Me.tableEmployer.columnSUBMISSION_STATUS),String))
            End Get
            Set
                Me(Me.tableEmployer.columnSUBMISSION_STATUS) = value
            End Set
        End Property
    End Class
    
    Partial Public Class P11DRow
        Inherits Global.System.Data.DataRow
        
        Private tableP11D As P11DDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP11D = CType(Me.Table,P11DDataTable)
        End Sub
        
        Public Property P11DID() As Integer
            Get
                Return CType(Me(Me.tableP11D.columnP11DID),Integer)
            End Get
            Set
                Me(Me.tableP11D.columnP11DID) = value
            End Set
        End Property
        
        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableP11D.columnCompanyID),Long)
            End Get
            Set
                Me(Me.tableP11D.columnCompanyID) = value
            End Set
        End Property
        
        Public Property EmployeeID() As Long
            Get
                Return CType(Me(Me.tableP11D.columnEmployeeID),Long)
            End Get
            Set
                Me(Me.tableP11D.columnEmployeeID) = value
            End Set
        End Property
        
        Public Property DirInd_2() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnDirInd_2), Nothing, CType(Me(Me.tableP11D.columnDirInd_2),String))
            End Get
            Set
                Me(Me.tableP11D.columnDirInd_2) = value
            End Set
        End Property
        
        Public Property Title_3() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnTitle_3), Nothing, CType(Me(Me.tableP11D.columnTitle_3),String))
            End Get
            Set
                Me(Me.tableP11D.columnTitle_3) = value
            End Set
        End Property
        
        Public Property Forename_4() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnForename_4), Nothing, CType(Me(Me.tableP11D.columnForename_4),String))
            End Get
            Set
                Me(Me.tableP11D.columnForename_4) = value
            End Set
        End Property
        
        Public Property SecondForename_4() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnSecondForename_4), Nothing, CType(Me(Me.tableP11D.columnSecondForename_4),String))
            End Get
            Set
                Me(Me.tableP11D.columnSecondForename_4) = value
            End Set
        End Property
        
        Public Property Surname_5() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnSurname_5), Nothing, CType(Me(Me.tableP11D.columnSurname_5),String))
            End Get
            Set
                Me(Me.tableP11D.columnSurname_5) = value
            End Set
        End Property
        
        Public Property WorksNumber_6() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnWorksNumber_6), Nothing, CType(Me(Me.tableP11D.columnWorksNumber_6),String))
            End Get
            Set
                Me(Me.tableP11D.columnWorksNumber_6) = value
            End Set
        End Property
        
        Public Property NINO_7() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnNINO_7), Nothing, CType(Me(Me.tableP11D.columnNINO_7),String))
            End Get
            Set
                Me(Me.tableP11D.columnNINO_7) = value
            End Set
        End Property
        
        Public Property DateOfBirth_8() As Date
            Get
                Return CType(Me(Me.tableP11D.columnDateOfBirth_8),Date)
            End Get
            Set
                Me(Me.tableP11D.columnDateOfBirth_8) = value
            End Set
        End Property
        
        Public Property Gender_9() As String
            Get
                Return If(Me.IsNull(Me.tableP11D.columnGender_9), Nothing, CType(Me(Me.tableP11D.columnGender_9),String))
            End Get
            Set
                Me(Me.tableP11D.columnGender_9) = value
            End Set
        End Property
        
        Public ReadOnly Property EmployerRow() As EmployerRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("Employer_P11D")),EmployerRow)
            End Get
        End Property
    End Class
    
    Partial Public Class SectionHRow
        Inherits Global.System.Data.DataRow
        
        Private tableSectionH As SectionHDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSectionH = CType(Me.Table,SectionHDataTable)
        End Sub
        
        Public Property P11DID() As Integer
            Get
                Return CType(Me(Me.tableSectionH.columnP11DID),Integer)
            End Get
            Set
                Me(Me.tableSectionH.columnP11DID) = value
            End Set
        End Property
        
        Public Property SectionH_Type_51() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_Type_51), Nothing, CType(Me(Me.tableSectionH.columnSectionH_Type_51),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_Type_51) = value
            End Set
        End Property
        
        Public Property SectionH_NumberOfJointBorrowers_52() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_NumberOfJointBorrowers_52), Nothing, CType(Me(Me.tableSectionH.columnSectionH_NumberOfJointBorrowers_52),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_NumberOfJointBorrowers_52) = value
            End Set
        End Property
        
        Public Property SectionH_AmountOfLoanOutstanding_InitOS_53() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_AmountOfLoanOutstanding_InitOS_53), Nothing, CType(Me(Me.tableSectionH.columnSectionH_AmountOfLoanOutstanding_InitOS_53),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_AmountOfLoanOutstanding_InitOS_53) = value
            End Set
        End Property
        
        Public Property SectionH_AmountOfLoanOutstandingFinalOS_54() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_AmountOfLoanOutstandingFinalOS_54), Nothing, CType(Me(Me.tableSectionH.columnSectionH_AmountOfLoanOutstandingFinalOS_54),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_AmountOfLoanOutstandingFinalOS_54) = value
            End Set
        End Property
        
        Public Property SectionH_MaximumAmountOfLoan_55() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_MaximumAmountOfLoan_55), Nothing, CType(Me(Me.tableSectionH.columnSectionH_MaximumAmountOfLoan_55),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_MaximumAmountOfLoan_55) = value
            End Set
        End Property
        
        Public Property SectionH_TotalAmountOfInterestPaid_56() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_TotalAmountOfInterestPaid_56), Nothing, CType(Me(Me.tableSectionH.columnSectionH_TotalAmountOfInterestPaid_56),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_TotalAmountOfInterestPaid_56) = value
            End Set
        End Property
        
        Public Property SectionH_DateLoanWasMade_57() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_DateLoanWasMade_57), Nothing, CType(Me(Me.tableSectionH.columnSectionH_DateLoanWasMade_57),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_DateLoanWasMade_57) = value
            End Set
        End Property
        
        Public Property SectionH_DateLoanWasDischarged_58() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_DateLoanWasDischarged_58), Nothing, CType(Me(Me.tableSectionH.columnSectionH_DateLoanWasDischarged_58),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_DateLoanWasDischarged_58) = value
            End Set
        End Property
        
        Public Property SectionH_CashEquivilentOfLoans_59() As String
            Get
                Return If(Me.IsNull(Me.tableSectionH.columnSectionH_CashEquivilentOfLoans_59), Nothing, CType(Me(Me.tableSectionH.columnSectionH_CashEquivilentOfLoans_59),String))
            End Get
            Set
                Me(Me.tableSectionH.columnSectionH_CashEquivilentOfLoans_59) = value
            End Set
        End Property
        
        Public ReadOnly Property P11DRow() As P11DRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("P11D_SectionH")),P11DRow)
            End Get
        End Property
    End Class
    
    Partial Public Class SectionMRow
        Inherits Global.System.Data.DataRow
        
        Private tableSectionM As SectionMDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSectionM = CType(Me.Table,SectionMDataTable)
        End Sub
        
        Public Property P11DID() As Integer
            Get
                Return CType(Me(Me.tableSectionM.columnP11DID),Integer)
            End Get
            Set
                Me(Me.tableSectionM.columnP11DID) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_1_Description_76() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_1_Description_76), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_1_Description_76),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_1_Description_76) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_1_CostToYou_77() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_1_CostToYou_77), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_1_CostToYou_77),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_1_CostToYou_77) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_1_AmountMadeGood_78() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_1_AmountMadeGood_78), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_1_AmountMadeGood_78),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_1_AmountMadeGood_78) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_1_CashEquivilent_79() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_1_CashEquivilent_79), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_1_CashEquivilent_79),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_1_CashEquivilent_79) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_2_Description_80() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_2_Description_80), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_2_Description_80),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_2_Description_80) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_2_CostToYou_81() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_2_CostToYou_81), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_2_CostToYou_81),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_2_CostToYou_81) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_2_AmountMadeGood_82() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_2_AmountMadeGood_82), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_2_AmountMadeGood_82),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_2_AmountMadeGood_82) = value
            End Set
        End Property
        
        Public Property SectionM_NonClass1A_2_CashEquivilent_83() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_NonClass1A_2_CashEquivilent_83), Nothing, CType(Me(Me.tableSectionM.columnSectionM_NonClass1A_2_CashEquivilent_83),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_NonClass1A_2_CashEquivilent_83) = value
            End Set
        End Property
        
        Public Property SectionM_IncomeTaxPaid_87() As String
            Get
                Return If(Me.IsNull(Me.tableSectionM.columnSectionM_IncomeTaxPaid_87), Nothing, CType(Me(Me.tableSectionM.columnSectionM_IncomeTaxPaid_87),String))
            End Get
            Set
                Me(Me.tableSectionM.columnSectionM_IncomeTaxPaid_87) = value
            End Set
        End Property
        
        Public ReadOnly Property P11DRow() As P11DRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("P11D_SectionM")),P11DRow)
            End Get
        End Property
    End Class
    
    Partial Public Class SectionNRow
        Inherits Global.System.Data.DataRow
        
        Private tableSectionN As SectionNDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSectionN = CType(Me.Table,SectionNDataTable)
        End Sub
        
        Public Property P11DID() As Integer
            Get
                Return CType(Me(Me.tableSectionN.columnP11DID),Integer)
            End Get
            Set
                Me(Me.tableSectionN.columnP11DID) = value
            End Set
        End Property
        
        Public Property SectionN_Type_88() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_Type_88), Nothing, CType(Me(Me.tableSectionN.columnSectionN_Type_88),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_Type_88) = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnDescription), Nothing, CType(Me(Me.tableSectionN.columnDescription),String))
            End Get
            Set
                Me(Me.tableSectionN.columnDescription) = value
            End Set
        End Property
        
        Public Property SectionN_TravellingAndSubsistenceCost_89() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_TravellingAndSubsistenceCost_89), Nothing, CType(Me(Me.tableSectionN.columnSectionN_TravellingAndSubsistenceCost_89),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_TravellingAndSubsistenceCost_89) = value
            End Set
        End Property
        
        Public Property SectionN_AmountMadeGood_90() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_AmountMadeGood_90), Nothing, CType(Me(Me.tableSectionN.columnSectionN_AmountMadeGood_90),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_AmountMadeGood_90) = value
            End Set
        End Property
        
        Public Property SectionN_TaxablePayment_91() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_TaxablePayment_91), Nothing, CType(Me(Me.tableSectionN.columnSectionN_TaxablePayment_91),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_TaxablePayment_91) = value
            End Set
        End Property
        
        Public Property SectionN_GeneralExpenses_96() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_GeneralExpenses_96), Nothing, CType(Me(Me.tableSectionN.columnSectionN_GeneralExpenses_96),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_GeneralExpenses_96) = value
            End Set
        End Property
        
        Public Property SectionN_AmountMadeGood_97() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_AmountMadeGood_97), Nothing, CType(Me(Me.tableSectionN.columnSectionN_AmountMadeGood_97),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_AmountMadeGood_97) = value
            End Set
        End Property
        
        Public Property SectionN_TaxablePayment_98() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnSectionN_TaxablePayment_98), Nothing, CType(Me(Me.tableSectionN.columnSectionN_TaxablePayment_98),String))
            End Get
            Set
                Me(Me.tableSectionN.columnSectionN_TaxablePayment_98) = value
            End Set
        End Property
        
        Public Property GalrivioBenefitCategory() As String
            Get
                Return If(Me.IsNull(Me.tableSectionN.columnGalrivioBenefitCategory), Nothing, CType(Me(Me.tableSectionN.columnGalrivioBenefitCategory),String))
            End Get
            Set
                Me(Me.tableSectionN.columnGalrivioBenefitCategory) = value
            End Set
        End Property
        
        Public ReadOnly Property P11DRow() As P11DRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("P11D_SectionN")),P11DRow)
            End Get
        End Property
    End Class
    
    Partial Public Class P11DbRow
        Inherits Global.System.Data.DataRow
        
        Private tableP11Db As P11DbDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableP11Db = CType(Me.Table,P11DbDataTable)
        End Sub
        
        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableP11Db.columnCompanyID),Long)
            End Get
            Set
                Me(Me.tableP11Db.columnCompanyID) = value
            End Set
        End Property
        
        Public Property TotalBenefit_109() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnTotalBenefit_109), Nothing, CType(Me(Me.tableP11Db.columnTotalBenefit_109),String))
            End Get
            Set
                Me(Me.tableP11Db.columnTotalBenefit_109) = value
            End Set
        End Property
        
        Public Property AdjustmentRequired_110() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnAdjustmentRequired_110), Nothing, CType(Me(Me.tableP11Db.columnAdjustmentRequired_110),String))
            End Get
            Set
                Me(Me.tableP11Db.columnAdjustmentRequired_110) = value
            End Set
        End Property
        
        Public Property Class1ANICSrate_111() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnClass1ANICSrate_111), Nothing, CType(Me(Me.tableP11Db.columnClass1ANICSrate_111),String))
            End Get
            Set
                Me(Me.tableP11Db.columnClass1ANICSrate_111) = value
            End Set
        End Property
        
        Public Property Class1ANICSpayable_112() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnClass1ANICSpayable_112), Nothing, CType(Me(Me.tableP11Db.columnClass1ANICSpayable_112),String))
            End Get
            Set
                Me(Me.tableP11Db.columnClass1ANICSpayable_112) = value
            End Set
        End Property
        
        Public Property AdjustmentToClass1ANIC_TotalBenefit_113() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnAdjustmentToClass1ANIC_TotalBenefit_113), Nothing, CType(Me(Me.tableP11Db.columnAdjustmentToClass1ANIC_TotalBenefit_113),String))
            End Get
            Set
                Me(Me.tableP11Db.columnAdjustmentToClass1ANIC_TotalBenefit_113) = value
            End Set
        End Property
        
        Public Property AmountDueDescription_114() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnAmountDueDescription_114), Nothing, CType(Me(Me.tableP11Db.columnAmountDueDescription_114),String))
            End Get
            Set
                Me(Me.tableP11Db.columnAmountDueDescription_114) = value
            End Set
        End Property
        
        Public Property AmountDue_115() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnAmountDue_115), Nothing, CType(Me(Me.tableP11Db.columnAmountDue_115),String))
            End Get
            Set
                Me(Me.tableP11Db.columnAmountDue_115) = value
            End Set
        End Property
        
        Public Property NotDueDescription_116() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnNotDueDescription_116), Nothing, CType(Me(Me.tableP11Db.columnNotDueDescription_116),String))
            End Get
            Set
                Me(Me.tableP11Db.columnNotDueDescription_116) = value
            End Set
        End Property
        
        Public Property AmountNotDue_117() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnAmountNotDue_117), Nothing, CType(Me(Me.tableP11Db.columnAmountNotDue_117),String))
            End Get
            Set
                Me(Me.tableP11Db.columnAmountNotDue_117) = value
            End Set
        End Property
        
        Public Property TotalBenefitOnClass1A_118() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnTotalBenefitOnClass1A_118), Nothing, CType(Me(Me.tableP11Db.columnTotalBenefitOnClass1A_118),String))
            End Get
            Set
                Me(Me.tableP11Db.columnTotalBenefitOnClass1A_118) = value
            End Set
        End Property
        
        Public Property Class1ANICPayable_119() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnClass1ANICPayable_119), Nothing, CType(Me(Me.tableP11Db.columnClass1ANICPayable_119),String))
            End Get
            Set
                Me(Me.tableP11Db.columnClass1ANICPayable_119) = value
            End Set
        End Property
        
        Public Property RecordCount_120() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnRecordCount_120), Nothing, CType(Me(Me.tableP11Db.columnRecordCount_120),String))
            End Get
            Set
                Me(Me.tableP11Db.columnRecordCount_120) = value
            End Set
        End Property
        
        Public Property Declaration_121() As String
            Get
                Return If(Me.IsNull(Me.tableP11Db.columnDeclaration_121), Nothing, CType(Me(Me.tableP11Db.columnDeclaration_121),String))
            End Get
            Set
                Me(Me.tableP11Db.columnDeclaration_121) = value
            End Set
        End Property
    End Class
End Class
