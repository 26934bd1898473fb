Imports System.Configuration

''' <summary>Controls supplier publication credentials so tests and demonstrations cannot be filed.</summary>
Friend Module ReleaseConfiguration
    Friend ReadOnly Property IsPreview() As Boolean
        Get
            ' True only when the app domain value is the Boolean True. An unset value gives False.
            Return Equals(AppDomain.CurrentDomain.GetData("GatewaySolver.OfflinePreview"), True)
        End Get
    End Property

    Friend ReadOnly Property HasPublisherConfiguration() As Boolean
        Get
            ' Lets callers test for a vendor ID without triggering the exception that VendorId
            ' throws.
            Return Not String.IsNullOrWhiteSpace(ConfigurationManager.AppSettings("HmrcVendorId"))
        End Get
    End Property

    Friend ReadOnly Property VendorId() As String
        Get
            ' A missing or blank setting throws instead of returning an empty identifier.
            Dim value = ConfigurationManager.AppSettings("HmrcVendorId")
            If String.IsNullOrWhiteSpace(value) Then
                Throw New InvalidOperationException(
                    "The HMRC vendor identifier is missing from this installation. Contact TorlaTec before filing.")
            End If
            Return value
        End Get
    End Property

    Friend ReadOnly Property ControlLicence() As String
        Get
            ' Appending an empty string turns a missing setting into an empty string.
            Return ConfigurationManager.AppSettings("DotNetBarLicence") & String.Empty
        End Get
    End Property
End Module
