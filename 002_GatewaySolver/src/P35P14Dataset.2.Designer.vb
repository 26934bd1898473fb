Option Strict Off
Option Explicit On

Partial Public Class P35P14Dataset
    Inherits Global.System.Data.DataSet
    
    Partial Public Class P35DataTable
        Inherits Global.System.Data.TypedTableBase(Of P35Row)
        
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
        
    End Class
    
End Class
