Imports Microsoft.VisualBasic.FileIO
Imports Gateway_Solver.RTI.Model.Nilettersandvalues
Imports System.Data.SqlClient
Imports Gateway_Solver.RTI.Model

''' <summary>
''' Each public method turns one CSV file into one submission object. The first line is kept as a
''' list of data-item codes, and every later line is read as one record whose values are pulled out
''' by code through FindField. Because of this, the column order in the file does not matter, and a
''' code with no column reads as empty text. The three builders share no state; each opens, reads
''' and closes its own parser.
''' </summary>
Public Class FileImport


    ''' <summary>
    ''' Builds a full payment submission with one Employee per data row, each holding exactly one
    ''' Employment. Employer references and the questions and declarations come from the first data
    ''' row only. The tax year and any final-submission marker are reassigned from every row, so the
    ''' last row decides them. A missing or unparseable required value such as 18A or 41A raises a
    ''' conversion exception that is not caught here, so the caller gets no partial result.
    ''' </summary>
    Public Function CreateFullPaymentSubmissionFromCSV(CSV_Filename As String) As RTI.Model.Forms.FullPaymentSubmission_12_13

        ' fields holds the current data row and is replaced on each pass. headerRow stays fixed
        ' after the first line and is the lookup key for every FindField call.
        Dim fields As String()
        Dim headerRow As String()

        ' One instance collects every row; rows add to it rather than creating new submissions.
        Dim myFullPaymentSubmission As New RTI.Model.Forms.FullPaymentSubmission_12_13

        Dim delimiter As String = ","

        ' Using disposes the parser, which releases the file even when a conversion throws partway
        ' through the loop.
        Using csvParser As New TextFieldParser(CSV_Filename)

            ' TextFieldParser treats quoted fields as enclosed by default, so a comma inside
            ' quotes, for example in an address line, stays within one field instead of shifting
            ' every later column.
            csvParser.SetDelimiters(New String() {delimiter})

            '*************************************************************************************************************
            'Process the raw data, if True, all lines read from the csv text file
            '*************************************************************************************************************

            Do While Not csvParser.EndOfData


                ' The first line read becomes the header, and nothing checks its contents. A file
                ' without a code line therefore loses its first record to this slot.
                If headerRow Is Nothing Then

                    headerRow = csvParser.ReadFields()

                Else

                    ' The record must have at least as many fields as the header position of any
                    ' code asked for, or FindField indexes past its end.
                    fields = csvParser.ReadFields()

                    ' CDate of empty text throws, so every data row needs a date in 18A that the
                    ' current culture can parse.
                    Dim DateField As Date = CDate(FindField("18A", headerRow, fields))
                    ' Arithmetic binds tighter than &, so a year of 2013 gives 13 & "-" & 14, that
                    ' is "13-14". The calendar year of 18A is used directly, and each row
                    ' overwrites the value, so the final row's date sets the submission's tax
                    ' year.
                    myFullPaymentSubmission.RelatedTaxYear = Year(DateField) - 2000 & "-" & Year(DateField) - 1999

                    ' Because the test is on Nothing, codes 1, 2 and 3 are read from the first
                    ' data row only; differing values on later rows are ignored.
                    If myFullPaymentSubmission.EmpRefs Is Nothing Then 'create one and only one

                        myFullPaymentSubmission.EmpRefs = New RTI.Model.EmpRefs
                        With myFullPaymentSubmission
                            .EmpRefs.OfficeNo = FindField("1", headerRow, fields)
                            .EmpRefs.PAYERef = FindField("2", headerRow, fields)
                            .EmpRefs.AORef = FindField("3", headerRow, fields)
                        End With
                    End If

                    ' A fresh Employee is made per row and rows are never merged, so two rows with
                    ' the same NINO produce two employees.
                    Dim myEmployee As New RTI.Model.Employee

                    myEmployee.EmployeeDetail = New RTI.Model.EmployeeDetails
                    With myEmployee.EmployeeDetail

                        .Address = New RTI.Model.Address
                        .Address.AddressLine0 = FindField("13", headerRow, fields)
                        .Address.AddressLine1 = FindField("14", headerRow, fields)
                        .Address.AddressLine2 = FindField("15", headerRow, fields)
                        .Address.AddressLine3 = FindField("16", headerRow, fields)
                        .Address.UKPostcode = FindField("17", headerRow, fields)
                        ' Only "Y" in either case counts as a foreign address; "N", empty text or
                        ' a missing column all give False.
                        .Address.ForeignCountry = (FindField("18", headerRow, fields).ToUpper = "Y")

                        .Name = New RTI.Model.Name
                        .NINO = FindField("5", headerRow, fields)
                        .Name.Title = FindField("5A", headerRow, fields)
                        .Name.Surname = FindField("6", headerRow, fields)
                        .Name.Fore0 = FindField("7", headerRow, fields)
                        .Name.Initials = FindField("8", headerRow, fields)
                        .Name.Fore1 = FindField("9", headerRow, fields)

                        ' BirthDate and Gender take the raw text. Gender is read again below to
                        ' choose which statutory pay fields are filled.
                        .BirthDate = FindField("10", headerRow, fields)
                        .Gender = FindField("11", headerRow, fields)

                    End With

                    myEmployee.Employments.Add(New RTI.Model.Employment) 'Add one and only one employment record

                    ' Employments(0) is the entry just added, since the Employee was created on
                    ' this row.
                    With myEmployee.Employments(0)

                        ' CStr(24) is "24", the same key as the next line. A Starter is created
                        ' only when a start date is present, and 24A is then copied even if empty.
                        If FindField(CStr(24), headerRow, fields) <> "" Then
                            .Starter = New RTI.Model.Starter
                            .Starter.StartDate = FindField("24", headerRow, fields)
                            .Starter.StartDec = FindField("24A", headerRow, fields)

                        End If

                        ' PayId is always copied, even when the column is blank.
                        .PayId = FindField("38", headerRow, fields)
                        ' The old payroll id is taken from 117 only when 39 is "Y"; otherwise
                        ' PayIdChgd stays Nothing.
                        If FindField("39", headerRow, fields).ToUpper = "Y" Then

                            .PayIdChgd = New RTI.Model.PayIdChgd
                            .PayIdChgd.OldPayrollId = FindField("117", headerRow, fields)
                        End If
                        .IrrEmp = (FindField("40A", headerRow, fields).ToUpper = "Y")

                        ' 41A and 41B are converted with no emptiness check, so both must hold
                        ' numbers on every row or CDec throws. 41C is optional and leaves
                        ' StudentLoansTD at its default when blank.
                        .FiguresToDate = New RTI.Model.FiguresToDate
                        With .FiguresToDate
                            .TaxablePay = CDec(FindField("41A", headerRow, fields))
                            .TotalTax = CDec(FindField("41B", headerRow, fields))

                            'StudentLoansTD
                            If FindField("41C", headerRow, fields) <> "" Then
                                .StudentLoansTD = CDec(FindField("41C", headerRow, fields))
                            End If
                        End With

                        .Payment = New RTI.Model.Payment
                        With .Payment
                            ' AggregatedEarnings is only ever set True here; any other value
                            ' leaves the property at its default.
                            If FindField("49", headerRow, fields).ToUpper = "Y" Then
                                .AggregatedEarnings = True
                            End If
                            'BacsHashCode

                            If FindField("118", headerRow, fields) <> "" Then
                                .BacsHashCode = FindField("118", headerRow, fields)
                            End If


                            'BenefitsNotSubjectToClass1NIC

                            If FindField("60B", headerRow, fields) <> "" Then
                                ' CDec(FormatNumber(x)) first formats the text with the current
                                ' culture's number settings and then parses it back, so the value
                                ' is rounded to that culture's decimal places. With two places,
                                ' "12.346" becomes "12.35" and then 12.35. Non-numeric text throws
                                ' at FormatNumber.
                                .BenefitsNotSubjectToClass1NIC = CDec(FormatNumber(FindField("60B", headerRow, fields)))
                            End If

                            'BenefitsSubjectToClass1NIC 60A
                            If FindField("60A", headerRow, fields) <> "" Then
                                .BenefitsSubjectToClass1NIC = CDec(FormatNumber(FindField("60A", headerRow, fields)))
                            End If

                            'BenefitsTaxedViaPayroll 
                            If FindField("60", headerRow, fields) <> "" Then
                                .BenefitsTaxedViaPayroll = CDec(FormatNumber(FindField("60", headerRow, fields)))
                            End If

                            'DeductionsFromNetPay
                            If FindField("58B", headerRow, fields) <> "" Then
                                .DednsFromNetPay = CDec(FormatNumber(FindField("58B", headerRow, fields)))
                            End If

                            If FindField("65", headerRow, fields) <> "" Then
                                .EmpeePenContribnsNotPaid = CDec(FormatNumber(FindField("65", headerRow, fields)))
                            End If

                            If FindField("61", headerRow, fields) <> "" Then
                                ' Unlike the benefit fields, this value goes straight to CDec with
                                ' no FormatNumber step, so its decimal places are kept as written.
                                .EmpeePenContribnsPaid = CDec(FindField("61", headerRow, fields))
                            End If

                            If FindField("54", headerRow, fields) <> "" Then
                                ' HoursWorked takes the text unchanged, as do MonthNo, WeekNo and
                                ' PayFreq below.
                                .HoursWorked = FindField("54", headerRow, fields)
                            End If

                            If FindField("62", headerRow, fields) <> "" Then
                                .ItemsSubjectToClass1NIC = CDec(FindField("62", headerRow, fields))
                            End If

                            If FindField("45", headerRow, fields) <> "" Then
                                .MonthNo = FindField("45", headerRow, fields)
                            End If

                            If FindField("58A", headerRow, fields) <> "" Then
                                .NonTaxOrNICPmt = CDec(FindField("58A", headerRow, fields))
                            End If

                            ' The statutory pay fields are chosen by Gender. "M" fills OSPPYTD and
                            ' ASPPYTD from 71 and 75 and clears SMPYTD, while "F" does the reverse
                            ' using 70. Any other Gender value, including empty, leaves all three
                            ' untouched at their defaults.
                            If myEmployee.EmployeeDetail.Gender.ToUpper = ("M") Then
                                .SMPYTD = Nothing

                                If FindField("71", headerRow, fields) <> "" Then
                                    .OSPPYTD = CDec(FindField("71", headerRow, fields))
                                Else
                                    ' Assigning Nothing gives the property its type default, so a
                                    ' blank column and an explicit clear end the same way.
                                    .OSPPYTD = Nothing

                                End If


                                If FindField("75", headerRow, fields) <> "" Then
                                    .ASPPYTD = CDec(FormatNumber(FindField("75", headerRow, fields)))
                                Else
                                    .ASPPYTD = Nothing

                                End If


                            ElseIf myEmployee.EmployeeDetail.Gender.ToUpper = ("F") Then

                                'trap a male payment we got wrong

                                .OSPPYTD = Nothing
                                .ASPPYTD = Nothing

                                If FindField("70", headerRow, fields) <> "" Then
                                    .SMPYTD = CDec(FindField("70", headerRow, fields))
                                Else
                                    .SMPYTD = Nothing

                                End If

                            End If

                            ' The remaining payment items follow one rule: a blank column leaves
                            ' the property at its default and a filled one is converted. There is
                            ' no range check, so negative values pass through.
                            If FindField("59", headerRow, fields) <> "" Then
                                .PayAfterStatDedns = CDec(FindField("59", headerRow, fields))
                            End If

                            If FindField("42", headerRow, fields) <> "" Then
                                .PayFreq = FindField("42", headerRow, fields)
                            End If

                            If FindField("48", headerRow, fields) <> "" Then
                                ' CInt rounds halves to even, so "2.5" yields 2 and "3.5" yields
                                ' 4; non-numeric text throws.
                                .PeriodsCovered = CInt(FindField("48", headerRow, fields))
                            End If

                            If FindField("51", headerRow, fields) <> "" Then
                                ' PmtAfterLeaving is written only when 51 has a value, so "N"
                                ' gives False while a blank leaves the default.
                                .PmtAfterLeaving = (FindField("51", headerRow, fields).ToUpper = "Y")
                            End If

                            If FindField("43", headerRow, fields) <> "" Then
                                ' CDate parses with the current culture, so the day and month
                                ' order in the file must match the machine's settings.
                                .PmtDate = CDate(FindField("43", headerRow, fields))
                            End If


                            If FindField("72", headerRow, fields) <> "" Then
                                .SAPYTD = CDec(FindField("72", headerRow, fields))
                            End If


                            If FindField("69", headerRow, fields) <> "" Then
                                .SSPYTD = CDec(FindField("69", headerRow, fields))
                            End If

                            If FindField("67", headerRow, fields) <> "" Then
                                .StudentLoanRecovered = CDec(FindField("67", headerRow, fields))
                            End If

                            If FindField("68", headerRow, fields) <> "" Then
                                .TaxDeductedOrRefunded = CDec(FindField("68", headerRow, fields))
                            End If

                            ' 57 is this period's taxable pay; 41A above is the figure to date.
                            If FindField("57", headerRow, fields) <> "" Then
                                .TaxablePay = CDec(FindField("57", headerRow, fields))
                            End If

                            If FindField("44", headerRow, fields) <> "" Then
                                .WeekNo = FindField("44", headerRow, fields)
                            End If

                            ' A TaxCode exists only when 55 is filled; 56 then sets
                            ' BasisNonCumulative, and anything but "Y" gives False.
                            If FindField("55", headerRow, fields) <> "" Then

                                .TaxCode = New RTI.Model.TaxCode
                                .TaxCode.awg = FindField("55", headerRow, fields)

                                .TaxCode.BasisNonCumulative = (FindField("56", headerRow, fields).ToUpper = "Y")

                            End If

                        End With

                        ' Up to four NI letter sets are read, keyed by suffix: no suffix for the
                        ' first, then .2, .3 and .4. A set is added only when its letter column is
                        ' filled, and each numeric member falls back to 0 when its column is
                        ' blank.
                        If FindField("79", headerRow, fields) <> "" Then


                            .NIlettersAndValues.Add(New RTI.Model.NIlettersAndValues)
                            ' Index 0 is the set just added, since this is the first Add on the
                            ' new Employment.
                            With .NIlettersAndValues(0)

                                If FindField("82", headerRow, fields) <> "" Then
                                    ' These assignments skip CDec, so the formatted text is
                                    ' converted to the property's type implicitly, still through
                                    ' the current culture's number format.
                                    .AtLEL = FormatNumber(FindField("82", headerRow, fields))
                                Else
                                    .AtLEL = 0
                                End If
                                If FindField("86B", headerRow, fields) <> "" Then
                                    .EmpeeContribns = FormatNumber(FindField("86B", headerRow, fields))
                                Else
                                    .EmpeeContribns = 0
                                End If
                                If FindField("86Ba", headerRow, fields) <> "" Then
                                    .EmpeeContribnsYTD = FormatNumber(FindField("86Ba", headerRow, fields))
                                Else
                                    .EmpeeContribnsYTD = 0
                                End If
                                If FindField("82A", headerRow, fields) <> "" Then
                                    .LELtoPT = FormatNumber(FindField("82A", headerRow, fields))
                                Else
                                    .LELtoPT = 0
                                End If
                                If FindField("79", headerRow, fields) <> "" Then
                                    ' NIletter copies the text as is; the enclosing test already
                                    ' ensures it is non-empty.
                                    .NIletter = FindField("79", headerRow, fields)

                                End If
                                If FindField("83", headerRow, fields) <> "" Then
                                    .PTtoUAP = FormatNumber(FindField("83", headerRow, fields))
                                Else
                                    .PTtoUAP = 0
                                End If
                                If FindField("79B", headerRow, fields) <> "" Then
                                    .PaySubjectToNIC = FormatNumber(FindField("79B", headerRow, fields))
                                Else
                                    .PaySubjectToNIC = 0
                                End If
                                If FindField("86A", headerRow, fields) <> "" Then
                                    .TotalEmpNIC = FormatNumber(FindField("86A", headerRow, fields))
                                Else
                                    .TotalEmpNIC = 0
                                End If
                                If FindField("86Aa", headerRow, fields) <> "" Then
                                    .TotalEmpNICYTD = FormatNumber(FindField("86Aa", headerRow, fields))
                                Else
                                    .TotalEmpNICYTD = 0
                                End If
                                If FindField("84", headerRow, fields) <> "" Then
                                    .UAPtoUEL = FormatNumber(FindField("84", headerRow, fields))
                                Else
                                    .UAPtoUEL = 0
                                End If

                            End With
                        End If


                        ' The second set reads codes with a .2 suffix and is addressed as the
                        ' entry just added.
                        If FindField("79.2", headerRow, fields) <> "" Then


                            .NIlettersAndValues.Add(New RTI.Model.NIlettersAndValues)
                            With .NIlettersAndValues(.NIlettersAndValues.Count - 1)

                                If FindField("82.2", headerRow, fields) <> "" Then
                                    .AtLEL = FormatNumber(FindField("82.2", headerRow, fields))
                                Else
                                    .AtLEL = 0
                                End If
                                If FindField("87B.2", headerRow, fields) <> "" Then
                                    .EmpeeContribns = FormatNumber(FindField("87B.2", headerRow, fields))
                                Else
                                    .EmpeeContribns = 0
                                End If
                                If FindField("87Ba.2", headerRow, fields) <> "" Then
                                    .EmpeeContribnsYTD = FormatNumber(FindField("87Ba.2", headerRow, fields))
                                Else
                                    .EmpeeContribnsYTD = 0
                                End If
                                If FindField("82A.2", headerRow, fields) <> "" Then
                                    .LELtoPT = FormatNumber(FindField("82A.2", headerRow, fields))
                                Else
                                    .LELtoPT = 0
                                End If
                                If FindField("79.2", headerRow, fields) <> "" Then
                                    .NIletter = FindField("79.2", headerRow, fields)
                                End If

                                If FindField("83.2", headerRow, fields) <> "" Then
                                    .PTtoUAP = FormatNumber(FindField("83.2", headerRow, fields))
                                Else
                                    .PTtoUAP = 0
                                End If
                                If FindField("79B.2", headerRow, fields) <> "" Then
                                    .PaySubjectToNIC = FormatNumber(FindField("79B.2", headerRow, fields))
                                Else
                                    .PaySubjectToNIC = 0
                                End If
                                If FindField("84A.2", headerRow, fields) <> "" Then
                                    .TotalEmpNIC = FormatNumber(FindField("84A.2", headerRow, fields))
                                Else
                                    .TotalEmpNIC = 0
                                End If
                                If FindField("86Aa.2", headerRow, fields) <> "" Then
                                    .TotalEmpNICYTD = FormatNumber(FindField("86Aa.2", headerRow, fields))
                                Else
                                    .TotalEmpNICYTD = 0
                                End If

                                If FindField("84.2", headerRow, fields) <> "" Then
                                    .UAPtoUEL = FormatNumber(FindField("84.2", headerRow, fields))
                                Else
                                    .UAPtoUEL = 0
                                End If


                            End With
                        End If


                        If FindField("79.3", headerRow, fields) <> "" Then


                            .NIlettersAndValues.Add(New RTI.Model.NIlettersAndValues)
                            ' Count - 1 addresses the entry just added, however many earlier sets
                            ' were present, so the third and fourth sets land at the end of the
                            ' list.
                            With .NIlettersAndValues(.NIlettersAndValues.Count - 1)

                                If FindField("82.3", headerRow, fields) <> "" Then
                                    .AtLEL = FormatNumber(FindField("82.3", headerRow, fields))
                                Else
                                    .AtLEL = 0
                                End If
                                If FindField("87B.3", headerRow, fields) <> "" Then
                                    .EmpeeContribns = FormatNumber(FindField("87B.3", headerRow, fields))
                                Else
                                    .EmpeeContribns = 0
                                End If
                                If FindField("87Ba.3", headerRow, fields) <> "" Then
                                    .EmpeeContribnsYTD = FormatNumber(FindField("87Ba.3", headerRow, fields))
                                Else
                                    .EmpeeContribnsYTD = 0
                                End If
                                If FindField("82A.3", headerRow, fields) <> "" Then
                                    .LELtoPT = FormatNumber(FindField("82A.3", headerRow, fields))
                                Else
                                    .LELtoPT = 0
                                End If
                                If FindField("79.3", headerRow, fields) <> "" Then
                                    .NIletter = FindField("79.3", headerRow, fields)
                                End If
                                If FindField("83.3", headerRow, fields) <> "" Then
                                    .PTtoUAP = FormatNumber(FindField("83.3", headerRow, fields))
                                Else
                                    .PTtoUAP = 0
                                End If
                                If FindField("79B.3", headerRow, fields) <> "" Then
                                    .PaySubjectToNIC = FormatNumber(FindField("79B.3", headerRow, fields))
                                Else
                                    .PaySubjectToNIC = 0
                                End If

                                If FindField("84A.3", headerRow, fields) <> "" Then
                                    .TotalEmpNIC = FormatNumber(FindField("84A.3", headerRow, fields))
                                Else
                                    .TotalEmpNIC = 0
                                End If

                                If FindField("86Aa.3", headerRow, fields) <> "" Then
                                    .TotalEmpNICYTD = FormatNumber(FindField("86Aa.3", headerRow, fields))
                                Else
                                    .TotalEmpNICYTD = 0
                                End If
                                If FindField("84.3", headerRow, fields) <> "" Then
                                    .UAPtoUEL = FormatNumber(FindField("84.3", headerRow, fields))
                                Else
                                    .UAPtoUEL = 0
                                End If


                            End With
                        End If


                        If FindField("79.4", headerRow, fields) <> "" Then


                            .NIlettersAndValues.Add(New RTI.Model.NIlettersAndValues)
                            With .NIlettersAndValues(.NIlettersAndValues.Count - 1)

                                If FindField("82.4", headerRow, fields) <> "" Then
                                    .AtLEL = FormatNumber(FindField("82.4", headerRow, fields))
                                Else
                                    .AtLEL = 0
                                End If
                                If FindField("87B.4", headerRow, fields) <> "" Then
                                    .EmpeeContribns = FormatNumber(FindField("87B.4", headerRow, fields))
                                Else
                                    .EmpeeContribns = 0
                                End If
                                If FindField("87Ba.4", headerRow, fields) <> "" Then
                                    .EmpeeContribnsYTD = FormatNumber(FindField("87Ba.4", headerRow, fields))
                                Else
                                    .EmpeeContribnsYTD = 0
                                End If
                                If FindField("82A.4", headerRow, fields) <> "" Then
                                    .LELtoPT = FormatNumber(FindField("82A.4", headerRow, fields))
                                Else
                                    .LELtoPT = 0
                                End If
                                If FindField("79.4", headerRow, fields) <> "" Then
                                    .NIletter = FindField("79.4", headerRow, fields)

                                End If
                                If FindField("83.4", headerRow, fields) <> "" Then
                                    .PTtoUAP = FormatNumber(FindField("83.4", headerRow, fields))
                                Else
                                    .PTtoUAP = 0
                                End If
                                If FindField("79B.4", headerRow, fields) <> "" Then
                                    .PaySubjectToNIC = FormatNumber(FindField("79B.4", headerRow, fields))
                                Else
                                    .PaySubjectToNIC = 0
                                End If

                                If FindField("84A.4", headerRow, fields) <> "" Then
                                    .TotalEmpNIC = FormatNumber(FindField("84A.4", headerRow, fields))
                                Else
                                    .TotalEmpNIC = 0
                                End If

                                If FindField("86Aa.4", headerRow, fields) <> "" Then
                                    .TotalEmpNICYTD = FormatNumber(FindField("86Aa.4", headerRow, fields))
                                Else
                                    .TotalEmpNICYTD = 0.00
                                End If
                                If FindField("84.4", headerRow, fields) <> "" Then
                                    .UAPtoUEL = FormatNumber(FindField("84.4", headerRow, fields))
                                Else
                                    .UAPtoUEL = 0
                                End If

                            End With

                        End If

                        'FINALLY got to the directors NI
                        If FindField("84A", headerRow, fields) <> "" Then

                            ' NILiability is built for any row that carries a value in 84A.
                            ' DirectorsNIC and TaxWkOfApptOfDirector take the raw text.
                            .NILiability = New RTI.Model.NILiability

                            With .NILiability
                                .DirectorsNIC = FindField("84A", headerRow, fields)
                                .TaxWkOfApptOfDirector = FindField("84B", headerRow, fields)
                            End With
                        End If

                        ' LeavingDate is set only when 41 is filled.
                        If FindField("41", headerRow, fields) <> "" Then
                            .LeavingDate = FindField("41", headerRow, fields)

                        End If

                    End With 'End with myemployee.employments(0)

                    ' Every data row adds one employee, in file order.
                    myFullPaymentSubmission.Employees.Add(myEmployee)

                    ' 109 is checked first, so a row flagged in both 109 and 108 is marked
                    ' ForYear, not BecauseSchemeCeased. Each flagged row replaces the
                    ' FinalSubmission object, and a row with neither flag keeps whatever an
                    ' earlier row set. 110 is copied as the ECON in both cases.
                    If FindField("109", headerRow, fields).ToUpper = "Y" Then


                        myFullPaymentSubmission.FinalSubmission = New RTI.Model.FinalSubmission
                        myFullPaymentSubmission.FinalSubmission.ForYear = True
                        myFullPaymentSubmission.FinalSubmission.ECON = FindField("110", headerRow, fields)
                    ElseIf FindField("108", headerRow, fields).ToUpper = "Y" Then

                        myFullPaymentSubmission.FinalSubmission = New RTI.Model.FinalSubmission
                        myFullPaymentSubmission.FinalSubmission.BecauseSchemeCeased = True
                        myFullPaymentSubmission.FinalSubmission.ECON = FindField("110", headerRow, fields)
                    End If
                    ' As with EmpRefs, declarations are read from the first data row only, and
                    ' each answer is True only for "Y" in either case.
                    If myFullPaymentSubmission.QuestionsAndDeclarations Is Nothing Then

                        myFullPaymentSubmission.QuestionsAndDeclarations = New RTI.Model.QuestionsAndDeclarations

                        With myFullPaymentSubmission.QuestionsAndDeclarations

                            .ExpensesVouchersOrBenefitsFromOthers = (FindField("112", headerRow, fields).ToUpper = "Y")
                            .FreeOfTaxPaymentsMadeToEmployee = (FindField("111", headerRow, fields).ToUpper = "Y")
                            .P11DFormsDue = (FindField("115", headerRow, fields).ToUpper = "Y")
                            .PayToSomeoneElse = (FindField("114", headerRow, fields).ToUpper = "Y")
                            .PersonEmployedOutsideUKWorkedFor30DaysOrMore = (FindField("113", headerRow, fields).ToUpper = "Y")
                            .ServiceCompany = (FindField("116", headerRow, fields).ToUpper = "Y")
                        End With
                    End If


                End If

            Loop 'While not end of data - do the following processing

            ' Close is explicit here, and End Using disposes the parser as well.
            csvParser.Close()

        End Using

        ' A file holding only the code line yields a submission with no employees, and with
        ' EmpRefs and declarations still Nothing.
        Return myFullPaymentSubmission

    End Function
    ''' <summary>
    ''' Builds an employer payment summary. Unlike the full payment submission it adds no employees;
    ''' every data row rewrites the same submission-level items. In a multi-row file, the last row
    ''' decides the payment figures and final-submission marker, while references and declarations
    ''' come from the first row.
    ''' </summary>
    Public Function CreateEmployerPaymentSummaryFromCSV(CSV_Filename As String) As RTI.Model.Forms.EmployerPaymentSummary_12_13

        Dim fields As String()
        Dim headerRow As String()
        ' Nullable so that a blank 18A can be held as no value before the year is taken from it.
        Dim DateField As Date?

        Dim myEmployerPaymentSummary As New RTI.Model.Forms.EmployerPaymentSummary_12_13

        Dim delimiter As String = ","

        Using csvParser As New TextFieldParser(CSV_Filename)

            csvParser.SetDelimiters(New String() {delimiter})

            '*************************************************************************************************************
            'Process the raw data, if True, all lines read from the csv text file
            '*************************************************************************************************************

            Do While Not csvParser.EndOfData

                ' As in the other builders, the first line supplies the codes used by every
                ' lookup.
                If headerRow Is Nothing Then

                    headerRow = csvParser.ReadFields()

                Else

                    fields = csvParser.ReadFields()

                    ' Reading or converting 18A may throw. The Catch keeps the import going
                    ' instead of failing the whole file.
                    Try
                        DateField = If(FindField("18A", headerRow, fields) = "", Nothing, FindField("18A", headerRow, fields))
                        ' Same year arithmetic as the full payment submission: a year of 2014
                        ' gives "14-15".
                        myEmployerPaymentSummary.RelatedTaxYear = Year(DateField.Value) - 2000 & "-" & Year(DateField.Value) - 1999

                    Catch ex As Exception
                        ' The message goes to Globals.LogThis and a fallback date is computed.
                        ' RelatedTaxYear is then taken from that fallback date.
                        Globals.LogThis(ex.Message.ToString)
                        ' Before April, the sixth of April of the previous calendar year is passed
                        ' to Globals.CurrentIRPeriod; from April on, that of the current year is
                        ' passed.
                        If Now.Month < 4 Then
                            DateField = Globals.CurrentIRPeriod(New Date(Now.Year - 1, 4, 6))
                        Else
                            DateField = Globals.CurrentIRPeriod(New Date(Now.Year, 4, 6))
                        End If
                        myEmployerPaymentSummary.RelatedTaxYear = Year(DateField.Value) - 2000 & "-" & Year(DateField.Value) - 1999

                    End Try

                    ' References come from the first data row only, as in the other builders.
                    If myEmployerPaymentSummary.EmpRefs Is Nothing Then

                        myEmployerPaymentSummary.EmpRefs = New RTI.Model.EmpRefs
                        With myEmployerPaymentSummary
                            .EmpRefs.OfficeNo = FindField("1", headerRow, fields)
                            .EmpRefs.PAYERef = FindField("2", headerRow, fields)
                            .EmpRefs.AORef = FindField("3", headerRow, fields)
                        End With
                    End If

                    ' A non-empty 87Ba marks the row as having no payment for the period; the
                    ' recovery and compensation figures are read only when it is blank.
                    Dim otherPayments As String = FindField("87Ba", headerRow, fields)
                    If otherPayments = "" Then
                        ' A new PaymentForPeriod replaces any earlier one on every such row, so
                        ' only the last qualifying row's figures survive.
                        myEmployerPaymentSummary.PaymentForPeriod = New RTI.Model.PaymentForPeriod
                        With myEmployerPaymentSummary.PaymentForPeriod

                            ' Each figure follows the same rule: blank gives Nothing, the type's
                            ' default, and otherwise the text passes through FormatNumber and
                            ' CDec, rounding to the current culture's decimal places. Non-numeric
                            ' text throws here and is not caught.
                            If FindField("90", headerRow, fields) <> "" Then
                                .Advance = CDec(FormatNumber(FindField("90", headerRow, fields)))
                            Else
                                .Advance = Nothing
                            End If
                            'SSPRecovered
                            If FindField("91", headerRow, fields) <> "" Then
                                .SSPRecovered = CDec(FormatNumber(FindField("91", headerRow, fields)))
                            Else
                                .SSPRecovered = Nothing
                            End If
                            'SMPRecovered
                            If FindField("92", headerRow, fields) <> "" Then
                                .SMPRecovered = CDec(FormatNumber(FindField("92", headerRow, fields)))
                            Else
                                .SMPRecovered = Nothing
                            End If
                            'OSPPRecovered
                            If FindField("93", headerRow, fields) <> "" Then
                                .OSPPRecovered = CDec(FormatNumber(FindField("93", headerRow, fields)))
                            Else
                                .OSPPRecovered = Nothing
                            End If
                            'SAPRecovered
                            If FindField("94", headerRow, fields) <> "" Then
                                .SAPRecovered = CDec(FormatNumber(FindField("94", headerRow, fields)))
                            Else
                                .SAPRecovered = Nothing
                            End If
                            'ASPPRecovered
                            If FindField("95", headerRow, fields) <> "" Then
                                .ASPPRecovered = CDec(FormatNumber(FindField("95", headerRow, fields)))
                            Else
                                .ASPPRecovered = Nothing
                            End If


                            'NICCompensationOnSMP
                            If FindField("97", headerRow, fields) <> "" Then
                                .NICCompensationOnSMP = CDec(FormatNumber(FindField("97", headerRow, fields)))
                            Else
                                .NICCompensationOnSMP = Nothing
                            End If
                            'NICCompensationOnOSPP
                            If FindField("98", headerRow, fields) <> "" Then
                                .NICCompensationOnOSPP = CDec(FormatNumber(FindField("98", headerRow, fields)))
                            Else
                                .NICCompensationOnOSPP = Nothing
                            End If
                            'NICCompensationOnSAP
                            If FindField("99", headerRow, fields) <> "" Then
                                .NICCompensationOnSAP = CDec(FormatNumber(FindField("99", headerRow, fields)))
                            Else
                                .NICCompensationOnSAP = Nothing
                            End If
                            'NICCompensationOnASPP
                            If FindField("100", headerRow, fields) <> "" Then
                                .NICCompensationOnASPP = CDec(FormatNumber(FindField("100", headerRow, fields)))
                            Else
                                .NICCompensationOnASPP = Nothing
                            End If
                            'CISDeductionsSuffered
                            If FindField("102", headerRow, fields) <> "" Then
                                .CISDeductionsSuffered = CDec(FormatNumber(FindField("102", headerRow, fields)))
                            Else
                                .CISDeductionsSuffered = Nothing
                            End If
                            'NICsHoliday
                            If FindField("103", headerRow, fields) <> "" Then
                                .NICsHoliday = CDec(FormatNumber(FindField("103", headerRow, fields)))
                            Else
                                .NICsHoliday = Nothing
                            End If
                        End With

                    Else
                        ' NoPaymentForPeriod is only ever set True in this method.
                        myEmployerPaymentSummary.NoPaymentForPeriod = True
                    End If
                    ' Same precedence as the full payment submission: 109 before 108, with the
                    ' ECON taken from 110.
                    If FindField("109", headerRow, fields).ToUpper = "Y" Then

                        myEmployerPaymentSummary.FinalSubmission = New RTI.Model.FinalSubmission
                        myEmployerPaymentSummary.FinalSubmission.ForYear = True
                        myEmployerPaymentSummary.FinalSubmission.ECON = FindField("110", headerRow, fields)
                    ElseIf FindField("108", headerRow, fields).ToUpper = "Y" Then

                        myEmployerPaymentSummary.FinalSubmission = New RTI.Model.FinalSubmission
                        myEmployerPaymentSummary.FinalSubmission.BecauseSchemeCeased = True
                        myEmployerPaymentSummary.FinalSubmission.ECON = FindField("110", headerRow, fields)

                    End If
                    ' Declarations come from the first data row only, each True only for "Y" in
                    ' either case.
                    If myEmployerPaymentSummary.QuestionsAndDeclarations Is Nothing Then

                        myEmployerPaymentSummary.QuestionsAndDeclarations = New RTI.Model.QuestionsAndDeclarations

                        With myEmployerPaymentSummary.QuestionsAndDeclarations

                            .ExpensesVouchersOrBenefitsFromOthers = (FindField("112", headerRow, fields).ToUpper = "Y")
                            .FreeOfTaxPaymentsMadeToEmployee = (FindField("111", headerRow, fields).ToUpper = "Y")
                            .P11DFormsDue = (FindField("115", headerRow, fields).ToUpper = "Y")
                            .PayToSomeoneElse = (FindField("114", headerRow, fields).ToUpper = "Y")
                            .PersonEmployedOutsideUKWorkedFor30DaysOrMore = (FindField("113", headerRow, fields).ToUpper = "Y")
                            .ServiceCompany = (FindField("116", headerRow, fields).ToUpper = "Y")
                        End With
                    End If


                End If

            Loop 'While not end of data - do the following processing

            csvParser.Close()

        End Using

        ' A file holding only the code line gives a summary with no references, no declarations
        ' and neither payment flag set.
        Return myEmployerPaymentSummary

    End Function

    ''' <summary>
    ''' Builds an employer alignment submission with one Employee and one Employment per data row.
    ''' Each carries identity, address, payroll id, start and leave details and the tax code, but no
    ''' pay figures. The tax year is rewritten from each row's 18A and employer references come from
    ''' the first row. Unlike the summary builder, conversion failures are not caught.
    ''' </summary>
    Public Function CreateEmployerAlignmentSubmissionFromCSV(CSV_Filename As String) As RTI.Model.Forms.EmployerAligmentSubmission_12_13

        Dim fields As String()
        Dim headerRow As String()
        Dim dateField As Date

        Dim myEmployerAlignmentSubmission As New RTI.Model.Forms.EmployerAligmentSubmission_12_13

        Dim delimiter As String = ","

        Using csvParser As New TextFieldParser(CSV_Filename)

            csvParser.SetDelimiters(New String() {delimiter})

            '*************************************************************************************************************
            'Process the raw data, if True, all lines read from the csv text file
            '*************************************************************************************************************

            Do While Not csvParser.EndOfData


                If headerRow Is Nothing Then

                    headerRow = csvParser.ReadFields()

                Else

                    fields = csvParser.ReadFields()

                    ' The 18A text is converted implicitly to Date under the current culture;
                    ' blank or unparseable text throws and ends the import.
                    dateField = FindField("18A", headerRow, fields)
                    ' A year of 2012 gives 12 & "-" & 13, that is "12-13"; the last row's date
                    ' wins.
                    myEmployerAlignmentSubmission.RelatedTaxYear = Year(dateField) - 2000 & "-" & Year(dateField) - 1999


                    ' Codes 1, 2 and 3 are read from the first data row only.
                    If myEmployerAlignmentSubmission.EmpRefs Is Nothing Then 'create one and only one

                        myEmployerAlignmentSubmission.EmpRefs = New RTI.Model.EmpRefs
                        With myEmployerAlignmentSubmission
                            .EmpRefs.OfficeNo = FindField("1", headerRow, fields)
                            .EmpRefs.PAYERef = FindField("2", headerRow, fields)
                            .EmpRefs.AORef = FindField("3", headerRow, fields)
                        End With
                    End If

                    Dim myEmployee As New RTI.Model.Employee

                    myEmployee.EmployeeDetail = New RTI.Model.EmployeeDetails
                    With myEmployee.EmployeeDetail

                        .Address = New RTI.Model.Address
                        .Address.AddressLine0 = FindField("13", headerRow, fields)
                        .Address.AddressLine1 = FindField("14", headerRow, fields)
                        .Address.AddressLine2 = FindField("15", headerRow, fields)
                        .Address.AddressLine3 = FindField("16", headerRow, fields)
                        .Address.UKPostcode = FindField("17", headerRow, fields)
                        .Address.ForeignCountry = (FindField("18", headerRow, fields).ToUpper = "Y")

                        .Name = New RTI.Model.Name
                        .NINO = FindField("5", headerRow, fields)
                        .Name.Title = FindField("5A", headerRow, fields)
                        .Name.Surname = FindField("6", headerRow, fields)
                        .Name.Fore0 = FindField("7", headerRow, fields)
                        .Name.Initials = FindField("8", headerRow, fields)
                        .Name.Fore1 = FindField("9", headerRow, fields)

                        .BirthDate = FindField("10", headerRow, fields)
                        .Gender = FindField("11", headerRow, fields)

                    End With

                    ' The Employment is built on its own and attached afterwards, rather than
                    ' added first and reached by index as in the full payment submission.
                    Dim myEmployment As New RTI.Model.Employment

                    With myEmployment

                        If FindField("24", headerRow, fields) <> "" Then
                            .Starter = New RTI.Model.Starter
                            ' Here the start date is converted with CDate, so an unparseable 24
                            ' throws.
                            .Starter.StartDate = CDate(FindField("24", headerRow, fields))
                            .Starter.StartDec = FindField("24A", headerRow, fields)

                        End If

                        .PayId = FindField("38", headerRow, fields)

                        ' The old payroll id is read from 117 only when 39 is "Y".
                        If FindField("39", headerRow, fields).ToUpper = "Y" Then

                            .PayIdChgd = New RTI.Model.PayIdChgd
                            .PayIdChgd.OldPayrollId = FindField("117", headerRow, fields)
                        End If

                        .IrrEmp = (FindField("40A", headerRow, fields).ToUpper = "Y")


                        ' LeavingDate is set only when 41 is filled.
                        If FindField("41", headerRow, fields) <> "" Then
                            .LeavingDate = FindField("41", headerRow, fields)

                        End If


                        ' Payment is created only to carry the tax code. TaxCode is always
                        ' created, so a blank 55 gives a TaxCode with empty awg.
                        .Payment = New RTI.Model.Payment

                        .Payment.TaxCode = New RTI.Model.TaxCode

                        .Payment.TaxCode.awg = FindField("55", headerRow, fields)

                        ' Only "Y" in either case gives True.
                        .Payment.TaxCode.BasisNonCumulative = (FindField("56", headerRow, fields).ToUpper = "Y")

                    End With

                    myEmployee.Employments.Add(myEmployment)

                    ' One employee is added per row, in file order.
                    myEmployerAlignmentSubmission.Employees.Add(myEmployee)

                End If

            Loop 'While not end of data - do the following processing

            csvParser.Close()

        End Using

        Return myEmployerAlignmentSubmission

    End Function
    ''' <summary>
    ''' Returns the value in the column whose header text equals DataItemNumber exactly. The
    ''' comparison is case-sensitive, so "86Ba" and "86BA" are different codes. The scan is linear,
    ''' and the first matching column wins if a code repeats. A code absent from the header gives
    ''' empty text, which callers treat as not supplied. The arrays are passed ByRef but only read.
    ''' </summary>
    Private Function FindField(DataItemNumber As String, ByRef headerRow() As String, ByRef fields() As String) As String

        ' Example: with header {"1","2","18A"} and fields {"123","AB","X"}, asking for "2" stops
        ' at x = 1 and returns "AB". Asking for "5" runs through all three positions and falls
        ' through to "".
        For x As Integer = 0 To headerRow.Length - 1
            If headerRow(x) = DataItemNumber Then

                ' The row must be at least x + 1 fields long; a shorter row makes this index throw
                ' IndexOutOfRangeException.
                Return fields(x)

            End If

        Next

        Return ""

    End Function
End Class
