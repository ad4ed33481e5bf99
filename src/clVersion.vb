''' <summary>
''' Keeps a program's released and beta online version records and derives comparable .NET Version
''' objects from them, caching each one on first read. UseBetaVersion decides which of the two
''' clProgramm uses for both the version comparison and the download path.
''' </summary>
Public Class clVersion

  Public Sub New()
  End Sub

  Private _Released As clAPIVersion
  ''' <summary>Releaseversion der Online-Programm-Version</summary>
  Public Property Released As clAPIVersion
    Get
      Return _Released
    End Get
    Set(value As clAPIVersion)
      _Released = value
    End Set
  End Property
  Private _ReleasedVersion As Version
  ''' <summary>Release-Version als .Net-Version-Objekt</summary>
  Public ReadOnly Property ReleasedVersion As Version
    Get
      ' The cache is filled only once a record is present, so a record set later is still picked
      ' up; replacing the record after the first read does not refresh the cached Version.
      If IsNothing(_ReleasedVersion) AndAlso Not IsNothing(Released) Then
        _ReleasedVersion = New Version(Released.hauptversion, Released.nebenversion, Released.buildversion, Released.revisionsversion)
      End If
      Return _ReleasedVersion
    End Get
  End Property

  Private _Beta As clAPIVersion
  ''' <summary>Betaversion der Online-Programm-Version</summary>
  Public Property Beta As clAPIVersion
    Get
      Return _Beta
    End Get
    Set(value As clAPIVersion)
      _Beta = value
    End Set
  End Property
  Private _BetaVersion As Version
  ''' <summary>Beta-Version als .Net-Version-Objekt</summary>
  Public ReadOnly Property BetaVersion As Version
    Get
      If IsNothing(_BetaVersion) AndAlso Not IsNothing(Beta) Then
        _BetaVersion = New Version(Beta.hauptversion, Beta.nebenversion, Beta.buildversion, Beta.revisionsversion)
      End If
      Return _BetaVersion
    End Get
  End Property

  ''' <summary>Gibt an, ob eine Beta- oder Releaseversion verwendet werden soll.</summary>
  Public ReadOnly Property UseBetaVersion() As Boolean
    Get
      Return (BetaDownload AndAlso Not IsNothing(Beta) AndAlso Beta.ftppfad?.Length > 0) AndAlso (BetaVersion?.CompareTo(ReleasedVersion) > 0)
    End Get
  End Property
End Class
