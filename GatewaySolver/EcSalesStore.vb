Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
''' <summary>
''' Stores files under a per-user root with separate ETS and Live folders. Profiles are encrypted
''' with DPAPI for the current Windows user and always written by temporary file and rename.
''' </summary>
Friend Module EcSalesStore
    Private Function DirectoryRoot() As String
        Dim override = TryCast(AppDomain.CurrentDomain.GetData("EcSales.QaDirectory"), String)
        ' Preview builds never touch the real application-data folder. Without an override, each
        ' process gets its own temporary folder keyed by process ID.
        If ReleaseConfiguration.IsPreview Then
            If Not String.IsNullOrEmpty(override) Then Return Path.Combine(override, "EC Sales Lists")
            Return Path.Combine(Path.GetTempPath(), "Gateway Solver offline preview",
                                Process.GetCurrentProcess().Id.ToString(CultureInfo.InvariantCulture), "EC Sales Lists")
        End If
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                            "WelbeMex", "Gateway Solver", "EC Sales Lists")
    End Function
    Friend Function Location(test As Boolean, name As String) As String
        ' Only letters, digits, underscore, dot and hyphen are allowed, and ".." is refused. A
        ' name can never add separators or climb out of the ETS or Live folder.
        If Not EcSalesDeclaration.Matches(name, "[A-Za-z0-9_.-]+") OrElse name.Contains("..") Then _
            Throw New InvalidDataException("Unexpected ECSL record name.")
        Return Path.Combine(DirectoryRoot(), If(test, "ETS", "Live"), name)
    End Function

    Friend Sub WriteAtomic(destination As String, data As Byte())
        Dim target = Path.GetFullPath(destination)
        Dim folder = Path.GetDirectoryName(target)
        Directory.CreateDirectory(folder)
        ' The temporary file sits in the target folder so the replace or move stays on the same
        ' volume. CreateNew with a GUID name never overwrites an existing file.
        Dim temporary = Path.Combine(folder, "." & Guid.NewGuid().ToString("N") & ".tmp")
        Try
            Using stream As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                stream.Write(data, 0, data.Length)
                ' Flush(True) pushes the bytes to disk before the swap, so the target holds either
                ' the old or the new complete contents.
                stream.Flush(True)
            End Using
            If File.Exists(target) Then
                File.Replace(temporary, target, Nothing)
            Else
                File.Move(temporary, target)
            End If
        Finally
            ' The temporary file remains only if writing or renaming failed, so this clears
            ' leftovers without hiding the exception.
            If File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub

    Friend Sub SaveRecord(filePath As String, record As XElement)
        Dim plain = Encoding.UTF8.GetBytes(record.ToString(SaveOptions.DisableFormatting))
        ' No extra entropy is used. Only the same Windows user account can unprotect the bytes.
        WriteAtomic(filePath, ProtectedData.Protect(plain, Nothing, DataProtectionScope.CurrentUser))
    End Sub

    Friend Function ReadRecord(filePath As String) As XElement
        If Not File.Exists(filePath) Then Return Nothing
        ' The size and character caps and prohibited DTDs bound how much a decrypted record can
        ' expand. Unprotect throws for data protected under another user.
        If New FileInfo(filePath).Length > 8000000 Then _
            Throw New InvalidDataException("The protected ECSL record exceeds its size limit.")
        Dim plain = ProtectedData.Unprotect(File.ReadAllBytes(filePath), Nothing, DataProtectionScope.CurrentUser)
        Using body As New MemoryStream(plain), xml = XmlReader.Create(body, New XmlReaderSettings With {
            .DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing, .MaxCharactersInDocument = 7800000})
            Return XElement.Load(xml)
        End Using
    End Function

    Friend Function LoadProfile(test As Boolean) As EcSalesProfile
        Dim item = ReadRecord(Location(test, "profile.gse"))
        ' A missing file yields a profile with default values, so a first run needs no saved
        ' record.
        If item Is Nothing Then Return New EcSalesProfile
        If item.Name <> "EcSalesProfile" Then _
            Throw New InvalidDataException("The saved ECSL profile could not be identified.")
        ' An element absent from the record makes its property Nothing, not the class default such
        ' as "000".
        Return New EcSalesProfile With {
            .SenderId = CStr(item.Element("Sender")),
            .Secret = CStr(item.Element("Secret")),
            .Postcode = CStr(item.Element("Postcode")),
            .VatNumber = CStr(item.Element("VAT")),
            .Branch = CStr(item.Element("Branch"))}
    End Function
    Friend Sub SaveProfile(test As Boolean, profile As EcSalesProfile)
        ' The element names here must match those LoadProfile reads.
        SaveRecord(Location(test, "profile.gse"),
            New XElement("EcSalesProfile", New XElement("Sender", profile.SenderId),
                New XElement("Secret", profile.Secret), New XElement("Postcode", profile.Postcode),
                New XElement("VAT", profile.VatNumber), New XElement("Branch", profile.Branch)))
    End Sub
End Module
