Imports System.IO
Imports QuabeLio
Imports QuabeLio.ESS_Generic

''' <summary>
''' Form that keeps every imported employer, P11D, benefit-section and P11Db row in one shared
''' dataset. The CSV importers fill that dataset, DataBind chains binding sources so the child grids
''' follow the selected employer, and the transmit and poll methods work on employer rows through
''' one shared timer, an attempts countdown and a batch row counter.
''' </summary>
Public Class P11dBulkImportervb
  Inherits BulkImporter
  ''' <summary>
  ''' The one dataset read and written by import, grid binding, return XML generation and
  ''' store/load. The import methods call AcceptChanges after each add, so imported rows are left in
  ''' the Unchanged state.
  ''' </summary>
  Dim m_P11dDataset As New P11DP11D_b_Dataset
  ''' <summary>
  ''' When True, PollRow moves on to the next employer after a success or an error, and the timer
  ''' tick picks its row by m_CurrentEmployerRowCounter instead of the employer transmitted last.
  ''' </summary>
  Dim m_TransmitAllRows As Boolean = False
  ''' <summary>
  ''' Countdown of polls for the current submission. TransmitP11 resets it to MaxPollTimes, and
  ''' PollRow takes one off before each poll. The tick checks it before polling, so with
  ''' MaxPollTimes = 3 the polls run at 2, 1 and 0, and the next tick gives the continue prompt.
  ''' </summary>
  Dim m_PollAttemptsLeft As Long = My.Settings.MaxPollTimes

  '-------------------------------------------------------------------------------------------
  ' VARIABLES RELEVANT TO THE CURRENT EMPLOYER BEING POLLED
  '-------------------------------------------------------------------------------------------
  Dim m_CurrentP11Employer_ID As Long = 0
  '-------------------------------------------------------------------------------------------
  Dim m_CurrentEmployerRowCounter As Long = 0
  ''' <summary>
  ''' Root of the binding chain. The P11D and P11Db binding sources use this as their DataSource, so
  ''' their grids show only the children of the employer row that is selected.
  ''' </summary>
  Dim m_Employer_BindingSource As New BindingSource
  ''' <summary>
  ''' Bound through the Employer_P11D relation. The SectionH, SectionM and SectionN sources hang off
  ''' this one, so the section grids follow the selected P11D row.
  ''' </summary>
  Dim m_P11d_BindingSource As New BindingSource
  Dim m_P11d_SectionAbindingSource As New BindingSource
  Dim m_P11d_SectionBbindingSource As New BindingSource
  Dim m_P11d_SectionCbindingSource As New BindingSource
  Dim m_P11d_SectionHbindingSource As New BindingSource
  Dim m_P11d_SectionMbindingSource As New BindingSource
  Dim m_P11d_SectionNbindingSource As New BindingSource
  Dim m_P11db_BindingSource As New BindingSource

  Private Sub cmdHelpOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelpOnline.Click
    ' Opens the help article with the key "supported-forms".
    GatewayHelp.OpenArticle(Me, "supported-forms")
  End Sub

  ''' <summary>
  ''' Both import buttons share this handler. The kind of file imported is decided by the first
  ''' field of the file in ImportCSV, not by which button was pressed.
  ''' </summary>
  Private Sub btnImportP11d_Click(sender As Object, e As EventArgs) Handles btnImportP11d.Click, btnImportP11db.Click
    Try
      Dim FileName As String = ""
      Using dialog As New OpenFileDialog()
        dialog.Title = "Please browse to the location of your PAYE EXB P11d or P11db .CSV file"
        dialog.Filter = "PAYE EXB CSV files (*.csv)|*.csv"

        If dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
          FileName = dialog.FileName
          ' A cancelled dialog or a missing file imports nothing, but the Finally block below
          ' still rebinds the grids.
          If File.Exists(FileName) Then
            ImportCSV(FileName)
          End If
        End If
      End Using

    Catch ex As Exception
      ' The exception is passed on to the caller, but only after the Finally block has run
      ' DataBind.
      Throw ex
    Finally

      ' Runs on every click, including a cancelled one. DataBind builds the whole binding chain
      ' again from the shared dataset.
      DataBind()

    End Try

  End Sub


  ''' <summary>
  ''' Imports the benefit "section" of a single CSV line. Section N lines are added to the SectionN table,
  ''' the other known sections (except H) are reported as unsupported. The Section H and M data of the line
  ''' is then added to the SectionH and SectionM tables.
  ''' </summary>
  ''' <param name="fields">The string array of columns of a single CSV line</param>
  ''' <param name="P11DID">The unique identifier for the P11d in the master dataset: m_P11dDataset</param>
  Private Sub AddBenefitSection(ByRef fields As String(), ByVal P11DID As Long)
    ' A SectionH row and a SectionM row are built for every line, whatever its section letter.
    ' Whether they are stored is decided at the end of the method.
    Dim NewSectionHRow As P11DP11D_b_Dataset.SectionHRow
    Dim NewSectionMRow As P11DP11D_b_Dataset.SectionMRow

    ' Column 11 is the P11S section letter. The match is exact, so a lower-case or blank letter
    ' falls through every case and goes straight to the H/M step.
    Select Case fields(11) ' This indicates the benefit section
      ' Shows one warning dialog per such line, then continues. Lines with these letters, "M"
      ' included, still reach the H/M block below.
      Case "A", "B", "C", "D", "E", "F", "G", "I", "J", "K", "L", "M"
        ESSMessage(DialogType.OK, "Unsupported P11d Section", "An unsupported benefit of section/type " & fields(11) & " was imported. It will be ignored.", DialogImage.Warning, "", "")

      Case "H"
        ' Section H is added below together with Section M

      Case "N"
        '-----------------------------------------------------------------------------------
        ' Section Ns are all caught into one EXB "N" and therefore have to be handled here.
        ' The first block is for "General expenses" (i.e. 12/16)
        ' The second block is for "TravelAndSubsistence" (i.e. 13/1)
        '-----------------------------------------------------------------------------------
        '0: COMPANYID (numeric : Primary : 4),
        '1: EMPLOYEEID (numeric : Primary : 4),
        '2: TITLE (text : 20),
        '3: FORENAME (text : 100),
        '4: SECONDFORENAME (text : 100),
        '5: SURNAME (text : 100),
        '6: WORKSNU (text : 20),
        '7: DOB (date/time : Short Date),
        '8: SEX (text : 100),
        '9: NINO (text : 20),
        '10: DIRIND (text : 50),
        '11: P11S (text : 50),
        '12: Benefit Category i.e. (12/16 Expenses with additional info, 13/1 Section N travel), 
        '13: Description (text : 250),
        '14: Cost To Employee (numeric : ##,##0.00 ),
        '15: Employee Made Good(numeric : ##,##0.00 ),
        '16: Taxable Payment(numeric : ##,##0.00 ),
        '17: Department (text : 50)
        Dim NewSectionNRow As P11DP11D_b_Dataset.SectionNRow = CType(m_P11dDataset.SectionN.NewRow(), P11DP11D_b_Dataset.SectionNRow)
        ' The string in column 12 is compared with integers, so Visual Basic converts it to a
        ' number. A non-numeric category throws here, and the Catch in ImportP11d stops the whole
        ' import.
        Select Case fields(12) ' Benefit type 16 or 1
          ' Category 16 writes the three money columns into fields 89, 90 and 91 of the row.
          Case 16
            NewSectionNRow.SectionN_Type_88 = fields(11)  ' NOTE: This should have only one letter in the EXB import.
            NewSectionNRow.Description = fields(13)

            ' Columns 14, 15 and 16 always hold cost, amount made good and taxable payment, in
            ' that order, for both categories.
            NewSectionNRow.SectionN_TravellingAndSubsistenceCost_89 = Globals.FormatMonetaryValue(fields(14), False)
            NewSectionNRow.SectionN_AmountMadeGood_90 = Globals.FormatMonetaryValue(fields(15), False)
            NewSectionNRow.SectionN_TaxablePayment_91 = Globals.FormatMonetaryValue(fields(16), False)

            ' P11DID ties this row to its parent P11D row through the P11D_SectionN relation that
            ' DataBind uses.
            NewSectionNRow.P11DID = P11DID
            NewSectionNRow.GalrivioBenefitCategory = fields(12)

            Globals.LogThis("Importing General Expense" & fields(2) & " " & fields(3) & " " & fields(4) & " " & fields(5) & " [employeeid=" & fields(1) & "]")

          ' Category 1 writes the same three CSV columns into fields 96, 97 and 98 instead.
          Case 1
            NewSectionNRow.SectionN_Type_88 = fields(11)
            NewSectionNRow.Description = fields(13)

            NewSectionNRow.SectionN_GeneralExpenses_96 = Globals.FormatMonetaryValue(fields(14), False)
            NewSectionNRow.SectionN_AmountMadeGood_97 = Globals.FormatMonetaryValue(fields(15), False)
            NewSectionNRow.SectionN_TaxablePayment_98 = Globals.FormatMonetaryValue(fields(16), False)

            NewSectionNRow.P11DID = P11DID
            NewSectionNRow.GalrivioBenefitCategory = fields(12)

            Globals.LogThis("Importing Travel and Subsistence for " & fields(2) & " " & fields(3) & " " & fields(4) & " " & fields(5) & " [employeeid=" & fields(1) & "]")

          ' The row still reaches the add below, with neither P11DID nor amounts set.
          Case Else
            LogLineToScreenAndFile("ERROR: A Section N benefit line was read that has an invalid or unsupported category: " & fields(12))
        End Select


        ' CDbl throws on an empty or non-numeric amount, which ends the import through the
        ' caller's Catch. An all-zero line such as "0", "0.00", "0" is logged, but both branches
        ' add the row the same way.
        If CDbl(fields(14)) + CDbl(fields(15)) + CDbl(fields(16)) = 0 Then
          Globals.LogThis("A Section N benefit line was read which has no values (0 in each field) for " & fields(2) & " " & fields(3) & " " & fields(4) & " " & fields(5) & " [employeeid=" & fields(1) & "]")
          Globals.LogThis("Adding the Section N benefit line anyway")

          m_P11dDataset.SectionN.Rows.Add(NewSectionNRow)
          m_P11dDataset.AcceptChanges()
        Else
          m_P11dDataset.SectionN.Rows.Add(NewSectionNRow)
          m_P11dDataset.AcceptChanges()
        End If

    End Select

    'The following code configures the data for a single benefit line to be inserted in a new row in the SectionH and SectionM dataset tables
    'Where the loan data is present (and presently only then) a SectionH and M are required in the HMRC data file.
    'NOTE: If multiple rows of benefit data pertain to the same person, then we will import multiple rows 
    'of H+M data for each of them, so it is possible to store more than one set of "H,M" for the same person.
    NewSectionHRow = m_P11dDataset.SectionH.NewSectionHRow
    ' Loan data comes from columns 43 to 46, 48, 49 and 59. The final outstanding amount is taken
    ' from column 70.
    NewSectionHRow.SectionH_Type_51 = "H"
    NewSectionHRow.SectionH_DateLoanWasMade_57 = fields(43)
    NewSectionHRow.SectionH_NumberOfJointBorrowers_52 = fields(44)
    NewSectionHRow.SectionH_AmountOfLoanOutstanding_InitOS_53 = fields(45)
    NewSectionHRow.SectionH_MaximumAmountOfLoan_55 = fields(46)
    ' This read of column 70 means every P11d line must have at least 71 fields. A shorter line
    ' throws IndexOutOfRangeException and stops the import.
    NewSectionHRow.SectionH_AmountOfLoanOutstandingFinalOS_54 = fields(70)
    NewSectionHRow.SectionH_TotalAmountOfInterestPaid_56 = fields(48)
    NewSectionHRow.SectionH_DateLoanWasDischarged_58 = fields(49)
    NewSectionHRow.SectionH_CashEquivilentOfLoans_59 = fields(59)
    NewSectionHRow.P11DID = P11DID

    ' Section M reads columns 60 to 68: two description/cost/made-good/cash-equivalent groups,
    ' then income tax paid.
    NewSectionMRow = m_P11dDataset.SectionM.NewSectionMRow
    NewSectionMRow.SectionM_NonClass1A_1_Description_76 = fields(60)
    NewSectionMRow.SectionM_NonClass1A_1_CostToYou_77 = fields(61)
    NewSectionMRow.SectionM_NonClass1A_1_AmountMadeGood_78 = fields(62)
    NewSectionMRow.SectionM_NonClass1A_1_CashEquivilent_79 = fields(63)
    NewSectionMRow.SectionM_NonClass1A_2_Description_80 = fields(64)
    NewSectionMRow.SectionM_NonClass1A_2_CostToYou_81 = fields(65)
    NewSectionMRow.SectionM_NonClass1A_2_AmountMadeGood_82 = fields(66)
    NewSectionMRow.SectionM_NonClass1A_2_CashEquivilent_83 = fields(67)
    NewSectionMRow.SectionM_IncomeTaxPaid_87 = fields(68)
    NewSectionMRow.P11DID = P11DID
    ' Only the four loan columns are tested. The H and M rows are both stored or both dropped, so
    ' Section M data is kept only when some loan column is filled. For example, empty 43 to 46
    ' skip both rows, while 44 = "1" stores both.
    If fields(43) & fields(44) & fields(45) & fields(46) = "" Then
      Globals.LogThis("A Section H benefit line was read which has no values")

    Else
      m_P11dDataset.SectionH.Rows.Add(NewSectionHRow)
      m_P11dDataset.SectionM.Rows.Add(NewSectionMRow)
      m_P11dDataset.AcceptChanges()

    End If


  End Sub

  ''' <summary>
  ''' This loops through the lines of the CSV file and imports the P11d records
  ''' </summary>
  ''' <param name="parser">The parser positioned after the line that identified the file</param>
  ''' <remarks>An employer record is only added when the company ID changes from the previous line, and a P11d
  ''' record is only added when the employee ID changes from the previous line. Otherwise the benefit section
  ''' of the line is added to the last P11d record.</remarks>
  Private Sub ImportP11d(ByVal parser As FileIO.TextFieldParser)
    ' Each line is either a new employer, a new P11D under the current employer, or another
    ' benefit line for the previous P11D. Lines are grouped only when they are consecutive, so
    ' company IDs A, B, A give three employer rows.
    Try
      Me.Cursor = Cursors.WaitCursor

      LogLineToScreenAndFile("Reading employers from file")

      '0: COMPANYID (numeric : Primary : 4),
      '1: EMPLOYEEID (numeric : Primary : 4),
      '2: TITLE (text : 20),
      '3: FORENAME (text : 100),
      '4: SECONDFORENAME (text : 100),
      '5: SURNAME (text : 100),
      '6: WORKSNU (text : 20),
      '7: DOB (date/time : Short Date),
      '8: SEX (text : 100),
      '9: NINO (text : 20),
      '10: DIRIND (text : 50),
      '11: P11S (text : 50)
      '12: BenefitCategory (numeric : Primary : 4),
      '13: Description (text : 250),
      '14: CostToEmployee (numeric : ##,##0.00 ),
      '15: EmployeeMadeGood (numeric : ##,##0.00 ),
      '16: EmployeeReimbursedByEmployer (numeric : ##,##0.00 ),
      '17: Department (text : 50)

      Dim CurrentEmployerID As String = 0
      ' Both trackers hold the previous line's IDs, upper-cased at the end of each pass. They
      ' start as "0", so a first line with employee ID "0" is treated as a continuation and looks
      ' for a P11D row that does not exist yet.
      Dim CurrentEmployeeID As String = 0
      Dim FirstLineStripped = False
      Dim NewEmployerRow As P11DP11D_b_Dataset.EmployerRow
      Dim NewP11dRow As P11DP11D_b_Dataset.P11DRow
      Dim fields() As String

      ' Now do field processing

      While Not parser.EndOfData

        ' Discards one extra line on the first pass only. ImportCSV has already read the
        ' identifying line, so the line dropped here is the one that follows it.
        If My.Settings.StripFirstLine Then
          If FirstLineStripped = False Then
            FirstLineStripped = True
            fields = parser.ReadFields()
          End If
        End If


        fields = parser.ReadFields()

        ' Stops the import at any line whose first field contains COMPANYID. Rows added before
        ' that line stay in the dataset, and the Finally block still restores the cursor.
        If fields(0).Contains("COMPANYID") Then
          ESSMessage(DialogType.OK, "Import error. Import stopped.", "Read unexpected 'COMPANYID' in first line of import file. Please set 'strip header row from CSV import'", DialogImage.Exclamation, "", "")
          Return
        End If

        ' The previous ID is stored upper-cased but compared with the raw field. A lower-case ID
        ' such as "abc" is saved as "ABC", never matches again, and so creates a new employer row
        ' on every line.
        If CurrentEmployerID <> fields(0) Then ' Don't write a new employer if a single employee brings back more than one rows

          ' Now add a new row to the employer table for each new employer we encounter
          NewEmployerRow = m_P11dDataset.Employer.NewEmployerRow()
          ' Employer columns are 0, 58, 56 and 57, so P11d lines also need at least 59 fields.
          NewEmployerRow.CompanyID = fields(0)
          NewEmployerRow.EmployerName_1 = fields(58)
          NewEmployerRow.TaxOfficeNumber = fields(56)
          NewEmployerRow.TaxOfficeReference = fields(57)
          m_P11dDataset.Employer.AddEmployerRow(NewEmployerRow)
          m_P11dDataset.AcceptChanges()
        Else
          ' Depends on employer rows staying in insertion order, so that the last row is the
          ' employer added for the previous line.
          NewEmployerRow = m_P11dDataset.Employer.Rows(m_P11dDataset.Employer.Rows.Count - 1) ' Since, if the Company ID matches the previous line passed in, then
          ' it must be for the last employer record
        End If
        'Now add a P11d record for each distinct P11. 
        '(Only do this once per Employee if an employee returns more than one row)
        If CurrentEmployeeID = fields(1) Then
          ' A repeated employee ID adds another benefit section to the last P11D row added, not to
          ' a row looked up by ID.
          AddBenefitSection(fields, m_P11dDataset.P11D.Rows(m_P11dDataset.P11D.Rows.Count - 1)("P11DID"))
        Else
          ' First line for an employee: builds the P11D row, then passes the same line to
          ' AddBenefitSection, so that line's benefit section is stored too.
          NewP11dRow = m_P11dDataset.P11D.NewP11DRow()
          With NewP11dRow
            .DirInd_2 = fields(10)
            .Title_3 = fields(2)
            'Gateway 1198 issues an error if forename contains a space.
            If fields(3).Contains(" ") Then
              ' Either way the import goes on, and the forename is stored unchanged, spaces
              ' included.
              If My.Settings.UnattendedOperation Then
                LogLineToScreenAndFile("ERROR importing P11d for " & fields(3) & " " & fields(4) & " " & fields(5) & " employeeid=[" & fields(1) & "] forename cannot contain spaces")
              Else
                ESSMessage(DialogType.OK, "Error importing P11d", "ERROR importing P11d for " & fields(3) & " " & fields(4) & " " & fields(5) & " employeeid=[" & fields(1) & "] forename cannot contain spaces", DialogImage.Error, "", "")
              End If
            End If
            .Forename_4 = fields(3)
            'Gateway 1198 issues an error if second forename contains a space.
            If fields(4).Contains(" ") Then
              If My.Settings.UnattendedOperation Then
                LogLineToScreenAndFile("ERROR importing P11d for " & fields(3) & " " & fields(4) & " " & fields(5) & " employeeid=[" & fields(1) & "] SecondForename cannot contain spaces")
              Else
                ESSMessage(DialogType.OK, "Error importing P11d", "ERROR importing P11d for " & fields(3) & " " & fields(4) & " " & fields(5) & " employeeid=[" & fields(1) & "]  SecondForename cannot contain spaces", DialogImage.Error, "", "")
              End If

            End If
            .SecondForename_4 = fields(4)
            .Surname_5 = fields(5)
            .WorksNumber_6 = fields(6)
            ' The CSV order of these columns is not the order of the dataset fields: NINO is
            ' column 9, date of birth is column 7 and gender is column 8.
            .NINO_7 = fields(9)
            .DateOfBirth_8 = fields(7)
            .Gender_9 = fields(8)
            .EmployeeID = fields(1)
            .CompanyID = fields(0) ' This is NOT the parent row identifier. It is just a data point
          End With

          LogLineToScreenAndFile("Adding P11d for " & NewEmployerRow.EmployerName_1)
          ' P11DID is read only after the row is added, so any value the table assigns on add is
          ' the one the section rows receive.
          m_P11dDataset.P11D.AddP11DRow(NewP11dRow)
          m_P11dDataset.AcceptChanges()
          'Call the code that adds the benefit rows
          AddBenefitSection(fields, NewP11dRow.P11DID)
        End If

        ' Upper-casing happens only here, after the comparisons for this line are done.
        CurrentEmployerID = fields(0).ToUpper
        CurrentEmployeeID = fields(1).ToUpper


      End While


      ' Only the employer, P11D, H, M and N tables are filled by the shown import. The other
      ' section counts report whatever rows were already in the dataset.
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.Employer.Rows.Count & " employer records and " & m_P11dDataset.P11D.Rows.Count & " P11d records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionA.Rows.Count & " SectionA records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionB.Rows.Count & " SectionB records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionC.Rows.Count & " SectionC records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionD.Rows.Count & " SectionD records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionE.Rows.Count & " SectionE records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionF.Rows.Count & " SectionF records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionG.Rows.Count & " SectionG records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionH.Rows.Count & " SectionH records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionI.Rows.Count & " SectionI records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionJ.Rows.Count & " SectionJ records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionK.Rows.Count & " SectionK records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionL.Rows.Count & " SectionL records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionM.Rows.Count & " SectionM records")
      LogLineToScreenAndFile("Loaded " & m_P11dDataset.SectionN.Rows.Count & " SectionN records")
      m_P11dDataset.AcceptChanges()

    Catch ex As Exception
      ' Any failure, such as a short line, a bad number or a conversion error, lands here. Rows
      ' imported before the failing line are kept.
      ESSMessage(DialogType.OK, "An unhandled exception occurred while importing P11", ex.ToString, DialogImage.Critical, "", "")
    Finally
      Me.Cursor = Cursors.Default
    End Try

  End Sub

  ''' <summary>
  ''' Linear scan with an exact, case-sensitive name match, where the first match wins. With no
  ''' match the function ends without a Return, so Visual Basic gives the default Long value 0.
  ''' </summary>
  Private Function GetCompanyIDForEmployerName(ByVal EmployerName As String) As Long
    For Each EmployerRow As P11DP11D_b_Dataset.EmployerRow In m_P11dDataset.Employer.Rows
      If EmployerRow.EmployerName_1 = EmployerName Then
        Return EmployerRow.CompanyID
      End If
    Next
  End Function

  ''' <summary>
  ''' Each line becomes one P11Db row, with no grouping. The employer is found by the name in column
  ''' 6, so the P11d file must be imported first or every row gets CompanyID 0.
  ''' </summary>
  Private Sub ImportP11db(ByVal parser As FileIO.TextFieldParser)
    Try
      Me.Cursor = Cursors.WaitCursor

      LogLineToScreenAndFile("Reading P11d(b)s from file")
      Dim CurrentEmployerID As String = 0
      Dim CurrentEmployeeID As String = 0
      Dim NewP11dbRow As P11DP11D_b_Dataset.P11DbRow

      Dim fields() As String
      Dim FirstLineStripped = False
      ' Now do field processing

      While Not parser.EndOfData

        If My.Settings.StripFirstLine Then
          If FirstLineStripped = False Then
            FirstLineStripped = True
            fields = parser.ReadFields()
          End If
        End If


        fields = parser.ReadFields()

        If fields(0).Contains("COMPANYID") Then
          ESSMessage(DialogType.OK, "Import error. Import stopped.", "Read unexpected 'COMPANYID' in first line of import file. Please set 'strip header row from CSV import'", DialogImage.Exclamation, "", "")
          Return
        End If

        ' Now add a P11db record for each line.

        NewP11dbRow = m_P11dDataset.P11Db.NewP11DbRow()

        With NewP11dbRow
          ' Column 0 fills the record count. Columns 4, 5, 9, 12 and 14 are copied raw, and
          ' columns 3, 10, 11, 13, 15 and 16 go through FormatMonetaryValue.
          .RecordCount_120 = fields(0)

          .TotalBenefit_109 = Globals.FormatMonetaryValue(fields(3), False)

          .AdjustmentRequired_110 = fields(9)

          .Class1ANICSrate_111 = fields(4)
          .Class1ANICSpayable_112 = fields(5)
          .AdjustmentToClass1ANIC_TotalBenefit_113 = Globals.FormatMonetaryValue(fields(10), False)

          .AmountDue_115 = Globals.FormatMonetaryValue(fields(11), False)

          .AmountDueDescription_114 = fields(12)

          .AmountNotDue_117 = Globals.FormatMonetaryValue(fields(13), False)

          .NotDueDescription_116 = fields(14)

          .TotalBenefitOnClass1A_118 = Globals.FormatMonetaryValue(fields(15), False)

          .Class1ANICPayable_119 = Globals.FormatMonetaryValue(fields(16), False)

          .RecordCount_120 = fields(0)

          ' Every row gets the same fixed declaration text.
          .Declaration_121 = "are enclosed"

          ' This is the reference back to the company the P11db is relevant for (just data relating to the company not the identifying relationship)
          .CompanyID = GetCompanyIDForEmployerName(fields(6))

        End With

        LogLineToScreenAndFile("Adding P11d(b) for " & fields(6))
        ' The row joins a parent only through the CompanyID found by name. With no matching name
        ' it has CompanyID 0 and can appear under no real employer in the grid.
        m_P11dDataset.P11Db.Rows.Add(NewP11dbRow)
        m_P11dDataset.AcceptChanges()


      End While


      LogLineToScreenAndFile("Loaded " & m_P11dDataset.P11Db.Rows.Count & " P11Db records")

    Catch ex As Exception
      ESSMessage(DialogType.OK, "An unhandled exception occurred while importing P11d (b) records", ex.ToString, DialogImage.Critical, "", "")
    Finally

      Me.Cursor = Cursors.Default
    End Try

  End Sub


  ''' <summary>
  ''' Imports a single file into a datatable depending on the type
  ''' </summary>
  ''' <param name="FileName">The file name to be imported</param>
  ''' <remarks></remarks>
  Private Sub ImportCSV(ByVal FileName As String)
    ' Only the first line of the file acts as a type marker. The chosen importer then reads the
    ' rest of the file from the same parser.
    Try
      Dim sDelimiter = ","

      'Open the CSV file

      Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
        MyReader.SetDelimiters(New String() {sDelimiter})
        ' Process each line
        Do While Not MyReader.EndOfData
          Dim strFields() As String
          strFields = MyReader.ReadFields
          ' The check is case-insensitive because of ToUpper. "COMPANYID" selects the P11d
          ' importer and "P11DS" selects the P11d(b) importer. Any other first field imports
          ' nothing and shows no message.
          If strFields(0).ToUpper = "COMPANYID" Then
            ImportP11d(MyReader)
          End If

          If strFields(0).ToUpper = "P11DS" Then
            ImportP11db(MyReader)

          End If
          ' The parser is closed after the first dispatch, so the loop body runs only once.
          MyReader.Close()
        Loop
      End Using
    Catch ex As Exception
      ' Shows only ex.Message and the file name. Failures inside the two importers are caught
      ' there and never reach this point.
      ESSMessage(DialogType.OK, "An unexpected error occurred while attempting to import the chosen file", "File: " & FileName & vbCrLf & vbCrLf & ex.Message, DialogImage.Error, "", "")
    End Try
  End Sub

  ''' <summary>
  ''' This button is hidden in the designer. It loads two fixed files, P11d first, because P11d(b)
  ''' rows look up employers by name.
  ''' </summary>
  Private Sub btnAddSections_Click(sender As Object, e As EventArgs) Handles btnAddSections.Click

    ImportCSV("Z:\Clients\SampleClient\Project2\P11dTestFiles\SmallSampleP11d.csv")
    ImportCSV("Z:\Clients\SampleClient\Project2\P11dTestFiles\SmallSampleP11db.csv")


    DataBind()


  End Sub

  ''' <summary>
  ''' Has no Try block, so a missing column name throws to the caller. The Columns lookup by name
  ''' returns Nothing, and setting Visible on Nothing throws. Every hidden column named below must
  ''' therefore exist in the table schema.
  ''' </summary>
  Private Sub DataBind()
    Me.Cursor = Cursors.WaitCursor
    m_Employer_BindingSource.DataSource = m_P11dDataset
    m_Employer_BindingSource.DataMember = "Employer"

    dgvCompany.DataSource = m_Employer_BindingSource
    dgvCompany.AutoGenerateColumns = True
    dgvCompany.Columns("ID").Visible = False

    ' The DataMember values are relation names. A child binding source with a relation as its
    ' DataMember shows only the rows related to the parent's current row.
    m_P11d_BindingSource.DataSource = m_Employer_BindingSource
    m_P11d_BindingSource.DataMember = "Employer_P11D"

    dgvP11d.DataSource = m_P11d_BindingSource
    dgvP11d.AutoGenerateColumns = True
    dgvP11d.Columns("P11DID").Visible = False

    m_P11d_SectionHbindingSource.DataSource = m_P11d_BindingSource
    m_P11d_SectionHbindingSource.DataMember = "P11D_SectionH"
    dgvSectionH.dgvSection.DataSource = m_P11d_SectionHbindingSource
    dgvSectionH.dgvSection.AutoGenerateColumns = True
    dgvSectionH.dgvSection.Columns("ID").Visible = False
    dgvSectionH.dgvSection.Columns("P11DID").Visible = False

    m_P11d_SectionMbindingSource.DataSource = m_P11d_BindingSource
    m_P11d_SectionMbindingSource.DataMember = "P11D_SectionM"
    dgvSectionM.dgvSection.DataSource = m_P11d_SectionMbindingSource
    dgvSectionM.dgvSection.AutoGenerateColumns = True
    dgvSectionM.dgvSection.Columns("ID").Visible = False
    dgvSectionM.dgvSection.Columns("P11DID").Visible = False

    m_P11d_SectionNbindingSource.DataSource = m_P11d_BindingSource
    m_P11d_SectionNbindingSource.DataMember = "P11D_SectionN"
    dgvSectionN.dgvSection.DataSource = m_P11d_SectionNbindingSource
    dgvSectionN.dgvSection.AutoGenerateColumns = True
    dgvSectionN.dgvSection.Columns("ID").Visible = False
    dgvSectionN.dgvSection.Columns("P11DID").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_Type_88").Visible = False  ' This should be etched in the application and invisible in the grid
    dgvSectionN.dgvSection.Columns("SectionN_TradingOrganisationIndicator_92").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_CostToYou_93").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_AmountMadeGood_94").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_TaxablePayment_95").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_PaymentsForUseOfHomeTelephone_99").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_AmountMadeGood_100").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_TaxablePayment_101").Visible = False

    dgvSectionN.dgvSection.Columns("SectionN_NonQualifyingRelocationExpenses_102").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_AmountMadeGood_103").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_TaxablePayment_104").Visible = False

    dgvSectionN.dgvSection.Columns("SectionN_DescriptionOfOther_105").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_CostToYou_106").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_AmountMadeGood_107").Visible = False
    dgvSectionN.dgvSection.Columns("SectionN_TaxablePAyment_108").Visible = False

    ' P11Db rows hang directly off the employer binding source, not off the P11D row.
    m_P11db_BindingSource.DataSource = m_Employer_BindingSource
    m_P11db_BindingSource.DataMember = "Employer_P11Db"

    dgvP11db.DataSource = m_P11db_BindingSource
    dgvP11db.AutoGenerateColumns = True
    dgvP11db.Columns("ID").Visible = False

    Me.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Stops the polling timer when the form closes
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub P11dBulkImportervb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Stops ticks after the form closes, so no poll runs against disposed grids.
    timer_Poll.Stop()
  End Sub

  Private Sub P11dBulkImportervb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' Scales the form by screen DPI relative to 96. At 144 DPI the factor is 1.5.
    Using g As Graphics = CreateGraphics()
      Me.Scale(g.DpiX / 96.0F)
    End Using
    txtPeriodEnd.Text = CurrentIRPeriod(Now)

  End Sub

  ''' <summary>
  ''' Only shows the marked XML. Nothing is sent to the gateway.
  ''' </summary>
  Private Sub btnGenerateReturnXML_Click(sender As Object, e As EventArgs) Handles btnGenerateReturnXML.Click
    Try

      Dim EmployerRow As P11DP11D_b_Dataset.EmployerRow = GetSelectedEmployerDataRowFromEmployerGrid(Me.dgvCompany)

      Dim ReturnXMLString = GenerateReturnXML(EmployerRow)
      Using frmXML = New TextDisplayer()
        frmXML.DisplayText = ReturnXMLString
        frmXML.ShowDialog()
      End Using


    Catch ex As Exception
      ' Any failure gives this message, including having no row selected, where SelectedRows(0)
      ' throws.
      ESSMessage(DialogType.OK, "Unable to generate XML for selected company", "An error occurred whilst attempting to generate the XML message for the selected company. Have you selected a company?", DialogImage.Error, "", "")
    End Try


  End Sub

  ''' <summary>
  ''' Returns the EmployerRow for the selected grid's selected employer
  ''' </summary>
  ''' <param name="SelectedGrid">The grid to look in</param>
  ''' <returns>The dataset EmployerRow</returns>
  ''' <remarks>The ID of the selected grid row is used to find the row in the Employer data table</remarks>
  Private Function GetSelectedEmployerDataRowFromEmployerGrid(ByRef SelectedGrid As DataGridView) As P11DP11D_b_Dataset.EmployerRow
    ' SelectedRows(0) throws ArgumentOutOfRangeException when no row is selected. Rows.Find looks
    ' up the primary key with the hidden ID cell and returns Nothing when no row matches.
    Return m_P11dDataset.Employer.Rows.Find(SelectedGrid.SelectedRows(0).Cells("ID").Value)
  End Function


  ''' <summary>
  ''' Builds the return for one employer from the shared dataset, then adds the IR mark to the
  ''' parsed document. The result is the exact text that TransmitP11 sends.
  ''' </summary>
  Private Function GenerateReturnXML(EmployerRow As P11DP11D_b_Dataset.EmployerRow) As String


    Dim newP11Return As New P11Return(m_P11dDataset, EmployerRow.CompanyID)
    Dim returnString As String = ""

    With newP11Return
      .GatewayTest = My.Settings.TestMode
      .PeriodEnd = txtPeriodEnd.Text

      ' The condition comes down to TestMode And UseAgentCredentials. With TestMode on and
      ' UseAgentCredentials off, the employer's own tax office references are used.
      If My.Settings.TestMode And (My.Settings.TestMode And My.Settings.UseAgentCredentials) Then
        .TaxOfficeNumber = My.Settings.HMRCTaxOfficeNumber
        .TaxOfficeReference = My.Settings.HMRCTaxOfficeReference
      Else
        .TaxOfficeNumber = EmployerRow.TaxOfficeNumber
        .TaxOfficeReference = EmployerRow.TaxOfficeReference
      End If
    End With
    returnString = newP11Return.ToXml

    ' Next we apply the IRMark to the Body
    Dim minidoc As New Xml.XmlDocument()
    minidoc.LoadXml(returnString)
    ' ApplyIRMark changes minidoc itself, which is why the marked OuterXml is returned below
    ' instead of returnString.
    XMLCreation.ApplyIRMark(minidoc, Globals.MessageType.IR_PAYE_EXB)

    Return minidoc.OuterXml

  End Function

  ''' <summary>
  ''' Simply transmits the selected employer row... polling is automatically started when we fall directly into the
  ''' go sub that handles the transmission
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub btnTransmitSelected_Click(sender As Object, e As EventArgs) Handles btnTransmitSelected.Click
    ' Single mode: the tick polls whichever employer row is selected in the grid.
    m_TransmitAllRows = False
    go()
  End Sub

  ''' <summary>
  ''' Sets a flag then transmits the selected employer row. The Poll sub detects the flag and when it finds a response,
  ''' transmits the next employer row in the collection, unless all employer rows have been transmitted.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub btnTransmitAll_Click(sender As Object, e As EventArgs) Handles btnTransmitAll.Click
    m_TransmitAllRows = True
    ' Batch mode starts reading rows at index 0 of the Employer table, and go() transmits that
    ' row first.
    m_CurrentEmployerRowCounter = 0
    go()
  End Sub

  Private Sub go()
    Try
      Me.Cursor = Cursors.WaitCursor

      ' When offline the method returns before anything is sent, and the Finally block restores
      ' the cursor.
      If Not IsOnline() Then
        LogThis("No internet connection detected")
        ESSMessage(DialogType.OK, "No internet connection detected", "You need to be online to send a P11 return. Please ensure that access to the internet is available and try again", DialogImage.Warning, "", "")
        Return
      End If


      Dim EmployerRowCurr As P11DP11D_b_Dataset.EmployerRow
      If m_TransmitAllRows Then
        EmployerRowCurr = m_P11dDataset.Employer.Item(CInt(m_CurrentEmployerRowCounter))
      Else
        EmployerRowCurr = GetSelectedEmployerDataRowFromEmployerGrid(Me.dgvCompany)
      End If

      TransmitP11(EmployerRowCurr)

    Catch ex As Exception
      LogLineToScreenAndFile("An error occurred during the preparation or transmission of your P11 Return. Please try again, and if the error persists open a support ticket with us at: www.vendor-support.example/help or email: support@vendor-support.example. The error is: " & vbCrLf & ex.ToString)
      ' Any failure in selection, XML building or transmission stops the polling timer.
      timer_Poll.Enabled = False
      LogLineToScreenAndFile("Stopping all activity")
      ReportException(ex)

    Finally
      Me.Cursor = Cursors.Default

    End Try


  End Sub

  ''' <summary>
  ''' Only the timer stops. The batch flag, row counter and attempts countdown keep their values for
  ''' the next transmit.
  ''' </summary>
  Private Sub btnStopPolling_Click(sender As Object, e As EventArgs) Handles btnStopPolling.Click
    If timer_Poll.Enabled = True Then
      LogLineToScreenAndFile("Polling cancelled by user")
      timer_Poll.Enabled = False
    Else
      ESSMessage(DialogType.OK, "Polling", "Gateway Solver is not currently polling for responses. Not stopping.", DialogImage.Exclamation, "", "")
    End If
  End Sub

  Private Sub TransmitP11(ByRef EmployerRow As P11DP11D_b_Dataset.EmployerRow)

    ' Each transmission gets a full set of poll attempts.
    m_PollAttemptsLeft = My.Settings.MaxPollTimes
    ' Built outside the Try block, so an XML generation error goes to the caller's handler, not to
    ' the dialog below.
    Dim MessageText As String = GenerateReturnXML(EmployerRow)


    Dim transmitter As Transmit
    If Not My.Settings.TestMode Then
      transmitter = New Transmit(Transmit.URLType.LiveSubmit)
    Else
      transmitter = New Transmit(Transmit.URLType.TestSubmit)
    End If
    Dim retString As String = ""
    Try
      Me.Cursor = Cursors.WaitCursor

      ' The tick handler uses this ID in single mode to find the employer to poll. It always
      ' refers to the employer transmitted last.
      m_CurrentP11Employer_ID = EmployerRow.CompanyID
      LogLineToScreenAndFile("Transmitting P11 EXB for: " & EmployerRow.EmployerName_1 & " [" & EmployerRow.CompanyID & "]")
      retString = transmitter.sendMessage(MessageText)

      ' A substring test on the whole response, upper-cased, so any "ERROR" text anywhere counts.
      ' It only writes a log line; the error detail comes from ReadResponseCorrelationID.
      If retString.ToUpper.Contains("ERROR") Then
        LogLineToScreenAndFile("Gateway REJECTED the P11 EXB return for " & EmployerRow.EmployerName_1 & " [" & EmployerRow.CompanyID & "]. See below for error detail")
      End If

      ' Now dump the transmitted message to disk for debug purposes
      If My.Settings.DebugMode Then
        DumpXMLToDisk(MessageText, "P11Return_Complete_" & EmployerRow.EmployerName_1)
      End If

      ' An empty string comes back when the response carries an error or has no CorrelationID.
      ' Later polls use whatever value is stored here.
      EmployerRow.CORRELATION_ID = ReadResponseCorrelationID(retString, EmployerRow)
      If EmployerRow.CORRELATION_ID <> "" Then
        EmployerRow.SUBMISSION_STATUS = "Transmitted to Gateway at " & Now()
      End If

      ' Start polling for the response to this transmission
      timer_Poll.Enabled = True

    Catch ex As Exception
      ' Every failure in sending or parsing, not only bad XML, is reported with this dialog.
      ESSMessage(DialogType.OK, "The XML file is not valid or well formed", "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString, DialogImage.Error, "", "")
    Finally
      Me.Cursor = Cursors.Default

      LogLineToScreenAndFile("Initial transmission finished")
    End Try

  End Sub


  Private Function ReadResponseCorrelationID(ByVal XMLString As String, ByRef EmployerRow As P11DP11D_b_Dataset.EmployerRow) As String
    LogThis("P11Return.ReadResponseCorrelationID IN")
    Dim XMLDoc As New Xml.XmlDocument()

    ' Removing the default namespace lets the unprefixed XPath below match. LoadXml is outside the
    ' Try block, so a response that is not XML throws to the caller.
    XMLString = XMLString.ToString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/envelope""", "")


    XMLDoc.LoadXml(XMLString)
    Dim correlation_ID As String = ""

    Try
      ' If a GovTalk error text is present, the response is treated as an error. Otherwise the
      ' correlation ID is read from the header.
      Dim correlation_IDNode As Xml.XmlNode = XMLDoc.SelectSingleNode("//GovTalkMessage/GovTalkDetails/GovTalkErrors/Error/Text")
      If correlation_IDNode Is Nothing Then
        LogThis("P11Return.ReadResponseCorrelationID - No Errors Found")
        ' A missing CorrelationID node throws NullReferenceException, which the empty Catch
        ' absorbs, so the result is "".
        correlation_ID = XMLDoc.SelectSingleNode("//GovTalkMessage/Header/MessageDetails/CorrelationID").InnerText
      Else
        ' An error element with empty text sets nothing, so the result is still "".
        If correlation_IDNode.InnerText <> "" Then
          ' The response contains an error, not a valid ID to use
          timer_Poll.Enabled = False
          LogThis("P11Return.ReadResponseCorrelationID - Error found")
          LogLineToScreenAndFile("ERROR: " & correlation_IDNode.InnerText & " [Company: " & EmployerRow.EmployerName_1 & " ID: " & EmployerRow.CompanyID & "]")
          If My.Settings.DebugMode Then
            DumpXMLToDisk(XMLString, "P11Return_ERROR_" & EmployerRow.EmployerName_1)
          End If
          timer_Poll.Enabled = False
          LogLineToScreenAndFile(ReturnErrorBodyString(XMLString) & " [Company: " & EmployerRow.EmployerName_1 & " ID: " & EmployerRow.CompanyID & "]")
          ' Also record in the grid for the row
          EmployerRow.SUBMISSION_STATUS = "ERROR FROM HMRC - SEE LOG"
          ' Whatever its state before, the timer ends this branch enabled. The caller then decides
          ' the next step: PollRow disables it in single mode or transmits the next row in batch
          ' mode.
          timer_Poll.Enabled = True

          correlation_ID = ""
        End If
      End If
    Catch ex As Exception

    End Try


    XMLDoc = Nothing

    LogThis("P11Return.ReadResponseCorrelationID : Correlation_ID/RetVal = " & correlation_ID)
    LogThis("P11Return.ReadResponseCorrelationID OUT")


    Return correlation_ID
  End Function


  ''' <summary>
  ''' Looks for Error NODES in the response error body indicating an error has
  ''' occurred
  ''' </summary>
  ''' <param name="XMLString">The response returned Error XML String from HMRC</param>
  ''' <returns>A string ready to be outputted to the log. If no errors were found then "" is returned</returns>
  ''' <remarks>Will need regular checking depending on the frequency by which new errors appear 
  ''' in the gateway
  ''' </remarks>
  Private Function ReturnErrorBodyString(ByVal XMLString As String) As String

    ' Removes these namespace declarations so the unprefixed XPath below can match the error
    ' elements.
    XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/envelope""", "")
    XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
    XMLString = XMLString.Replace("xmlns:erp=""http://www.govtalk.gov.uk/CM/errorresponse""", "")

    XMLString = XMLString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/errorresponse""", "")

    XMLString = XMLString.Replace("xmlns:auto-ns1=""http://www.govtalk.gov.uk/CM/envelope""", "")
    Dim XMLDoc As New Xml.XmlDocument()
    XMLDoc.LoadXml(XMLString)
    Dim retString As String = ""
    Dim intErrorCount As Integer = 0

    ' Without an ErrorResponse body, the single GovTalk error text is returned with a count of 1.
    ' If that node is also missing, the NullReferenceException is not caught here.
    If XMLDoc.SelectSingleNode("//Body/ErrorResponse") Is Nothing Then
      intErrorCount += 1
      retString = XMLDoc.SelectSingleNode("//GovTalkErrors/Error/Text").InnerText
    ElseIf XMLDoc.SelectSingleNode("//Body/ErrorResponse").ChildNodes.Count > 0 Then
      Dim ErrorsFromHMRC As New ErrorsFromHMRC
      ' Builds one line per Error element, for example "ERROR DETAIL2: text, Location: loc, Type:
      ' t". An Error element missing Text, Location or Type throws NullReferenceException.
      For Each node As Xml.XmlNode In XMLDoc.SelectNodes("//Body/ErrorResponse/Error")

        intErrorCount += 1
        LogThis("ERROR DETAIL" & intErrorCount & ": " & node.Item("Text").InnerText & ", Location: " & node.Item("Location").InnerText & ", Type: " & node.Item("Type").InnerText & vbCrLf)

        retString += "ERROR DETAIL" & intErrorCount & ": " & node.Item("Text").InnerText & ", Location: " & node.Item("Location").InnerText & ", Type: " & node.Item("Type").InnerText & vbCrLf

        ' Collect each error for the dialog
        Dim HMRCError As New HMRCError
        HMRCError.Location = node.SelectSingleNode("Location").InnerText
        HMRCError.Number = node.SelectSingleNode("Number").InnerText
        HMRCError.RaisedBy = node.SelectSingleNode("RaisedBy").InnerText
        HMRCError.Type = node.SelectSingleNode("Type").InnerText
        HMRCError.Text = node.SelectSingleNode("Text").InnerText
        ErrorsFromHMRC.AddLine(HMRCError)
      Next
      ' And finally display the ErrorsFromHMRC dialog if in manual operation
      If Not My.Settings.UnattendedOperation Then
        ' The dialog blocks, so it is shown only in attended operation. The same text is still
        ' logged and returned.
        ErrorsFromHMRC.ShowDialog()

      End If
      ErrorsFromHMRC.Dispose()
      ErrorsFromHMRC = Nothing

    End If
    LogThis(retString)
    Return retString
  End Function

  Private Function ReadForSuccessString(ByVal XMLString As String, MessageType As Globals.MessageType) As String
    LogThis("P11dBulkImporter.ReadForSuccessString IN")

    Dim XMLDoc As New Xml.XmlDocument()


    ' Namespaces are stripped first so the unprefixed paths below match.
    XMLString = StripXMLNamespaces(XMLString)


    XMLDoc.LoadXml(XMLString)
    Dim returnString As String = ""

    Try
      Dim checkNode As Xml.XmlNode = Nothing

      Select Case MessageType
        Case Globals.MessageType.IR_PAYE_EXB

          ' The callers in this form always pass IR_PAYE_EXB, so the gateway Qualifier value
          ' decides success. A message type not listed leaves checkNode as Nothing and returns "".
          checkNode = XMLDoc.SelectSingleNode("//MessageDetails/Qualifier")

        Case Globals.MessageType.EasyBuildP35

          checkNode = XMLDoc.SelectSingleNode("//Body/SuccessResponse")
        Case Globals.MessageType.Verify, Globals.MessageType.CIS300MR
          checkNode = XMLDoc.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")

      End Select


      ' The Qualifier value decides the result. "acknowledgement" and "error" give "", so PollRow
      ' keeps waiting or takes the error path. Any other text, such as "response", is returned and
      ' counts as success.
      If checkNode Is Nothing Then
        returnString = ""
        Exit Try
      ElseIf checkNode.InnerText = "error" Then
        ' Presume the error code was logged elsewhere
        returnString = ""
        Exit Try
      Else
        If checkNode.InnerText <> "" And checkNode.InnerText <> "acknowledgement" Then
          If checkNode.ChildNodes.Count > 1 Then
            For Each tempnode As Xml.XmlNode In checkNode.ChildNodes
              returnString += tempnode.InnerText & vbCrLf
            Next

          Else
            ' A Qualifier holding only text has one child node, so its InnerText is returned as it
            ' stands.
            returnString = checkNode.InnerText
          End If
        Else
          returnString = ""
        End If
      End If
    Catch ex As Exception
    End Try

    LogThis("P11dBulkImporter.ReadForSuccessString OUT")
    Return returnString

  End Function

  ''' <summary>
  ''' Polls for a response for the given employer row, using the correlation id that was returned on transmission
  ''' </summary>
  ''' <remarks>On success the grid row is updated and, when transmitting all rows, the next row is transmitted</remarks>
  Private Sub PollRow(ByRef currentEmployerRow As P11DP11D_b_Dataset.EmployerRow)
    ' Decrements before polling, so the final poll runs with the counter at 0, and the next tick
    ' treats the attempts as used up.
    m_PollAttemptsLeft -= 1
    If Not My.Settings.BasicLogging Then
      LogLineToScreenAndFile("Polling attempts left = " & m_PollAttemptsLeft)
    End If

    ' Poll the gateway with the correlation id, which should result in either an error or a success response.
    Dim pollResult As String = Globals.CheckPollMessage(currentEmployerRow.CORRELATION_ID, Globals.MessageType.IR_PAYE_EXB)


    ' A non-empty string is the only signal of success. The gateway's text is shown to the user
    ' and stored in the grid.
    Dim readSuccess As String = ReadForSuccessString(pollResult, Globals.MessageType.IR_PAYE_EXB)

    If readSuccess <> "" Then

      timer_Poll.Enabled = False
      LogLineToScreenAndFile("******************************")
      LogLineToScreenAndFile("*  SUCCESSFUL FILING OF P11d/P11d(b)  *")
      LogLineToScreenAndFile("P11 FILING SUCCESS FOR " & currentEmployerRow.EmployerName_1)
      LogLineToScreenAndFile("******************************")
      LogLineToScreenAndFile(readSuccess)

      If Not My.Settings.UnattendedOperation Then
        Using monthlyReturnSuccess As New MonthlyReturnSuccess()
          monthlyReturnSuccess.SetTitle("P11 Return Success!")
          monthlyReturnSuccess.SetText(readSuccess)
          monthlyReturnSuccess.ShowDialog()
        End Using

      End If

      ' Matches on the CompanyID of the row passed in, so a manual poll marks the employer it
      ' polled.
      For i As Integer = 0 To Me.dgvCompany.Rows.Count - 1

        If Me.dgvCompany.Rows(i).Cells("CompanyID").Value = currentEmployerRow.CompanyID Then
          Me.dgvCompany.Rows(i).Cells("SUBMISSION_STATUS").Value = "SUCCESS: " + readSuccess
          FilingResultAppearance.ApplyAcceptedImport(Me.dgvCompany.Rows(i))
          Exit For

        End If

      Next
      ' In batch mode the next transmit re-enables the timer, which resumes polling for the new
      ' row.
      If (m_TransmitAllRows) Then
        TransmitNextP11Row()

      Else
        timer_Poll.Enabled = False
      End If

    ElseIf ReadResponseCorrelationID(pollResult, currentEmployerRow) = "" Then
      ' An error was returned for this row
      If (m_TransmitAllRows) Then
        TransmitNextP11Row()
      Else
        timer_Poll.Enabled = False

      End If

    Else
      ' Any other reply, such as an acknowledgement with a correlation ID, leaves the timer
      ' running for the next tick.
      currentEmployerRow.SUBMISSION_STATUS = "Last polled at: " & Now
      If Not My.Settings.BasicLogging Then
        LogLineToScreenAndFile("SUBMISSION_ACKNOWLEDGE received from Gateway.. waiting for HMRC response")

      End If
    End If
  End Sub

  ''' <summary>
  ''' Here we check an internal flag to decide whether we are transmitting all rows
  ''' or just one row. The flag will have been set by the chosen button.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>When transmitting all rows, the row at the current row counter is polled. When the submission
  ''' status of the current row is Error or Success we move onto transmitting the next row of the grid because 
  ''' processing of the current row is complete.
  ''' </remarks>
  Private Sub timer_Poll_Tick(sender As Object, e As EventArgs) Handles timer_Poll.Tick
    ' Runs once per timer interval, which is 1000 ms in the designer. It picks a row, then either
    ' polls it or handles used-up attempts.
    Dim CurrentEmployerRow As P11DP11D_b_Dataset.EmployerRow = Nothing


    If m_TransmitAllRows = False Then
      ' Single mode polls the employer transmitted last, whatever row is selected in the grid.
      For Each RowEmployer As P11DP11D_b_Dataset.EmployerRow In m_P11dDataset.Employer.Rows
        If RowEmployer.CompanyID = m_CurrentP11Employer_ID Then
          CurrentEmployerRow = RowEmployer
          Exit For
        End If
      Next
      If CurrentEmployerRow Is Nothing Then
        timer_Poll.Stop()
        Return
      End If
      Dim success As String = CurrentEmployerRow.CORRELATION_ID

    Else
      ' Logs once per errored employer on every tick, so in batch mode the same message repeats
      ' each interval.
      For i As Integer = 0 To m_P11dDataset.Employer.Rows.Count - 1

        CurrentEmployerRow = m_P11dDataset.Employer.Rows(i)
        If m_P11dDataset.Employer.Rows(i).Item("SUBMISSION_STATUS").ToString.ToUpper.Contains("ERROR") Then

          If Not m_TransmitAllRows Then timer_Poll.Stop()
          LogLineToScreenAndFile("As P11 for " & m_P11dDataset.Employer.Rows(i).Item("EmployerName_1") & " has errored, I am not polling for a response")

        End If
      Next
      ' Come out of the loop 
      If m_CurrentEmployerRowCounter >= m_P11dDataset.Employer.Rows.Count Then
        LogLineToScreenAndFile("I've reached the end of the job. Stopping polling now.")
        timer_Poll.Stop()
        Exit Sub

      End If
      ' Rows are addressed by table index, matching the index TransmitNextP11Row uses to transmit
      ' them.
      CurrentEmployerRow = CType(m_P11dDataset.Employer.Item(CInt(m_CurrentEmployerRowCounter)), P11DP11D_b_Dataset.EmployerRow)
      Dim test As String = CurrentEmployerRow.CORRELATION_ID

    End If

    ' Checked before polling, so a fresh transmission with MaxPollTimes of 0 or less goes straight
    ' to this branch.
    If m_PollAttemptsLeft <= 0 Then
      timer_Poll.Enabled = False

      ' Unattended runs never give up. The countdown restarts and polling continues without a
      ' prompt.
      If My.Settings.UnattendedOperation Then

        ' Start polling again from the beginning as we don't want the p11 update to get stuck
        ' if the HMRC polling limit repeatedly runs out before a response is received.
        m_PollAttemptsLeft = My.Settings.MaxPollTimes
        LogLineToScreenAndFile("Continuing polling.")
        timer_Poll.Enabled = True
        Exit Sub
      End If

      ' The timer is already stopped while the prompt is open, so no tick fires under the dialog.
      ' Yes restores the full countdown.
      If ESSMessage(DialogType.YesConfirm,
                "Would you like to continue waiting?",
                "No response was received from HMRC within the designated polling period. ",
                DialogImage.Asterisk, "", "") = DialogResult.Yes Then
        ' Continue polling 
        m_PollAttemptsLeft = My.Settings.MaxPollTimes
        LogLineToScreenAndFile("Continuing polling.")
        timer_Poll.Enabled = True
      Else
        ' Stop polling
        timer_Poll.Enabled = False
        LogLineToScreenAndFile("Stopping polling. User aborted")
      End If
    Else
      PollRow(CurrentEmployerRow)
    End If

  End Sub

  ''' <summary>
  ''' This is called when all rows are currently configured to be transmitted
  ''' Note: It does NOT mean that polling is also occurring for the results
  ''' </summary>    
  ''' <remarks></remarks>
  Private Sub TransmitNextP11Row()
    ' The counter is incremented before the bounds check. With 3 employers, indexes 1 and 2 are
    ' transmitted, then the counter reaches 3, fails the check and shows the completion message.
    m_CurrentEmployerRowCounter += 1
    'If success or failure in polling, select the next company and continue transmission and polling
    If m_CurrentEmployerRowCounter < m_P11dDataset.Employer.Rows.Count Then

      Dim currentEmployerRow As P11DP11D_b_Dataset.EmployerRow = CType(m_P11dDataset.Employer.Rows(CInt(m_CurrentEmployerRowCounter)), P11DP11D_b_Dataset.EmployerRow)
      Try
        TransmitP11(currentEmployerRow)
      Catch ex As Exception
        timer_Poll.Enabled = False
        LogLineToScreenAndFile("ERROR: An error occurred during the preparation or transmission of the next P11 Return. Stopping all activity. The error is: " & ex.Message)
        ReportException(ex)
      End Try
    Else

      ' Nothing here stops the timer. If it is still enabled, the next tick sees the counter at
      ' the row count and stops it.
      ESSMessage(DialogType.OK, "Batch transmission and polling completed", "Your P11Ds and P11Dbs have been submitted. Please check the grid and the logs for any errors and resubmit as necessary", DialogImage.Information, "", "")
    End If
  End Sub

  ''' <summary>
  ''' Quick procedure to transmit messages for all employers without polling
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub btnSendAllMessages_Click(sender As Object, e As EventArgs) Handles btnSendAllMessages.Click
    ' Every employer is sent in one loop. Each call resets the attempts countdown and
    ' m_CurrentP11Employer_ID and enables the timer, which is disabled again straight after, so no
    ' polling runs.
    If ESSMessage(DialogType.YesConfirm, "Send all messages. Are you sure?", "This facility will loop through all of your employers and construct the P11d/P11d(b) messages for them and transmit them in bulk. It will NOT poll for a response from the Gateway", DialogImage.Asterisk, "", "") = DialogResult.Yes Then
      For Each currentEmployerRow As P11DP11D_b_Dataset.EmployerRow In m_P11dDataset.Employer.Rows
        m_TransmitAllRows = True
        TransmitP11(currentEmployerRow)
        timer_Poll.Enabled = False
      Next
    End If
  End Sub

  Private Sub btnStoreData_Click(sender As Object, e As EventArgs) Handles btnStoreData.Click
    ' Overwrites the same file name in the XML directory on each store, so only one saved state
    ' exists at a time.
    m_P11dDataset.WriteXml(GetXMLDirectoryPath() & "\P11dDataset.xml")
  End Sub

  Private Sub btnLoadData_Click(sender As Object, e As EventArgs) Handles btnLoadData.Click
    m_P11dDataset.Clear()
    ' Clear first, so loaded rows replace the current data instead of being merged with it. The
    ' grids are then rebound to the refreshed tables.
    m_P11dDataset.ReadXml(GetXMLDirectoryPath() & "\P11dDataset.xml")
    DataBind()
  End Sub

  Private Sub btnPollSelected_Click(sender As Object, e As EventArgs) Handles btnPollSelected.Click
    m_TransmitAllRows = False
    ' Walks every grid row, not only the selected one, and compares each with every employer row.
    For Each selectedRow As DataGridViewRow In Me.dgvCompany.Rows

      For Each P11dRow As P11DP11D_b_Dataset.EmployerRow In m_P11dDataset.Employer.Rows
        'Only poll when the correlation ID of the grid row is the same as that of the employer row
        If Not IsDBNull(selectedRow.Cells("CORRELATION_ID").Value) Then
          ' Rows are matched by correlation ID. A row that was never transmitted has DBNull there
          ' and is skipped by the check above.
          If selectedRow.Cells("CORRELATION_ID").Value = P11dRow.CORRELATION_ID Then
            LogLineToScreenAndFile("Manually checking for a response from the Gateway for " & P11dRow.EmployerName_1)
            ' Only rows whose status contains neither ERROR nor SUCCESS are polled. Rows already
            ' finished are skipped.
            If Not (selectedRow.Cells("SUBMISSION_STATUS").Value.ToString.ToUpper.Contains("ERROR") _
              Or selectedRow.Cells("SUBMISSION_STATUS").Value.ToString.ToUpper.Contains("SUCCESS")) Then
              ' The status is overwritten before the poll. Each poll here also uses up one attempt
              ' from the shared m_PollAttemptsLeft countdown.
              selectedRow.Cells("SUBMISSION_STATUS").Value = "Last polled at " & Now
              PollRow(P11dRow)
            End If

          End If
        End If
      Next
    Next

  End Sub


End Class
