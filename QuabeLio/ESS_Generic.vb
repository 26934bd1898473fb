Public Module ESS_Generic
  Public Enum DialogType
    OKOnly
    OKCancel
    YesNo
    OK = OKOnly
    OK_Only = OKOnly
    ws_OK = OKOnly
    DisplayOKOnly = OKOnly
    Information = OKOnly
    MSG = OKOnly
    MsgError = OKOnly
    CancelOnly = OKOnly
    Yes_No = YesNo
    DisplayYesNo = YesNo
    YesConfirm = YesNo
    YesNoCancel = YesNo
  End Enum

  Public Enum DialogImage
    about
    check
    forbidden
    information
    [stop] = 4
    [error]
    warning
    unknown
    question_and_answer
    I = information
    Asterisk = information
    Default_Notification = information
    CheckImage = check
    Success = check
    Tick_Green = check
    StopImage = [stop]
    Stop_Red = [stop]
    Stop_Renamed = [stop]
    ErrorStop = [stop]
    Critical = [stop]
    E = [error]
    ErrorImage = [error]
    Default_Error = [error]
    ws_Error = [error]
    Bug = [error]
    W = warning
    WarningImage = warning
    Alert = warning
    Exclamation = warning
    Question = question_and_answer
    Default_Question = question_and_answer
    Clock = question_and_answer
  End Enum

  Function ESSMessage(Optional ByVal DialogType As DialogType = DialogType.OKOnly, Optional ByVal DialogTitle As String = "", Optional ByVal DialogText As String = "", Optional ByVal DialogImage As DialogImage = DialogImage.information, Optional ByVal HelpFilePath As String = "", Optional ByVal HelpFileTopicID As String = "") As System.Windows.Forms.DialogResult
    'Display a modal dialog
    'Link into help file if necessary
    Using NewMsgBox As New ESSDialog
      If HelpFilePath & HelpFileTopicID <> "" Then
        NewMsgBox.HelpFilePath = CStr(HelpFilePath)
        NewMsgBox.HelpFileTopicID = CStr(HelpFileTopicID)
      End If
      Return NewMsgBox.ShowDialog(DialogType, DialogTitle, DialogText, DialogImage)
    End Using

  End Function

  Function GetTempDir() As String
    'Get Common Temp Using .NET Framework Method
    Return System.IO.Path.GetTempPath
  End Function

  Function GetTempFileName() As String
    'Get Temp Using .NET Framework Method
    Return System.IO.Path.GetTempFileName
  End Function

  Function IsOnline() As Boolean
    'Determine if computer is online or not about a specific URL.
    Dim WebReq As System.Net.WebRequest = System.Net.WebRequest.Create(New Uri("http://www.vendor.example"))
    Try
      If My.Settings.ProxyString.Length > 3 Then
        Dim pxy As System.Net.WebProxy = New System.Net.WebProxy("http://" & My.Settings.ProxyString, True)
        pxy.Credentials = System.Net.CredentialCache.DefaultCredentials
        WebReq.Proxy = pxy
      End If

      WebReq.GetResponse().Close()
      WebReq = Nothing
      Return True
    Catch ex As Exception
      WebReq = Nothing
      Return False
    End Try
  End Function


  Function GetDelimitedWord(ByVal strIn As String, ByVal lngIndex As Long, ByVal chrDelimit As String) As String
    'Find Nth Word in a String
    Dim aryWords As Object = strIn.Split(CChar(chrDelimit))
    Dim upper As Long
    upper = strIn.Split(CChar(chrDelimit)).GetUpperBound(0)

    Try
      If lngIndex - 1 <= upper Then
        Return aryWords(lngIndex - 1)
      Else
        Return ""
      End If
    Catch ex1 As System.IndexOutOfRangeException
      Return ""
    Catch ex As Exception
      Return ""
    End Try
  End Function

  Function CheckForUpdates(ByVal ProductName As String) As Boolean
    'CheckForUpdates performs a single file check online for an update
    'ProductName corresponds to the file on the web server for which a
    'product name and version will be checked.
    'If there is a higher version number on the server than the downloading
    '  computer, and online, then the routine will confirm if a user wants
    '  to download. If they say yes it launches their web browser with
    '  the correct installed download.
    'The routine returns TRUE if there was a new version available, even 
    '  if the user decided not to download it.
    'This does the actual check and parses the string into version w/ changes
    'If no software on the computer with the given name, the return is false.
    'This also attempts to delete the temporary file on exit, if possible.

    'Check if it is online
    If IsOnline() = False Then Return False

    'URL for version checking
    Dim UrlCfgFile As String = "https://www.vendor.example/files/update_check/" & ProductName & ".cfg"
    Dim TempCfg As String = My.Computer.FileSystem.GetTempFileName
    Dim NewFileAvailable As Boolean = False

    Try
      Try
        'Download the configuration file with the version numbers, description
        Try
          'Ensure not to have the file used
          If IO.File.Exists(TempCfg) Then
            IO.File.Delete(TempCfg)
          End If
        Catch ex As Exception
          'File was in use
        End Try

        'Download the file
        My.Computer.Network.DownloadFile(UrlCfgFile, TempCfg)
        'Once downloaded process it to determine if there is an update to be downloaded
        If IO.File.Exists(TempCfg) Then
          'Parse The File & Attempt To Delete
          Dim tmpContents As String = My.Computer.FileSystem.ReadAllText(TempCfg)
          IO.File.Delete(TempCfg)
          'Do We Have What we Need
          Dim ShowHelp As Boolean = False
          If New Version(tmpContents.Split(";")(0).Trim).CompareTo(My.Application.Info.Version) > 0 _
          Then ShowHelp = True

          If ShowHelp = True Then
            NewFileAvailable = True
            'Get New Version
            Dim NewVer As String = tmpContents.Split(";")(0)
            'Get Help Message
            Dim Contents As String = ""
            Dim L As Integer = 0
            Dim temp As String = "temp"
            Do Until temp = ""
              L = L + 1
              temp = GetDelimitedWord(tmpContents.Split(";")(1), L, ",").Trim
              Contents = Contents & vbCrLf & temp
            Loop
            Contents = "Improvements in this version: " & vbCrLf & Contents

            If ESSMessage(DialogType.YesNo, "A new update has been found", _
                          "A new version " & NewVer & " of " & ProductName & " is now available. New versions contain fixes and improvements and you should keep up to date for the best experience. Would you like to download it now?" & vbCrLf & vbCrLf & Contents, DialogImage.question_and_answer, "", "") = Windows.Forms.DialogResult.Yes Then

              'OPEN WEB BROWSER WITH URL OF PRODUCT FOR UPGRADE
              Select Case ProductName
                Case "Gateway Solver" : System.Diagnostics.Process.Start("https://download.vendor.example/SetupGatewaySolver.exe")
                Case "ReceiptAgent" : System.Diagnostics.Process.Start("https://download.vendor.example/SetupReceiptAgent.exe")
              End Select
            End If

          End If
        End If

      Catch ex As Exception
      Finally
        'Delete The File If Possible. Not So Much Of A Security Concern As This Is Harmless
        If IO.File.Exists(TempCfg) Then My.Computer.FileSystem.DeleteFile(TempCfg, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
      End Try
    Catch ex As Exception
      NewFileAvailable = False
    End Try

    'Done We Went OK Presumably
    Return NewFileAvailable
  End Function

End Module
