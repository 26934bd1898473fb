Imports System

Namespace RTI.Model
''' <summary>
''' Each NIC table letter has different NIC thresholds, therefore certain values need to be reported to and held by EPS in respect of each table letter their firm operates.
''' </summary>
Public Class NIlettersAndValues

    'Single character identifying the NIC table letter applicable for the employee for this Pay Period.
    Private _NIletter As String
    ''' <summary>
    ''' Single character identifying the NIC table letter applicable
    ''' for the employee for this Pay Period.
    ''' </summary>
    Public Property NIletter() As String
        Get
            Return _NIletter
        End Get
        Set(ByVal Value As String)
            ' Declared as a String, so nothing limits it to a single character or to a known table
            ' letter; the value is stored exactly as given, including Nothing.
            _NIletter = Value
        End Set
    End Property


    'Pay subject to NIC for each NIC Table letter.
    Private _PaySubjectToNIC As Decimal
    ''' <summary>
    ''' Pay subject to NIC for this NIC Table letter.
    ''' </summary>
    Public Property PaySubjectToNIC() As Decimal
        Get
            Return _PaySubjectToNIC
        End Get
        Set(ByVal Value As Decimal)
            ' Each instance carries the figures for one letter, so figures for another letter go
            ' in a separate entry in Employment.NIlettersAndValues; nothing stops two entries
            ' sharing the same letter.
            _PaySubjectToNIC = Value
        End Set
    End Property

    'Employee Earnings at or Above Lower Earnings Limit
    Private _AtLEL As Decimal
    ''' <summary>
    ''' Employee contributions due on earnings at or above the LEL for this NIC Table letter.
    ''' </summary>
    Public Property AtLEL() As Decimal
        Get
            Return _AtLEL
        End Get
        Set(ByVal Value As Decimal)
            ' Stored as a plain Decimal with no range check: negative amounts are accepted, and an
            ' unset value reads as 0.
            _AtLEL = Value
        End Set
    End Property

    'Employee Earnings above the LEL, up to and including the Primary Threshold
    Private _LELtoPT As Decimal
    ''' <summary>
    ''' Employee contributions due on earnings above LEL, up to and including primary threshold for this NIC Table letter.
    ''' </summary>
    Public Property LELtoPT() As Decimal
        Get
            Return _LELtoPT
        End Get
        Set(ByVal Value As Decimal)
            ' The band amounts AtLEL, LELtoPT, PTtoUAP and UAPtoUEL are independent fields, and no
            ' code here checks that they add up or that they follow band order.
            _LELtoPT = Value
        End Set
    End Property

    'Employee Earnings above the PT, up to and including the Upper Accrual Point
    Private _PTtoUAP As Decimal
    ''' <summary>
    ''' Employee contributions due on earnings above PT or ST, up to and including upper accrual point or UST for this NIC Table letter.
    ''' </summary>
    Public Property PTtoUAP() As Decimal
        Get
            Return _PTtoUAP
        End Get
        Set(ByVal Value As Decimal)
            _PTtoUAP = Value
        End Set
    End Property

    'Employee Earnings above the UAP, up to and including the Upper Earnings Limit (not for table letters A, H, J and M)
    Private _UAPtoUEL As Decimal
    ''' <summary>
    ''' Employee contributions due on earnings above UAP, up to and including UEL for this NIC Table letter.
    ''' </summary>
    Public Property UAPtoUEL() As Decimal
        Get
            Return _UAPtoUEL
        End Get
        Set(ByVal Value As Decimal)
            ' Left at 0 when it is never set, so a letter that has no figure for this band reports
            ' 0 rather than a missing value.
            _UAPtoUEL = Value
        End Set
    End Property

    'Total Employer NIC due for the Pay Period for this NIC Table letter
    Private _TotalEmpNIC As Decimal
    ''' <summary>
    ''' Total Employer NIC due this Pay Period for this NIC Table letter.
    ''' </summary>
    Public Property TotalEmpNIC() As Decimal
        Get
            Return _TotalEmpNIC
        End Get
        Set(ByVal Value As Decimal)
            ' A period figure: the year-to-date field below is separate and is not derived from
            ' it, so each one has to be assigned on its own.
            _TotalEmpNIC = Value
        End Set
    End Property

    'Year-to-Date (YTD) figure Total Employer NIC.
    Private _TotalEmpNICYTD As Decimal
    ''' <summary>
    ''' Total Employer NIC YTD for this NIC Table letter.
    ''' </summary>
    Public Property TotalEmpNICYTD() As Decimal
        Get
            Return _TotalEmpNICYTD
        End Get
        Set(ByVal Value As Decimal)
            ' Not accumulated from TotalEmpNIC; whatever total is assigned is returned as it is.
            ' For example, setting TotalEmpNIC to 50 leaves TotalEmpNICYTD unchanged.
            _TotalEmpNICYTD = Value
        End Set
    End Property

    ''' <summary>
    ''' From here on these contributions etc. are actually "Regular Employee" only. 
    ''' So doesn't include "Directors". Use NICLiability for that #53.
    ''' </summary>
    'Total Employees's NIC due for the Pay Period for this NIC Table letter.
    Private _EmpeeContribns As Decimal
    ''' <summary>
    ''' Total actual values for this NIC Table letter.
    ''' </summary>
    Public Property EmpeeContribns() As Decimal
        Get
            Return _EmpeeContribns
        End Get
        Set(ByVal Value As Decimal)
            ' The employee NIC for this letter in the period; as with employer NIC, the
            ' year-to-date field below is kept separately and nothing links the two.
            _EmpeeContribns = Value
        End Set
    End Property

    'Year-to-Date (YTD) figure Total Employee NIC.
    Private _EmpeeContribnsYTD As Decimal
    ''' <summary>
    ''' Total Employees's NIC YTD for this NIC Table letter.
    ''' </summary>
    Public Property EmpeeContribnsYTD() As Decimal
        Get
            Return _EmpeeContribnsYTD
        End Get
        Set(ByVal Value As Decimal)
            ' Defaults to 0, so a letter with no year-to-date employee NIC looks the same as one
            ' that was never filled in.
            _EmpeeContribnsYTD = Value
        End Set
    End Property

End Class
End Namespace
