Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' Locates the installed VAT Solver Pro desktop application and the store
''' page to send the user to when it is absent.
''' </summary>
Friend NotInheritable Class VatLauncher
    ''' <summary>
    ''' A private constructor stops instances from being created, since every member is Shared and
    ''' the class only offers lookup and launch helpers.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Product page opened when VAT Solver Pro is not installed.
    ''' </summary>
    Friend Const ProductUrl As String = "https://www.torlatec.com/vat-solver-pro/"

    ''' <summary>
    ''' The executable's file name is used in two ways: to reject candidates whose file name
    ''' differs, ignoring case, and to build candidate paths from install folders and icon folders.
    ''' </summary>
    Private Const ExeName As String = "VAT Solver Pro.exe"

    ''' <summary>
    ''' Returns the full path of the first candidate that exists on disk and
    ''' whose file metadata identify VAT Solver Pro; otherwise null. Paths are
    ''' trimmed (surrounding double quotes and whitespace removed), must be
    ''' rooted, must end with <see cref="ExeName"/>, must not be blank, and
    ''' environment variables in the path are expanded.
    ''' </summary>
    Friend Shared Function SelectExecutable(candidates As IEnumerable(Of String)) As String
        ' Candidates are tried in list order and the first one that passes every check wins, so
        ' the caller's ordering decides priority. Null entries are expected, because registry and
        ' shortcut lookups add Nothing when they find no value.
        For Each candidate As String In candidates
            If String.IsNullOrWhiteSpace(candidate) Then
                Continue For
            End If
            Try
                ' Whitespace is trimmed before the quotes, so an input like
                ' "%ProgramFiles%\Dir\exe"  first loses its outer spaces, then its quotes, and
                ' then the variable is expanded. Whitespace inside the quotes is kept.
                Dim candidatePath As String = Environment.ExpandEnvironmentVariables(candidate.Trim().Trim(""""c))
                ' Relative paths are rejected, so the process's current directory never decides
                ' which file is run.
                If Not Path.IsPathRooted(candidatePath) OrElse
                   Not String.Equals(Path.GetFileName(candidatePath), ExeName, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                If Not File.Exists(candidatePath) Then
                    Continue For
                End If
                ' Presence and file name alone are not enough. The version resource must report
                ' the expected product name and one of two accepted publisher names, compared
                ' without regard to case.
                Dim version As FileVersionInfo = FileVersionInfo.GetVersionInfo(candidatePath)
                If String.Equals(version.ProductName, "VAT Solver Pro",
                                 StringComparison.OrdinalIgnoreCase) AndAlso
                   (String.Equals(version.CompanyName, "WelbeMex Ltd",
                                  StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(version.CompanyName, "WelbeMex",
                                  StringComparison.OrdinalIgnoreCase)) Then
                    ' GetFullPath normalises the accepted path, for example by resolving ".."
                    ' segments, before it is returned.
                    Return Path.GetFullPath(candidatePath)
                End If
            Catch ex As ArgumentException
                ' Malformed paths, unsupported path formats and I/O failures, including a file
                ' that disappears between the existence check and the version read, only skip that
                ' candidate.
                Continue For
            Catch ex As NotSupportedException
                Continue For
            Catch ex As IOException
                Continue For
            End Try
        Next
        ' Returned when the list is empty or no entry passes every check.
        Return Nothing
    End Function

    Private Shared Sub ReadInstallKeys(root As RegistryKey, paths As List(Of String))
        Using appPaths As RegistryKey = root.OpenSubKey(
            "Software\Microsoft\Windows\CurrentVersion\App Paths\VAT Solver Pro.exe")
            If appPaths IsNot Nothing Then
                ' The App Paths key's default value is added even when it is missing or not a
                ' string, because SelectExecutable discards null entries.
                paths.Add(TryCast(appPaths.GetValue(Nothing), String))
            End If
        End Using
        Using uninstall As RegistryKey = root.OpenSubKey(
            "Software\Microsoft\Windows\CurrentVersion\Uninstall")
            If uninstall Is Nothing Then
                Return
            End If
            For Each subKeyName As String In uninstall.GetSubKeyNames()
                Using install As RegistryKey = uninstall.OpenSubKey(subKeyName)
                    If install Is Nothing Then
                        Continue For
                    End If
                    Dim displayName As String =
                        TryCast(install.GetValue("DisplayName"), String)
                    ' A display name matches when it equals the product name exactly or starts
                    ' with the product name followed by a space. A name with some other character
                    ' straight after the product name does not match.
                    If displayName Is Nothing OrElse
                       (Not displayName.Equals("VAT Solver Pro", StringComparison.OrdinalIgnoreCase) AndAlso
                        Not displayName.StartsWith("VAT Solver Pro ", StringComparison.OrdinalIgnoreCase)) Then
                        Continue For
                    End If
                    Dim location As String = TryCast(install.GetValue("InstallLocation"), String)
                    If Not String.IsNullOrWhiteSpace(location) Then
                        ' InstallLocation often comes wrapped in quotes, so they are stripped
                        ' before the executable name is appended.
                        paths.Add(Path.Combine(location.Trim(""""c), ExeName))
                    End If
                    Dim displayIcon As String = TryCast(install.GetValue("DisplayIcon"), String)
                    If Not String.IsNullOrWhiteSpace(displayIcon) Then
                        ' DisplayIcon may end with an icon index. For example, C:\App\tool.exe,-1
                        ' becomes C:\App\tool.exe and then the folder C:\App, and the expected
                        ' executable name is appended to that folder.
                        Dim icon As String = Regex.Replace(displayIcon, ",\s*-?\d+\s*$", "").Trim().Trim(""""c)
                        Dim dir As String = Path.GetDirectoryName(icon)
                        If Not String.IsNullOrWhiteSpace(dir) Then
                            paths.Add(Path.Combine(dir, ExeName))
                        End If
                    End If
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Resolves the shortcut target for the Start Menu entry under the
    ''' specified folder, or null when the shortcut is absent or its target
    ''' cannot be read.
    ''' </summary>
    Private Shared Function StartMenuTarget(special As Environment.SpecialFolder) As String
        ' GetFolderPath returns an empty string when the folder does not exist, and in that case
        ' there is no shortcut to read.
        Dim programs As String = Environment.GetFolderPath(special)
        If String.IsNullOrWhiteSpace(programs) Then
            Return Nothing
        End If
        Dim shortcut As String = Path.Combine(programs, "WelbeMex",
                                              "VAT Solver Pro", "Launch VAT Solver Pro.lnk")
        If Not File.Exists(shortcut) Then
            Return Nothing
        End If
        Dim shell As Object = Nothing
        Dim link As Object = Nothing
        Try
            ' WScript.Shell is created by late binding. If its ProgID is not registered, no target
            ' is returned and no exception is raised.
            Dim shellType As Type = Type.GetTypeFromProgID("WScript.Shell", False)
            If shellType Is Nothing Then
                Return Nothing
            End If
            shell = Activator.CreateInstance(shellType)
            ' CreateShortcut on an existing .lnk file loads that file, so reading TargetPath
            ' returns the target stored in it.
            link = CallByName(shell, "CreateShortcut", CallType.Method, shortcut)
            Return TryCast(CallByName(link, "TargetPath", CallType.Get), String)
        Catch ex As COMException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        Catch ex As Reflection.TargetInvocationException
            Return Nothing
        Finally
            ' Finally also runs after the Return statements above, so both COM objects are
            ' released on every path, including when an error occurs.
            If link IsNot Nothing AndAlso Marshal.IsComObject(link) Then
                Marshal.FinalReleaseComObject(link)
            End If
            If shell IsNot Nothing AndAlso Marshal.IsComObject(shell) Then
                Marshal.FinalReleaseComObject(shell)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Gathers executable candidates from the Start Menu shortcut targets, the
    ''' App Paths and Uninstall entries in both registry views of both hives,
    ''' and common install directories under both Program Files and Program
    ''' Files (x86); returns the first candidate trusted by
    ''' <see cref="SelectExecutable"/>, or null when VAT Solver Pro is not found.
    ''' </summary>
    Private Shared Function FindInstalled() As String
        ' The per-user Start Menu is searched before the all-users one, and both come before the
        ' registry and folder guesses. Because SelectExecutable takes the first valid entry, this
        ' order sets the priority.
        Dim candidates As List(Of String) = New List(Of String) From {
            StartMenuTarget(Environment.SpecialFolder.Programs),
            StartMenuTarget(Environment.SpecialFolder.CommonPrograms)
        }
        For Each hive As RegistryHive In New RegistryHive() {
            RegistryHive.CurrentUser, RegistryHive.LocalMachine}
            ' Both registry views are read because 32-bit and 64-bit installers record their
            ' entries in separate views on 64-bit Windows. Duplicate paths are harmless because
            ' the first valid one is returned.
            For Each view As RegistryView In New RegistryView() {RegistryView.Registry32, RegistryView.Registry64}
                Try
                    ' The empty catch blocks below skip a hive or view that cannot be opened or
                    ' read, so the remaining sources are still searched.
                    Using root As RegistryKey = RegistryKey.OpenBaseKey(hive, view)
                        ReadInstallKeys(root, candidates)
                    End Using
                Catch ex As Security.SecurityException
                Catch ex As UnauthorizedAccessException
                Catch ex As IOException
                End Try
            Next
        Next
        For Each framework As Environment.SpecialFolder In New Environment.SpecialFolder() {
            Environment.SpecialFolder.ProgramFilesX86, Environment.SpecialFolder.ProgramFiles}
            Dim root As String = Environment.GetFolderPath(framework)
            ' ProgramFilesX86 can resolve to an empty string, for example on 32-bit Windows, so
            ' empty roots are skipped.
            If String.IsNullOrEmpty(root) Then
                Continue For
            End If
            For Each folder As String In New String() {
                "VAT Solver Pro",
                "WelbeMex\VAT Solver Pro",
                "WelbeMex Ltd\VAT Solver Pro"}
                ' Fixed folder guesses are added after all registry entries, so they are only used
                ' when no earlier candidate passes.
                candidates.Add(Path.Combine(root, folder, ExeName))
            Next
        Next
        Return SelectExecutable(candidates)
    End Function

    ''' <summary>
    ''' Opens VAT Solver Pro when installed, otherwise its product page.
    ''' </summary>
    Friend Shared Sub OpenProduct(owner As IWin32Window)
        Try
            ' The search runs inside the Try as well, so an I/O or access failure during discovery
            ' also leads to the notice.
            Dim path As String = FindInstalled()
            If path IsNot Nothing Then
                ' The installed path is passed with True and the product page with False.
                ' Exceptions of other types propagate to the caller.
                DesktopLinks.Open(owner, path, True)
            Else
                DesktopLinks.Open(owner, ProductUrl, False)
            End If
        Catch ex As IOException
            ShowUnableToOpen(owner)
        Catch ex As Win32Exception
            ShowUnableToOpen(owner)
        Catch ex As UnauthorizedAccessException
            ShowUnableToOpen(owner)
        End Try
    End Sub

    ''' <summary>
    ''' The notice includes the product page address, so the user still has it when neither opening
    ''' attempt succeeded.
    ''' </summary>
    Private Shared Sub ShowUnableToOpen(owner As IWin32Window)
        MessageBox.Show(owner,
                        "Windows could not open VAT Solver Pro. You can visit " &
                        ProductUrl,
                        "VAT Solver Pro",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
