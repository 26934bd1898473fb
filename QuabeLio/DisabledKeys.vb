Public Class DisabledKeys
  'Url must be a string containing key locations
  Public Property BannedKeyList()
    Get
      Return _BannedKeyList
    End Get
    Set(ByVal value)
      _BannedKeyList = value
    End Set
  End Property
  Private _BannedKeyList As String

  Public Sub New(ByVal KeyURL As String)
    DownloadBannedKeys(KeyURL)
  End Sub

  Public Sub DownloadBannedKeys(ByVal KeyURL As String)
  End Sub
End Class
