Option Explicit On 
Option Strict On 
Imports QuabeLio.ESS_Generic

''' <summary>
''' Turns one employer's rows of a P11DP11D_b_Dataset into a GovTalk submission string. The
''' constructor fixes the dataset and the employer. ToXml then fills the headers through
''' InitHeaderInfo, builds one P11D element per employee with WriteExpensesAndBenefits, and adds the
''' P11Db contributions block. Finally applyIRenvelopeHACK nests the IRenvelope inside the
''' GovTalkMessage body.
''' </summary>
Public Class P11Return
    Inherits GatewayMessageParent

    ''' <summary>
    ''' Every section reads its rows from this dataset. It is held by reference, and Section M
    ''' blanks are written back into its rows, so the caller's dataset changes after ToXml runs.
    ''' </summary>
    Private m_P11DP11D_b_Dataset As P11DP11D_b_Dataset
    ''' <summary>
    ''' Every section loop filters rows on this CompanyID, so rows belonging to other employers in
    ''' the same dataset are ignored.
    ''' </summary>
    Private m_EmployerID As Long

    ''' <summary>
    ''' InitHeaderInfo, WriteExpensesAndBenefits and ToXml build this object up in turn before it is
    ''' serialised into the GovTalk body. It persists between calls until ReinitialisePrivateMembers
    ''' replaces it.
    ''' </summary>
    Private IRenvelope As New Gateway_Solver.EXB_2020_21.IRenvelope
    Private IRheader As New Gateway_Solver.EXB_2020_21.IRheader
    Private P11D As New Gateway_Solver.EXB_2020_21.P11D
    Private P11Db As New Gateway_Solver.EXB_2020_21.P11Db
    ''' <summary>
    ''' This object is held only while SetIRHeader assembles the header. That method clears this
    ''' field afterwards, while IRheader keeps the object.
    ''' </summary>
    Private IRmark As New Gateway_Solver.EXB_2020_21.IRheaderIRmark

    ''' <summary>
    ''' Gives the instance fresh envelope objects: the IRenvelope parts declared here and the
    ''' GovTalk parts inherited from GatewayMessageParent. Without this, a later ToXml would carry
    ''' over header state. The constructor calls it once, and a caller reusing the instance for
    ''' another submission would call it again.
    ''' </summary>
    Public Sub ReinitialisePrivateMembers()
        IRenvelope = New Gateway_Solver.EXB_2020_21.IRenvelope
        IRheader = New Gateway_Solver.EXB_2020_21.IRheader

        GovTalkMessage = New Gateway_Solver.Envelope.GovTalkMessage
        Header = New Gateway_Solver.Envelope.GovTalkMessageHeader
        MessageDetails = New Gateway_Solver.Envelope.GovTalkMessageHeaderMessageDetails
        SenderDetails = New Gateway_Solver.Envelope.GovTalkMessageHeaderSenderDetails
        GovTalkDetails = New Gateway_Solver.Envelope.GovTalkMessageGovTalkDetails
        Body = New Gateway_Solver.Envelope.GovTalkMessageBody

        IRmark = New Gateway_Solver.EXB_2020_21.IRheaderIRmark
    End Sub

    ''' <summary>
    ''' Looks for an employee already present in the envelope's P11D array, matching on NINO, first
    ''' forename and surname together. On a match it returns that same object, so the caller edits
    ''' it in place; otherwise it returns a new empty P11D. An envelope with no array yet also
    ''' yields a new object.
    ''' </summary>
    Private Function GetEmployeeXmlP11DRow(ByRef objIRenvelopeExpensesAndBenefits As Gateway_Solver.EXB_2020_21.EXB, ByVal thisEmployee As P11DP11D_b_Dataset.P11DRow) As Gateway_Solver.EXB_2020_21.P11D
        'If the employee exists in the xml object, update the row.
        'If the employee does not exist in the xml object, return a blank row in which to populate with data
        Dim xmlP11D As Gateway_Solver.EXB_2020_21.P11D = Nothing

        If objIRenvelopeExpensesAndBenefits.P11D Is Nothing Then
            'return a blank P11D
            xmlP11D = New Gateway_Solver.EXB_2020_21.P11D
        Else

            For Each existingP11D As Gateway_Solver.EXB_2020_21.P11D In objIRenvelopeExpensesAndBenefits.P11D

                ' All three values must be equal. For example, the same NINO and surname with a
                ' different first forename counts as a different employee, and a blank P11D is
                ' returned.
                If existingP11D.Employee.NINO = thisEmployee.NINO_7 And existingP11D.Employee.Name.Fore(0) = thisEmployee.Forename_4 And existingP11D.Employee.Name.Sur = thisEmployee.Surname_5 Then
                    'found the employee in the Xml object
                    xmlP11D = existingP11D
                    Exit For
                End If

            Next

            If xmlP11D Is Nothing Then
                'return a blank P11D
                xmlP11D = New Gateway_Solver.EXB_2020_21.P11D
            End If
        End If

        Return xmlP11D
    End Function

    ''' <summary>
    ''' Fills one employee's P11D from the P11D row and from the matching Section H, M and N rows,
    ''' then appends it to the envelope. Each section is attached to xmlP11D only when at least one
    ''' row qualifies, so an employee with nothing to report carries just the Employee block. It
    ''' must run after ToXml has created IRenvelope.ExpensesAndBenefits, or the final append throws.
    ''' </summary>
    Private Sub WriteExpensesAndBenefits(ByRef xmlP11D As Gateway_Solver.EXB_2020_21.P11D, ByRef dataP11D As P11DP11D_b_Dataset.P11DRow)

        With xmlP11D
            ' Any existing Employee block is replaced, so the name and identifiers always come
            ' from dataP11D.
            .Employee = New Gateway_Solver.EXB_2020_21.P11DEmployee

            With .Employee
                .Name = New Gateway_Solver.EXB_2020_21.EXBNameStructure

                .Name.Fore(0) = dataP11D.Forename_4
                ' The second forename is optional; when it is blank, Fore(1) is left unset.
                If dataP11D.SecondForename_4 <> "" Then
                    .Name.Fore(1) = dataP11D.SecondForename_4
                End If
                .Name.Sur = dataP11D.Surname_5

                ' Because of Trim, a works number made only of spaces counts as absent and WksNo
                ' is left out.
                If dataP11D.WorksNumber_6.Trim <> "" Then
                    .WksNo = dataP11D.WorksNumber_6
                End If

                If dataP11D.NINO_7 <> "" Then
                    .NINO = dataP11D.NINO_7
                End If

                If dataP11D.DateOfBirth_8.ToString <> "" Then
                    ' BirthDate is a value type, so BirthDateSpecified must be True or the XML
                    ' serialiser omits the element. The same pairing recurs for every Specified
                    ' flag below.
                    .BirthDate = dataP11D.DateOfBirth_8
                    .BirthDateSpecified = True
                End If
                If dataP11D.Gender_9 <> "" Then
                    Select Case dataP11D.Gender_9.ToUpper
                        Case "M", "MALE"
                            .Gender = Gateway_Solver.EXB_2020_21.exb_GenderType.male
                            .GenderSpecified = True
                        Case "F", "FEMALE"
                            .Gender = Gateway_Solver.EXB_2020_21.exb_GenderType.female
                            .GenderSpecified = True
                    End Select
                End If
                ' Only the exact code "1.DIR" marks a director. Any other value leaves DirInd out
                ' of the output entirely rather than writing a negative.
                If dataP11D.DirInd_2 = "1.DIR" Then
                    .DirInd = Gateway_Solver.EXB_2020_21.P11DEmployeeDirInd.yes
                    .DirIndSpecified = True
                End If

            End With

            'Section H Loans
            Dim Loans As New Gateway_Solver.EXB_2020_21.P11DLoans : With Loans
                .Type = EXB_2020_21.P11DLoansType.H
                Dim loanIndex As Integer = 0
                ' Scans every Section H row in the dataset and keeps those whose parent P11D row
                ' has both this employer and this employee.
                For Each loan As P11DP11D_b_Dataset.SectionHRow In m_P11DP11D_b_Dataset.SectionH.Rows
                    If loan.P11DRow.CompanyID = m_EmployerID And loan.P11DRow.EmployeeID = dataP11D.EmployeeID Then
                        'check if the loan is actually being reported on
                        If (loan.SectionH_AmountOfLoanOutstanding_InitOS_53 = "" Or loan.SectionH_AmountOfLoanOutstanding_InitOS_53 = "0") And (loan.SectionH_AmountOfLoanOutstandingFinalOS_54 = "" Or loan.SectionH_AmountOfLoanOutstandingFinalOS_54 = "0") Then Continue For

                        ' A loan reaches this point only if its opening or its closing outstanding
                        ' amount is something other than blank or "0". For example, opening "0"
                        ' with closing "" is skipped, while opening "0" with closing "250" is
                        ' written.
                        ReDim Preserve .Loan(loanIndex)
                        .Loan(loanIndex) = New Gateway_Solver.EXB_2020_21.P11DLoansLoan
                        With .Loan(loanIndex)

                            ' A blank joint-borrower count is written as "0" rather than left
                            ' empty.
                            If loan.SectionH_NumberOfJointBorrowers_52 = "" Then
                                .Joint = CStr(0)
                            Else
                                .Joint = loan.SectionH_NumberOfJointBorrowers_52
                            End If

                            .InitOS = New EXB_2020_21.P11DLoansLoanInitOS
                            .InitOS.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                            .InitOS.CurrencySpecified = True
                            ' Each amount goes through FormatMonetaryValue and then CDec. If the
                            ' resulting text is not numeric, CDec throws, and ToXml's Catch
                            ' reports the error and returns an empty string.
                            .InitOS.Value = CDec(FormatMonetaryValue(loan.SectionH_AmountOfLoanOutstanding_InitOS_53, False))

                            .FinalOS = New EXB_2020_21.P11DLoansLoanFinalOS
                            .FinalOS.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                            .FinalOS.CurrencySpecified = True
                            .FinalOS.Value = CDec(FormatMonetaryValue(loan.SectionH_AmountOfLoanOutstandingFinalOS_54, False))

                            .MaxOS = New EXB_2020_21.P11DLoansLoanMaxOS
                            .MaxOS.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                            .MaxOS.CurrencySpecified = True
                            .MaxOS.Value = CDec(FormatMonetaryValue(loan.SectionH_MaximumAmountOfLoan_55, False))

                            .IntPaid = New EXB_2020_21.P11DLoansLoanIntPaid
                            .IntPaid.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                            .IntPaid.CurrencySpecified = True
                            .IntPaid.Value = CDec(FormatMonetaryValue(loan.SectionH_TotalAmountOfInterestPaid_56, False))

                            ' Both blank and "0" mean no date. Otherwise CDate parses the text
                            ' using the current culture, and the Specified flag is raised only
                            ' when a date was parsed.
                            If loan.SectionH_DateLoanWasMade_57 <> "" And loan.SectionH_DateLoanWasMade_57 <> "0" Then
                                .Date = CDate(loan.SectionH_DateLoanWasMade_57)
                                .DateSpecified = True
                            End If

                            If loan.SectionH_DateLoanWasDischarged_58 <> "" And loan.SectionH_DateLoanWasDischarged_58 <> "0" Then
                                .Discharge = CDate(loan.SectionH_DateLoanWasDischarged_58)
                                .DischargeSpecified = True
                            End If

                            .CashEquivOrRelevantAmt = New EXB_2020_21.P11DLoansLoanCashEquivOrRelevantAmt
                            .CashEquivOrRelevantAmt.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                            .CashEquivOrRelevantAmt.CurrencySpecified = True
                            .CashEquivOrRelevantAmt.Value = CDec(FormatMonetaryValue(loan.SectionH_CashEquivilentOfLoans_59, False))

                        End With
                        loanIndex += 1

                        ' Loans is attached only once a qualifying loan has been written, so an
                        ' employee whose loans are all zero has no Loans element.
                        xmlP11D.Loans = Loans

                    End If

                Next

            End With

            'Section M Other
            Dim Other As New Gateway_Solver.EXB_2020_21.P11DOther : With Other
                .Type = Gateway_Solver.EXB_2020_21.P11DOtherType.M

                ' bWriteSectionM starts False for each Section M row and becomes True only if one
                ' of that row's two items is written.
                For Each Othertype As P11DP11D_b_Dataset.SectionMRow In m_P11DP11D_b_Dataset.SectionM.Rows
                    Dim bWriteSectionM As Boolean = False

                    If Othertype.P11DRow.CompanyID = m_EmployerID And Othertype.P11DRow.EmployeeID = dataP11D.EmployeeID Then

                        ' Blank fields are replaced with "0" in the dataset row itself, so the
                        ' CInt, CDbl and CDec calls below never see an empty string. A blank
                        ' description also becomes "0".
                        If Othertype.SectionM_NonClass1A_1_Description_76 = "" Then Othertype.SectionM_NonClass1A_1_Description_76 = CStr(0)
                        If Othertype.SectionM_NonClass1A_1_CostToYou_77 = "" Then Othertype.SectionM_NonClass1A_1_CostToYou_77 = CStr(0)
                        If Othertype.SectionM_NonClass1A_1_AmountMadeGood_78 = "" Then Othertype.SectionM_NonClass1A_1_AmountMadeGood_78 = CStr(0)
                        If Othertype.SectionM_NonClass1A_1_CashEquivilent_79 = "" Then Othertype.SectionM_NonClass1A_1_CashEquivilent_79 = CStr(0)

                        If Othertype.SectionM_NonClass1A_2_Description_80 = "" Then Othertype.SectionM_NonClass1A_2_Description_80 = CStr(0)
                        If Othertype.SectionM_NonClass1A_2_CostToYou_81 = "" Then Othertype.SectionM_NonClass1A_2_CostToYou_81 = CStr(0)
                        If Othertype.SectionM_NonClass1A_2_AmountMadeGood_82 = "" Then Othertype.SectionM_NonClass1A_2_AmountMadeGood_82 = CStr(0)
                        If Othertype.SectionM_NonClass1A_2_CashEquivilent_83 = "" Then Othertype.SectionM_NonClass1A_2_CashEquivilent_83 = CStr(0)

                        If Othertype.SectionM_IncomeTaxPaid_87 = "" Then Othertype.SectionM_IncomeTaxPaid_87 = CStr(0)

                        'If there is no data on the row, do not add this section
                        'The zeros have been added to catch any zero/null catches and then it should be all zeros anyway. Hence this 
                        'check vill vaildate if they totally not reported on then do not add, even if CSV has one or two zeros.
                        If CDbl(Othertype.SectionM_NonClass1A_1_AmountMadeGood_78) = 0 And
                            CDbl(Othertype.SectionM_NonClass1A_1_CashEquivilent_79) = 0 And
                            CDbl(Othertype.SectionM_NonClass1A_1_CostToYou_77) = 0 Then
                        Else
                            ' Item 1 is written unless its cost, amount made good and cash
                            ' equivalent all convert to zero under CDbl, so "0.4" does not
                            ' count as zero. For example, cost "0", made good "" (now "0") and
                            ' cash equivalent "120" give an item with CostOrAmtForgone 0, MadeGood
                            ' 0 and CashEquivOrRelevantAmt 120.
                            Dim other_a As New Gateway_Solver.EXB_2020_21.P11DOtherNonClass1A : With other_a
                                .Desc = EXB_2020_21.P11DOtherNonClass1ADesc.other
                                .CostOrAmtForgone = New EXB_2020_21.P11DOtherNonClass1ACostOrAmtForgone
                                ' Format with "N2" rounds to two decimal places before CDec turns
                                ' the text back into a number; for example, "45.678" becomes
                                ' 45.68.
                                .CostOrAmtForgone.Value = CDec(Format(CDec(Othertype.SectionM_NonClass1A_1_CostToYou_77), "N2"))
                                .MadeGood = New EXB_2020_21.P11DOtherNonClass1AMadeGood
                                .MadeGood.Value = CDec(Format(CDec(Othertype.SectionM_NonClass1A_1_AmountMadeGood_78), "N2"))
                                .CashEquivOrRelevantAmt = New EXB_2020_21.P11DOtherNonClass1ACashEquivOrRelevantAmt
                                .CashEquivOrRelevantAmt.Value = CDec(Format(CDec(Othertype.SectionM_NonClass1A_1_CashEquivilent_79), "N2"))
                                .Other = Othertype.SectionM_NonClass1A_1_Description_76
                            End With
                            .AddNonClass1A(other_a)
                            ' This flag records that the row produced content. It later decides
                            ' whether TaxPaid is written and whether Other is attached.
                            bWriteSectionM = True
                        End If

                        ' Item 2 uses the same all-zero test as item 1.
                        If Not (CDbl(Othertype.SectionM_NonClass1A_2_AmountMadeGood_82) = 0 And CDbl(Othertype.SectionM_NonClass1A_2_CashEquivilent_83) = 0 And CDbl(Othertype.SectionM_NonClass1A_2_CostToYou_81) = 0) Then

                            Dim other_b As New Gateway_Solver.EXB_2020_21.P11DOtherNonClass1A : With other_b
                                .Desc = EXB_2020_21.P11DOtherNonClass1ADesc.other
                                .CostOrAmtForgone = New EXB_2020_21.P11DOtherNonClass1ACostOrAmtForgone
                                .CostOrAmtForgone.Value = CDec(Format(CDec(Othertype.SectionM_NonClass1A_2_CostToYou_81), "N2"))
                                .MadeGood = New EXB_2020_21.P11DOtherNonClass1AMadeGood
                                .MadeGood.Value = CDec(Format(CDec(Othertype.SectionM_NonClass1A_2_AmountMadeGood_82), "N2"))
                                .CashEquivOrRelevantAmt = New EXB_2020_21.P11DOtherNonClass1ACashEquivOrRelevantAmt
                                .CashEquivOrRelevantAmt.Value = CDec(Format(CDec(Othertype.SectionM_NonClass1A_2_CashEquivilent_83), "N2"))
                                .Other = Othertype.SectionM_NonClass1A_2_Description_80
                            End With
                            .AddNonClass1A(other_b)
                            bWriteSectionM = True
                        End If
                    End If

                    ' Income tax paid is written only alongside at least one item, and Other is
                    ' attached to the P11D at that point. A row with neither item therefore leaves
                    ' Other off, even if its tax paid is not zero.
                    If bWriteSectionM Then
                        .TaxPaid = New EXB_2020_21.P11DOtherTaxPaid
                        .TaxPaid.Value = CDec(Format(CDec(Othertype.SectionM_IncomeTaxPaid_87), "N2"))

                        xmlP11D.Other = Other
                    End If
                Next

            End With

            'Section N ExpPaid
            Dim ExpPaid As New Gateway_Solver.EXB_2020_21.P11DExpPaid : With ExpPaid
                .Type = EXB_2020_21.P11DExpPaidType.N

                For Each ExpPaidType As P11DP11D_b_Dataset.SectionNRow In m_P11DP11D_b_Dataset.SectionN.Rows
                    If ExpPaidType.P11DRow.CompanyID = m_EmployerID And ExpPaidType.P11DRow.EmployeeID = dataP11D.EmployeeID Then

                        ' Rows are dispatched on their category: "1" is passed over, "16" fills
                        ' TravAndSub, and rows of any other category add nothing.
                        Select Case ExpPaidType.GalrivioBenefitCategory
                            Case CStr(1) 'only write the total travelling section 
                                Continue For
                            Case CStr(16)
                                .TravAndSub = New EXB_2020_21.P11DExpPaidTravAndSub
                                With .TravAndSub
                                    .CostOrAmtForgone = New EXB_2020_21.P11DExpPaidTravAndSubCostOrAmtForgone
                                    With .CostOrAmtForgone
                                        .Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                        .CurrencySpecified = True
                                        ' When the cost is missing, the user is warned with the
                                        ' employer's name and the value is left unset. Amount made
                                        ' good and taxable payment below behave the same way.
                                        If Not ExpPaidType.SectionN_TravellingAndSubsistenceCost_89 Is Nothing Then
                                            ' CDec throws on non-numeric text, which ends ToXml
                                            ' through its Catch.
                                            .Value = CDec(ExpPaidType.SectionN_TravellingAndSubsistenceCost_89)
                                        Else
                                            ESSMessage(, "Unable to read the TravellingAndSubsistenceCost (#89)", "Data missing or damaged for row " & dataP11D.EmployerRow.EmployerName_1, DialogImage.Warning, "", "")
                                        End If
                                    End With
                                    .MadeGood = New EXB_2020_21.P11DExpPaidTravAndSubMadeGood
                                    With .MadeGood
                                        .Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                        .CurrencySpecified = True
                                        If Not ExpPaidType.SectionN_AmountMadeGood_90 Is Nothing Then
                                            .Value = CDec(ExpPaidType.SectionN_AmountMadeGood_90)
                                        Else
                                            ESSMessage(, "Unable to read the AmountMadeGood (#90)", "Data missing or damaged for row " & dataP11D.EmployerRow.EmployerName_1, DialogImage.Warning, "", "")
                                        End If
                                    End With
                                    .TaxablePmtOrRelevantAmt = New EXB_2020_21.P11DExpPaidTravAndSubTaxablePmtOrRelevantAmt
                                    With .TaxablePmtOrRelevantAmt
                                        .Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                        .CurrencySpecified = True
                                        If Not ExpPaidType.SectionN_TaxablePayment_91 Is Nothing Then
                                            .Value = CDec(ExpPaidType.SectionN_TaxablePayment_91)
                                        Else
                                            ESSMessage(, "Unable to read the TaxablePayment (#91)", "Data missing or damaged for row " & dataP11D.EmployerRow.EmployerName_1, DialogImage.Warning, "", "")
                                        End If
                                    End With
                                End With
                                ' The ExpPaid block is attached to the P11D only when a category
                                ' "16" row is written.
                                xmlP11D.ExpPaid = ExpPaid
                        End Select

                    End If

                Next

            End With
        End With

        ' Every employee that ToXml passes in reaches AddP11d, whether or not any section was
        ' filled, so each employee of the employer appears in the return.
        IRenvelope.ExpensesAndBenefits.AddP11d(xmlP11D)
        ' The record count is refreshed after every append. ToXml reads it after the employee loop
        ' to choose the P11Dincluded declaration.
        IRenvelope.ExpensesAndBenefits.P11DrecordCount = CStr(IRenvelope.ExpensesAndBenefits.P11D.GetLength(0) - 1)
    End Sub

    ''' <summary>
    ''' Produces the complete submission text, or an empty string when the employer row is missing
    ''' or any step throws; in the second case the exception text is shown to the user instead of
    ''' propagating. InitHeaderInfo runs first so that header values such as PeriodEnd are in place.
    ''' Employees are written before P11Db, and the declaration is settled last because it depends
    ''' on the P11D count.
    ''' </summary>
    Public Function ToXml() As String
        Dim sXmlText As String = ""

        Try
            InitHeaderInfo()

            IRenvelope.IRheader = IRheader

            With IRenvelope
                ' A new EXB is created on every call, discarding any previous employee list, so
                ' calling ToXml twice does not duplicate P11D records.
                .ExpensesAndBenefits = New Gateway_Solver.EXB_2020_21.EXB : With .ExpensesAndBenefits
                    .Declarations = New Gateway_Solver.EXB_2020_21.EXBDeclarations : With .Declarations
                        ' This provisional declaration is replaced near the end, once the record
                        ' count is known.
                        .P11Dincluded = EXB_2020_21.EXBDeclarationsP11Dincluded.aredue
                    End With
                    Dim thisEmployer As P11DP11D_b_Dataset.EmployerRow = Nothing
                    ' Takes the first employer row whose CompanyID equals m_EmployerID; any later
                    ' rows with the same ID are ignored.
                    For Each employer As P11DP11D_b_Dataset.EmployerRow In m_P11DP11D_b_Dataset.Employer.Rows
                        If employer.CompanyID = m_EmployerID Then
                            thisEmployer = employer
                            Exit For
                        End If
                    Next
                    ' Without an employer row nothing is written. The failure is logged, the user
                    ' is told, and an empty string is returned before the GovTalk parts are
                    ' linked.
                    If thisEmployer Is Nothing Then
                        LogThis("ERROR: Could not find an employer row for EmployerID [" & CStr(m_EmployerID) & "]")
                        ESSMessage(, "Employer row could not be found", "If this exception occurs, please contact support@vendor.example with a copy of the data you are using. The employer/company data could not be parsed and/or there is internal inconsistency in the import file", DialogImage.Critical, "", "")
                        Return ""
                    End If
                    .Employer = New Gateway_Solver.EXB_2020_21.EXBEmployer
                    .Employer.Name = thisEmployer.EmployerName_1

                    ' Each employee row with this CompanyID gets a new P11D, which
                    ' WriteExpensesAndBenefits fills and appends.
                    For Each employee As P11DP11D_b_Dataset.P11DRow In m_P11DP11D_b_Dataset.P11D
                        If employee.CompanyID = thisEmployer.CompanyID Then
                            Dim ThisP11D As New Gateway_Solver.EXB_2020_21.P11D

                            WriteExpensesAndBenefits(ThisP11D, employee)

                        End If

                    Next

                    .P11Db = New Gateway_Solver.EXB_2020_21.P11Db : With .P11Db

                        ' Every P11Db row for the employer is processed, and each one assigns a
                        ' new Class1AcontributionsDue.
                        For Each Class1A As P11DP11D_b_Dataset.P11DbRow In m_P11DP11D_b_Dataset.P11Db
                            If Class1A.CompanyID = thisEmployer.CompanyID Then

                                .Class1AcontributionsDue = New EXB_2020_21.P11DbClass1AcontributionsDue : With .Class1AcontributionsDue
                                    .NICpayable = New EXB_2020_21.P11DbClass1AcontributionsDueNICpayable
                                    .NICpayable.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                    .NICpayable.CurrencySpecified = True
                                    .NICpayable.Value = CDec(FormatMonetaryValue(Class1A.Class1ANICSpayable_112, False))

                                    ' FormatNumber rounds the rate to two decimal places before
                                    ' CDec; for example, "12.346" becomes 12.35.
                                    .NICsRate = CDec(FormatNumber(Class1A.Class1ANICSrate_111, 2))
                                    .NICsRateSpecified = True

                                    .TotalBenefit = New EXB_2020_21.P11DbClass1AcontributionsDueTotalBenefit
                                    .TotalBenefit.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                    .TotalBenefit.CurrencySpecified = True
                                    .TotalBenefit.Value = CDec(FormatMonetaryValue(Class1A.TotalBenefit_109, False))

                                    ' Adjustments are written only when AdjustmentRequired_110
                                    ' reads "yes" in any letter case; otherwise the block is
                                    ' omitted.
                                    If Class1A.AdjustmentRequired_110.ToUpper = "YES" Then
                                        .Adjustments = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustments : With .Adjustments

                                            'AmountDue
                                            .AmountDue = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsAmountDue
                                            .AmountDue.Adjustment = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsAmountDueAdjustment
                                            .AmountDue.Adjustment.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                            .AmountDue.Adjustment.CurrencySpecified = True
                                            ' Each adjustment amount treats blank or "0" as 0.00
                                            ' and otherwise converts the text with CDec, so
                                            ' non-numeric text throws into ToXml's Catch.
                                            If Class1A.AmountDue_115 = "" Or Class1A.AmountDue_115 = "0" Then
                                                .AmountDue.Adjustment.Value = CDec("0.00")
                                            Else
                                                .AmountDue.Adjustment.Value = CDec(Class1A.AmountDue_115)
                                            End If
                                            .AmountDue.Description = Class1A.AmountDueDescription_114
                                            'AmountNotDue
                                            .AmountNotDue = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsAmountNotDue
                                            .AmountNotDue.Adjustment = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsAmountNotDueAdjustment
                                            .AmountNotDue.Adjustment.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                            .AmountNotDue.Adjustment.CurrencySpecified = True
                                            If Class1A.AmountNotDue_117 = "" Or Class1A.AmountNotDue_117 = "0" Then
                                                .AmountNotDue.Adjustment.Value = CDec("0.00")
                                            Else
                                                .AmountNotDue.Adjustment.Value = CDec(Class1A.AmountNotDue_117)
                                            End If
                                            .AmountNotDue.Description = Class1A.NotDueDescription_116
                                            'Payable
                                            .Payable = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsPayable
                                            .Payable.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                            .Payable.CurrencySpecified = True
                                            If Class1A.Class1ANICPayable_119 = "" Or Class1A.Class1ANICPayable_119 = "0" Then
                                                .Payable.Value = CDec("0.00")
                                            Else
                                                .Payable.Value = CDec(Class1A.Class1ANICPayable_119)
                                            End If
                                            'Total
                                            .Total = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsTotal
                                            .Total.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                            .Total.CurrencySpecified = True
                                            If Class1A.TotalBenefitOnClass1A_118 = "" Or Class1A.TotalBenefitOnClass1A_118 = "0" Then
                                                .Total.Value = CDec("0.00")
                                            Else
                                                .Total.Value = CDec(Class1A.TotalBenefitOnClass1A_118)
                                            End If
                                            'TotalBenefit
                                            .TotalBenefit = New EXB_2020_21.P11DbClass1AcontributionsDueAdjustmentsTotalBenefit
                                            .TotalBenefit.Currency = EXB_2020_21.exb_ISOcurrencyType.GBP
                                            .TotalBenefit.CurrencySpecified = True
                                            If Class1A.AdjustmentToClass1ANIC_TotalBenefit_113 = "" Or Class1A.AdjustmentToClass1ANIC_TotalBenefit_113 = "0" Then
                                                .TotalBenefit.Value = CDec("0.00")
                                            Else
                                                .TotalBenefit.Value = CDec(Class1A.AdjustmentToClass1ANIC_TotalBenefit_113)
                                            End If
                                        End With
                                    End If
                                End With
                            End If
                        Next
                    End With

                    ' Declarations is rebuilt rather than updated, which drops the provisional
                    ' object set earlier.
                    .Declarations = New Gateway_Solver.EXB_2020_21.EXBDeclarations
                    ' For example, a P11DrecordCount of "3" gives aredue, and "0" gives arenotdue.
                    If CDbl(.P11DrecordCount) > 0 Then
                        .Declarations.P11Dincluded = EXB_2020_21.EXBDeclarationsP11Dincluded.aredue
                    Else
                        .Declarations.P11Dincluded = EXB_2020_21.EXBDeclarationsP11Dincluded.arenotdue
                    End If

                    ' No car records are produced, so the car count is always "0".
                    .P46CarRecordCount = "0"

                End With
            End With

            ' The GovTalk header and body parts filled by InitHeaderInfo are linked into
            ' GovTalkMessage only now, just before serialisation.
            Header.MessageDetails = MessageDetails
            Header.SenderDetails = SenderDetails
            GovTalkMessage.Header = Header
            GovTalkMessage.EnvelopeVersion = "2.0"
            GovTalkMessage.GovTalkDetails = GovTalkDetails
            GovTalkMessage.Body = Body
            ' applyIRenvelopeHACK serialises the message and inserts the IRenvelope XML into its
            ' body. The InnerXml of the returned document is the full message text.
            sXmlText = applyIRenvelopeHACK.InnerXml
        Catch ex As Exception
            ' Any exception raised while converting values or serialising is shown with its full
            ' text. sXmlText stays empty, so callers must treat an empty result as failure.
            ESSMessage(, "An error occurred parsing the P11 return data", "The error is: " & ex.ToString, DialogImage.Error, "", "")
        End Try
        Return sXmlText

    End Function
    ''' <summary>
    ''' GovTalkMessage is serialised first; then the contents of the first element named Body are
    ''' replaced with the serialised IRenvelope. A message with no Body element throws, and ToXml's
    ''' Catch reports it.
    ''' </summary>
    Private Function applyIRenvelopeHACK() As System.Xml.XmlNode
        'The reason for doing this is that the schema does not have a root element for the IRenvelope namespace

        Dim xmlDocument As New Xml.XmlDocument
        xmlDocument.LoadXml(GovTalkMessage.ToXml)

        xmlDocument.GetElementsByTagName("Body")(0).InnerXml = IRenvelope.ToXml

        Return xmlDocument
    End Function

    ''' <summary>
    ''' Fills the message details, sender details, GovTalk details and IR header. The objects it
    ''' writes into must already exist, which the constructor ensures through
    ''' ReinitialisePrivateMembers.
    ''' </summary>
    Public Sub InitHeaderInfo()
        SetMessageDetails()
        SetSenderDetails()
        SetGovTalkDetails()
        SetIRHeader()

    End Sub
    ''' <summary>
    ''' Builds the IR header from the inherited TaxOfficeNumber, TaxOfficeReference and PeriodEnd
    ''' values plus the agent settings. The two keys go into Keys(0) and Keys(1) in that order.
    ''' </summary>
    Private Sub SetIRHeader()
        Dim key1 As New Gateway_Solver.EXB_2020_21.IRheaderKey
        key1.Type = "TaxOfficeNumber"
        key1.Value = TaxOfficeNumber

        Dim key2 As New Gateway_Solver.EXB_2020_21.IRheaderKey
        key2.Type = "TaxOfficeReference"
        key2.Value = TaxOfficeReference

        IRmark = New Gateway_Solver.EXB_2020_21.IRheaderIRmark
        IRmark.Type = Gateway_Solver.EXB_2020_21.IRheaderIRmarkType.generic
        IRmark.Value = "" ' as per note in spec doc

        Dim agent As New Gateway_Solver.EXB_2020_21.IRheaderAgent
        agent.Company = My.Settings.CompanyName
        agent.AgentID = My.Settings.UTR

        With IRheader
            .Agent = agent
            ' The UseAgentCredentials setting decides whether the sender is Agent or Company; the
            ' agent block is attached in both cases.
            If My.Settings.UseAgentCredentials Then
                .Sender = EXB_2020_21.IRheaderSender.Agent
            Else
                .Sender = Gateway_Solver.EXB_2020_21.IRheaderSender.Company
            End If
            ' CDate parses PeriodEnd using the current culture and throws on unreadable text,
            ' which surfaces through ToXml's Catch.
            .PeriodEnd = CDate(PeriodEnd)
            .Keys(0) = key1
            .Keys(1) = key2
            .DefaultCurrency = Gateway_Solver.EXB_2020_21.IRheaderDefaultCurrency.GBP
            .DefaultCurrencySpecified = True
            .IRmark = IRmark
        End With

        ' Clearing the locals and the IRmark field does not affect IRheader, which keeps its own
        ' references to these objects.
        key1 = Nothing
        key2 = Nothing
        IRmark = Nothing

    End Sub
    ''' <summary>
    ''' Sets the fixed message class and the request/submit function. It also copies the TestMode
    ''' setting into GatewayTest, so a test run is flagged on the message.
    ''' </summary>
    Private Sub SetMessageDetails()
        With MessageDetails
            .Class = "IR-PAYE-EXB"
            .Qualifier = Gateway_Solver.Envelope.GovTalkMessageHeaderMessageDetailsQualifier.request
            .Function = Gateway_Solver.Envelope.GovTalkMessageHeaderMessageDetailsFunction.submit
            .FunctionSpecified = True
            .Transformation = Gateway_Solver.Envelope.GovTalkMessageHeaderMessageDetailsTransformation.XML
            If My.Settings.TestMode Then
                GatewayTest = True
            Else
                GatewayTest = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Attaches a new IDAuthentication to SenderDetails on each call. The authentication value from
    ''' settings is sent by the clear method under the principal role.
    ''' </summary>
    Private Sub SetSenderDetails()
        'Provide the credentials for the Office submitting this data. These are GIVEN credentials for the EMPLOYER when running through the SDS Approvals Process!   
        Dim senderDetailsIDAuthentication As New Gateway_Solver.Envelope.IDAuthentication
        Dim senderDetailsIDAuthenticationAuthentication As New Gateway_Solver.Envelope.IDAuthenticationAuthentication
        With senderDetailsIDAuthenticationAuthentication
            .Method = Gateway_Solver.Envelope.IDAuthenticationAuthenticationMethod.clear
            .Role = "principal"
            .Item = My.Settings.GATEWAYAuthenticationValue
        End With
        With senderDetailsIDAuthentication
            .Authentication = senderDetailsIDAuthenticationAuthentication
            .SenderID = My.Settings.GATEWAYSenderID

        End With
        SenderDetails.IDAuthentication = senderDetailsIDAuthentication
        ' As in SetIRHeader, setting the locals to Nothing leaves SenderDetails still holding the
        ' object.
        senderDetailsIDAuthentication = Nothing
        senderDetailsIDAuthenticationAuthentication = Nothing
    End Sub

    ''' <summary>
    ''' Keeps a reference to the caller's dataset, not a copy, so Section M blanks written back
    ''' later appear in the caller's data. The employer ID chosen here fixes which rows every later
    ''' ToXml call reads.
    ''' </summary>
    Public Sub New(ByRef in_P11DP11D_b_Dataset As P11DP11D_b_Dataset, ByVal EmployerID As Long)
        m_P11DP11D_b_Dataset = in_P11DP11D_b_Dataset
        m_EmployerID = EmployerID

        ReinitialisePrivateMembers()

        ' ChannelNumber is taken from ReleaseConfiguration.VendorId for every message this
        ' instance builds.
        ChannelNumber = ReleaseConfiguration.VendorId

    End Sub
End Class
