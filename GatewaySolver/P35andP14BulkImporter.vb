Imports System.Xml
Imports DevComponents.DotNetBar
Imports QuabeLio
Imports QuabeLio.ESS_Generic

Public Class P35andP14BulkImporter
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Typed dataset containing the P35 and P14 records
    ''' </summary>
    ''' <remarks></remarks>
    Private m_P35P14Dataset As P35P14Dataset

    ''' <summary>
    ''' Source for the P35 grid, bound to the P35 table in DataBind.
    ''' </summary>
    Private m_P35BindingSource As New BindingSource
    ''' <summary>
    ''' Source for the P14 grid, chained to the P35 source through the FK_P35_P14 relation.
    ''' </summary>
    Private m_P14BindingSource As New BindingSource

    ''' <summary>
    ''' CompanyID of the P35 row currently transmitting or polling. timer_Poll_Tick uses it to find
    ''' the row and its correlation ID.
    ''' </summary>
    Private m_CurrentP35CompanyID As Long = 0
    ''' <summary>
    ''' Table index of the last row sent in batch mode. TransmitNextP35Row increases it before use.
    ''' </summary>
    Private m_CurrentP35RowCounter As Long = 0
    ''' <summary>
    ''' True after Transmit All. When set, a finished submission leads to the next table row being
    ''' sent, instead of polling stopping.
    ''' </summary>
    Private m_TransmitAllRows As Boolean = False
    ''' <summary>
    ''' Polls left before timer_Poll_Tick asks whether to keep waiting. It is reset to MaxPollTimes
    ''' for each submission.
    ''' </summary>
    Private m_PollAttemptsLeft As Long = My.Settings.MaxPollTimes

    ''' <summary>
    ''' Builds the signed return for the single selected P35 row and shows it in a dialog without
    ''' sending anything. This lets the generated XML be inspected before a transmit.
    ''' </summary>
    Private Sub btnGenerateReturnXML_Click(sender As Object, e As EventArgs) Handles btnGenerateReturnXML.Click
        Dim SelectedP35Row As P35P14Dataset.P35Row
        Dim strReturnXML As String

        SelectedP35Row = GetSelectedP35DataRowFromP35Grid(dgvP35)
        strReturnXML = GenerateReturnXML(SelectedP35Row)

        Using t As New TextDisplayer
            t.DisplayText = strReturnXML
            t.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Builds the complete return for one employer. The P35 summary and every P14 row linked to it
    ''' through the dataset relation go into a PAYE_EOY2012Return. The tax office identity is chosen
    ''' from the checkbox. The result is serialised, reparsed into an XmlDocument so ApplyIRMark can
    ''' add the IRmark to the document tree, and the marked XML is returned as a string. TransmitP35
    ''' sends this string as it is.
    ''' </summary>
    Private Function GenerateReturnXML(P35Row As P35P14Dataset.P35Row) As String

        Dim NumberOfP14s As Integer = GetNumberOfP14s(P35Row)

        Dim xml As New PAYE_EOY2012Return
        Dim strReturn As String = ""

        ' The test flag is copied from the same setting that TransmitP35 uses to choose the test
        ' or live endpoint, so the message and its destination agree.
        xml.GatewayTest = My.Settings.TestMode

        ' The period end is taken from the text box as typed, with no date parsing or validation
        ' here.
        xml.PeriodEnd = txtPeriodEnd.Text

        xml.AddP35(P35Row)


        Dim EmployeeRow As P35P14Dataset.P14Row
        ' GetP14Rows follows the FK_P35_P14 relation, so only employees whose CompanyID matches
        ' this employer are added.
        For Each EmployeeRow In P35Row.GetP14Rows()
            xml.AddP14(EmployeeRow)
        Next

        ' When checked, each employer's own office number and reference, split from the CSV in
        ' ImportP35, are used. Otherwise every return carries the single number and reference held
        ' in application settings.
        If chkUseCompanyTaxOfficeReferenceAndNumber.Checked Then
            xml.TaxOfficeNumber = P35Row.HMRCOfficeNumber
            xml.TaxOfficeReference = P35Row.EmployerPAYEreference
        Else
            xml.TaxOfficeNumber = My.Settings.HMRCTaxOfficeNumber
            xml.TaxOfficeReference = My.Settings.HMRCTaxOfficeReference
        End If


        strReturn = xml.ToXml


        ' The serialised string is loaded into a document because ApplyIRMark works on an
        ' XmlDocument. OuterXml then gives back the marked text.
        Dim doc As New XmlDocument
        doc.LoadXml(strReturn)

        XMLCreation.ApplyIRMark(doc, Globals.MessageType.EasyBuildP35)

        Return doc.OuterXml

    End Function


    ''' <summary>
    ''' Counts P14 rows whose CompanyID equals the employer's by scanning the whole P14 table. For
    ''' example, with five P14 rows of which two carry this CompanyID, it returns 2.
    ''' </summary>
    Private Function GetNumberOfP14s(ByVal P35Row As P35P14Dataset.P35Row) As Integer
        Dim ReturnVal As Integer = 0

        For EmployeeCount As Integer = 0 To m_P35P14Dataset.P14.Rows.Count - 1 Step 1
            'If employee belongs to company then increment count
            If P35Row.CompanyID = m_P35P14Dataset.P14.Rows(EmployeeCount).Item("CompanyID") Then
                ReturnVal = ReturnVal + 1
            End If
        Next

        Return ReturnVal
    End Function


    ''' <summary>
    ''' Logs a line of text to the grid
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <remarks></remarks>
    Private Sub LogLine(ByVal Text As String)
        ' The first column holds the current time converted to text. The message goes in the
        ' second column.
        Dim lvwItem As New ListViewItem(Now)

        lvwItem.SubItems.Add(Text)

        ' Colour follows keywords and matching ignores case. Any text containing "error" is red,
        ' and otherwise text containing "succes" is green, which also covers "SUCCESS". The Dump
        ' Errors button relies on the same "ERROR" keyword to pick its rows.
        If Text.ToUpper.Contains("ERROR") Then
            lvwItem.ForeColor = Color.Red
            lvwItem.SubItems(1).ForeColor = Color.Red
        ElseIf Text.ToUpper.Contains("SUCCES") Then
            lvwItem.ForeColor = Color.Green
            lvwItem.SubItems(1).ForeColor = Color.Green
        End If


        lvwProgress.Items.Add(lvwItem)

        lvwItem = Nothing
        ' The newest item is scrolled into view, so the list follows progress during long batches.
        lvwProgress.Items(lvwProgress.Items.Count - 1).EnsureVisible()

        ' Every line shown on screen is also written to the application log.
        Globals.LogThis(Text)

    End Sub


    Private Sub cmdHelpOnline_Click(sender As Object, e As EventArgs) Handles cmdHelpOnline.Click
        GatewayHelp.OpenArticle(Me, "supported-forms")
    End Sub

    ''' <summary>
    ''' Scales the form by the screen DPI relative to 96. At 144 DPI, for example, the factor is
    ''' 1.5. It then makes sure an empty dataset exists before any import runs.
    ''' </summary>
    Private Sub P35andP14BulkImporter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using g As Graphics = Me.CreateGraphics()
            Me.Scale(g.DpiX / 96)
        End Using

        If m_P35P14Dataset Is Nothing Then
            m_P35P14Dataset = New P35P14Dataset
        Else
            m_P35P14Dataset.Clear()
        End If

        ' The default period end is the current calendar year followed by -04-05. The user can
        ' overwrite it before generating or transmitting.
        txtPeriodEnd.Text = Now.ToString("yyyy") & "-04-05"

    End Sub

    ''' <summary>
    ''' Binds the grids as master and detail. The P14 source takes the P35 source as its data source
    ''' and the relation name as its member, so the P14 grid shows only the employees of the current
    ''' P35 row. This method must run after imports, or the grids do not show the new rows.
    ''' </summary>
    Private Sub DataBind()
        Cursor = Cursors.WaitCursor

        'Link binding sources
        'Bind goes down a chain order. So DataSet -> Master -> Detail
        m_P35BindingSource.DataSource = m_P35P14Dataset
        m_P35BindingSource.DataMember = "P35"

        ' The detail source must point at the master binding source rather than at the dataset, or
        ' the relation filtering does not happen.
        m_P14BindingSource.DataSource = m_P35BindingSource
        m_P14BindingSource.DataMember = "FK_P35_P14"

        'Bind to grid
        dgvP35.DataSource = m_P35BindingSource
        dgvP35.AutoGenerateColumns = True

        dgvP14.DataSource = m_P14BindingSource
        dgvP14.AutoGenerateColumns = True


        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' This button is hidden in the designer. It imports two fixed CSV paths one after the other,
    ''' then binds the grids.
    ''' </summary>
    Private Sub btnTempLoadGalriVio_Click(sender As Object, e As EventArgs) Handles btnTempLoadGalriVio.Click
        ImportCSV("Z:\Clients\Galrivio\Sample data for PAYE EOY 2010\P35.csv")
        ImportCSV("Z:\Clients\Galrivio\Sample data for PAYE EOY 2010\P14.csv")

        DataBind()
    End Sub


    ''' <summary>
    ''' Lets the user browse to a CSV file. Any path containing ".xml" is refused, and an existing
    ''' file is passed to ImportCSV. Exceptions are rethrown to the caller.
    ''' </summary>
    Private Sub ImportFile()
        Try
            Dim FileLocation As String = ""

            Using o As New OpenFileDialog
                o.Title = "Please browse to the location of your pre-populated .CSV file"
                o.Filter = "CSV file (*.csv)|*.csv"

                If o.ShowDialog = Windows.Forms.DialogResult.OK Then

                    FileLocation = o.FileName

                    If FileLocation.Contains(".xml") Then
                        ESSMessage(DialogType.OkOnly, "Cannot import XML file", "Cannot import this file. It is an XML file, and only CSV files are acceptable", DialogImage.Warning, "", "")
                        Exit Sub
                    End If

                    If System.IO.File.Exists(FileLocation) = True Then
                        ImportCSV(FileLocation)
                    End If

                End If
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Imports data from a CSV file - entire file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportCSV(ByVal FileName As String)
        ' The first field of the header row decides which importer reads the rest of the file.
        ' "CompanyID" sends it to ImportP35 and "EmployeeID" to ImportP14. That importer consumes
        ' every remaining line through the same parser.
        Try
            Dim CSVSeparator As String = ","

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                MyReader.SetDelimiters(CSVSeparator)
                Dim currentRow As String()

                'loop through fields in file until eof
                While Not MyReader.EndOfData

                    currentRow = MyReader.ReadFields()

                    'check the header text for either CompanyID or EmployeeID, and import accordingly
                    If currentRow(0) = "CompanyID" Then

                        ImportP35(MyReader)

                    End If

                    If currentRow(0) = "EmployeeID" Then

                        ImportP14(MyReader)

                    End If

                    'close the reader object
                    MyReader.Close()

                End While
            End Using

        Catch ex As Exception
            ' Errors from opening or parsing the file are reported in a dialog with the file name,
            ' and are not passed on to the caller.
            ESSMessage(DialogType.OkOnly, "An unexpected error occurred while attempting to import the chosen file", "File: " & FileName & vbNewLine & vbNewLine & ex.Message, DialogImage.Warning, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Imports P35 records, read from CSV
    ''' </summary>
    ''' <param name="parser">Reader that has been passed in ReadFields has not yet been called</param>
    ''' <remarks></remarks>
    Private Sub ImportP35(ByVal parser As Microsoft.VisualBasic.FileIO.TextFieldParser)
        ' Reads the P35 data rows that follow the header into the P35 table. Columns are read by
        ' fixed index: 0 to 37 are summary values, 39 is the employer name, 40 is "office
        ' number/reference", 41 is an optional cessation date, and 42 and 43 are ASPP values.
        ' Column 38 is not read.
        Try
            Cursor = Cursors.WaitCursor

            Dim CurrentFields() As String

            LogLine("Importing P35 records from file")

            'Continue reading each line until EOF
            While Not parser.EndOfData
                Dim myP35 As P35P14Dataset.P35Row
                'read the current line into the CurrentFields array
                CurrentFields = parser.ReadFields

                ' A new row is created for every line but is added to the table only if the line
                ' passes the blank check below.
                myP35 = m_P35P14Dataset.P35.NewP35Row

                'Do the import
                If CurrentFields(0) & CurrentFields(1) & CurrentFields(2) & CurrentFields(3) & CurrentFields(4) & CurrentFields(5) <> "" Then
                    'Import
                    With myP35
                        .CompanyID = CurrentFields(0)
                        .ECON = CurrentFields(1)
                        .CompletedEOYSummary = CurrentFields(2)
                        .FreeOfTaxPayments = CurrentFields(3)
                        .ExpensesOrBenefits = CurrentFields(4)
                        .EmployeesOutOfUK = CurrentFields(5)
                        .EmployeesOutOfUKInc = CurrentFields(6)
                        .PayTo3rdParty = CurrentFields(7)
                        .PayTo3rdPartyInc = CurrentFields(8)
                        .ServiceComp = CurrentFields(9)
                        .ServiceCompInc = CurrentFields(10)
                        .P14Decs = CurrentFields(11)
                        .P38ADec = CurrentFields(12)
                        .P11dDec = CurrentFields(13)
                        .TotalNI = CurrentFields(14)
                        .SSP_SMP_SPP = CurrentFields(15)
                        .SSP = CurrentFields(16)
                        .SMPNICComp = CurrentFields(17)
                        .SMP = CurrentFields(18)
                        .SPP = CurrentFields(19)
                        .SPPNICComp = CurrentFields(20)
                        .SAP = CurrentFields(21)
                        .SAPNICComp = CurrentFields(22)
                        .TotalP14Tax = CurrentFields(23)
                        .HMRCTaxRefund = CurrentFields(24)
                        .TotalTax = CurrentFields(25)
                        .TotalTaxNIC = CurrentFields(26)
                        .StudentLoanDed = CurrentFields(27)
                        .TotalSL_Tax_NIC = CurrentFields(28)
                        .NetStatPayments = CurrentFields(29)
                        .CombinedMinusStatRecovered = CurrentFields(30)
                        .Deductions = CurrentFields(31)
                        .TotalPayable = CurrentFields(32)
                        .TotalPaid = CurrentFields(33)
                        .IncentivePayment = CurrentFields(34)
                        .TotalRemainingToPay = CurrentFields(35)
                        .CISDeductions = CurrentFields(36)
                        .TotalAfterCISDeductions = CurrentFields(37)

                        ' A name over 35 characters is logged as an error but is still stored
                        ' unchanged. Truncating it is left to the user.
                        If CurrentFields(39).Length > 35 Then
                            LogLine("ERROR: Employer name is too long: " & CurrentFields(39) & " [" & CurrentFields(39).Length & "] characters. Max is 35. Please truncate the name to <=35 characters in length")
                        End If

                        .EmployerName = CurrentFields(39)

                        Try
                            ' Column 40 is split on "/". For "123/AB456" the reference is "AB456"
                            ' (index 1) and the office number is "123" (index 0). A value with no
                            ' "/" fails only the reference step, and a dialog and a log line are
                            ' raised before the import continues.
                            .EmployerPAYEreference = CurrentFields(40).Split("/")(1)
                        Catch ex As Exception
                            ESSMessage(DialogType.OkOnly, "There was an error parsing the HMRC Tax Office Reference for: " & .CompanyID & " (" & .EmployerName & ")", "The field contains: " & CurrentFields(40) & " and therefore the second parameter expected after the ""/"" could not be read" & vbNewLine & vbNewLine & "PAYE Solver will continue to attempt to read further records " & ex.ToString, DialogImage.Warning, "", "")
                            LogLine("Employer PAYE reference error for: " & myP35.CompanyID & " / " & myP35.EmployerName & " PAYE Ref = " & myP35.EmployerPAYEreference)
                        End Try

                        Try
                            .HMRCOfficeNumber = CurrentFields(40).Split("/")(0)
                        Catch ex As Exception
                            ESSMessage(DialogType.OkOnly, "There was an error parsing the HMRC Tax Office Number for: " & .CompanyID & " (" & .EmployerName & ")", "The field contains: " & CurrentFields(40) & " and therefore the second parameter expected after the ""/"" could not be read" & vbNewLine & vbNewLine & "PAYE Solver will continue to attempt to read further records " & ex.ToString, DialogImage.Warning, "", "")
                            LogLine("Employer PAYE reference error for: " & myP35.CompanyID & " / " & myP35.EmployerName & " PAYE Ref = " & myP35.EmployerPAYEreference)
                        End Try

                        ' A cessation date is converted only when present. CDate raises an error
                        ' for text it cannot read as a date, and the outer Catch handles it.
                        If CurrentFields(41) IsNot Nothing AndAlso CurrentFields(41).Length > 0 Then .CessationDate = Globals.ConvertDateToHMRCFormat(CDate(CurrentFields(41)))

                        If CurrentFields(42) IsNot Nothing Then .ASPP = CurrentFields(42)
                        If CurrentFields(43) IsNot Nothing Then .ASPPComp = CurrentFields(43)

                    End With

                    Try
                        ' Adding the row can fail on a table constraint, such as a second row with
                        ' the same CompanyID, because GetSelectedP35DataRowFromP35Grid finds rows
                        ' by that key. A failure is reported and skipped, and the import
                        ' continues.
                        m_P35P14Dataset.P35.AddP35Row(myP35)

                    Catch ex As Exception
                        ESSMessage(DialogType.OkOnly, "An error occurred while importing the P35", "The error text is as follows: " & ex.ToString, DialogImage.Warning, "", "")
                        LogLine("FAILED to import P35 row for: " & myP35.CompanyID & " / " & myP35.EmployerName)
                    End Try
                End If
            End While

            ' The count is the table's total, including rows from any earlier import in this
            ' session.
            LogLine(m_P35P14Dataset.P35.Rows.Count & " P35 records loaded")
            ' AcceptChanges marks the imported rows as unchanged, so they are treated as the
            ' loaded baseline.
            m_P35P14Dataset.AcceptChanges()
        Catch ex As Exception
            ESSMessage(DialogType.OkOnly, "An unhandled exception occurred while importing P35", ex.ToString, DialogImage.Error, "", "")
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Imports P14 records, read from CSV
    ''' </summary>
    ''' <param name="parser">Reader that has been passed in. ReadFields has not yet been called</param>
    ''' <remarks></remarks>
    Private Sub ImportP14(ByVal parser As Microsoft.VisualBasic.FileIO.TextFieldParser)
        ' Reads the P14 data rows into the P14 table by fixed column index. Columns 24 to 44 and
        ' column 57 are not read. Money columns pass through Globals.FormatMonetaryValue, and the
        ' flag differs between the earnings bands (True) and the other amounts (False).
        Try
            Cursor = Cursors.WaitCursor

            ' counter counts constraint failures on this import. HasDoneWarning records that the
            ' user chose to hide further failure dialogs.
            Dim CurrentFields() As String, counter As Integer = 0
            Dim HasDoneWarning As Boolean = False

            LogLine("Importing P14 records from file")

            Dim myP14 As P35P14Dataset.P14Row

            'Continue reading each line until EOF
            While Not parser.EndOfData

                'read the current line into the CurrentFields array
                CurrentFields = parser.ReadFields

                myP14 = m_P35P14Dataset.P14.NewP14Row


                'Do the import
                If CurrentFields(0) & CurrentFields(1) & CurrentFields(2) & CurrentFields(3) & CurrentFields(4) & CurrentFields(5) <> "" Then
                    'Import
                    With myP14
                        .EmployeeID = CurrentFields(0)
                        .CompanyID = CurrentFields(1)
                        .Title = CurrentFields(2)
                        .ForenameOrInitial = CurrentFields(3)
                        .SecondForename = CurrentFields(4)
                        .Surname = CurrentFields(5)
                        .AddressLine1 = CurrentFields(6)
                        .AddressLine2 = CurrentFields(7)
                        .AddressLine3 = CurrentFields(8)
                        .AddressLine4 = CurrentFields(9)
                        .Postcode = CurrentFields(10)
                        .Country = CurrentFields(11)
                        .DOB = CurrentFields(12)
                        .Gender = CurrentFields(13)
                        .NINO = CurrentFields(14)
                        .WorksNumber = CurrentFields(15)
                        .NICategory = CurrentFields(16)
                        .EarningsAtLEL = Globals.FormatMonetaryValue(CurrentFields(17), True)
                        .EarningsAboveLEL_UptoET = Globals.FormatMonetaryValue(CurrentFields(18), True)
                        .EarningsAboveET_UptoUAP = Globals.FormatMonetaryValue(CurrentFields(19), True)
                        .EarningsAboveUAP_UptoUEL = Globals.FormatMonetaryValue(CurrentFields(20), True)
                        .TotalEmployeesAndEmployersContributionsPayable = Globals.FormatMonetaryValue(CurrentFields(21), False)
                        .EmployeesContributionPayable = Globals.FormatMonetaryValue(CurrentFields(22), False)
                        .SCON = CurrentFields(23)
                        .SSP = Globals.FormatMonetaryValue(CurrentFields(45), False)
                        .SMP = Globals.FormatMonetaryValue(CurrentFields(46), False)
                        .SPP = Globals.FormatMonetaryValue(CurrentFields(47), False)
                        .SAP = Globals.FormatMonetaryValue(CurrentFields(48), False)
                        .PayInPreviousEmployment = Globals.FormatMonetaryValue(CurrentFields(49), False)
                        .TaxDeducatedInPreviousEmployment = Globals.FormatMonetaryValue(CurrentFields(50), False)
                        .PayInThisEmployment = Globals.FormatMonetaryValue(CurrentFields(51), False)
                        .TaxDeductedInThisEmployment = Globals.FormatMonetaryValue(CurrentFields(52), False)
                        .DateOfStarting = CurrentFields(53)
                        .DateOfLeaving = CurrentFields(54)
                        .StudentLoanDeductionsInThisEmployment = Globals.FormatMonetaryValue(CurrentFields(55), False)
                        .FinalTaxCode = CurrentFields(56)
                        .Week1Month1Indicator = CurrentFields(58)
                        .PaymentInWeek53Indicator = CurrentFields(59)
                        .EmployeesWidowsAndLifeAssuranceContributionsInThisEmployment = Globals.FormatMonetaryValue(CurrentFields(60), False)
                        .ASPP = CurrentFields(61)

                    End With

                    Try
                        ' Each P14 must refer to a CompanyID that already exists in the P35 table
                        ' through the FK_P35_P14 relation. The P35 file must therefore be imported
                        ' before the P14 file.
                        m_P35P14Dataset.P14.AddP14Row(myP14)

                    Catch e1 As InvalidConstraintException
                        counter = counter + 1

                        LogLine("ERROR importing P14 record. Presume P35 is missing")
                        If Not HasDoneWarning Then
                            ESSMessage(DialogType.OkOnly, "Error importing P14", "Probably an employee [" & myP14.ForenameOrInitial & " " & myP14.Surname & " ID=" & myP14.EmployeeID & "] is being added where a company [ID=" & myP14.CompanyID & "]has not yet been imported does not exist" & vbNewLine & vbNewLine & e1.Message, DialogImage.Warning, "", "")
                        End If
                    Catch e2 As ConstraintException
                        counter = counter + 1
                        LogLine("ERROR importing P14 record. Presume duplicate P14 record")
                        If Not HasDoneWarning Then
                            ESSMessage(DialogType.OkOnly, "Unable to add P14 record", "Unable to add a P14 record. " & " [" & myP14.ForenameOrInitial & " " & myP14.Surname & " ID=" & myP14.EmployeeID & "] is being added where the employee ALREADY EXISTS", DialogImage.Warning, "", "")
                        End If

                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    Finally
                        ' Because Finally runs for every row, once three failures have occurred
                        ' and the user has answered No, the question is asked again after each
                        ' following row. Answering Yes hides the per-row dialogs, but the log
                        ' lines continue.
                        If counter >= 3 And Not HasDoneWarning Then
                            If ESSMessage(DialogType.YesNo, "Suppress further FK violation messages?", "Do you wish to suppress further Foreign Key violation messages?" & vbNewLine & vbNewLine & "WARNING: These messages relate to being unable to import certain P14 records, usually because the P35 data is corrupt/missing records.", DialogImage.Exclamation, "", "") = Windows.Forms.DialogResult.Yes Then
                                LogLine("User elected to suppress further error messages")
                                HasDoneWarning = True
                            End If
                        End If
                    End Try
                End If
            End While

            LogLine(m_P35P14Dataset.P14.Rows.Count & " P14 records loaded")
            ' As in ImportP35, the loaded P14 rows are accepted as unchanged.
            m_P35P14Dataset.AcceptChanges()
        Catch ex As Exception
            ESSMessage(DialogType.OkOnly, "An unhandled exception occurred while importing P14", ex.ToString, DialogImage.Error, "", "")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Both import buttons share this handler. The type of record imported depends on the file's
    ''' header row, not on which button was pressed.
    ''' </summary>
    Private Sub btnImportP35andP14_Click(sender As Object, e As EventArgs) Handles btnImportP14.Click, btnImportP35.Click
        Try
            Dim FileLocation As String = ""

            Using o As New OpenFileDialog
                o.Title = "Please browse to the location of your PAYE EOY P35 or P14 .CSV file"
                o.Filter = "PAYE EOY CSV files (*.csv)|*.csv"

                If o.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FileLocation = o.FileName

                    If System.IO.File.Exists(FileLocation) = True Then
                        ImportCSV(FileLocation)
                    End If

                End If
            End Using

        Catch ex As Exception
            Throw ex
        Finally
            ' DataBind runs in Finally, so the grids are rebound even when the dialog is cancelled
            ' or the import fails.
            DataBind()
        End Try
    End Sub

    ''' <summary>
    ''' Sends one employer's return and starts polling. The attempt budget is reset first, and the
    ''' CompanyID is stored in m_CurrentP35CompanyID so timer_Poll_Tick can find the row. The
    ''' correlation ID from the acknowledgement is kept on the row. The timer is switched on
    ''' whatever the response, and a rejection is left for the tick to detect through
    ''' SUBMISSION_STATUS.
    ''' </summary>
    Private Sub TransmitP35(ByRef P35Row As P35P14Dataset.P35Row)
        ' The budget is reset here so each employer in a batch gets the full number of polls.
        m_PollAttemptsLeft = My.Settings.MaxPollTimes
        ' The XML is built before the Try, so a failure while building it goes to the caller,
        ' which is go or the timer tick.
        Dim XMLDoc As String = GenerateReturnXML(P35Row)
        Dim trans As Transmit
        If Not My.Settings.TestMode Then
            trans = New Transmit(Transmit.URLType.LiveSubmit)
        Else
            trans = New Transmit(Transmit.URLType.TestSubmit)
        End If

        Dim AuthString As String = ""


        Try
            Cursor = Cursors.WaitCursor

            m_CurrentP35CompanyID = P35Row.CompanyID
            P35Row.SUBMISSION_STATUS = ""
            LogLine("Transmitting P35 EOY for: " & P35Row.EmployerName & " [" & P35Row.CompanyID & "]")

            AuthString = trans.sendMessage(XMLDoc)


            ' Matching "ERROR" in the raw response only adds a log line. The detailed handling
            ' happens in ReadResponseCorrelationID.
            If AuthString.ToUpper.Contains("ERROR") Then
                LogLine("Gateway REJECTED the P35 return for " & P35Row.EmployerName & " [" & P35Row.CompanyID & "]. See below for error detail")
            End If

            If My.Settings.DebugMode = True Then
                Globals.DumpXMLToDisk(XMLDoc, "P35Return_Complete_" & P35Row.EmployerName)
            End If

            ' On a rejection this stores an empty correlation ID and sets SUBMISSION_STATUS to an
            ' error text. The next tick then stops polling for this row.
            P35Row.CORRELATION_ID = ReadResponseCorrelationID(AuthString, P35Row)

            timer_Poll.Enabled = True

        Catch ex As Exception
            ' Every failure in this block is reported with this message, including errors from
            ' sending.
            ESSMessage(DialogType.OkOnly, "The XML file is not valid or well formed", "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString, DialogImage.Warning, "", "")
        Finally
            Cursor = Cursors.Default
            LogLine("Initial transmission finished")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the CorrelationID from a gateway response, or an empty string. An empty string means
    ''' the gateway returned an error, or no correlation ID was found. On an error the detail is
    ''' logged, the error body is expanded by ReturnErrorBodyString, and the row is marked as
    ''' errored. The timer tick and TransmitP35 both use the empty string to move on or stop.
    ''' </summary>
    Private Function ReadResponseCorrelationID(ByVal XMLString As String, ByRef P35Row As P35P14Dataset.P35Row) As String
        Globals.LogThis("P35Return.ReadResponseCorrelationID IN")

        Dim mydoc As New XmlDocument

        ' The default GovTalk envelope namespace is removed so the plain, unprefixed XPath paths
        ' below match.
        XMLString = XMLString.ToString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/envelope""", "")
        mydoc.LoadXml(XMLString)

        Dim ApplicationStatus As String = ""

        Try
            Dim CorrelationID As XmlNode
            ' An error text present but empty is treated like no error, except that no correlation
            ' ID is read.
            Dim errnode As XmlNode = mydoc.SelectSingleNode("//GovTalkMessage/GovTalkDetails/GovTalkErrors/Error/Text")

            If errnode Is Nothing Then
                Globals.LogThis("P35Return.ReadResponseCorrelationID - No Errors Found")
                CorrelationID = mydoc.SelectSingleNode("//GovTalkMessage/Header/MessageDetails/CorrelationID")
                ApplicationStatus = CorrelationID.InnerText
            Else

                If errnode.InnerText <> "" Then
                    timer_Poll.Enabled = False

                    Globals.LogThis("P35Return.ReadResponseCorrelationID - Error found")
                    LogLine("ERROR: " & errnode.InnerText & " [Company: " & P35Row.EmployerName & " ID: " & P35Row.CompanyID & "]")
                    If My.Settings.DebugMode = True Then
                        Globals.DumpXMLToDisk(XMLString, "P35Return_ERROR_" & P35Row.EmployerName)
                    End If

                    timer_Poll.Enabled = False

                    LogLine(ReturnErrorBodyString(XMLString) & " [Company: " & P35Row.EmployerName & " ID: " & P35Row.CompanyID & "]")

                    ' This status text contains "ERROR". timer_Poll_Tick checks for it before
                    ' polling and disables the timer for this row.
                    P35Row.SUBMISSION_STATUS = "ERROR FROM HMRC - SEE LOG"

                    timer_Poll.Enabled = True

                    ApplicationStatus = ""
                End If
            End If
        Catch
        End Try

        mydoc = Nothing


        Globals.LogThis("P35Return.ReadResponseCorrelationID : Correlation_ID/RetVal = " & ApplicationStatus)


        Globals.LogThis("P35Return.ReadResponseCorrelationID OUT")

        Return ApplicationStatus
    End Function

    ''' <summary>
    ''' Builds readable error text from a gateway error response. The GovTalk namespace declarations
    ''' are removed so unprefixed XPath works. With no Body/ErrorResponse, the single GovTalkErrors
    ''' text is returned. Otherwise each Error element's Text, Location and Type is numbered,
    ''' logged, appended to the result, and added to an ErrorsFromHMRC dialog.
    ''' </summary>
    Private Function ReturnErrorBodyString(ByVal XMLString As String) As String

        'Clear off NS
        XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/envelope""", "")
        XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns:erp=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns:auto-ns1=""http://www.govtalk.gov.uk/CM/envelope""", "")

        Dim mydoc As New XmlDocument
        mydoc.LoadXml(XMLString)

        Dim retVal As String = ""
        Dim counter As Integer = 0

        ' This branch expects a GovTalkErrors/Error/Text node. If it is absent, InnerText is read
        ' from Nothing and the exception goes to the caller.
        If mydoc.SelectSingleNode("//Body/ErrorResponse") Is Nothing Then
            counter = counter + 1
            retVal = mydoc.SelectSingleNode("//GovTalkErrors/Error/Text").InnerText
        ElseIf mydoc.SelectSingleNode("//Body/ErrorResponse").ChildNodes.Count > 0 Then

            Dim errformatter As New ErrorsFromHMRC

            For Each node As XmlNode In mydoc.SelectNodes("//Body/ErrorResponse/Error")
                counter = counter + 1
                ' Each error appears in the log line by line and is also returned joined. For two
                ' errors the lines are numbered "ERROR DETAIL1" and "ERROR DETAIL2".
                LogLine("ERROR DETAIL" & counter & ": " & node("Text").InnerText & ", Location: " & node("Location").InnerText & ", Type: " & node("Type").InnerText & vbNewLine)
                retVal = retVal & "ERROR DETAIL" & counter & ": " & node("Text").InnerText & ", Location: " & node("Location").InnerText & ", Type: " & node("Type").InnerText & vbNewLine
                errformatter.AddLine(node.InnerText)
            Next

            ' The error dialog is skipped in unattended mode, so a batch is not halted waiting for
            ' a click.
            If My.Settings.UnattendedOperation = False Then
                errformatter.ShowDialog()
            End If
            errformatter.Dispose()
            errformatter = Nothing
        End If

        Globals.LogThis(retVal)

        Return retVal

    End Function

    ''' <summary>
    ''' Returns the receipt text from a poll response, or an empty string while no success has
    ''' arrived. The node searched depends on the message type. For EasyBuildP35 any
    ''' Body/SuccessResponse counts. When that node has more than one child, each child's text goes
    ''' on its own line, and otherwise its whole text is returned. Parsing errors inside the Try
    ''' also give an empty string.
    ''' </summary>
    Private Function ReadForSuccessString(ByVal XMLString As String, MessageType As Globals.MessageType) As String

        Globals.LogThis("MonthlyReturn.ReadForSuccessString IN")

        Dim mydoc As New XmlDocument

        ' Namespaces are removed by the shared helper, so the XPath below needs no prefixes.
        XMLString = Globals.StripXMLNamespaces(XMLString)

        mydoc.LoadXml(XMLString)


        Dim ApplicationStatus As String = ""

        Try
            Dim ErrorNode As XmlNode = Nothing

            Select Case MessageType
                Case Globals.MessageType.EmpDeclaration, Globals.MessageType.StarterDeclaration
                    ErrorNode = mydoc.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")
                Case Globals.MessageType.EasyBuildP35
                    ErrorNode = mydoc.SelectSingleNode("//Body/SuccessResponse")
            End Select

            If ErrorNode Is Nothing Then
                ApplicationStatus = ""
            Else
                If ErrorNode.InnerText <> "" Then
                    If ErrorNode.ChildNodes.Count > 1 Then
                        For Each node As XmlNode In ErrorNode.ChildNodes
                            ApplicationStatus = ApplicationStatus & node.InnerText & vbNewLine
                        Next
                    Else
                        ApplicationStatus = ErrorNode.InnerText
                    End If
                Else
                    ApplicationStatus = ""
                End If
            End If
        Catch

        End Try

        Globals.LogThis("MonthlyReturn.ReadForSuccessString OUT")
        Return ApplicationStatus
    End Function

    ''' <summary>
    ''' Finds the typed P35 row for the grid's selected row by looking up its CompanyID through the
    ''' table's primary key. The P35 grid has MultiSelect off, so SelectedRows(0) is the only
    ''' selection. With nothing selected, the index raises an error.
    ''' </summary>
    Private Function GetSelectedP35DataRowFromP35Grid(ByRef SelectedGrid As DataGridView) As P35P14Dataset.P35Row
        Return CType(m_P35P14Dataset.P35.Rows.Find(SelectedGrid.SelectedRows(0).Cells("CompanyID").Value), P35P14Dataset.P35Row)
    End Function


    ''' <summary>
    ''' Sets single-row mode, so polling stops after this employer's result instead of moving to the
    ''' next row.
    ''' </summary>
    Private Sub btnTransmitSelected_Click(sender As Object, e As EventArgs) Handles btnTransmitSelected.Click
        m_TransmitAllRows = False
        go()
    End Sub

    ''' <summary>
    ''' Shared start for both transmit buttons. It checks for a connection, then sends the selected
    ''' P35 row, or the first table row in transmit-all mode. In that mode only this first row is
    ''' sent here, and later rows are sent from the timer tick through TransmitNextP35Row. Exiting
    ''' inside Try still runs Finally, so the cursor is restored.
    ''' </summary>
    Private Sub go()
        Try
            Cursor = Cursors.WaitCursor

            If Not Globals.IsOnline() Then
                Globals.LogThis("No internet connection detected")
                ESSMessage(DialogType.OkOnly, "No internet connection detected", "You need to be online to send a P35 return. Please ensure that access to the internet is available and try again", DialogImage.Exclamation, "", "")

                Exit Sub
            End If

            Dim SelectedP35Row As P35P14Dataset.P35Row

            If m_TransmitAllRows Then
                m_CurrentP35RowCounter = 0
                SelectedP35Row = DirectCast(m_P35P14Dataset.P35.Rows(0), P35P14Dataset.P35Row)
            Else
                SelectedP35Row = GetSelectedP35DataRowFromP35Grid(dgvP35)
            End If
            TransmitP35(SelectedP35Row)


        Catch ex As Exception
            LogLine("An error occurred during the preparation or transmission of your P35 Return. Please try again, and if the error persists open a support ticket with us at: www.welbemex.example/help or email: support@welbemex.example. The error is: " & vbNewLine & ex.ToString)
            ' Any failure stops the poll timer, so the tick does not keep polling for a send that
            ' did not complete.
            timer_Poll.Enabled = False
            LogLine("Stopping all activity")
            Globals.ReportException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sets batch mode. After each employer finishes, with a success or an error, the tick moves on
    ''' to the next table row.
    ''' </summary>
    Private Sub btnTransmitAll_Click(sender As Object, e As EventArgs) Handles btnTransmitAll.Click
        m_TransmitAllRows = True
        go()
    End Sub

    ''' <summary>
    ''' Moves the batch on to the next P35 table row by index. The counter starts at 0 and is
    ''' increased before use, so the first call sends row index 1. With three rows, later calls send
    ''' index 2, and then the completion dialog appears once the counter reaches 3.
    ''' </summary>
    Private Sub TransmitNextP35Row()
        m_CurrentP35RowCounter += 1

        If m_CurrentP35RowCounter < m_P35P14Dataset.P35.Rows.Count Then
            ' Rows are taken in the table's stored order, not in the order shown in the grid.
            Dim nextRow As P35P14Dataset.P35Row = DirectCast(m_P35P14Dataset.P35.Rows(CInt(m_CurrentP35RowCounter)), P35P14Dataset.P35Row)
            Try
                TransmitP35(nextRow)
            Catch ex As Exception
                timer_Poll.Enabled = False
                LogLine("ERROR: An error occurred during the preparation or transmission of the next P35 Return. Stopping all activity. The error is: " & ex.Message)
                Globals.ReportException(ex)
            End Try
        Else
            timer_Poll.Enabled = False
            ESSMessage(DialogType.OkOnly, "Batch transmission and polling completed", "Your P35s and P14s have been submitted. Please check the grid and the logs for any errors and resubmit as necessary", DialogImage.Success, "", "")
        End If
    End Sub

    ''' <summary>
    ''' Runs every timer interval (1000 ms in the designer) while a submission is waiting. It finds
    ''' the row for m_CurrentP35CompanyID and uses up one poll attempt. It then asks the gateway for
    ''' the result by correlation ID. On success it marks the grid row and may move to the next row.
    ''' On a rejection it moves on or stops, and while only acknowledged it waits for the next tick.
    ''' </summary>
    Private Sub timer_Poll_Tick(sender As Object, e As EventArgs) Handles timer_Poll.Tick
        Dim CurrentP35Row As P35P14Dataset.P35Row = Nothing
        Dim CorrelationID As String = ""

        For counter As Integer = 0 To m_P35P14Dataset.P35.Rows.Count - 1 Step 1
            If m_P35P14Dataset.P35.Rows(counter).Item("CompanyID") = m_CurrentP35CompanyID Then
                CurrentP35Row = CType(m_P35P14Dataset.P35.Rows(counter), P35P14Dataset.P35Row)
                CorrelationID = CStr(m_P35P14Dataset.P35.Rows(counter)("CORRELATION_ID"))

                ' Disabling the timer here does not end this tick. The code below still runs once
                ' for the errored row.
                If m_P35P14Dataset.P35.Rows(counter)("SUBMISSION_STATUS").ToString.ToUpper.Contains("ERROR") Then
                    timer_Poll.Enabled = False
                    LogLine("As P35 for " & m_P35P14Dataset.P35.Rows(counter).Item("EmployerName") & " has errored, I am not polling for a response")
                End If
            End If
        Next


        ' When the budget is spent, unattended mode resets it and keeps polling without limit.
        ' Otherwise the user chooses whether to wait for another full budget. With MaxPollTimes at
        ' 60 and a one-second interval, each budget lasts about a minute.
        If m_PollAttemptsLeft <= 0 Then

            timer_Poll.Enabled = False

            If My.Settings.UnattendedOperation Then
                'Keep polling, hope for the best. Can't display the dialog box so reset to max attempts.
                m_PollAttemptsLeft = My.Settings.MaxPollTimes
                LogLine("Continuing polling.")
                timer_Poll.Enabled = True
            Else
                If ESSMessage(DialogType.YesNo, "Would you like to continue waiting?", "No response was received from HMRC within the designated polling period. ", DialogImage.Clock, "", "") = Windows.Forms.DialogResult.Yes Then
                    m_PollAttemptsLeft = My.Settings.MaxPollTimes
                    LogLine("Continuing polling.")
                    timer_Poll.Enabled = True
                Else
                    timer_Poll.Enabled = False
                    LogLine("Stopping polling. User aborted")
                End If

            End If

        Else
            m_PollAttemptsLeft -= 1

            If My.Settings.BasicLogging = False Then LogLine("Polling attempts left = " & m_PollAttemptsLeft)

            ' The same correlation ID is polled on every tick until the gateway returns a result
            ' or an error.
            Dim GatewayResponseString As String = Globals.CheckPollMessage(CorrelationID, Globals.MessageType.EasyBuildP35)

            'Is it waiting for an endpoint response?

            Dim SuccessString As String = ReadForSuccessString(GatewayResponseString, Globals.MessageType.EasyBuildP35)

            If SuccessString <> "" Then
                ' The timer is stopped before TransmitNextP35Row, and TransmitP35 enables it again
                ' for the next employer.
                timer_Poll.Stop()
                LogLine("******************************")
                LogLine("*  SUCCESS RECEIPT RECEIVED  *")
                LogLine("P35 FILING SUCCESS FOR " & CurrentP35Row.EmployerName)
                LogLine("******************************")

                LogLine(SuccessString)

                For counter As Integer = 0 To dgvP35.Rows.Count - 1
                    ' The grid row is matched by CompanyID and its cell is updated directly, so
                    ' the status can be seen in the grid at once.
                    If dgvP35.Rows(counter).Cells("CompanyID").Value = m_CurrentP35CompanyID Then

                        dgvP35.Rows(counter).Cells("SUBMISSION_STATUS").Value = "SUCCESS: " & SuccessString

                        FilingResultAppearance.ApplyAcceptedImport(dgvP35.Rows(counter))
                        Exit For
                    End If
                Next

                If m_TransmitAllRows Then
                    TransmitNextP35Row()
                End If
            Else
                ' An empty correlation ID here means an error response, which
                ' ReadResponseCorrelationID has already logged and marked on the row. A non-empty
                ' one means the gateway has only acknowledged the submission.
                CorrelationID = ReadResponseCorrelationID(GatewayResponseString, CurrentP35Row)

                If CorrelationID = "" Then
                    If m_TransmitAllRows Then
                        TransmitNextP35Row()
                    Else
                        timer_Poll.Stop()
                    End If
                Else
                    If My.Settings.BasicLogging = False Then LogLine("SUBMISSION_ACKNOWLEDGE received from Gateway.. waiting for HMRC response")
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only disables the timer. The current row keeps its status, and batch mode does not move to
    ''' later rows until a transmit button is pressed again.
    ''' </summary>
    Private Sub btnStopPolling_Click(sender As Object, e As EventArgs) Handles btnStopPolling.Click
        If timer_Poll.Enabled = True Then
            LogLine("Polling cancelled by user")
            timer_Poll.Enabled = False
        Else
            ESSMessage(DialogType.OkOnly, "Polling", "Gateway Solver is not currently polling for responses. Not stopping.", DialogImage.Information, "", "")
        End If
    End Sub

    ''' <summary>
    ''' Collects the log entries whose message contains "ERROR", ignoring case, with their times,
    ''' and shows them in a TextDisplayer dialog rather than writing a file.
    ''' </summary>
    Private Sub btnDumpErrorsToFile_Click(sender As Object, e As EventArgs) Handles btnDumpErrorsToFile.Click
        Dim s As String = "Log entries containing the keyword: 'ERROR'. For more detail, export the full log and search through it manually" & vbNewLine & vbNewLine

        s = s & "Date" & vbTab & "Error"

        For Each l As ListViewItem In lvwProgress.Items
            If l.SubItems(1).Text.ToUpper.Contains("ERROR") Then
                s = s & vbNewLine & l.Text & vbTab & l.SubItems(1).Text
            End If
        Next

        Using t As New TextDisplayer
            t.DisplayText = s
            t.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Shows every log entry, tab-separated as time and message, in a TextDisplayer dialog.
    ''' </summary>
    Private Sub btnDumpLogToFile_Click(sender As Object, e As EventArgs) Handles btnDumpLogToFile.Click
        Dim s As String = "Time" & vbTab & vbTab & "Message" & vbNewLine & vbNewLine

        Using t As New TextDisplayer

            For Each l As ListViewItem In lvwProgress.Items
                s = s & l.Text & vbTab & vbTab & l.SubItems(1).Text & vbNewLine
            Next

            t.DisplayText = s
            t.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' The checkbox state is read directly in GenerateReturnXML each time a return is built, so
    ''' this handler has nothing to do.
    ''' </summary>
    Private Sub chkUseCompanyTaxOfficeReferenceAndNumber_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseCompanyTaxOfficeReferenceAndNumber.CheckedChanged

    End Sub

    ''' <summary>
    ''' The checkbox is data-bound to the UnattendedOperation setting, and the binding updates the
    ''' setting when the box changes. ReturnErrorBodyString and timer_Poll_Tick read that setting,
    ''' so this handler has nothing to do.
    ''' </summary>
    Private Sub chkUnattendedOperation_CheckedChanged(sender As Object, e As EventArgs) Handles chkUnattendedOperation.CheckedChanged

    End Sub
End Class
