Imports DevComponents.DotNetBar
Imports System.Drawing.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml
Imports QuabeLio
Imports System.Threading
Imports System.IO.Path
Imports System
Imports System.Reflection



Public Class P45P46BulkImporter

    ''' <summary>
    ''' The single in-memory store behind every grid and every return: imports add rows to it, Load
    ''' Data replaces its contents from disk and Store Data writes it back, and the transmit and
    ''' poll routines read and update its Employer rows.
    ''' </summary>
    Private m_PAYE_MOV_Dataset As New PAYE_MOV_Dataset
    ''' <summary>
    ''' Selects the polling mode. True means batch mode, where PollRow moves on to the next Employer
    ''' row by index after each outcome. False means only the employer most recently transmitted is
    ''' polled, and polling stops after its first outcome.
    ''' </summary>
    Private m_TransmitAllRows As Boolean = False
    ''' <summary>
    ''' Number of polls still allowed for the current submission. PollRow takes one off per poll,
    ''' TransmitPAYE_MOV resets it for each new submission, and the tick handler resets it whenever
    ''' polling is continued after running out.
    ''' </summary>
    Private m_PollAttemptsLeft As Long = My.Settings.MaxPollTimes
    ''' <summary>
    ''' CompanyID of the employer most recently transmitted. The tick handler uses it in single mode
    ''' to find the employer to poll.
    ''' </summary>
    Private m_CurrentEmployer_ID As Int64 = 0
    ''' <summary>
    ''' Zero-based index into Employer.Rows of the employer being worked in batch mode.
    ''' TransmitNextPAYE_MOVRow advances it, and the tick handler compares it with the row count to
    ''' decide when the batch has ended.
    ''' </summary>
    Private m_CurrentEmployerRowCounter As Int64 = 0

    ''' <summary>
    ''' The employer binding source is the master. The three section binding sources are bound to it
    ''' through relation names, so each section grid shows only the forms of the employer currently
    ''' selected in dgvCompany.
    ''' </summary>
    Private m_Employer_BindingSource As New BindingSource
    Private m_P45Part1_BindingSource As New BindingSource
    Private m_P45Part3_BindingSource As New BindingSource
    Private m_P46_BindingSource As New BindingSource

#Region " Override cmdHelpOnline to use new syntax "

    Private Sub cmdHelpOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelpOnline.Click
        ' Replaces the inherited help action with the help article for the supported forms.
        GatewayHelp.OpenArticle(Me, "supported-forms")
    End Sub

#End Region


    ''' <summary>
    ''' Imports every file chosen in the dialog. Each one that still exists is routed by its name in
    ''' ImportCSV, and the grids are rebound even if an import throws.
    ''' </summary>
    Private Sub btnImportFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImportFiles.Click

        Dim FileName As String = ""
        Try

            Using ofd As New OpenFileDialog()

                ofd.Title = "Please browse to the location of your PAYE In-year movements P45(p1/p3) or P46 .CSV file(s)"
                ofd.Filter = "PAYE MOV CSV files (*.csv)|*.csv"
                ofd.Multiselect = True
                If ofd.ShowDialog = DialogResult.OK Then


                    ' Files are processed in the order the dialog returns them, and each adds to
                    ' the rows already in the dataset. An employee file chosen together with its
                    ' employer file therefore lands in the same dataset as its employer.
                    For Each FileName In ofd.FileNames

                        If System.IO.File.Exists(FileName) Then
                            ImportCSV(FileName)
                        End If

                    Next

                End If

            End Using
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs in Finally so the grids pick up any rows added before a failure.
            DataBind()
        End Try

    End Sub


    ''' <summary>
    ''' Rebinds all four grids to the dataset. The dataset is rebuilt in place, so this has to run
    ''' again after every import or load before the grids show the new rows.
    ''' </summary>
    Private Sub DataBind()
        Me.Cursor = Cursors.WaitCursor

        m_Employer_BindingSource.DataSource = m_PAYE_MOV_Dataset
        m_Employer_BindingSource.DataMember = "Employer"
        Me.dgvCompany.DataSource = m_Employer_BindingSource
        Me.dgvCompany.AutoGenerateColumns = True
        Me.dgvCompany.Columns("ID").Visible = False

        dgvCompany.Columns("SUBMISSION_STATUS").Width = 1200
        dgvCompany.Columns("SUBMISSION_STATUS").HeaderText = "Submission Status"

        ' Binding a BindingSource to another BindingSource with a relation name as DataMember
        ' makes this list follow the current employer row. Selecting a company filters all three
        ' tabs with no extra code.
        m_P45Part1_BindingSource.DataSource = m_Employer_BindingSource
        m_P45Part1_BindingSource.DataMember = "Employer_P45Part1"
        Me.dgvP45part1.dgvSection.DataSource = m_P45Part1_BindingSource
        Me.dgvP45part1.dgvSection.AutoGenerateColumns = True
        Me.dgvP45part1.dgvSection.Columns("ID").Visible = False

        m_P45Part3_BindingSource.DataSource = m_Employer_BindingSource
        m_P45Part3_BindingSource.DataMember = "Employer_P45Part3"
        Me.dgvP45part3.dgvSection.DataSource = m_P45Part3_BindingSource
        Me.dgvP45part3.dgvSection.AutoGenerateColumns = True
        Me.dgvP45part3.dgvSection.Columns("ID").Visible = False

        m_P46_BindingSource.DataSource = m_Employer_BindingSource
        m_P46_BindingSource.DataMember = "Employer_P46"
        Me.dgvP46.dgvSection.DataSource = m_P46_BindingSource
        Me.dgvP46.dgvSection.AutoGenerateColumns = True
        Me.dgvP46.dgvSection.Columns("ID").Visible = False

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Scales the whole form by the screen DPI over the 96 DPI baseline; for example, 120 DPI gives
    ''' a factor of 1.25. It then seeds the period end box and binds the empty dataset so the grids
    ''' have columns from the start.
    ''' </summary>
    Private Sub P45P46BulkImporter_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        'Adjust to DPI settings for this screen only, avoiding screen going off-screen
        Dim g As Graphics = Me.CreateGraphics
        Dim dpiX As Single = g.DpiX
        g.Dispose()
        Me.Scale(dpiX / 96)
        ' The period end text is later copied into every generated return by GenerateReturnXML, so
        ' whatever the user changes it to is what gets submitted.
        txtPeriodEnd.Text = CurrentIRPeriod(Now)
        DataBind()

    End Sub

    ''' <summary>
    ''' Handler for a button the designer keeps invisible. It imports six fixed files, employer file
    ''' before employee file for each form, and ImportCSV routes each one by its name.
    ''' </summary>
    Private Sub btnAddSections_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddSections.Click

        ImportCSV("Z:\clients\Galrivio\Project2\PAYE_MOV\14-7-2009_EmployerP45P1.csv")
        ImportCSV("Z:\clients\Galrivio\Project2\PAYE_MOV\14-7-2009_EmployeeP45P1.csv")
        ImportCSV("Z:\clients\Galrivio\Project2\PAYE_MOV\14-7-2009_EmployerP45P3.csv")
        ImportCSV("Z:\clients\Galrivio\Project2\PAYE_MOV\14-7-2009_EmployeeP45P3.csv")
        ImportCSV("Z:\clients\Galrivio\Project2\PAYE_MOV\14-7-2009_EmployerP46.csv")
        ImportCSV("Z:\clients\Galrivio\Project2\PAYE_MOV\14-7-2009_EmployeeP46.csv")

        DataBind()
    End Sub


    ''' <summary>
    ''' Linear scan of the Employer table. It returns True on the first matching CompanyID and
    ''' otherwise falls through to the Boolean default, False.
    ''' </summary>
    Private Function DoesCompanyIDExist(ByVal CompanyID As Int64) As Boolean
        For Each row As PAYE_MOV_Dataset.EmployerRow In m_PAYE_MOV_Dataset.Employer.Rows
            If row.CompanyID = CompanyID Then
                Return True
            End If
        Next
    End Function

    ''' <summary>
    ''' Reads a P45 part 1 file from a parser that ImportCSV has opened at its first line, which is
    ''' stripped when StripFirstLine is set. EmployeeOrEmployer picks whether each record becomes an Employer row or a
    ''' P45Part1 row. Errors are reported in a dialog rather than rethrown, so ImportCSV carries on
    ''' with its next step.
    ''' </summary>
    Private Sub ImportP45P1(ByVal parser As Microsoft.VisualBasic.FileIO.TextFieldParser, ByVal EmployeeOrEmployer As String)
        Try


            Me.Cursor = Cursors.WaitCursor
            LogThis("Reading P45 P1 file for " & EmployeeOrEmployer)
            Dim sTypeOfRecord As String = 0
            Dim sCompanyID As String = 0

            Dim csv() As String
            Dim FirstLineStripped As Boolean = False

            ' Loop through the fields in the file.

            While Not parser.EndOfData

                ' When StripFirstLine is set, the first line of the file is discarded before the
                ' first record.
                If My.Settings.StripFirstLine = True Then
                    If Not FirstLineStripped Then
                        FirstLineStripped = True
                        csv = parser.ReadFields()
                    End If
                End If

                csv = parser.ReadFields()

                ' Applied to every record, not just the first: a third field containing COMPANYID
                ' is taken as a header row and ends the whole import. Rows added before this point
                ' stay in the dataset.
                If csv(2).ToUpper.Contains("COMPANYID") Then
                    ESSMessage(, "Import error. Import stopped.", "Read unexpected 'COMPANYID' in first line of import file. Please set 'strip header row from CSV import'", DialogImage.Exclamation)
                    Return
                End If

                ' Must be exactly EMPLOYER or EMPLOYEE in upper case, as ImportCSV passes them.
                ' Any other value reads through the file and adds nothing.
                Select Case EmployeeOrEmployer
                    Case "EMPLOYER"

                        ' Employers are deduplicated on CompanyID, so the first import of a
                        ' company wins and a later file cannot change its name or tax office.
                        ' Employee rows are never deduplicated.
                        If DoesCompanyIDExist(CLng(csv(2))) Then
                            Continue While
                        End If

                        ' In the P45 part 1 employer layout the field order is name, tax office,
                        ' CompanyID, unlike the part 3 and P46 employer layouts, where CompanyID
                        ' comes first.
                        Dim newemployer As PAYE_MOV_Dataset.EmployerRow = m_PAYE_MOV_Dataset.Employer.NewEmployerRow
                        With newemployer
                            .CompanyID = csv(2)
                            .EmployerName = csv(0)
                            ' The combined reference is split on the first slash. For example,
                            ' 123/AB456 gives TaxOfficeNumber 123 and TaxOfficeReference AB456. A
                            ' value with no slash has no element 1, so the indexing throws and the
                            ' catch below ends this import.
                            .TaxOfficeNumber = csv(1).Split("/")(0)
                            .TaxOfficeReference = csv(1).Split("/")(1)
                        End With
                        m_PAYE_MOV_Dataset.Employer.AddEmployerRow(newemployer)
                        m_PAYE_MOV_Dataset.Employer.AcceptChanges()

                    Case "EMPLOYEE"

                        Dim Row As PAYE_MOV_Dataset.P45Part1Row = m_PAYE_MOV_Dataset.P45Part1.NewP45Part1Row

                        Row.CompanyID = csv(0)
                        Row.Forename = csv(1)
                        Row.Secondname = csv(2)
                        Row.Surname = csv(3)
                        Row.AddressLine1 = csv(4)
                        Row.AddressLine2 = csv(5)
                        Row.AddressLine3 = csv(6)
                        Row.AddressLine4 = csv(7)
                        Row.Postcode = csv(8)
                        Row.Country = csv(9)
                        Row.WorksNumber = csv(10)
                        Row.NINO = csv(11)
                        Row.BirthDate = csv(12)
                        Row.Gender = csv(13)
                        Row.LeavingDate = csv(14)
                        Row.TaxCodeAtLeaving = csv(15)
                        Row.TaxCodeAtLeaving_Week1Month1Indicator = csv(16)
                        ' Field 17 is not read in this layout; fields 18 to 26 map to the
                        ' cumulative figures, the indicators, the title and the employee ID.
                        Row.CumulativeDetails_Period = csv(18)
                        Row.CumulativeDetails_TotalPayToDate = csv(19)
                        Row.CumulativeDetails_TotalTaxToDate = csv(20)
                        Row.ThisEmploymentTotalPay = csv(21)
                        Row.ThisEmploymentTotalTax = csv(22)
                        Row.StudentLoanIndicator = csv(23)
                        Row.DeceasedIndicator = csv(24)
                        Row.Title = csv(25)
                        Row.EmployeeID = csv(26)

                        ' Total pay and total tax cannot be '' or less than £0.00

                        If Not Row.CumulativeDetails_TotalTaxToDate = "" And Not Row.CumulativeDetails_TotalPayToDate = "" AndAlso (CDbl(Row.CumulativeDetails_TotalTaxToDate) < 0 Or CDbl(Row.CumulativeDetails_TotalPayToDate) < 0) Then
                            ' Warning only. Both totals must be non-empty before either is
                            ' converted, and a negative value in either one triggers this dialog.
                            ' For example, tax -5.00 with pay 1000.00 warns, yet the row is still
                            ' added below unchanged.
                            ESSMessage(, "Total Tax invalid for " & Row.EmployerRow.EmployerName, "The total tax to date and total pay to date (cumulative) cannot be less than £0.00. Where a tax refund is greater than tax paid the amount should be shown as £0.00 in accordance with Employer Handbook E13 Day to day payroll, part 7.", DialogImage.Information)
                        End If

                        m_PAYE_MOV_Dataset.P45Part1.AddP45Part1Row(Row)
                        ' AcceptChanges after each add marks the row as unchanged straight away,
                        ' so the dataset never holds pending additions from an import.
                        m_PAYE_MOV_Dataset.P45Part1.AcceptChanges()

                End Select

            End While

        Catch ex As Exception
            ' Any failure, such as a short record or a non-numeric CompanyID, stops this file at
            ' that record and is reported. The Finally block still logs the running totals.
            ESSMessage(, "An unhandled exception occurred while importing P45P1", ex.ToString, DialogImage.Stop_Renamed)
        Finally

            ' Counts cover the whole dataset so far, not just this file, so after several imports
            ' they show the cumulative totals.
            LogLineToScreenAndFile("Subtotal of records imported so far..." & _
                                   "   Total employers (returns): " & m_PAYE_MOV_Dataset.Employer.Rows.Count & _
                                   " of which contain submissions for P45Part1: " & m_PAYE_MOV_Dataset.P45Part1.Rows.Count & _
                                   ", P45Part3: " & m_PAYE_MOV_Dataset.P45Part3.Rows.Count & _
                                   ", P46: " & m_PAYE_MOV_Dataset.P46.Rows.Count)

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ImportP45P1 for the P45 part 3 layout. Here the employer record is CompanyID,
    ''' name, tax office.
    ''' </summary>
    Private Sub ImportP45P3(ByVal parser As Microsoft.VisualBasic.FileIO.TextFieldParser, ByVal EmployeeOrEmployer As String)
        Try


            Me.Cursor = Cursors.WaitCursor
            LogThis("Reading P45 P3 file for " & EmployeeOrEmployer)
            Dim sTypeOfRecord As String = 0
            Dim sCompanyID As String = 0

            Dim csv() As String
            Dim FirstLineStripped As Boolean = False

            ' Loop through the fields in the file.

            While Not parser.EndOfData

                If My.Settings.StripFirstLine = True Then
                    If Not FirstLineStripped Then
                        FirstLineStripped = True
                        csv = parser.ReadFields()
                    End If
                End If

                csv = parser.ReadFields()

                If csv(2).ToUpper.Contains("COMPANYID") Then
                    ESSMessage(, "Import error. Import stopped.", "Read unexpected 'COMPANYID' in first line of import file. Please set 'strip header row from CSV import'", DialogImage.Exclamation)
                    Return
                End If


                Select Case EmployeeOrEmployer
                    Case "EMPLOYER"

                        ' Employer deduplication here uses field 0, matching this layout's
                        ' CompanyID position.
                        If DoesCompanyIDExist(CLng(csv(0))) Then
                            Continue While
                        End If

                        Dim newemployer As PAYE_MOV_Dataset.EmployerRow = m_PAYE_MOV_Dataset.Employer.NewEmployerRow
                        With newemployer
                            .CompanyID = csv(0)
                            .EmployerName = csv(1)

                            ' A blank tax office only raises a dialog. The employer row is still
                            ' added below without tax office values, and the return built from it
                            ' later carries whatever the dataset holds for those columns.
                            If csv(2) = "" Then
                                ESSMessage(, "Invalid Tax Office Reference", "ERROR: A P45P3 record for an employer (" & csv(0) & " " & csv(1) & ") is missing. Please correct your data and try again.", DialogImage.Alert)
                            Else
                                .TaxOfficeNumber = csv(2).Split("/")(0)
                                .TaxOfficeReference = csv(2).Split("/")(1)
                            End If


                        End With
                        m_PAYE_MOV_Dataset.Employer.AddEmployerRow(newemployer)
                        m_PAYE_MOV_Dataset.Employer.AcceptChanges()
                    Case "EMPLOYEE"


                        ' Field 12 is not read in this layout, and the tax code fields are taken
                        ' out of file order: 21 in use, 22 in-use week1/month1, 23 at leaving, 24
                        ' at-leaving week1/month1.
                        Dim Row As PAYE_MOV_Dataset.P45Part3Row = m_PAYE_MOV_Dataset.P45Part3.NewP45Part3Row

                        With Row

                            .CompanyID = csv(0)
                            .EmployeeID = csv(1)
                            .Title = csv(2)
                            .Forename = csv(3)
                            .Secondname = csv(4)
                            .Surname = csv(5)
                            .AddressLine1 = csv(6)
                            .AddressLine2 = csv(7)
                            .AddressLine3 = csv(8)
                            .AddressLine4 = csv(9)
                            .Postcode = csv(10)
                            .Country = csv(11)

                            .NINO = csv(13)

                            .BirthDate = csv(14)
                            .Gender = csv(15)
                            .JobTitle = csv(16)
                            .StartDate = csv(17)

                            ' An empty leaving date leaves the column unassigned instead of
                            ' storing an empty string.
                            If Not csv(18) = "" Then
                                .LeavingDate = csv(18)
                            End If


                            .PreviousEmployer_HMRCOfficeDetails_TaxOfficeNumber = csv(19)
                            .PreviousEmployer_HMRCOfficeDetails_TaxOfficeReference = csv(20)
                            .TaxCodeInUse = csv(21)

                            .TaxCodeAtLeaving_Week1Month1Indicator = csv(24)

                            .TaxCodeAtLeaving = csv(23)
                            .TaxCodeInUse_Week1Month1Indicator = csv(22)

                            .PaidWeeklyMonthly = csv(25)
                            .CumulativeDetails_Period = csv(26)
                            .CumulativeDetails_TotalPayToDate = csv(27)
                            .CumulativeDetails_TotalTaxToDate = csv(28)
                            .NoPayUntilApril = csv(29)
                            .P11Figure = csv(30)
                            .StudentLoanIndicator = csv(31)

                        End With

                        m_PAYE_MOV_Dataset.P45Part3.AddP45Part3Row(Row)
                        m_PAYE_MOV_Dataset.P45Part3.AcceptChanges()

                End Select

            End While

        Catch ex As Exception
            ESSMessage(, "An unhandled exception occurred while importing P45P1", ex.ToString, DialogImage.Stop_Renamed)
        Finally

            LogLineToScreenAndFile("Subtotal of records imported so far..." & _
                                   "   Total employers (returns): " & m_PAYE_MOV_Dataset.Employer.Rows.Count & _
                                   " of which contain submissions for P45Part1: " & m_PAYE_MOV_Dataset.P45Part1.Rows.Count & _
                                   ", P45Part3: " & m_PAYE_MOV_Dataset.P45Part3.Rows.Count & _
                                   ", P46: " & m_PAYE_MOV_Dataset.P46.Rows.Count)

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for the P46 layout. The employer record matches the P45 part 3 one: CompanyID,
    ''' name, tax office.
    ''' </summary>
    Private Sub ImportP46(ByVal parser As Microsoft.VisualBasic.FileIO.TextFieldParser, ByVal EmployeeOrEmployer As String)
        Try


            Me.Cursor = Cursors.WaitCursor
            LogThis("Reading P46 file for " & EmployeeOrEmployer)
            Dim sTypeOfRecord As String = 0
            Dim sCompanyID As String = 0

            Dim csv() As String
            Dim FirstLineStripped As Boolean = False

            ' Loop through the fields in the file.

            While Not parser.EndOfData

                If My.Settings.StripFirstLine = True Then
                    If Not FirstLineStripped Then
                        FirstLineStripped = True
                        csv = parser.ReadFields()
                    End If
                End If

                csv = parser.ReadFields()

                If csv(2).ToUpper.Contains("COMPANYID") Then
                    ESSMessage(, "Import error. Import stopped.", "Read unexpected 'COMPANYID' in first line of import file. Please set 'strip header row from CSV import'", DialogImage.Exclamation)
                    Return
                End If


                Select Case EmployeeOrEmployer
                    Case "EMPLOYER"

                        If DoesCompanyIDExist(CLng(csv(0))) Then
                            Continue While
                        End If

                        Dim newemployer As PAYE_MOV_Dataset.EmployerRow = m_PAYE_MOV_Dataset.Employer.NewEmployerRow
                        With newemployer
                            .CompanyID = csv(0)
                            .EmployerName = csv(1)
                            ' As with part 3, a missing tax office is reported but the employer is
                            ' still added.
                            If csv(2) = "" Then
                                ESSMessage(, "Invalid Tax Office Reference", "ERROR: A P46 record for an employer (" & csv(0) & " " & csv(1) & ") is missing. Please correct your data and try again.", DialogImage.Alert)

                            Else
                                .TaxOfficeNumber = csv(2).Split("/")(0)
                                .TaxOfficeReference = csv(2).Split("/")(1)
                            End If

                        End With
                        m_PAYE_MOV_Dataset.Employer.AddEmployerRow(newemployer)
                        m_PAYE_MOV_Dataset.Employer.AcceptChanges()
                    Case "EMPLOYEE"

                        Dim Row As PAYE_MOV_Dataset.P46Row = m_PAYE_MOV_Dataset.P46.NewP46Row

                        With Row
                            .CompanyID = csv(0)
                            .EmployeeID = csv(1)
                            .Title = csv(2)
                            .Forename = csv(3)
                            .Secondname = csv(4)
                            .Surname = csv(5)
                            .AddressLine1 = csv(6)
                            .AddressLine2 = csv(7)
                            .AddressLine3 = csv(8)
                            .AddressLine4 = csv(9)
                            .Postcode = csv(10)
                            .Country = csv(11)
                            .WorksNumber = csv(12)
                            .NINO = csv(13)
                            .BirthDate = csv(14)
                            .Gender = csv(15)
                            .JobTitle = csv(16)
                            .StartDate = csv(17)
                            .TaxCodeInUse = csv(18)
                            .TaxCodeInUse_Week1Month1Indicator = csv(19)
                            .StudentLoanIndicator = csv(20)
                            .StatementLetter = csv(21)


                        End With


                        m_PAYE_MOV_Dataset.P46.AddP46Row(Row)
                        m_PAYE_MOV_Dataset.P46.AcceptChanges()

                End Select

            End While

        Catch ex As Exception
            ESSMessage(, "An unhandled exception occurred while importing P46P1", ex.ToString, DialogImage.Stop_Renamed)
        Finally

            LogLineToScreenAndFile("Subtotal of records imported so far..." & _
                                   "   Total employers (returns): " & m_PAYE_MOV_Dataset.Employer.Rows.Count & _
                                   " of which contain submissions for P45Part1: " & m_PAYE_MOV_Dataset.P45Part1.Rows.Count & _
                                   ", P45Part3: " & m_PAYE_MOV_Dataset.P45Part3.Rows.Count & _
                                   ", P46: " & m_PAYE_MOV_Dataset.P46.Rows.Count)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Picks the importer from the upper-cased file name: EMPLOYER or EMPLOYEE picks the record
    ''' kind, and P45P1, P45P3 or P46 picks the layout. For example, 14-7-2009_EmployeeP46.csv goes
    ''' to ImportP46 in EMPLOYEE mode. Failures are shown with the file name, and the caller moves
    ''' on to its next file.
    ''' </summary>
    Private Sub ImportCSV(ByVal FileName As String)

        Try

            ' Define CSV file format
            Dim strDelimiter As String

            'Set application defaults for CSV import
            strDelimiter = ","

            ' The file is parsed as plain comma-separated fields. TextFieldParser handles quoted
            ' fields, so a comma inside quotes stays part of the value.
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                parser.SetDelimiters(New String() {strDelimiter})
                While Not parser.EndOfData

                    ' The first line of the file is left for the importers, which strip it when
                    ' StripFirstLine is set.

                    'Determine from the file name whether this is a P45(part1,part3) or P46 file

                    If FileName.ToUpper.Contains("EMPLOYER") Then

                        ' The layout checks are independent Ifs, not ElseIfs. Whichever importer
                        ' runs first reads the parser to the end, so any later match would find no
                        ' data.
                        If FileName.ToUpper.Contains("P45P1") Then
                            LogLineToScreenAndFile("Importing P45P1 employer details from file " & FileName)
                            ImportP45P1(parser, "EMPLOYER")
                        End If

                        If FileName.ToUpper.Contains("P45P3") Then
                            LogLineToScreenAndFile("Importing P45P3 employers details from file " & FileName)
                            ImportP45P3(parser, "EMPLOYER")
                        End If


                        If FileName.ToUpper.Contains("P46") Then
                            LogLineToScreenAndFile("Importing P46 employers details from file " & FileName)
                            ImportP46(parser, "EMPLOYER")
                        End If


                    ElseIf FileName.ToUpper.Contains("EMPLOYEE") Then

                        If FileName.ToUpper.Contains("P45P1") Then
                            LogLineToScreenAndFile("Importing P45P1 employee returns from file " & FileName)
                            ImportP45P1(parser, "EMPLOYEE")
                        End If

                        If FileName.ToUpper.Contains("P45P3") Then
                            LogLineToScreenAndFile("Importing P45P3 employee returns from file " & FileName)
                            ImportP45P3(parser, "EMPLOYEE")
                        End If


                        If FileName.ToUpper.Contains("P46") Then
                            LogLineToScreenAndFile("Importing P46 employee returns from file " & FileName)
                            ImportP46(parser, "EMPLOYEE")
                        End If

                    Else
                        ' A name containing neither EMPLOYER nor EMPLOYEE is only logged; nothing
                        ' is imported from it.
                        LogLineToScreenAndFile("Filename not in the supported format: " & FileName)
                    End If
                    ' Closed inside the loop once an importer has consumed the file.
                    parser.Close()
                End While
            End Using

        Catch ex As Exception
            ' Only the exception message is shown here, whereas the importers show the full
            ' exception text.
            ESSMessage(, "An unexpected error occurred while attempting to import the chosen file", "File: " & FileName & vbCrLf & vbCrLf & ex.Message, DialogImage.Alert)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the CompanyID of the first employer whose name matches exactly, or the Int64 default
    ''' of 0 when none matches.
    ''' </summary>
    Private Function GetCompanyIDForEmployerName(ByVal EmployerName As String) As Int64
        For Each CompanyRow As PAYE_MOV_Dataset.EmployerRow In m_PAYE_MOV_Dataset.Employer.Rows
            If CompanyRow.EmployerName = EmployerName Then
                Return CompanyRow.CompanyID
            End If
        Next
    End Function

    ''' <summary>
    ''' Stops polling so that no tick runs against a form that is closing.
    ''' </summary>
    Private Sub P45P46BulkImporter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        timer_Poll.Stop()

    End Sub


    ''' <summary>
    ''' Builds the signed return for the selected employer and shows it in a text viewer without
    ''' sending it. With no selection, the lookup throws and the catch shows the prompt to select a
    ''' company.
    ''' </summary>
    Private Sub btnGenerateReturnXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerateXML.Click

        Try

            Dim theEmployerRow As PAYE_MOV_Dataset.EmployerRow = GetSelectedEmployerDataRowFromEmployerGrid(dgvCompany)
            Dim XMLReturn As String = GenerateReturnXML(theEmployerRow)

            Using dc As New QuabeLio.TextDisplayer
                dc.DisplayText = XMLReturn
                dc.ShowDialog()
            End Using
        Catch ex As Exception
            ESSMessage(, "Unable to generate XML for selected company", "An error occurred whilst attempting to generate the XML message for the selected company. Have you selected a company?", DialogImage.Alert)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the hidden ID column of the first selected grid row as the primary key for Rows.Find.
    ''' With no row selected, SelectedRows(0) throws, and callers depend on their own handlers for
    ''' that case.
    ''' </summary>
    Private Function GetSelectedEmployerDataRowFromEmployerGrid(ByRef SelectedGrid As System.Windows.Forms.DataGridView) As PAYE_MOV_Dataset.EmployerRow
        Return CType(m_PAYE_MOV_Dataset.Employer.Rows.Find(SelectedGrid.SelectedRows(0).Cells("ID").Value), PAYE_MOV_Dataset.EmployerRow)
    End Function

    ''' <summary>
    ''' Builds one return per employer holding all of that employer's P45 part 1, P45 part 3 and P46
    ''' rows. It serialises the return, applies the IRmark to the parsed document and returns the
    ''' marked XML as a string.
    ''' </summary>
    Private Function GenerateReturnXML(ByVal EmployerRow As PAYE_MOV_Dataset.EmployerRow) As String

        Dim PAYEMovReturn As New PAYE_MOVReturn
        Dim RetVal As String = ""
        With PAYEMovReturn

            ' The test flag goes into the message itself as well as choosing the submit URL in
            ' TransmitPAYE_MOV, so the two always follow the same setting.
            .GatewayTest = My.Settings.TestMode
            .PeriodEnd = txtPeriodEnd.Text

            .EmployerName = EmployerRow.EmployerName

            'Use settings values if we are in TEST mode
            If My.Settings.TestMode And (My.Settings.TestMode And My.Settings.UseAgentCredentials) Then
                ' Reached only when both TestMode and UseAgentCredentials are on, which is what
                ' the condition above reduces to. The agent's own office number and reference from
                ' settings then replace the employer's, and every employer in the batch is filed
                ' under them.
                .TaxOfficeNumber = My.Settings.HMRCTaxOfficeNumber
                .TaxOfficeReference = My.Settings.HMRCTaxOfficeReference
            Else
                .TaxOfficeNumber = EmployerRow.TaxOfficeNumber
                .TaxOfficeReference = EmployerRow.TaxOfficeReference
            End If

        End With


        ' The child rows come through the dataset relation, so only forms already linked to this
        ' employer row are included. An employer with no forms still yields a return carrying only
        ' its header values.
        For Each p45p1row As PAYE_MOV_Dataset.P45Part1Row In EmployerRow.GetP45Part1Rows
            PAYEMovReturn.AddP45P1(p45p1row)
        Next


        For Each p45p3row As PAYE_MOV_Dataset.P45Part3Row In EmployerRow.GetP45Part3Rows
            PAYEMovReturn.AddP45P3(p45p3row)
        Next


        For Each P46Row As PAYE_MOV_Dataset.P46Row In EmployerRow.GetP46Rows
            PAYEMovReturn.AddP46(P46Row)
        Next

        ' The XML is parsed back into a document because ApplyIRMark works on an XmlDocument, and
        ' the mark is applied only after every form has been added.
        RetVal = PAYEMovReturn.ToXml

        Dim xmlretdoc As New XmlDocument
        xmlretdoc.LoadXml(RetVal)
        XMLCreation.ApplyIRMark(xmlretdoc, Globals.MessageType.IR_PAYE_MOV)
        Return xmlretdoc.OuterXml

    End Function

    Private Sub btnLoadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadData.Click
        ' Clearing first makes the load replace the current rows rather than merge with them.
        ' Submission status and correlation IDs saved with Store Data come back too, so polling by
        ' correlation ID can resume.
        m_PAYE_MOV_Dataset.Clear()
        m_PAYE_MOV_Dataset.ReadXml(GetXMLDirectoryPath() & "\PAYE_MOV_Dataset.xml")
        DataBind()
    End Sub

    Private Sub btnStoreData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoreData.Click
        ' Writes the whole dataset, including statuses and correlation IDs, to the same file that
        ' Load Data reads.
        m_PAYE_MOV_Dataset.WriteXml(GetXMLDirectoryPath() & "\PAYE_MOV_Dataset.xml")
    End Sub

    Private Sub btnTransmitSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTransmitSelected.Click
        ' Single mode: only the selected employer is sent, and polling stops after its outcome.
        m_TransmitAllRows = False
        go()
    End Sub

    Private Sub btnTransmitAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTransmitAll.Click
        m_TransmitAllRows = True
        ' Batch mode: the row counter restarts at index 0 and is advanced by
        ' TransmitNextPAYE_MOVRow after each polled outcome, and go sends the employer at index 0
        ' first.
        m_CurrentEmployerRowCounter = 0
        go()
    End Sub

    ''' <summary>
    ''' Shared entry for both transmit buttons. It checks for a connection, then sends the selected
    ''' employer, or in batch mode the employer at the batch index. Any exception, including one from
    ''' building the XML, stops the poll timer and is reported.
    ''' </summary>
    Private Sub go()
        Try
            Me.Cursor = Cursors.WaitCursor


            ' Returns before anything is generated or sent, so the dataset is left untouched when
            ' offline.
            If Not IsOnline() Then
                LogThis("No internet connection detected")
                ESSMessage(, "No internet connection detected", "You need to be online to send a PAYE MOV return. Please ensure that access to the internet is available and try again", DialogImage.Critical)
                Return
            End If


            Dim employerrow As PAYE_MOV_Dataset.EmployerRow
            If m_TransmitAllRows Then
                employerrow = m_PAYE_MOV_Dataset.Employer.Item(m_CurrentEmployerRowCounter)
            Else
                employerrow = GetSelectedEmployerDataRowFromEmployerGrid(dgvCompany)
            End If

            TransmitPAYE_MOV(employerrow)

        Catch ex As Exception
            LogLineToScreenAndFile("An error occurred during the preparation or transmission of your P11 Return. Please try again, and if the error persists open a support ticket with us at: www.helpdesk.example/help or email: support@helpdesk.example. The error is: " & vbCrLf & ex.ToString)
            ' Disabling the timer here stops any polling left over from an earlier transmission as
            ' well.
            timer_Poll.Enabled = False
            LogLineToScreenAndFile("Stopping all activity")
            ReportException(ex)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Only disables the timer. The counters are left as they are, so a later transmit starts from
    ''' fresh settings values while the batch index stays where it was.
    ''' </summary>
    Private Sub btnStopPolling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopPolling.Click
        If timer_Poll.Enabled Then
            LogLineToScreenAndFile("Polling cancelled by user")
            timer_Poll.Enabled = False
        Else
            ESSMessage(, "Polling", "Gateway Solver is not currently polling for responses. Not stopping.", DialogImage.Exclamation)
        End If

    End Sub


    ''' <summary>
    ''' Sends one employer's return and arms polling. It resets the poll budget, builds the signed
    ''' XML (a failure there goes back to the caller), sends it to the live or test submit URL,
    ''' stores the correlation ID and status on the row, and enables timer_Poll, whose ticks call
    ''' PollRow.
    ''' </summary>
    Private Sub TransmitPAYE_MOV(ByRef EmployerRow As PAYE_MOV_Dataset.EmployerRow)

        'Reset polling loop timer
        m_PollAttemptsLeft = My.Settings.MaxPollTimes

        ' Generated before the Try, so an XML build failure is not caught by the message below but
        ' by go's handler, which also stops polling.
        Dim Generated_PAYE_MOV_Return As String = GenerateReturnXML(EmployerRow)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Create and submit the message
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim m As Transmit

        ' Test mode picks the test submit endpoint, matching the GatewayTest flag written into the
        ' message by GenerateReturnXML.
        If My.Settings.TestMode = False Then
            m = New Transmit(Transmit.URLType.LiveSubmit)
        Else
            m = New Transmit(Transmit.URLType.TestSubmit)
        End If

        Dim Returnresponse As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor

            'use this variable for polling
            m_CurrentEmployer_ID = EmployerRow.CompanyID

            ' m_CurrentEmployer_ID has already been updated at this point, so a later success is
            ' credited to this employer in the grid.
            LogLineToScreenAndFile("Transmitting PAYE MOV for: " & EmployerRow.EmployerName & " [" & EmployerRow.CompanyID & "]")
            Returnresponse = m.sendMessage(Generated_PAYE_MOV_Return)
            ' A plain text search of the whole response; it only logs. The detailed error handling
            ' happens in ReadResponseCorrelationID below.
            If Returnresponse.ToUpper.Contains("ERROR") Then
                LogLineToScreenAndFile("Gateway REJECTED the PAYE MOV return for " & EmployerRow.EmployerName & " [" & EmployerRow.CompanyID & "]. See below for error detail")
            End If

            If My.Settings.DebugMode Then
                DumpXMLToDisk(Generated_PAYE_MOV_Return, "PAYE_MOV_Return_Complete_" & EmployerRow.EmployerName)
            End If

            ' Empty when the gateway reported an error, in which case that routine has already set
            ' the status to the HMRC error text. The status line below is then skipped, so the
            ' tick handler's batch error scan sees that error.
            EmployerRow.CORRELATION_ID = ReadResponseCorrelationID(Returnresponse, EmployerRow)
            ' The timer is enabled whatever the correlation ID turned out to be; PollRow deals
            ' with an empty one through the error path.
            If EmployerRow.CORRELATION_ID <> "" Then
                EmployerRow.SUBMISSION_STATUS = "Transmitted to Gateway at " & Now()
            End If
            'Poll for the response
            timer_Poll.Enabled = True

        Catch exXML As Exception
            'Catch the situation where the XML file is not valid or wellformed

            ESSMessage(, "The XML file is not valid or well formed", "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & exXML.ToString, DialogImage.Alert)

        Finally
            Me.Cursor = Cursors.Default
            LogLineToScreenAndFile("Initial transmission finished")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the correlation ID from a gateway response, or an empty string when the response
    ''' carries error text, carries an empty error node or cannot be read. On error text it also
    ''' logs the detail and marks the employer row as errored. The LoadXml call sits outside the
    ''' Try, so text that is not XML throws to the caller.
    ''' </summary>
    Private Function ReadResponseCorrelationID(ByVal XMLString As String, ByRef EmployerRow As PAYE_MOV_Dataset.EmployerRow) As String

        LogThis("P45P46BulkImporter.ReadResponseCorrelationID IN")

        Dim doc As New XmlDocument
        ' Removing the default envelope namespace lets the unprefixed XPath paths below match the
        ' elements.
        XMLString = XMLString.ToString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/envelope""", "")
        doc.LoadXml(XMLString)

        Dim RetVal As String = ""

        Try

            Dim correlationerror As XmlNode

            ' The GovTalkErrors text decides the outcome: with no such node, the response is
            ' treated as good and the correlation ID is read from the header.
            correlationerror = doc.SelectSingleNode("//GovTalkMessage/GovTalkDetails/GovTalkErrors/Error/Text")

            If correlationerror Is Nothing Then
                LogThis("P45P46BulkImporter.ReadResponseCorrelationID - No Errors Found")
                ' If the header has no CorrelationID node, this throws and the empty Catch leaves
                ' the result empty.
                RetVal = doc.SelectSingleNode("//GovTalkMessage/Header/MessageDetails/CorrelationID").InnerText

            ElseIf Not correlationerror.InnerText = "" Then

                ' Polling is held off while the error is logged and possibly shown. A Windows
                ' Forms timer ticks on the UI thread, so without this the modal error dialog's
                ' message loop could run another poll in the middle of this one.
                timer_Poll.Enabled = False
                LogLineToScreenAndFile("P45P46BulkImporter.ReadResponseCorrelationID - Error found")
                LogLineToScreenAndFile("ERROR: " & correlationerror.InnerText & " [Company: " & EmployerRow.EmployerName & " ID: " & EmployerRow.CompanyID & "]")

                If My.Settings.DebugMode = True Then
                    DumpXMLToDisk(XMLString, "PAYE_MOV_ERROR_" & EmployerRow.EmployerName)
                End If
                timer_Poll.Enabled = False

                LogLineToScreenAndFile(ReturnErrorBodyString(XMLString) & " [Company: " & EmployerRow.EmployerName & " ID: " & EmployerRow.CompanyID & "]")

                EmployerRow.SUBMISSION_STATUS = "ERROR FROM HMRC - SEE LOG"

                ' Polling is switched back on after the error is recorded. In batch mode the tick
                ' handler then lists this employer among the errored ones, because its status now
                ' contains ERROR.
                timer_Poll.Enabled = True
                RetVal = ""

            End If

        Catch ex As Exception

        End Try

        ' Setting doc to Nothing only drops this local reference; nothing else holds the document.
        doc = Nothing

        LogThis("P45P46BulkImporter.ReadResponseCorrelationID : Correlation_ID/RetVal = " & RetVal)
        LogThis("P45P46BulkImporter.ReadResponseCorrelationID OUT")
        Return RetVal
    End Function

    ''' <summary>
    ''' Turns an error response into readable text. A response without a Body/ErrorResponse element
    ''' yields the single GovTalkErrors text; otherwise each Error element adds a numbered line such
    ''' as ERROR DETAIL1: text, Location: path, Type: business. The lines are also collected into a
    ''' dialog unless the program runs unattended.
    ''' </summary>
    Private Function ReturnErrorBodyString(ByVal XMLString As String) As String


        ' The known prefixed and default namespace declarations are removed so that the plain
        ' element names in the paths below match.
        XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/envelope""", "")
        XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns:erp=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns:auto-ns1=""http://www.govtalk.gov.uk/CM/envelope""", "")

        Dim Doc As New XmlDocument
        Doc.LoadXml(XMLString)

        Dim RetVal As String = ""
        Dim iErrorCounter As Integer = 0

        ' A missing ErrorResponse means the error sits only in the envelope. An ErrorResponse with
        ' no child nodes gives an empty result.
        Dim sGenericErrorTypeUnknown = Doc.SelectSingleNode("//Body/ErrorResponse")

        If sGenericErrorTypeUnknown Is Nothing Then
            iErrorCounter += 1
            ' Throws if the envelope error text is missing too; ReadResponseCorrelationID's
            ' handler then swallows it.
            RetVal = Doc.SelectSingleNode("//GovTalkErrors/Error/Text").InnerText

        ElseIf sGenericErrorTypeUnknown.ChildNodes.Count > 0 Then


            Dim ErrorsFromHMRC As New ErrorsFromHMRC
            ' The counter numbers the lines from 1 in document order, and the same text goes both
            ' to the log and to the returned string.
            For Each ErrNode As XmlNode In Doc.SelectNodes("//Body/ErrorResponse/Error")
                iErrorCounter += 1
                LogThis("ERROR DETAIL" & iErrorCounter & ": " & ErrNode("Text").InnerText & ", Location: " & ErrNode("Location").InnerText & ", Type: " & ErrNode("Type").InnerText & vbCrLf)
                RetVal &= "ERROR DETAIL" & iErrorCounter & ": " & ErrNode("Text").InnerText & ", Location: " & ErrNode("Location").InnerText & ", Type: " & ErrNode("Type").InnerText & vbCrLf

                ErrorsFromHMRC.AddLine(ErrNode.SelectSingleNode("Text").InnerXml & "  HMRC error code: " & ErrNode.SelectSingleNode("Number").InnerText)

            Next

            ' Unattended operation only skips the dialog; the returned text is still logged by the
            ' caller.
            If Not My.Settings.UnattendedOperation Then
                ErrorsFromHMRC.ShowDialog()
            End If

            ErrorsFromHMRC.Dispose()
            ErrorsFromHMRC = Nothing

        End If

        LogThis(RetVal)
        Return RetVal
    End Function

    ''' <summary>
    ''' Reads the receipt message that marks a finished filing. It returns an empty string for no
    ''' receipt, for the literal texts error or acknowledgement, or for an empty node, and the
    ''' receipt text otherwise. A receipt with several child nodes comes back as their texts joined
    ''' by CRLF, for example two paragraphs give "first" CRLF "second" CRLF.
    ''' </summary>
    Private Function ReadForSuccessString(ByVal XMLString As String, ByVal MessageType As Globals.MessageType) As String
        LogThis("P45P46BulkImporter.ReadForSuccessString IN")
        Dim doc As New XmlDocument
        ' Namespaces are stripped so the unqualified paths below match whatever prefixes the
        ' response uses.
        XMLString = StripXMLNamespaces(XMLString)
        doc.LoadXml(XMLString)

        Dim RetVal As String = ""

        Try

            Dim success As XmlNode = Nothing

            ' Each message type has its own success path. PAYE MOV shares the IRmark receipt path
            ' with Verify and CIS300MR; any other type leaves success as Nothing and returns
            ' empty.
            Select Case MessageType
                Case Globals.MessageType.IR_PAYE_EXB
                    success = doc.SelectSingleNode("//MessageDetails/Qualifier")
                Case Globals.MessageType.EasyBuildP35
                    success = doc.SelectSingleNode("//Body/SuccessResponse")
                Case Globals.MessageType.Verify, Globals.MessageType.CIS300MR
                    success = doc.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")
                Case Globals.MessageType.IR_PAYE_MOV
                    success = doc.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")

            End Select

            ' An exception after this point is swallowed by the empty Catch and also returns
            ' empty, so callers read it as not yet successful.
            If success Is Nothing Then

                RetVal = ""

            ElseIf success.InnerText = "error" Then
                RetVal = ""

            ElseIf Not success.InnerText = "" And Not success.InnerText = "acknowledgement" Then
                ' Several child nodes are joined line by line; a single text node falls to the
                ' Else branch and is returned whole.
                If success.ChildNodes.Count > 1 Then
                    For Each node As XmlNode In success.ChildNodes
                        RetVal &= node.InnerText & vbCrLf
                    Next
                Else
                    RetVal = success.InnerText
                End If
            Else
                RetVal = ""
            End If

        Catch ex As Exception

        End Try

        LogThis("P45P46BulkImporter.ReadForSuccessString OUT")
        Return RetVal

    End Function

    ''' <summary>
    ''' Makes one poll for an employer's correlation ID and acts on the result: a success stops
    ''' polling, marks the grid row and in batch mode sends the next employer. A gateway error, or a
    ''' missing correlation ID, either moves the batch on or stops polling. Anything else is treated
    ''' as an acknowledgement still waiting for a reply.
    ''' </summary>
    Private Sub PollRow(ByRef currentEmployerRow As PAYE_MOV_Dataset.EmployerRow)

        ' The budget is spent before polling, so with MaxPollTimes of 3 the third call leaves 0
        ' and the next tick hits the out-of-attempts check.
        m_PollAttemptsLeft -= 1

        If Not My.Settings.BasicLogging Then
            LogLineToScreenAndFile("Polling attempts left = " & m_PollAttemptsLeft)
        End If

        ' The correlation ID stored at transmit time is what ties this poll to the submission.
        Dim CheckPollResponseString As String = CheckPollMessage(currentEmployerRow.CORRELATION_ID, Globals.MessageType.IR_PAYE_MOV)

        ' Only the IRmark receipt message counts as success; an acknowledgement returns empty and
        ' goes to the Else branch.
        Dim success As String = ReadForSuccessString(CheckPollResponseString, Globals.MessageType.IR_PAYE_MOV)
        If Not success = "" Then

            ' Stopped first, so that no tick runs while the success dialog is modal.
            timer_Poll.Enabled = False

            LogLineToScreenAndFile("******************************")
            LogLineToScreenAndFile("*  SUCCESSFUL FILING OF PAYE MOV  *")
            LogLineToScreenAndFile("PAYE MOV FILING SUCCESS FOR " & currentEmployerRow.EmployerName)
            LogLineToScreenAndFile("******************************")
            LogLineToScreenAndFile(success)

            If Not My.Settings.UnattendedOperation Then
                Using successbox As New MonthlyReturnSuccess

                    successbox.SetTitle("PAYE MOV Return Success!")
                    successbox.SetText(success)
                    successbox.ShowDialog()

                End Using
            End If

            ' The grid row is found by the CompanyID of the row passed in. If the grid
            ' is sorted or filtered, this still finds the right company as long as the row is
            ' displayed.
            For i As Integer = 0 To dgvCompany.Rows.Count - 1

                If dgvCompany.Rows(i).Cells("CompanyID").Value = currentEmployerRow.CompanyID Then
                    dgvCompany.Rows(i).Cells("SUBMISSION_STATUS").Value = "SUCCESS: " & success
                    FilingResultAppearance.ApplyAcceptedImport(dgvCompany.Rows(i))
                    Exit For
                End If
            Next

            ' In batch mode the success chains straight into the next transmission, which
            ' re-enables the timer. In single mode polling ends here.
            If m_TransmitAllRows Then
                TransmitNextPAYE_MOVRow()
            Else
                timer_Poll.Enabled = False
            End If

            Return

        Else

            'Check for an error and act accordingly
            Dim CorrelationError As String = ReadResponseCorrelationID(CheckPollResponseString, currentEmployerRow)

            ' An empty result means the poll response carried an error or had no correlation ID.
            ' The batch then gives up on this employer and moves on, while single mode stops.
            If CorrelationError = "" Then
                If m_TransmitAllRows Then
                    TransmitNextPAYE_MOVRow()
                Else
                    timer_Poll.Enabled = False
                End If
                Return 'do not progress if we are getting an error
            End If


            ' A non-empty correlation ID means the gateway is still acknowledging without a final
            ' answer, so only the status timestamp changes and the next tick polls again.
            currentEmployerRow.SUBMISSION_STATUS = "Last polled at: " & Now()

            If Not My.Settings.BasicLogging Then
                LogLineToScreenAndFile("SUBMISSION_ACKNOWLEDGE received from Gateway.. waiting for HMRC response")
            End If

        End If

    End Sub


    ''' <summary>
    ''' Advances the batch index and sends the employer at that index. When it runs past the last
    ''' row, it shows the completion message instead, for example with 3 employers the counter going
    ''' from 2 to 3 ends the batch.
    ''' </summary>
    Private Sub TransmitNextPAYE_MOVRow()

        m_CurrentEmployerRowCounter += 1


        ' Rows are taken by position in the Employer table, not by grid order, so sorting the grid
        ' does not change the batch sequence.
        If m_CurrentEmployerRowCounter < m_PAYE_MOV_Dataset.Employer.Rows.Count Then
            TransmitPAYE_MOV(m_PAYE_MOV_Dataset.Employer.Rows(m_CurrentEmployerRowCounter))
        Else
            ESSMessage(, "Batch transmission and polling completed", "Your PAYE_MOV returns have been submitted. Please check the grid and the logs for any errors and resubmit as necessary", DialogImage.Information)
        End If

    End Sub


    ''' <summary>
    ''' Runs on every tick of timer_Poll (1000 ms interval) and makes at most one poll call. It
    ''' picks the employer to poll for the mode, stops a finished batch, asks or continues when the
    ''' poll budget is used up, and then hands over to PollRow.
    ''' </summary>
    Private Sub timer_Poll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Poll.Tick

        Dim CurrentEmployerRow As PAYE_MOV_Dataset.EmployerRow = Nothing

        Dim bErrorOccured As String = ""
        Dim ctrErrors As Integer = 0

        ' In single mode the employer most recently transmitted is polled on every tick, whatever
        ' row is selected in the grid.
        If m_TransmitAllRows = False Then

            For Each RowEmployer As PAYE_MOV_Dataset.EmployerRow In m_PAYE_MOV_Dataset.Employer.Rows
                If RowEmployer.CompanyID = m_CurrentEmployer_ID Then
                    CurrentEmployerRow = RowEmployer
                    Exit For
                End If
            Next
            If CurrentEmployerRow Is Nothing Then
                timer_Poll.Stop()
                Return
            End If

            Dim CorrelationID As String = CurrentEmployerRow.CORRELATION_ID

        Else

            ' This pass only gathers the names and the count of employers whose status contains
            ' ERROR, for the log; it leaves CurrentEmployerRow set to the last row, and that is
            ' replaced below.
            For i As Integer = 0 To m_PAYE_MOV_Dataset.Employer.Rows.Count - 1

                CurrentEmployerRow = m_PAYE_MOV_Dataset.Employer.Rows(i)

                ' The status texts set elsewhere decide membership: "ERROR FROM HMRC - SEE LOG"
                ' counts, while transmitted, polled or success texts do not.
                If m_PAYE_MOV_Dataset.Employer.Rows(i)("SUBMISSION_STATUS").ToString.ToUpper.Contains("ERROR") Then

                    If Not m_TransmitAllRows Then
                        timer_Poll.Stop()
                    End If

                    If My.Settings.UnattendedOperation Then
                        bErrorOccured &= " " & m_PAYE_MOV_Dataset.Employer.Rows(i)("EmployerName") & ", "
                        ctrErrors += 1
                        Continue For
                    Else
                        bErrorOccured &= " " & m_PAYE_MOV_Dataset.Employer.Rows(i)("EmployerName") & ", "
                        ctrErrors += 1
                        Continue For
                    End If


                End If
            Next

            If Not My.Settings.BasicLogging Then
                If bErrorOccured <> "" Then
                    LogLineToScreenAndFile("ERROR - " & ctrErrors & " returns have errored so far. I am therefore not polling for a response for: " & bErrorOccured)
                End If
            End If

            ' The counter reaching the row count means TransmitNextPAYE_MOVRow has already moved
            ' past the last employer, so the batch is over and the summary is logged.
            If m_CurrentEmployerRowCounter >= m_PAYE_MOV_Dataset.Employer.Rows.Count Then
                LogLineToScreenAndFile("I've reached the end of the job. Stopping polling now.")
                LogLineToScreenAndFile("ERROR - " & ctrErrors & " returns have errored. The returns have errored for: " & bErrorOccured)
                timer_Poll.Stop()

                Return
            Else
                ' The employer at the batch index is the one polled, so the batch index, rather
                ' than the selected grid row, drives batch polling.
                CurrentEmployerRow = m_PAYE_MOV_Dataset.Employer.Item(m_CurrentEmployerRowCounter)
                Dim CorrelationID As String = CurrentEmployerRow.CORRELATION_ID

            End If

        End If



        ' Checked before polling. Once the budget reaches 0 no poll is made on this tick, whatever
        ' the user then chooses.
        If Not m_PollAttemptsLeft > 0 Then

            timer_Poll.Enabled = False

            ' Unattended runs refill the budget and keep polling with no limit on how many times
            ' this happens.
            If My.Settings.UnattendedOperation Then
                m_PollAttemptsLeft = My.Settings.MaxPollTimes
                LogLineToScreenAndFile("Continuing polling.")
                timer_Poll.Enabled = True
                Return
            Else
                Dim msg As String = "No response was received from HMRC within the designated polling period. "
                ' Only Yes continues. No, Cancel and a closed dialog all stop polling, and the
                ' dataset and statuses stay as they are.
                Select Case ESSMessage(DialogType.YesNoCancel, "Would you like to continue waiting?", msg, DialogImage.Warning)

                    Case System.Windows.Forms.DialogResult.Yes

                        m_PollAttemptsLeft = My.Settings.MaxPollTimes
                        LogLineToScreenAndFile("Continuing polling.")
                        timer_Poll.Enabled = True
                        Return

                    Case Else

                        timer_Poll.Enabled = False
                        LogLineToScreenAndFile("Stopping polling. User aborted")
                        Return

                End Select
            End If

        End If

        ' Reached only when attempts remain. CurrentEmployerRow is the most recently transmitted
        ' employer in single mode and comes from the batch index otherwise.
        PollRow(CurrentEmployerRow)

    End Sub


    ''' <summary>
    ''' Sends every employer in table order after a confirmation. Each TransmitPAYE_MOV call resets
    ''' the poll budget, updates m_CurrentEmployer_ID and enables the timer, which is disabled again
    ''' straight after, so after the loop these hold the last employer's values, the batch flag is
    ''' left True and no polling runs.
    ''' </summary>
    Private Sub btnSendAllMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendAllMessages.Click


        If ESSMessage(DialogType.YesNoCancel, "Send all messages. Are you sure?", "This facility will loop through all of your employers and construct the PAYE MOV messages for them and transmit them in bulk. It will NOT poll for a response from the Gateway", DialogImage.Warning) = DialogResult.Yes Then

            ' Transmissions run one after another on the UI thread, so the form stays busy until
            ' the last one returns.
            For Each RowEmployer As PAYE_MOV_Dataset.EmployerRow In m_PAYE_MOV_Dataset.Employer.Rows
                m_TransmitAllRows = True
                TransmitPAYE_MOV(RowEmployer)
                timer_Poll.Enabled = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Polls, once each, the employers whose grid status contains neither ERROR nor SUCCESS, matching grid
    ''' rows to data rows by correlation ID. The single-mode flag makes each PollRow stop or disable
    ''' the timer instead of starting the next transmission.
    ''' </summary>
    Private Sub btnPollSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPollSelected.Click

        'Manually poll for a response on the rows
        m_TransmitAllRows = False

        ' Every grid row is compared with every Employer row, so the work grows with the square of
        ' the employer count. An empty correlation ID shared by several rows can match more than
        ' once.
        For Each thisRow As DataGridViewRow In dgvCompany.Rows

            For Each RowEmployer As PAYE_MOV_Dataset.EmployerRow In m_PAYE_MOV_Dataset.Employer.Rows
                ' Rows never transmitted have a null correlation ID and are skipped before the
                ' comparison.
                If Not IsDBNull(thisRow.Cells("CORRELATION_ID").Value) Then
                    If Not IsDBNull(RowEmployer("CORRELATION_ID")) AndAlso thisRow.Cells("CORRELATION_ID").Value = RowEmployer.CORRELATION_ID Then
                        LogLineToScreenAndFile("Manually checking for a response from the Gateway for " & RowEmployer.EmployerName)

                        ' The status is replaced by the polled time before PollRow runs, and
                        ' PollRow may then overwrite it with a success or error result. Each call
                        ' also spends one attempt from the shared poll budget.
                        If Not (thisRow.Cells("SUBMISSION_STATUS").Value.ToString.ToUpper.Contains("ERROR") Or thisRow.Cells("SUBMISSION_STATUS").Value.ToString.ToUpper.Contains("SUCCESS")) Then
                            thisRow.Cells("SUBMISSION_STATUS").Value = "Last polled at " & Now()
                            PollRow(RowEmployer)
                        End If

                    End If
                End If
            Next

        Next
    End Sub


End Class
