Imports Gateway_Solver.RTI
Imports Gateway_Solver.InternetSumission
Imports Gateway_Solver.RTI.Model
Imports System.Xml.Serialization
Imports System.Xml
Imports Gateway_Solver.HMRC.RTI.v2_0
Imports Gateway_Solver.HMRC.RTI.v2_0.EAS
Namespace RTI.Model.Forms
''' <summary>
''' Builds an employer alignment submission from a list of employees and their employments, using
''' the v2_0 EAS schema types where the payment summary uses v2_1.
''' </summary>
Public Class EmployerAligmentSubmission_12_13
    Inherits EASSubmission

    ''' <summary>
    ''' Starts as an empty list; with no entries the submission carries the employer references but
    ''' no Employee elements.
    ''' </summary>
    Public Employees As New List(Of Gateway_Solver.RTI.Model.Employee)
    Public CompressedPart As String

    ''' <summary>
    ''' Copies EmpRefs, then builds the details and employments for each employee and adds that
    ''' employee to the envelope. It then wires the GovTalk message and returns the XML with a UTF-8
    ''' declaration. Any invalid employee aborts the whole call with an exception, so no partial XML
    ''' is returned.
    ''' </summary>
    Public Function GenerateSubmissionXML() As String
        ' Generate the XML for this submission

        Try
            Dim output = ""

            Me.MessageClass = "HMRC-PAYE-RTI-EAS"

            'Fill in the boiler plate stuff and environmental details
            InitHeaderInfo()

            Me.IRenvelope.IRheader = Me.IRheader
            ' A new EAS object is made on each call, so calling twice does not duplicate
            ' employees.
            Me.IRenvelope.EmployerAlignmentSubmission = New HMRC.RTI.v2_0.EAS.EmployerAlignmentSubmission()

            With Me.IRenvelope.EmployerAlignmentSubmission
                .EmpRefs = New EmployerAlignmentSubmissionEmpRefs

                .EmpRefs.AORef = Me.EmpRefs.AORef
                .EmpRefs.OfficeNo = Me.EmpRefs.OfficeNo
                .EmpRefs.PayeRef = Me.EmpRefs.PAYERef

                ' add employees
                For Each SourceEmployee In Me.Employees
                    Dim NewEmployee As New EmployerAlignmentSubmissionEmployee
                    With NewEmployee
                        .EmployeeDetails = New EmployerAlignmentSubmissionEmployeeEmployeeDetails

                        .EmployeeDetails.Address = New EmployerAlignmentSubmissionEmployeeEmployeeDetailsAddress
                        ' Address lines are added in order and blank ones are skipped, so
                        ' AddressLine0 and AddressLine2 set with AddressLine1 blank yield two
                        ' AddressLine elements with no gap.
                        If Not SourceEmployee.EmployeeDetail.Address.AddressLine0 = "" Then .EmployeeDetails.Address.AddAddressLine(SourceEmployee.EmployeeDetail.Address.AddressLine0)
                        If Not SourceEmployee.EmployeeDetail.Address.AddressLine1 = "" Then .EmployeeDetails.Address.AddAddressLine(SourceEmployee.EmployeeDetail.Address.AddressLine1)
                        If Not SourceEmployee.EmployeeDetail.Address.AddressLine2 = "" Then .EmployeeDetails.Address.AddAddressLine(SourceEmployee.EmployeeDetail.Address.AddressLine2)
                        If Not SourceEmployee.EmployeeDetail.Address.AddressLine3 = "" Then .EmployeeDetails.Address.AddAddressLine(SourceEmployee.EmployeeDetail.Address.AddressLine3)
                        ' ForeignCountry takes precedence over the postcode; if it is False and
                        ' UKPostcode is blank, neither choice is set.
                        If SourceEmployee.EmployeeDetail.Address.ForeignCountry Then
                            .EmployeeDetails.Address.ItemElementName = EAS.ItemChoiceType.ForeignCountry
                            .EmployeeDetails.Address.Item = SourceEmployee.EmployeeDetail.Address.ForeignCountry
                        ElseIf Not SourceEmployee.EmployeeDetail.Address.UKPostcode = "" Then
                            .EmployeeDetails.Address.ItemElementName = EAS.ItemChoiceType.UKPostcode
                            .EmployeeDetails.Address.Item = SourceEmployee.EmployeeDetail.Address.UKPostcode
                        End If

                        .EmployeeDetails.BirthDate = SourceEmployee.EmployeeDetail.BirthDate

                        ' female unless "M"
                        If SourceEmployee.EmployeeDetail.Gender.ToUpper = "M" Then
                            .EmployeeDetails.Gender = EmployerAlignmentSubmissionEmployeeEmployeeDetailsGender.M
                        Else
                            .EmployeeDetails.Gender = EmployerAlignmentSubmissionEmployeeEmployeeDetailsGender.F
                        End If

                        .EmployeeDetails.Name = New EmployerAlignmentSubmissionEmployeeEmployeeDetailsName

                        ' Fore0 is added before Fore1, so the forename order in the XML follows
                        ' the model; blank forenames are skipped.
                        If Not SourceEmployee.EmployeeDetail.Name.Fore0 = "" Then .EmployeeDetails.Name.AddForename(SourceEmployee.EmployeeDetail.Name.Fore0)
                        If Not SourceEmployee.EmployeeDetail.Name.Fore1 = "" Then .EmployeeDetails.Name.AddForename(SourceEmployee.EmployeeDetail.Name.Fore1)

                        ' Initials, surname, title and NINO are each assigned only when non-blank,
                        ' otherwise left at the schema object's default.
                        If Not SourceEmployee.EmployeeDetail.Name.Initials = "" Then .EmployeeDetails.Name.Initials = SourceEmployee.EmployeeDetail.Name.Initials
                        If Not SourceEmployee.EmployeeDetail.Name.Surname = "" Then .EmployeeDetails.Name.Sur = SourceEmployee.EmployeeDetail.Name.Surname
                        If Not SourceEmployee.EmployeeDetail.Name.Title = "" Then .EmployeeDetails.Name.Ttl = SourceEmployee.EmployeeDetail.Name.Title

                        If Not SourceEmployee.EmployeeDetail.NINO = "" Then .EmployeeDetails.NINO = SourceEmployee.EmployeeDetail.NINO

                        ' Now the data is added in, check
                        If Not SourceEmployee.EmployeeDetail.IsEmployeeDetailsValid = "" Then
                            Throw New Exception("An employee [" & SourceEmployee.EmployeeDetail.Name.ToString & "] was imported with invalid data: " & SourceEmployee.EmployeeDetail.IsEmployeeDetailsValid)
                        End If

                        ' add employments
                        For Each SourceEmployment In SourceEmployee.Employments
                            Dim NewEmployment As New EmployerAlignmentSubmissionEmployeeEmployment
                            With NewEmployment
                                ' A Starter element is created whenever the source has one, even
                                ' with no StartDate; CDate converts the stored date when it is
                                ' present.
                                If Not SourceEmployment.Starter Is Nothing Then
                                    .Starter = New EmployerAlignmentSubmissionEmployeeEmploymentStarter
                                    If SourceEmployment.Starter.StartDate IsNot Nothing Then
                                        .Starter.StartDate = CDate(SourceEmployment.Starter.StartDate)
                                    End If
                                End If
                                If Not SourceEmployment.PayId = "" Then .PayId = SourceEmployment.PayId
                                ' IrrEmp is written only when True, by setting IrrEmpSpecified;
                                ' False leaves the element out.
                                If SourceEmployment.IrrEmp Then
                                    .IrrEmp = EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp.yes
                                    .IrrEmpSpecified = True
                                End If
                                ' LeavingDate goes out only when present, converted with CDate and
                                ' flagged by LeavingDateSpecified.
                                If SourceEmployment.LeavingDate IsNot Nothing Then
                                    .LeavingDate = CDate(SourceEmployment.LeavingDate)
                                    .LeavingDateSpecified = True
                                End If

                                ' Payment and TaxCode are always created, so
                                ' SourceEmployment.Payment and its TaxCode must not be Nothing or
                                ' this throws.
                                .Payment = New EmployerAlignmentSubmissionEmployeeEmploymentPayment
                                .Payment.TaxCode = New EmployerAlignmentSubmissionEmployeeEmploymentPaymentTaxCode
                                ' The tax code text is taken from the awg property as it stands.
                                .Payment.TaxCode.Value = SourceEmployment.Payment.TaxCode.awg
                                If SourceEmployment.Payment.TaxCode.BasisNonCumulative Then
                                    .Payment.TaxCode.BasisNonCumulative = EmployerAlignmentSubmissionEmployeeEmploymentIrrEmp.yes
                                    .Payment.TaxCode.BasisNonCumulativeSpecified = True
                                End If


                            End With
                            ' Each employment is attached to its employee only after it is fully
                            ' filled in.
                            NewEmployee.AddEmployment(NewEmployment)
                        Next
                    End With

                    'and finally store the accumulated employee data
                    .AddEmployee(NewEmployee)
                Next
            End With

            ' And store incoming gateway credentials
            Me.Header.MessageDetails = MyBase.MessageDetails
            ' This is the same wiring as in the payment summary: the inherited header, details and
            ' body go into GovTalkMessage before the XML is generated, with EnvelopeVersion fixed
            ' at 2.0.
            Me.Header.SenderDetails = MyBase.SenderDetails

            Me.GovTalkMessage.Header = MyBase.Header
            Me.GovTalkMessage.EnvelopeVersion = "2.0"
            Me.GovTalkMessage.GovTalkDetails = GovTalkDetails
            Me.GovTalkMessage.Body = MyBase.Body

            ' Generate the top level of XML
            Dim Generated As String = Me.applyIRenvelopeHACK.InnerXml

            Return "<?xml version=""1.0"" encoding=""UTF-8""?>" + Generated

        Catch ex As Exception
            ' Rethrows unchanged, keeping the original stack trace, including that of the
            ' invalid-employee exception.
            Throw
        End Try

    End Function

End Class
End Namespace
