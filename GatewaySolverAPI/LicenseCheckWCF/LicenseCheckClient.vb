Imports GatewaySolverAPI.GatewaySolverAPI

Namespace LicenseCheckWCF
<System.Diagnostics.DebuggerStepThrough()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
Public Class LicenseCheckClient
    Implements WCF_Interface_LicenseCheckWCF
    Implements IDisposable

    ''' <summary>
    ''' Every public member hands its work to this wrapped client, which a constructor creates once
    ''' and which this instance owns until Dispose.
    ''' </summary>
    Private ReadOnly _azureFunctionClient As LicenseCheckClient_AzureFunction

    ''' <summary>
    ''' Initializes a new instance of the <see cref="LicenseCheckClient"/> class using the default base URL.
    ''' </summary>
    Public Sub New()
        ' DO NOT end the URL with a forward slash '/'; that messes things up
        _azureFunctionClient = New LicenseCheckClient_AzureFunction("https://gatewaysolver.example") ' Replace with your default base URL if needed
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="LicenseCheckClient"/> class
    ''' </summary>
    ''' <param name="baseUrl">The base URL for the API. Only change if you run on another than production</param>
    Public Sub New(baseUrl As String)
        ' The base URL is passed through unchanged, so it must follow the default constructor's
        ' note and not end with a slash.
        _azureFunctionClient = New LicenseCheckClient_AzureFunction(baseUrl)
    End Sub

    Public Function GetLicenseExpiry(CompanyPasscode As String, LicensedService As String) As Date Implements WCF_Interface_LicenseCheckWCF.GetLicenseExpiry
        Dim expiry As DateTime? = _azureFunctionClient.RetrieveLicenseExpiry(CompanyPasscode, LicensedService)
        If expiry.HasValue Then
            Return expiry.Value
        Else
            ' Nothing converts to the default Date value, Date.MinValue, so callers see "no expiry
            ' found" as that minimum date and not as null.
            Return Nothing
        End If
    End Function

    Public Sub RequestGatewaySolverAccount(FilingModule As String, ContactName As String, ContactEmail As String, CompanyName As String, LicensedCompanyPasscode As String) Implements WCF_Interface_LicenseCheckWCF.RequestGatewaySolverAccount
        ' The arguments are forwarded in the same order without checks here.
        _azureFunctionClient.RequestGatewaySolverAccount(FilingModule, ContactName, ContactEmail, CompanyName, LicensedCompanyPasscode)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This releases the wrapped client that this instance created, so the instance should not
        ' be used for calls after this.
        _azureFunctionClient.Dispose()
    End Sub
End Class
End Namespace
