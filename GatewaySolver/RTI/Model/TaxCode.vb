Imports System

Namespace RTI.Model
    ''' <summary>
    ''' Pairs a tax code string, exposed through the property awg, with a flag for the
    ''' non-cumulative basis; Payment holds one TaxCode per payment.
    ''' </summary>
    Public Class TaxCode
        'IR tax code
        Private _TaxCode As String
        ''' <summary>
        ''' An IR tax code. 
        ''' </summary>
        Public Property awg() As String
            'This is just an IR tax code
            Get
                Return _TaxCode
            End Get
            Set(ByVal Value As String)
                ' The code string is stored exactly as given, with no parsing or format check.
                _TaxCode = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to False, which means the cumulative basis applies unless this flag is set.
        ''' </summary>
        Private _BasisNonCumulative As Boolean
        ''' <summary>
        ''' Only present and true if the tax code is applied on a non-cumulative basis 
        ''' </summary>
        Public Property BasisNonCumulative() As Boolean
            Get
                Return _BasisNonCumulative
            End Get
            Set(value As Boolean)
                _BasisNonCumulative = value
            End Set
        End Property


    End Class
End Namespace
