Imports Gateway_Solver.HMRC.RTI.v2_1

Namespace RTI.Model.Forms
    ''' <summary>
    ''' Full payment submission model that fills the inherited envelope, header and sender members
    ''' from its own public fields when GenerateSubmissionXML is called, and returns the resulting
    ''' message text.
    ''' </summary>
    Public Class FullPaymentSubmission_12_13
        Inherits Gateway_Solver.InternetSumission.Submission

        ''' <summary>
        ''' The list starts empty rather than Nothing, so the employee loop simply runs zero times
        ''' when nothing was added and produces an FPS without any Employee elements.
        ''' </summary>
        Public Employees As List(Of RTI.Model.Employee) = New List(Of Employee)
        Public CompressedPart As String

        ''' <summary>
        ''' When Nothing, no FinalSubmission or QuestionsAndDeclarations block is written into the
        ''' FPS at all.
        ''' </summary>
        Public FinalSubmission As RTI.Model.FinalSubmission
        ''' <summary>
        ''' Read only when FinalSubmission is set; each of its six flags then becomes an explicit
        ''' yes or no answer in the output.
        ''' </summary>
        Public QuestionsAndDeclarations As QuestionsAndDeclarations

        ''' <summary>
        ''' Maps the model onto the generated RTI v2_1 serialization classes, employee by
        ''' employment, wraps the result in the GovTalk message and returns the text with an XML
        ''' declaration prefixed; an employee failing IsEmployeeDetailsValid aborts the whole
        ''' submission with an exception.
        ''' </summary>
        Public Function GenerateSubmissionXML() As String
            Try
                'Submission header message class for HMRC-PAYE-RTI-FPS
                Me.MessageClass = "HMRC-PAYE-RTI-FPS"

                Dim xml As String

                ' Must run before the next statement, which copies the header it prepares into the
                ' IR envelope; swapping them would put an unprepared header in the envelope.
                InitHeaderInfo()

                Me.IRenvelope.IRheader = Me.IRheader

                ' Each call builds a fresh RTI body; the finished FPS is attached to it as its
                ' Item only after all employees have been added.
                Me.IRenvelope.RTI = New Gateway_Solver.HMRC.RTI.v2_1.RTI()

                Dim FPS As New RTIFullPaymentSubmission
                With FPS
                    .EmpRefs = New RTIFullPaymentSubmissionEmpRefs
                    ' Employer references are copied one field at a time from the inherited
                    ' EmpRefs into the serialization object.
                    .EmpRefs.AORef = Me.EmpRefs.AORef
                    .EmpRefs.OfficeNo = Me.EmpRefs.OfficeNo
                    .EmpRefs.PayeRef = Me.EmpRefs.PAYERef

                    ' The related tax year is copied as given; no check against payment dates
                    ' happens here.
                    .RelatedTaxYear = Me.RelatedTaxYear

                    Dim RTIEmployee As RTIFullPaymentSubmissionEmployee
                    For Each EmployeeIn As Employee In Employees
                        ' A new serialization object is created on every pass, so the shared
                        ' variable is reused but no employee carries data over from the previous
                        ' one.
                        RTIEmployee = New RTIFullPaymentSubmissionEmployee
                        With RTIEmployee
                            .EmployeeDetails = New RTIFullPaymentSubmissionEmployeeEmployeeDetails
                            ' The address object is always created, even when every input line and
                            ' the postcode are blank.
                            .EmployeeDetails.Address = New RTIFullPaymentSubmissionEmployeeEmployeeDetailsAddress

                            ' Blank lines are skipped, so later lines move up: AddressLine0 "1
                            ' High St", AddressLine1 "" and AddressLine2 "Leeds" give two address
                            ' lines, "1 High St" then "Leeds".
                            If EmployeeIn.EmployeeDetail.Address.AddressLine0 <> "" Then
                                .EmployeeDetails.Address.AddAddressLine(EmployeeIn.EmployeeDetail.Address.AddressLine0)
                            End If

                            If EmployeeIn.EmployeeDetail.Address.AddressLine1 <> "" Then
                                .EmployeeDetails.Address.AddAddressLine(EmployeeIn.EmployeeDetail.Address.AddressLine1)
                            End If
                            If EmployeeIn.EmployeeDetail.Address.AddressLine2 <> "" Then
                                .EmployeeDetails.Address.AddAddressLine(EmployeeIn.EmployeeDetail.Address.AddressLine2)
                            End If
                            If EmployeeIn.EmployeeDetail.Address.AddressLine3 <> "" Then
                                .EmployeeDetails.Address.AddAddressLine(EmployeeIn.EmployeeDetail.Address.AddressLine3)
                            End If
                            If EmployeeIn.EmployeeDetail.Address.ForeignCountry Then
                                ' ItemElementName tells the XML serializer which element name Item
                                ' is written under; the If/ElseIf writes at most one of foreign
                                ' country or UK postcode, the first branch taking precedence, and
                                ' leaves Item unset when neither applies.
                                .EmployeeDetails.Address.ItemElementName = HMRC.RTI.v2_1.ItemChoiceType.ForeignCountry
                                .EmployeeDetails.Address.Item = EmployeeIn.EmployeeDetail.Address.ForeignCountry
                            ElseIf EmployeeIn.EmployeeDetail.Address.UKPostcode <> "" Then
                                .EmployeeDetails.Address.ItemElementName = HMRC.RTI.v2_1.ItemChoiceType.UKPostcode
                                .EmployeeDetails.Address.Item =
                                    EmployeeIn.EmployeeDetail.Address.UKPostcode
                            End If
                            .EmployeeDetails.BirthDate = EmployeeIn.EmployeeDetail.BirthDate
                            ' The comparison is case-insensitive, so "m" also maps to M; any other
                            ' value, an empty string included, is sent as F.
                            If EmployeeIn.EmployeeDetail.Gender.ToUpper() = "M" Then
                                .EmployeeDetails.Gender = RTIFullPaymentSubmissionEmployeeEmployeeDetailsGender.M
                            Else
                                .EmployeeDetails.Gender = RTIFullPaymentSubmissionEmployeeEmployeeDetailsGender.F

                            End If
                            .EmployeeDetails.Name = New RTIFullPaymentSubmissionEmployeeEmployeeDetailsName

                            ' Empty forenames are skipped, so a blank Fore0 with Fore1 "Ann"
                            ' produces a single forename "Ann" rather than an empty first entry.
                            If EmployeeIn.EmployeeDetail.Name.Fore0 <> "" Then
                                .EmployeeDetails.Name.AddForename(EmployeeIn.EmployeeDetail.Name.Fore0)
                            End If

                            If EmployeeIn.EmployeeDetail.Name.Fore1 <> "" Then
                                .EmployeeDetails.Name.AddForename(EmployeeIn.EmployeeDetail.Name.Fore1)
                            End If
                            ' Initials, surname and title stay Nothing when the input is empty, so
                            ' the serializer leaves those elements out instead of writing them
                            ' empty.
                            If EmployeeIn.EmployeeDetail.Name.Initials <> "" Then
                                .EmployeeDetails.Name.Initials = EmployeeIn.EmployeeDetail.Name.Initials
                            End If
                            If EmployeeIn.EmployeeDetail.Name.Surname <> "" Then
                                .EmployeeDetails.Name.Sur = EmployeeIn.EmployeeDetail.Name.Surname
                            End If

                            If EmployeeIn.EmployeeDetail.Name.Title <> "" Then
                                .EmployeeDetails.Name.Ttl = EmployeeIn.EmployeeDetail.Name.Title
                            End If

                            ' NINO and passport number follow the same rule: an empty input leaves
                            ' the element out of the output.
                            If EmployeeIn.EmployeeDetail.NINO <> "" Then
                                .EmployeeDetails.NINO = EmployeeIn.EmployeeDetail.NINO
                            End If
                            If EmployeeIn.EmployeeDetail.PassportNumber <> "" Then
                                .EmployeeDetails.PassportNumber = EmployeeIn.EmployeeDetail.PassportNumber
                            End If

                            ' IsEmployeeDetailsValid returns an error text that is empty when the
                            ' details are valid; it is called a second time to build the message,
                            ' and the exception passes through the Catch, so one bad employee
                            ' stops the whole submission.
                            If EmployeeIn.EmployeeDetail.IsEmployeeDetailsValid() <> "" Then
                                Throw New Exception("An employee [" & EmployeeIn.EmployeeDetail.Name.ToString & "] was imported with invalid data: " & EmployeeIn.EmployeeDetail.IsEmployeeDetailsValid())
                            End If
                            Dim RTIEmployment As RTIFullPaymentSubmissionEmployeeEmployment
                            ' Each input employment becomes one Employment element on this
                            ' employee, in the order of the input list.
                            For Each EmploymentIn As Employment In EmployeeIn.Employments
                                RTIEmployment = New RTIFullPaymentSubmissionEmployeeEmployment
                                With RTIEmployment
                                    ' The Starter block is written only for employments that carry
                                    ' starter data; otherwise Starter stays Nothing and is
                                    ' omitted.
                                    If EmploymentIn.Starter IsNot Nothing Then
                                        .Starter = New RTIFullPaymentSubmissionEmployeeEmploymentStarter
                                        If EmploymentIn.Starter.StartDate.HasValue Then
                                            ' The Specified flag tells the XML serializer to write
                                            ' the optional element; it stays False when no start
                                            ' date is given, so StartDate is left out.
                                            .Starter.StartDate = EmploymentIn.Starter.StartDate
                                            .Starter.StartDateSpecified = True
                                        End If
                                        If EmploymentIn.Starter.StartDec <> "" Then
                                            ' Matched case-insensitively, so "b" becomes B; any
                                            ' letter other than A, B or C leaves StartDecSpecified
                                            ' False and drops the declaration without an error.
                                            Select Case EmploymentIn.Starter.StartDec.ToUpper()
                                                Case "A"
                                                    .Starter.StartDec = RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec.A
                                                    .Starter.StartDecSpecified = True
                                                Case "B"
                                                    .Starter.StartDec = RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec.B
                                                    .Starter.StartDecSpecified = True
                                                Case "C"
                                                    .Starter.StartDec = RTIFullPaymentSubmissionEmployeeEmploymentStarterStartDec.C
                                                    .Starter.StartDecSpecified = True
                                            End Select
                                        End If

                                        ' RTI_YesType can only express yes, so a False student
                                        ' loan indicator is sent by omitting the element rather
                                        ' than writing no.
                                        If EmploymentIn.Starter.StudentLoan = True Then
                                            .Starter.StudentLoan = RTI_YesType.yes
                                            .Starter.StudentLoanSpecified = True
                                        End If
                                        If EmploymentIn.Starter.Seconded IsNot Nothing Then
                                            .Starter.Seconded = New RTIFullPaymentSubmissionEmployeeEmploymentStarterSeconded
                                            If EmploymentIn.Starter.Seconded.EEACommCit = True Then
                                                .Starter.Seconded.EEACommCit = RTI_YesType.yes
                                                .Starter.Seconded.EEACommCitSpecified = True
                                            End If
                                            If EmploymentIn.Starter.Seconded.EPM6 = True Then
                                                .Starter.Seconded.EPM6 = RTI_YesType.yes
                                                .Starter.Seconded.EPM6Specified = True
                                            End If
                                            ' Only one stay indicator travels through the Item
                                            ' choice; when several flags are True the order here
                                            ' decides: StayLessThan6Months beats StayOver6Months,
                                            ' which beats InOutUK.
                                            If EmploymentIn.Starter.Seconded.StayLessThan6Months = True Then
                                                .Starter.Seconded.Item = RTI_YesType.yes
                                                .Starter.Seconded.ItemElementName = ItemChoiceType1.StayLessThan6Months
                                            ElseIf EmploymentIn.Starter.Seconded.StayOver6Months = True Then
                                                .Starter.Seconded.Item = RTI_YesType.yes
                                                .Starter.Seconded.ItemElementName = ItemChoiceType1.StayOver6Months
                                            ElseIf EmploymentIn.Starter.Seconded.InOutUK = True Then
                                                .Starter.Seconded.Item = RTI_YesType.yes
                                                .Starter.Seconded.ItemElementName = ItemChoiceType1.InOutUK
                                            End If

                                        End If
                                        If EmploymentIn.Starter.OccPension IsNot Nothing Then
                                            .Starter.OccPension = New RTIFullPaymentSubmissionEmployeeEmploymentStarterOccPension
                                            ' A pension amount of zero or less leaves the block
                                            ' empty, and the bereaved flag is considered only when
                                            ' the amount is positive.
                                            If EmploymentIn.Starter.OccPension.OccPensionAmount > 0 Then
                                                .Starter.OccPension.Amount = EmploymentIn.Starter.OccPension.OccPensionAmount
                                                If EmploymentIn.Starter.OccPension.OccPensionBereaved = True Then
                                                    .Starter.OccPension.Bereaved = RTI_YesType.yes
                                                    .Starter.OccPension.BereavedSpecified = True
                                                End If
                                            End If


                                        End If
                                    End If

                                    ' The payroll ID is copied as given, whether or not it is
                                    ' empty.
                                    .PayId = EmploymentIn.PayId
                                    ' When a payroll ID change is present, the changed indicator
                                    ' is always yes and the old ID is sent with it.
                                    If EmploymentIn.PayIdChgd IsNot Nothing Then
                                        .PayIdChgd = New RTIFullPaymentSubmissionEmployeeEmploymentPayIdChgd
                                        .PayIdChgd.OldPayrollId = EmploymentIn.PayIdChgd.OldPayrollId

                                        .PayIdChgd.PayrollIdChangedIndicator = RTI_YesType.yes

                                    End If

                                    ' Irregular employment uses the yes-only type, so False is
                                    ' expressed by leaving the element out.
                                    If EmploymentIn.IrrEmp Then
                                        .IrrEmp = RTI_YesType.yes
                                        .IrrEmpSpecified = True
                                    End If

                                    ' The leaving date is written only when one is present;
                                    ' otherwise LeavingDateSpecified stays False and the element
                                    ' is omitted.
                                    If EmploymentIn.LeavingDate.HasValue Then
                                        .LeavingDate = EmploymentIn.LeavingDate
                                        .LeavingDateSpecified = True

                                    End If
                                    .FiguresToDate = New RTIFullPaymentSubmissionEmployeeEmploymentFiguresToDate
                                    ' Taxable pay and total tax to date are always written, even
                                    ' when zero.
                                    .FiguresToDate.TaxablePay = EmploymentIn.FiguresToDate.TaxablePay
                                    .FiguresToDate.TotalTax = EmploymentIn.FiguresToDate.TotalTax
                                    ' Student loan to date is written whenever it has a value,
                                    ' zero included, unlike the statutory payment figures below,
                                    ' which also skip zero.
                                    If EmploymentIn.FiguresToDate.StudentLoansTD.HasValue Then

                                        .FiguresToDate.StudentLoansTDSpecified = True
                                        .FiguresToDate.StudentLoansTD = EmploymentIn.FiguresToDate.StudentLoansTD

                                    End If

                                    .Payment = New RTIFullPaymentSubmissionEmployeeEmploymentPayment


                                    ' The BACS hash code is copied unconditionally as part of the
                                    ' payment block.
                                    .Payment.BacsHashCode = EmploymentIn.Payment.BacsHashCode
                                    ' Matched case-sensitively; an unrecognised code such as "w1"
                                    ' leaves PayFreq at the enum's default value instead of
                                    ' raising an error.
                                    Select Case EmploymentIn.Payment.PayFreq
                                        Case "W1"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.W1
                                        Case "W2"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.W2
                                        Case "W4"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.W4
                                        Case "M1"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.M1
                                        Case "M3"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.M3
                                        Case "M6"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.M6
                                        Case "MA"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.MA
                                        Case "IO"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.IO
                                        Case "IR"
                                            .Payment.PayFreq = RTIFullPaymentSubmissionEmployeeEmploymentPaymentPayFreq.IR
                                    End Select

                                    ' The payment date is always copied into the payment block.
                                    .Payment.PmtDate = EmploymentIn.Payment.PmtDate
                                    ' AndAlso stops ToString being called on Nothing. Month and
                                    ' week numbers share the single Item choice; if both are
                                    ' given, the week block runs second and overwrites it, so
                                    ' WeekNo is sent.
                                    If EmploymentIn.Payment.MonthNo IsNot Nothing AndAlso EmploymentIn.Payment.MonthNo.ToString <> "" Then
                                        .Payment.Item = EmploymentIn.Payment.MonthNo
                                        .Payment.ItemElementName = ItemChoiceType2.MonthNo
                                    End If
                                    If EmploymentIn.Payment.WeekNo IsNot Nothing AndAlso EmploymentIn.Payment.WeekNo.ToString <> "" Then
                                        .Payment.Item = EmploymentIn.Payment.WeekNo
                                        .Payment.ItemElementName = ItemChoiceType2.WeekNo
                                    End If


                                    ' Periods covered is copied as given, with no range check
                                    ' here.
                                    .Payment.PeriodsCovered = EmploymentIn.Payment.PeriodsCovered

                                    ' The hours letters are matched case-insensitively; any letter
                                    ' outside A to D leaves HoursWorked at the enum's default
                                    ' value.
                                    Select Case EmploymentIn.Payment.HoursWorked.ToUpper()

                                        Case "A" ' < 16 hours week
                                            .Payment.HoursWorked = RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked.Upto1599
                                        Case "B"  '>=16 thru <=29 hours
                                            .Payment.HoursWorked = RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked.Item162999hrs
                                        Case "C" '>=30 hours
                                            .Payment.HoursWorked = RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked.Item30hrsormore
                                        Case "D" ' Variable Hours
                                            .Payment.HoursWorked = RTIFullPaymentSubmissionEmployeeEmploymentPaymentHoursWorked.Other
                                    End Select

                                    .Payment.TaxCode = New RTIFullPaymentSubmissionEmployeeEmploymentPaymentTaxCode
                                    ' The tax code text is copied unchanged from awg; no format
                                    ' check happens here.
                                    .Payment.TaxCode.Value = EmploymentIn.Payment.TaxCode.awg 'T1257L

                                    ' The non-cumulative basis is flagged only when True; a
                                    ' cumulative code sends no basis element at all.
                                    If EmploymentIn.Payment.TaxCode.BasisNonCumulative Then
                                        .Payment.TaxCode.BasisNonCumulative = RTI_YesType.yes
                                        .Payment.TaxCode.BasisNonCumulativeSpecified = True
                                    End If


                                    ' Taxable pay for the period is written only when it has a
                                    ' value, while tax deducted or refunded on the next line is
                                    ' always written.
                                    If EmploymentIn.Payment.TaxablePay.HasValue Then
                                        .Payment.TaxablePay = EmploymentIn.Payment.TaxablePay
                                        .Payment.TaxablePaySpecified = True
                                    End If
                                    .Payment.TaxDeductedOrRefunded = EmploymentIn.Payment.TaxDeductedOrRefunded
                                    ' Statutory year-to-date amounts are written only when they
                                    ' have a value and it is non-zero: a SAPYTD of 0 is omitted,
                                    ' one of 120.50 is sent. SMP, SSP, OSPP and ASPP below follow
                                    ' the same rule.
                                    If EmploymentIn.Payment.SAPYTD.HasValue Then
                                        If EmploymentIn.Payment.SAPYTD <> 0 Then
                                            .Payment.SAPYTD = EmploymentIn.Payment.SAPYTD
                                            .Payment.SAPYTDSpecified = True
                                        End If

                                    End If
                                    If EmploymentIn.Payment.SMPYTD.HasValue Then
                                        If EmploymentIn.Payment.SMPYTD <> 0 Then
                                            .Payment.SMPYTD = EmploymentIn.Payment.SMPYTD
                                            .Payment.SMPYTDSpecified = True
                                        End If
                                    End If

                                    If EmploymentIn.Payment.SSPYTD.HasValue Then
                                        If EmploymentIn.Payment.SSPYTD <> 0 Then
                                            .Payment.SSPYTD = EmploymentIn.Payment.SSPYTD
                                            .Payment.SSPYTDSpecified = True
                                        End If
                                    End If
                                    If EmploymentIn.Payment.OSPPYTD.HasValue Then
                                        If EmploymentIn.Payment.OSPPYTD <> 0 Then
                                            .Payment.OSPPYTD = EmploymentIn.Payment.OSPPYTD
                                            .Payment.OSPPYTDSpecified = True
                                        End If
                                    End If
                                    If EmploymentIn.Payment.ASPPYTD.HasValue Then
                                        If EmploymentIn.Payment.ASPPYTD <> 0 Then
                                            .Payment.ASPPYTD = EmploymentIn.Payment.ASPPYTD
                                            .Payment.ASPPYTDSpecified = True
                                        End If
                                    End If
                                    ' One NIlettersAndValues element per input entry, in input
                                    ' order, appended to the employment through
                                    ' AddNilettersAndValues.
                                    For Each Nia As NIlettersAndValues In EmploymentIn.NIlettersAndValues
                                        Dim NIAIn As RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues = New RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValues
                                        ' The letter is matched case-insensitively; a letter
                                        ' outside this list leaves NIletter at the enum default
                                        ' while its amounts are still copied.
                                        Select Case Nia.NIletter.ToUpper
                                            Case "A"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.A
                                            Case "B"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.B

                                            Case "C"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.C

                                            Case "D"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.D

                                            Case "E"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.E

                                            Case "J"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.J

                                            Case "L"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.L


                                            Case "N"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.N

                                            Case "O"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.O

                                            Case "Q"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.Q
                                            Case "R"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.R
                                            Case "T"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.T
                                            Case "W"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.W
                                            Case "X"
                                                NIAIn.NIletter = RTIFullPaymentSubmissionEmployeeEmploymentNIlettersAndValuesNIletter.X

                                        End Select
                                        ' All NI amounts are copied as given; nothing here checks
                                        ' that the band figures add up to PaySubjectToNIC.
                                        NIAIn.PaySubjectToNIC = Nia.PaySubjectToNIC
                                        NIAIn.AtLEL = Nia.AtLEL
                                        NIAIn.LELtoPT = Nia.LELtoPT
                                        NIAIn.PTtoUAP = Nia.PTtoUAP
                                        NIAIn.UAPtoUEL = Nia.UAPtoUEL
                                        NIAIn.TotalEmpNIC = Nia.TotalEmpNIC
                                        NIAIn.TotalEmpNICYTD = Nia.TotalEmpNICYTD
                                        NIAIn.EmpeeContribns = Nia.EmpeeContribns
                                        NIAIn.EmpeeContribnsYTD = Nia.EmpeeContribnsYTD
                                        .AddNilettersAndValues(NIAIn)

                                    Next
                                    ' The NI liability block is written only when the input
                                    ' employment carries one.
                                    If EmploymentIn.NILiability IsNot Nothing Then
                                        .NIliability = New RTIFullPaymentSubmissionEmployeeEmploymentNIliability
                                        ' This comparison is exact and case-sensitive, unlike the
                                        ' other letter lookups: "al" matches neither branch and
                                        ' leaves DirectorsNIC at its default, while the director's
                                        ' appointment week is still copied.
                                        If EmploymentIn.NILiability.DirectorsNIC = "AL" Then
                                            .NIliability.DirectorsNIC = RTIFullPaymentSubmissionEmployeeEmploymentNIliabilityDirectorsNIC.AL
                                        End If
                                        If EmploymentIn.NILiability.DirectorsNIC = "AN" Then
                                            .NIliability.DirectorsNIC = RTIFullPaymentSubmissionEmployeeEmploymentNIliabilityDirectorsNIC.AN
                                        End If

                                        .NIliability.TaxWkOfApptOfDirector = EmploymentIn.NILiability.TaxWkOfApptOfDirector


                                    End If
                                End With
                                ' The employment is appended only after it is fully built, so
                                ' Employment elements keep the order of the input list.
                                .AddEmployment(RTIEmployment)
                            Next
                        End With
                        ' The employee is appended after all of its employments have been added,
                        ' keeping employees in input order.
                        .AddEmployee(RTIEmployee)


                    Next

                    ' The values come from the submission-level fields on Me, not
                    ' from the employment, and are written onto the FPS itself
                    ' rather than onto any employment.
                    If Not Me.FinalSubmission Is Nothing Then
                        FPS.FinalSubmission = New RTIFullPaymentSubmissionFinalSubmission

                        ' Both final-submission flags use the yes-only type, so
                        ' False is expressed by leaving the element out.
                        If Me.FinalSubmission.BecauseSchemeCeased Then
                            FPS.FinalSubmission.BecauseSchemeCeased = RTI_YesType.yes
                            FPS.FinalSubmission.BecauseSchemeCeasedSpecified = True
                        End If
                        If Me.FinalSubmission.ForYear Then
                            FPS.FinalSubmission.ForYear = RTI_YesType.yes
                            FPS.FinalSubmission.ForYearSpecified = True
                        End If
                        ' The employer contracted-out number is written only when
                        ' it is non-empty.
                        If Me.FinalSubmission.ECON <> "" Then
                            FPS.FinalSubmission.ECON = Me.FinalSubmission.ECON


                        End If
                        ' QuestionsAndDeclarations is created whenever
                        ' FinalSubmission is; its answers use RTI_YesNoType, so
                        ' every question is written with an explicit yes or no and
                        ' none is ever omitted.
                        FPS.QuestionsAndDeclarations = New RTIFullPaymentSubmissionQuestionsAndDeclarations

                        ' For example, FreeOfTaxPaymentsMadeToEmployee set to
                        ' False is sent as no rather than left out.
                        If Me.QuestionsAndDeclarations.FreeOfTaxPaymentsMadeToEmployee = True Then
                            FPS.QuestionsAndDeclarations.FreeOfTaxPaymentsMadeToEmployee = RTI_YesNoType.yes
                        Else
                            FPS.QuestionsAndDeclarations.FreeOfTaxPaymentsMadeToEmployee = RTI_YesNoType.no
                        End If
                        If Me.QuestionsAndDeclarations.ExpensesVouchersOrBenefitsFromOthers = True Then
                            FPS.QuestionsAndDeclarations.ExpensesVouchersOrBenefitsFromOthers = RTI_YesNoType.yes
                        Else
                            FPS.QuestionsAndDeclarations.ExpensesVouchersOrBenefitsFromOthers = RTI_YesNoType.no
                        End If
                        If Me.QuestionsAndDeclarations.PersonEmployedOutsideUKWorkedFor30DaysOrMore = True Then
                            FPS.QuestionsAndDeclarations.PersonEmployedOutsideUKWorkedFor30DaysOrMore = RTI_YesNoType.yes
                        Else
                            FPS.QuestionsAndDeclarations.PersonEmployedOutsideUKWorkedFor30DaysOrMore = RTI_YesNoType.no
                        End If
                        If Me.QuestionsAndDeclarations.PayToSomeoneElse = True Then
                            FPS.QuestionsAndDeclarations.PayToSomeoneElse = RTI_YesNoType.yes
                        Else
                            FPS.QuestionsAndDeclarations.PayToSomeoneElse = RTI_YesNoType.no
                        End If

                        ' P11DFormsDue follows the same mapping: True becomes yes,
                        ' anything else becomes no.
                        If Me.QuestionsAndDeclarations.P11DFormsDue = True Then
                            FPS.QuestionsAndDeclarations.P11DFormsDue = RTI_YesNoType.yes
                        Else
                            FPS.QuestionsAndDeclarations.P11DFormsDue = RTI_YesNoType.no

                        End If
                        ' ServiceCompany, the last question, follows the same
                        ' mapping as the others above.
                        If Me.QuestionsAndDeclarations.ServiceCompany = True Then
                            FPS.QuestionsAndDeclarations.ServiceCompany = RTI_YesNoType.yes
                        Else
                            FPS.QuestionsAndDeclarations.ServiceCompany = RTI_YesNoType.no
                        End If

                    End If

                End With
                ' Set only after the loop, the completed FPS becomes the Item of the RTI body
                ' created earlier.
                Me.IRenvelope.RTI.Item = FPS


                ' The GovTalk message is assembled from the inherited header, sender and details
                ' members, with the envelope version fixed at "2.0".
                Me.Header.MessageDetails = Me.MessageDetails
                Me.Header.SenderDetails = Me.SenderDetails
                Me.GovTalkMessage.Header = Me.Header
                Me.GovTalkMessage.EnvelopeVersion = "2.0"
                Me.GovTalkMessage.GovTalkDetails = Me.GovTalkDetails
                Me.GovTalkMessage.Body = Me.Body
                ' applyIRenvelopeHACK is called only after every part of GovTalkMessage is set,
                ' and the InnerXml of its result is taken as the message text.
                xml = applyIRenvelopeHACK().InnerXml

                Dim ret As String
                ' The UTF-8 declaration is prefixed as plain text; the value returned is a .NET
                ' string, so whoever sends it must encode it as UTF-8 for the declaration to hold.
                ret = "<?xml version=""1.0"" encoding=""UTF-8""?>" & xml
                Return ret
            Catch ex As Exception
                ' Throw without an argument rethrows the same exception with its original stack
                ' trace, so callers see the employee validation message or any mapping error
                ' unchanged.
                Throw
            End Try
        End Function
    End Class
End Namespace
