Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Reads this workstation's licence identity: the first eight upper-case hex digits of the SHA-256
''' of a few facts about the machine, so the same machine gives the same value on every run. An empty
''' reading would hash to E3B0C442, the value LocalProfile.LegacyLicenceDiagnostic recognises.
''' </summary>
Public Class SimplifiedFingerprint

    Public Function Value() As String
        Try
            Dim facts As String = String.Join("|", Environment.MachineName, Environment.ProcessorCount,
                                              Environment.OSVersion.Platform, Environment.Is64BitOperatingSystem, MachineId())
            Using digest = SHA256.Create()
                Return BitConverter.ToString(digest.ComputeHash(Encoding.UTF8.GetBytes(facts)), 0, 4).Replace("-", "")
            End Using
        Catch ex As Exception
            ' PrepareUserProfile discards a blank reading and tries again on the next start.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The installation's machine id: /etc/machine-id where it exists (Linux), otherwise Windows'
    ''' MachineGuid, read from the 64-bit registry view because this program runs as x86.
    ''' </summary>
    Private Shared Function MachineId() As String
        If File.Exists("/etc/machine-id") Then Return File.ReadAllText("/etc/machine-id").Trim()
        Using machine = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64),
              key = machine.OpenSubKey("SOFTWARE\Microsoft\Cryptography")
            Return If(key Is Nothing, "", CStr(key.GetValue("MachineGuid", "")))
        End Using
    End Function

End Class
