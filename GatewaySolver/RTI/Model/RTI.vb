Namespace RTI.Model
    ''' <summary>
    ''' Each of the twelve amounts is a nullable Decimal, so an amount can be left unset (Nothing)
    ''' and still be told apart from an explicit zero. The class holds values only. It does no
    ''' totalling, rounding, range check or sign check. Whether an amount may be negative, and how a
    ''' Nothing is written or read, is left to the code that fills this object or reads it. For
    ''' example, Advance = Nothing and Advance = 0D are two different states here.
    ''' </summary>
    Public Class PaymentForPeriod
        ''' <summary>
        ''' The amounts of employee advances (ie: loans) or refunds, of PAYE or CIS deductions of previously submitted amounts (RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations. 
        ''' </summary>
        Public Property Advance As Decimal?
        ''' <summary>
        ''' The amounts of employer recovery of SSP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property SSPRecovered As Decimal?
        ''' <summary>
        ''' The amounts of employer recovery of SMP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property SMPRecovered As Decimal?
        ''' <summary>
        ''' The amounts of employer recovery of OSPP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property OSPPRecovered As Decimal?
        ''' <summary>
        ''' The amounts of employer recovery of SAP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property SAPRecovered As Decimal?
        ''' <summary>
        ''' The amounts of employer recovery of ASPP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property ASPPRecovered As Decimal?
        ''' <summary>
        ''' The amounts of NICs compensation on SMP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property NICCompensationOnSMP As Decimal?
        ''' <summary>
        ''' The amounts of NICs compensation on OSPP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property NICCompensationOnOSPP As Decimal?
        ''' <summary>
        ''' The amounts of NICs compensation on SAP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property NICCompensationOnSAP As Decimal?
        ''' <summary>
        ''' The amounts of NICs compensation on ASPP recovered(RTI today only adds decimal but in future may need to deduct and so allow for negative) under Regulations.
        ''' </summary>
        Public Property NICCompensationOnASPP As Decimal?
        ''' <summary>
        ''' This is the amount of Construction Industry Scheme deductions the employer has suffered
        ''' </summary>
        Public Property CISDeductionsSuffered As Decimal?
        ''' <summary>
        ''' This is the amount of NICs wholly holidayed for a non directors
        ''' </summary>
        Public Property NICsHoliday As Decimal?
    End Class


    ''' <summary>
    ''' The two Boolean flags are independent, and both default to False. Nothing in this class
    ''' stops both being True or both being False, so any rule tying BecauseSchemeCeased to ForYear
    ''' must be kept by the caller. ECON is a plain String that defaults to Nothing. Its length is
    ''' not checked here, so the six-character limit must be enforced wherever the value is set or
    ''' written.
    ''' </summary>
    Public Class FinalSubmission
        ''' <summary>
        ''' Boolean value to show final submission is being made because the scheme is ceased.
        ''' </summary>
        Public Property BecauseSchemeCeased As Boolean
        ''' <summary>
        ''' Boolean value to show final submission is being made for the year.
        ''' </summary>
        Public Property ForYear As Boolean
        ''' <summary>
        ''' The employers Employer Cessation NI (as issued under 340 of ITEPA 2003) reference, where applicable. Only 6 characters allowed. If scheme is ceased this value will be need to be stored here. 
        ''' </summary>
        Public Property ECON As String
    End Class

    ''' <summary>
    ''' All six answers are non-nullable Booleans that default to False. A question never answered
    ''' therefore cannot be told apart from an explicit No, unlike the nullable amounts in
    ''' PaymentForPeriod. No property depends on another, and this class does not check which
    ''' answers apply only to a final submission.
    ''' </summary>
    Public Class QuestionsAndDeclarations
        ''' <summary>
        ''' Has free of tax payments been made to an employee during the tax year or as a leaver? (for final submission only)
        ''' </summary>
        Public Property FreeOfTaxPaymentsMadeToEmployee As Boolean


        ''' <summary>
        ''' The optional value above should be answered 'Yes' if the employee has received expenses or benefits from any third party during the tax year.
        ''' </summary>
        Public Property ExpensesVouchersOrBenefitsFromOthers As Boolean
        ''' <summary>
        ''' Has the employer employed a person outside the UK who they have worked for 30 days or more?
        ''' </summary>
        Public Property PersonEmployedOutsideUKWorkedFor30DaysOrMore As Boolean
        ''' <summary>
        ''' Is the pay shown on this FPS(Full Payment Submission) being paid to someone else, on behalf of the employee?
        ''' </summary>
        Public Property PayToSomeoneElse As Boolean
        ''' <summary>
        '''  Have P11D forms been filed?
        ''' </summary>
        Public Property P11DFormsDue As Boolean
        ''' <summary>
        ''' A person can be employed via a ‘personal service company’ (a company controlled by the worker).  This means the person who is the worker would not be employed directly by the end client, however, it could be acting as a substitute for the employee. The end client in this case would need to operate PAYE and Class 1 NIC on the earnings of the worker. In this case, as an employer, you would need to answer yes to this question, while submitting amounts PAYE, Class 1 NICs and pay-payment data
        ''' </summary>
        Public Property ServiceCompany As Boolean
    End Class

End Namespace
