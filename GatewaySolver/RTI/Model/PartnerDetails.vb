Imports System

Namespace RTI.Model
''' <summary>
''' name details of a partner
''' </summary>
Public Class PartnerDetails

    'A partner's NINO
    Private _NINO As String
    ''' <summary>
    ''' A partner's NINO
    ''' </summary>
    Public Property NINO() As String
        Get
            ' The NINO is returned exactly as it was stored, with no trimming or reformatting, so
            ' readers see whatever the setter received.
            Return _NINO
        End Get
        Set(ByVal Value As String)
            ' Any string is accepted here, including Nothing or an empty string, and nothing in
            ' this class checks its format.
            _NINO = Value
        End Set
    End Property

    'Details of a partner's name
    Private _Name As [Name]
    ''' <summary>
    ''' Details of a partner's name
    ''' </summary>
    Public Property [Name]() As Name
        Get
            Return _Name
        End Get
        Set(value As Name)
            ' Nothing creates a Name for a partner, so this stays Nothing until it is assigned and
            ' readers must allow for that.
            _Name = value
        End Set
    End Property
End Class
End Namespace
