Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Public Class CisYearStore

  ''' <summary>
  ''' Resolved to an absolute path once, so later changes to the working directory do not move the
  ''' store.
  ''' </summary>
  Private ReadOnly root As String

  Public Sub New(directory As String)
    root = Path.GetFullPath(directory)
  End Sub

  ''' <summary>
  ''' Each applicant's folder is the 64-character uppercase hex SHA-256 of Kind, UTR and partnership
  ''' UTR, so the UTRs never appear in paths; the file name is the tax year.
  ''' </summary>
  Private Function BookPath(book As CisYearBook) As String
    book.ValidateScope()
    Dim key As String = book.Kind & "|" & book.Utr & "|" & book.PartnershipUtr
    Using digest = SHA256.Create()
      Dim clientId As String = BitConverter.ToString(digest.ComputeHash(Encoding.UTF8.GetBytes(key))).Replace("-", "")
      Return Path.Combine(root, clientId, book.StartYear.ToString(System.Globalization.CultureInfo.InvariantCulture) & ".cisyear")
    End Using
  End Function

  Public Function Load(kind As String, utr As String, partnershipUtr As String, year As Integer) As CisYearBook
    Dim desired As CisYearBook = CisYearBook.NewBook(kind, utr, partnershipUtr, year)
    Dim bookFile As String = BookPath(desired)
    ' When there is no file, the new empty book comes back with Revision 0.
    If Not File.Exists(bookFile) Then Return desired
    Dim encrypted As Byte() = File.ReadAllBytes(bookFile)
    ' DPAPI decryption is tied to the current Windows user, so another user's account cannot read
    ' the file and an exception is thrown.
    Dim serialized As Byte() = ProtectedData.Unprotect(encrypted, Nothing, DataProtectionScope.CurrentUser)
    Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}
    Using stream As New MemoryStream(serialized), reader As XmlReader = XmlReader.Create(stream, settings)
      Dim book = CType((New XmlSerializer(GetType(CisYearBook))).Deserialize(reader), CisYearBook)
      book.Validate()
      ' Rejects a file whose contents name a different applicant or year from the path that
      ' located it.
      If book.Kind <> desired.Kind OrElse book.Utr <> desired.Utr OrElse book.PartnershipUtr <> desired.PartnershipUtr OrElse book.StartYear <> desired.StartYear Then Throw New InvalidDataException("The stored record has a different applicant or tax year.")
      Return book
    End Using
  End Function

  Public Sub Save(book As CisYearBook)
    book.Validate()
    Dim bookFile As String = BookPath(book)
    Directory.CreateDirectory(Path.GetDirectoryName(bookFile))
    ' Two windows must not rewrite the same year at the same moment; a
    ' lost update is worse than a lost keystroke.
    Using lock = New FileStream(bookFile & ".lock", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
      Dim expected As Integer = book.Revision
      ' A record with no file reloads as revision 0, so its first save needs book.Revision to be
      ' 0.
      If Load(book.Kind, book.Utr, book.PartnershipUtr, book.StartYear).Revision <> expected Then
        Throw New IOException("This record has changed in another window. Reopen the saved record before editing again.")
      End If
      book.Revision += 1
      Try
        Using stream As New MemoryStream()
          Dim serialized As New XmlSerializer(GetType(CisYearBook))
          serialized.Serialize(stream, book)
          ' Encrypted for the current Windows user with DPAPI, and written
          ' through a rename so a crash never leaves the book half written.
          Dim encrypted As Byte() = ProtectedData.Protect(stream.ToArray(), Nothing, DataProtectionScope.CurrentUser)
          WriteAtomic(bookFile, Sub(output) output.Write(encrypted, 0, encrypted.Length))
        End Using
      Catch
        ' Restores the revision so a failed save can be retried without a false conflict.
        book.Revision = expected
        Throw
      End Try
    End Using
  End Sub

  ''' <summary>
  ''' The temporary file is created beside the target so that Replace or Move stays on one volume,
  ''' and Flush(True) writes it to disk before the swap. The created flag makes sure a file that
  ''' CreateNew refused is never deleted.
  ''' </summary>
  Friend Shared Sub WriteAtomic(destination As String, write As Action(Of Stream))
    Dim target As String = Path.GetFullPath(destination)
    Dim temp As String = Path.Combine(Path.GetDirectoryName(target), Path.GetRandomFileName())
    Dim created As Boolean = False
    Try
      Using output As New FileStream(temp, FileMode.CreateNew, FileAccess.Write, FileShare.None)
        created = True
        write(output)
        output.Flush(True)
      End Using
      If File.Exists(target) Then
        File.Replace(temp, target, Nothing)
      Else
        File.Move(temp, target)
      End If
    Finally
      If created AndAlso File.Exists(temp) Then File.Delete(temp)
    End Try
  End Sub

End Class
