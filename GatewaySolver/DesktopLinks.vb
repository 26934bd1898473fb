Friend NotInheritable Class DesktopLinks
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shell-opens a target such as a web address or mailto link. With installedProgram, it starts
    ''' the executable directly, with its own folder as the working directory. In preview builds, a
    ''' delegate stored in application-domain data can receive the start info instead of launching
    ''' anything.
    ''' </summary>
    Friend Shared Sub Open(owner As IWin32Window, target As String, Optional installedProgram As Boolean = False)
        Try
            Dim start As New ProcessStartInfo(target) With {.UseShellExecute = Not installedProgram}
            ' Mono cannot shell-open an address itself; the desktop's opener (xdg-open) takes it.
            If Not installedProgram AndAlso Environment.OSVersion.Platform = PlatformID.Unix Then start = New ProcessStartInfo("xdg-open", """" & target & """") With {.UseShellExecute = False}
            If installedProgram Then
                start.WorkingDirectory = IO.Path.GetDirectoryName(target)
            End If
            If ReleaseConfiguration.IsPreview Then
                ' If the stored value is missing or of another type, the code falls through to
                ' Process.Start.
                Dim preview = TryCast(AppDomain.CurrentDomain.GetData("GatewaySolver.PreviewShell"), Action(Of ProcessStartInfo))
                If preview IsNot Nothing Then
                    preview.Invoke(start)
                    Return
                End If
            End If
            Process.Start(start)
        Catch ex As Exception When TypeOf ex Is ComponentModel.Win32Exception OrElse TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is InvalidOperationException
            ' Mailto targets get the email message and installed programs get the installation
            ' message. Anything else shows the address itself.
            Dim message = If(target.StartsWith("mailto:", StringComparison.OrdinalIgnoreCase),
                "Windows could not open your email app. You can contact TorlaTec at support@torlatecstudios.com.",
                If(installedProgram,
                "Windows could not start VAT Solver Pro. Check the installation or open the TorlaTec VAT Solver Pro page.",
                "Windows could not open your browser. Open this address in your browser:" & Environment.NewLine & target))
            MessageBox.Show(owner, message, "Gateway Solver", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
End Class
