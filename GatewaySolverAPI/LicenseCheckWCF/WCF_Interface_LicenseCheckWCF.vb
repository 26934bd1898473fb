Imports System.CodeDom.Compiler
Imports System.ServiceModel

Namespace LicenseCheckWCF
    
    ''' <summary>
    ''' ConfigurationName must match the contract name in the client endpoint configuration, and the
    ''' empty Namespace places the contract's messages in no XML namespace.
    ''' </summary>
    <GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     ServiceContractAttribute(Namespace:="", ConfigurationName:="LicenseCheckWCF.LicenseCheck")>  _
    Public Interface WCF_Interface_LicenseCheckWCF
        
        ''' <summary>
        ''' The Action and ReplyAction URIs must match the ones the service expects, or the call is
        ''' not dispatched to this operation.
        ''' </summary>
        <OperationContractAttribute(Action:="urn:LicenseCheck/GetLicenseExpiry", ReplyAction:="urn:LicenseCheck/GetLicenseExpiryResponse")>  _
        Function GetLicenseExpiry(ByVal CompanyPasscode As String, ByVal LicensedService As String) As Date
        
        ''' <summary>
        ''' This operation returns nothing but declares a ReplyAction, so a call waits for the
        ''' service's reply and a service fault reaches the caller as an exception.
        ''' </summary>
        <OperationContractAttribute(Action:="urn:LicenseCheck/RequestGatewaySolverAccount", ReplyAction:="urn:LicenseCheck/RequestGatewaySolverAccountResponse")>  _
        Sub RequestGatewaySolverAccount(ByVal FilingModule As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal CompanyName As String, ByVal LicensedCompanyPasscode As String)
    End Interface
    
End Namespace
