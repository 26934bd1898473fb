Public NotInheritable Class StaticSplash

    Private Sub StaticSplash_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub StaticSplash_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cursor = Cursors.AppStarting

        Try
            Visible = False

            Try
                Dim g As Graphics
                g = CreateGraphics()
                ' Scales the form and its controls by the screen DPI over 96, so at 144 DPI every
                ' size grows by 1.5.
                Scale(g.DpiX / 96)
                g.Dispose()

                gLicensedOK = UpdateCheck.OnlineAccountCheck(True)


                Version.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "  build: " & My.Application.Info.Version.Build
                Copyright.Text = My.Application.Info.Copyright

            Catch ex As Exception
                MessageBox.Show("The Harbourline Apps licence check could not finish. Check the connection and the registration shown in My account.", "Gateway Solver licence", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try


        Catch ex As System.IO.FileLoadException
            MsgBox("A Gateway Solver component could not be loaded. Check the installed files or contact Harbourline Apps.", MsgBoxStyle.Critical, "Unable to load component")

        Catch ex As Exception
            Globals.ShowError(ex)
        Finally
            ' The Finally block runs even when the licence check fails, so first-run setup is
            ' always marked done, the working folder is always created, and the hidden form is
            ' always shown again.
            My.Settings.isNewInstall = False
            My.Settings.Save()
            CreateGatewaySolverDirectory()
            Visible = True
            Cursor = Cursors.Default


        End Try

    End Sub

    Private Sub StaticSplash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Globals.PingWebHost()

        ' Runs the account check a second time once the form is on screen, and stores this result
        ' separately from gLicensedOK.
        Cached_OnlineAuthorisationCheck = UpdateCheck.OnlineAccountCheck(True)

    End Sub

End Class
