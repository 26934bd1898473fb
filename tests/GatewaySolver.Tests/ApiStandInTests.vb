Imports GatewaySolverAPI.LicenseCheckWCF
Imports GatewaySolverAPI.RTIReturnWCF

' 001's public calls against the service stand-in (stubs/ServiceStandIn), which stubs/start must have started.
Public Class ApiStandInTests
    <Fact>
    Public Sub LicenceExpiryIsRefused()
        Using client As New LicenseCheckClient()
            Assert.Equal(Date.MinValue, client.GetLicenseExpiry("STANDIN-COMPANY", "RTI"))
        End Using
    End Sub

    <Fact>
    Public Sub AccountRequestIsAcceptedAndRecorded()
        ' A fresh GUID makes the contact unique, so finding it in the log proves this run wrote it
        ' and not an earlier run.
        Dim contact = "Tester " & Guid.NewGuid().ToString("N")
        Using client As New LicenseCheckClient()
            client.RequestGatewaySolverAccount("RTI", contact, "tester@example.org", "Stand-in Ltd", "STANDIN-COMPANY")
        End Using
        ' If(x, y) falls back only when the variable is Nothing; a set but empty STANDIN_DATA
        ' would be used as the folder as it stands.
        Dim folder = If(Environment.GetEnvironmentVariable("STANDIN_DATA"), "/tmp/service-standin")
        Assert.Contains(contact, IO.File.ReadAllText(IO.Path.Combine(folder, "account-requests.log")))
    End Sub

    <Fact>
    Public Sub RtiReturnIsConfirmed()
        Using client As New RTIReturnClient()
            Dim reply = client.PostNewRTIReturn(True, "Stand-in Ltd", "STANDIN-COMPANY", "CSV-FPS", "CSV", "Surname,Pay" & vbCrLf & "Lee,100.00",
                                                "tester@example.org", False, "123", "AB456", "STANDIN-SENDER", "standin-password")
            ' The reply is upper-cased first, so any letter case of "success" passes.
            Assert.Contains("SUCCESS", reply.ToUpperInvariant())
        End Using
    End Sub
End Class
