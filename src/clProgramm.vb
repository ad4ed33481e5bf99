Imports System.IO
Imports Update_Assistent.modAPI
Imports Update_Assistent.modMain

''' <summary>
''' Holds one program's catalogue data and runs its update. Update calls LoadPfade, then Download
''' into a timestamped update folder, then Backup to set aside the installed files that the download
''' will replace. UpdateEinspielen then copies the download over the installation. If that copy
''' fails and a backup exists, BackupEinspielen copies the saved files back.
''' </summary>
Public Class clProgramm

#Region "Eigenschaften"
  ' Lokale Daten
  Private _id As Integer
  ''' <summary>Id des Programms in der DB</summary>
  Public Property id As Integer
    Get
      Return _id
    End Get
    Set(value As Integer)
      _id = value
    End Set
  End Property
  Private _bezeichnung As String
  ''' <summary>Bezeichnung des Programms (ohne Haken)</summary>
  Public Property bezeichnung As String
    Get
      Return _bezeichnung
    End Get
    Set(value As String)
      _bezeichnung = value
    End Set
  End Property
  Private _beschreibungkurz As String
  ''' <summary>Kurzbeschreibung des Programms</summary>
  Public Property beschreibungkurz As String
    Get
      Return _beschreibungkurz
    End Get
    Set(value As String)
      _beschreibungkurz = value
    End Set
  End Property
  Private _beschreibunglang As String
  ''' <summary>Langbeschreibung des Programms</summary>
  Public Property beschreibunglang As String
    Get
      Return _beschreibunglang
    End Get
    Set(value As String)
      _beschreibunglang = value
    End Set
  End Property
  Private _urlprodukt As String
  ''' <summary>URL zur Produktbeschreibung des Programms</summary>
  Public Property urlprodukt As String
    Get
      Return _urlprodukt
    End Get
    Set(value As String)
      _urlprodukt = value
    End Set
  End Property
  Private _urlknowledgebase As String
  ''' <summary>URL zur Knowledgebase des Programms</summary>
  Public Property urlknowledgebase As String
    Get
      Return _urlknowledgebase
    End Get
    Set(value As String)
      _urlknowledgebase = value
    End Set
  End Property
  Private _anmeldung As Programm_Anmeldung
  ''' <summary>Art der Anmeldung für das Programm</summary>
  Public Property anmeldung As Programm_Anmeldung
    Get
      Return _anmeldung
    End Get
    Set(value As Programm_Anmeldung)
      _anmeldung = value
    End Set
  End Property
  Private _kategorie As Programm_Kategorie
  ''' <summary>Kategorie des Programms (Programm, Modul, Teilprogramm u.a.)</summary>
  Public Property kategorie As Programm_Kategorie
    Get
      Return _kategorie
    End Get
    Set(value As Programm_Kategorie)
      _kategorie = value
    End Set
  End Property
  Private _zusatzpfad As String = ""
  ''' <summary>Dateipfad relativ zur Kategorie</summary>
  Public Property zusatzpfad As String
    Get
      Return _zusatzpfad
    End Get
    Set(value As String)
      _zusatzpfad = value
    End Set
  End Property
  Private _dateiname As String
  ''' <summary>Dateiname des Hauptprogramms bzw. der Dll</summary>
  Public Property dateiname As String
    Get
      Return _dateiname
    End Get
    Set(value As String)
      _dateiname = value
    End Set
  End Property
  ''' <summary>
  ''' Cached local version, filled lazily by GetLokalVersion; it stays Nothing while the program
  ''' file is missing, so each read of VersionLokal tries again.
  ''' </summary>
  Private _VersionLokal As Version
  Public ReadOnly Property VersionLokal As Version
    Get
      If IsNothing(_VersionLokal) Then
        GetLokalVersion()
      End If
      Return _VersionLokal
    End Get
  End Property
  Private _VersionAPI As clVersion
  ''' <summary>Enthält die Online-Version des Programms</summary>
  Public Property VersionAPI As clVersion
    Get
      Return _VersionAPI
    End Get
    Set(value As clVersion)
      _VersionAPI = value
    End Set
  End Property
  ''' <summary>Beta- oder Release-Version, je nach Eintrag</summary>
  Public ReadOnly Property VersionOnline As Version
    Get
      ' Depends on VersionAPI, which both constructors create; if the release record was never
      ' loaded and beta is not used, this returns Nothing, which UpdateVorhanden reads as no
      ' update available.
      If VersionAPI.UseBetaVersion Then
        Return VersionAPI.BetaVersion
      Else
        Return VersionAPI.ReleasedVersion
      End If
    End Get
  End Property
#Region "Download-URL"
  ''' <summary>Download-Pfad für die Beta- oder Release-Version, je nach Eintrag</summary>
  Public ReadOnly Property ftppfad As String
    Get
      ' Chooses the same record as VersionOnline, so the downloaded file always matches the
      ' version that was compared.
      If VersionAPI.UseBetaVersion Then
        Return VersionAPI.Beta.ftppfad
      Else
        Return VersionAPI.Released.ftppfad
      End If
    End Get
  End Property
  ''' <summary>Gibt den Installationspfad lokal an.</summary>
  Public ReadOnly Property Installationspfad() As String
    Get
      Dim Pfad As String
      ' For the database program a non-empty Database_Connection serves as the installation
      ' folder; every other program lives under the startup folder plus the category and extra
      ' subpath.
      If id = ProgrammIDs.Datenbank AndAlso Database_Connection.Length > 0 Then
        Pfad = Database_Connection
      Else
        Pfad = Path.Combine(Application.StartupPath, FullZusatzpfad)
      End If
      ' The trailing backslash lets callers append relative paths and file names directly.
      If Not Pfad.EndsWith("\") Then
        Pfad &= "\"
      End If
      Return Pfad
    End Get
  End Property
  Private _FullZusatzpfad As String
  ''' <summary>Kompletter Zusatzpfad</summary>
  Private ReadOnly Property FullZusatzpfad As String
    Get
      ' LoadPfade sets this field to an empty string first, so it is loaded at most once unless
      ' LoadPfade is called again.
      If IsNothing(_FullZusatzpfad) Then
        LoadPfade()
      End If
      Return _FullZusatzpfad
    End Get
  End Property
  ''' <summary>Gibt den Download-Pfad für die ZIP-Datei aus (inkl. Dateiname)</summary>
  Private ReadOnly Property OnlineDownloadpfad As String
    Get
      ' Base address and ftppfad are joined with backslashes so Path.Combine supplies a single
      ' separator, then turned back into forward slashes; for example, ftppfad "tool/2_0/tool.zip"
      ' ends up appended to the base as "tool/2_0/tool.zip".
      Return Path.Combine("https://www.updates.example/downloads/".Replace("/", "\"), ftppfad.Replace("/", "\")).Replace("\", "/")
    End Get
  End Property
#End Region
  Private _Updatepfad As String
  Private ReadOnly Property Updatepfad As String
    Get
      If IsNothing(_Updatepfad) Then
        LoadPfade()
      End If
      Return _Updatepfad
    End Get
  End Property
  Private _Backuppfad As String
  ''' <summary>Gibt den Backuppfad des Programms aus</summary>
  Private ReadOnly Property Backuppfad As String
    Get
      If IsNothing(_Updatepfad) Then
        LoadPfade()
      End If
      Return _Backuppfad
    End Get
  End Property
  ''' <summary>Gibt den Downloadzielpfad der Update-Datei an (inkl. Dateiname)</summary>
  Private ReadOnly Property Downloadzielfilename As String
    Get
      ' The ZIP keeps the last segment of ftppfad as its name; for example, "tool/2_0/tool.zip"
      ' becomes Updatepfad & "tool.zip".
      Return Path.Combine(Updatepfad, Path.GetFileName(ftppfad.Replace("/", "\")))
    End Get
  End Property
  Private _prioritaet As Integer
  Public Property prioritaet As Integer
    Get
      Return _prioritaet
    End Get
    Set(value As Integer)
      _prioritaet = value
    End Set
  End Property
#End Region

#Region "Standardroutinen"
  Public Sub New()
    VersionAPI = New clVersion
  End Sub

  Public Sub New(ProgrammID As Integer, Optional obj As clAPIProgramm = Nothing)
    VersionAPI = New clVersion

    ' A passed API object is used as is; only when it is Nothing are the program data fetched from
    ' the API.
    GetDataFormAPIObject(If(obj, APIGetProgramm(ProgrammID)))
    prioritaet = GetProgrammPrioritaet(ProgrammID)
    VersionAPI.Released = APIGetMaxOnlineVersion(ProgrammID, Version_Art.Veröffentlicht)
    ' Without BetaDownload, Beta stays Nothing, and UseBetaVersion then always selects the
    ' release.
    If BetaDownload Then
      VersionAPI.Beta = APIGetMaxOnlineVersion(ProgrammID, Version_Art.Beta)
    End If

  End Sub
  Public Sub GetDataFormAPIObject(obj As clAPIProgramm)
    ' Any failure here, for example a Nothing object, is logged and leaves the properties as they
    ' were.
    Try
      id = obj.id
      bezeichnung = obj.bezeichnung
      beschreibungkurz = obj.beschreibungkurz
      beschreibunglang = obj.beschreibunglang
      urlprodukt = obj.urlprodukt
      urlknowledgebase = obj.urlknowledgebase
      anmeldung = obj.anmeldung
      kategorie = obj.kategorie
      zusatzpfad = obj.zusatzpfad
      dateiname = obj.dateiname
    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
  End Sub
#End Region

#Region "Funktionen"
  ''' <summary>Ermittelt die Pfade für Update und Backup und lädt diese in die Variablen</summary>
  Public Sub LoadPfade()
    Try
      ' Reset so that repeated calls rebuild the path instead of appending to the previous result.
      _FullZusatzpfad = ""
      If Not IsNothing(kategorie) Then
        ' Only Plugin and ModuleNet add a category folder; other categories place the program
        ' directly in the startup folder.
        Select Case kategorie
          Case Programm_Kategorie.Plugin
            _FullZusatzpfad = Path.Combine(_FullZusatzpfad, "Plugins")
          Case Programm_Kategorie.ModuleNet
            _FullZusatzpfad = Path.Combine(_FullZusatzpfad, "Module.NET")
        End Select
      End If

      ' Example: category Plugin with zusatzpfad "Export" gives "Plugins\Export\".
      If Not IsNothing(zusatzpfad) AndAlso zusatzpfad.Length > 0 Then
        _FullZusatzpfad = Path.Combine(_FullZusatzpfad, zusatzpfad)
      End If

      If _FullZusatzpfad.Length > 0 AndAlso Not _FullZusatzpfad.EndsWith("\") Then
        _FullZusatzpfad &= "\"
      End If

      ' Example without a subpath: dateiname "My Tool.exe" gives
      ' StartupPath\Update\<Timestamp>\My_Tool\ (spaces become underscores).
      _Updatepfad = Path.Combine(Application.StartupPath, "Update", Timestamp)
      If _FullZusatzpfad.Length > 0 Then
        _Updatepfad = Path.Combine(_Updatepfad, _FullZusatzpfad)
      Else
        _Updatepfad = Path.Combine(_Updatepfad, Path.GetFileNameWithoutExtension(dateiname).Replace(" ", "_"))
      End If
      If _Updatepfad.Length > 0 AndAlso Not _Updatepfad.EndsWith("\") Then
        _Updatepfad &= "\"
      End If

      _Backuppfad = Path.Combine(Application.StartupPath, "Backup")
      If _FullZusatzpfad.Length > 0 Then
        _Backuppfad = Path.Combine(_Backuppfad, _FullZusatzpfad)
      Else
        _Backuppfad = Path.Combine(_Backuppfad, Path.GetFileNameWithoutExtension(dateiname).Replace(" ", "_"))
      End If
      ' The database backup folder carries only the timestamp. Other programs get "<name>_<local
      ' version>_<Timestamp>"; for example, "Tool.exe" at a version written as 1.2.3 gives
      ' Tool_1_2_3_<Timestamp>. LoadPfade runs before the files are replaced, so this is the
      ' version being backed up.
      If id = ProgrammIDs.Datenbank Then
        _Backuppfad = Path.Combine(_Backuppfad, Timestamp)
      Else
        _Backuppfad = Path.Combine(_Backuppfad, Path.GetFileNameWithoutExtension(dateiname).Replace(" ", "_") & "_" & VersionToString(VersionLokal, anmeldung).Replace(".", "_") & "_" & Timestamp)
      End If
      If _Backuppfad.Length > 0 AndAlso Not _Backuppfad.EndsWith("\") Then
        _Backuppfad &= "\"
      End If
    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
  End Sub
  ''' <summary>Holt sich die Version des lokalen Programms und stellt diese in der Programm-Klasse bereit</summary>
  Public Sub GetLokalVersion()
    Try
      ' Installationspfad is absolute, so Path.Combine drops the startup folder and just appends
      ' dateiname.
      Dim filename As String = Path.Combine(Application.StartupPath, Installationspfad, dateiname)

      If FileIO.FileSystem.FileExists(filename) Then
        Dim fv As FileVersionInfo = FileVersionInfo.GetVersionInfo(filename)
        ' Uses the product version parts, not the file version, so the comparison with the online
        ' version follows ProductVersion.
        _VersionLokal = New Version(fv.ProductMajorPart, fv.ProductMinorPart, fv.ProductBuildPart, fv.ProductPrivatePart)
      End If
    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
  End Sub
  ''' <summary>Ermittelt, ob ein Update vorhanden ist.</summary>
  Public Function UpdateVorhanden() As Boolean
    Try
      Dim IsUpdateVorhanden As Boolean = False

      If Not IsNothing(VersionOnline) Then
        If Not IsNothing(VersionLokal) Then
          If VersionLokal.CompareTo(VersionOnline) < 0 Then
            IsUpdateVorhanden = True
          Else
            IsUpdateVorhanden = False
          End If
        Else
          IsUpdateVorhanden = True
        End If
      End If

      Return IsUpdateVorhanden
    Catch
      Return True
    End Try
  End Function
  ''' <summary>Führt das Update aus</summary>
  Public Function Update() As Boolean
    Dim Updateerfolgreich As Boolean = False

    Try
      If Debug Then WriteLog("Start Sub: Update", "")

      ' Pfade laden
      LoadPfade()

      ' Download und Backup
      If Download() AndAlso Backup() Then
        If UpdateEinspielen() Then
          If id = ProgrammIDs.Datenbank Then
            ' The database extension step runs only after the new files were copied successfully.
            DBErweitern()
          End If
          Updateerfolgreich = True

          ' Updatedateien löschen
          Directory.Delete(Updatepfad, True)
        ElseIf Not NoBackup Then
          ' A restore is only possible when Backup actually moved files aside.
          BackupEinspielen()
        End If
      End If
      If Debug Then WriteLog("Ende Sub: Update", "")
    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
      Return False
    End Try

    Return Updateerfolgreich
  End Function
  ''' <summary>Führt den Download durch</summary>
  Public Function Download() As Boolean
    Dim Downloaderfolgreich As Boolean = False

    Try
      If Debug Then WriteLog("Start Sub: Download", "")

      ' Program id 71 skips the Login check. For every other program a failed login returns False
      ' without downloading.
      If id = 71 OrElse Login("", "", True) Then
        ' Update-Pfad anlegen
        If Not Directory.Exists(Updatepfad) Then
          Directory.CreateDirectory(Updatepfad)
        End If

        Dim frm As New frmDownload(OnlineDownloadpfad, Downloadzielfilename, bezeichnung)
        ' OK is success. Retry adds 1 to AnzDowFeh and opens a new dialog through recursion, whose
        ' result is returned. Any other result adds 99 to AnzDowFeh and returns False.
        Select Case frm.ShowDialog
          Case DialogResult.OK
            Downloaderfolgreich = True
          Case DialogResult.Retry
            AnzDowFeh += 1
            Downloaderfolgreich = Download()
          Case Else
            AnzDowFeh += 99
        End Select
      End If

      If Debug Then WriteLog("Ende Sub: Download", "")
    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
      ' Leaves the Try so the method returns the flag as set so far, False unless the dialog had
      ' already returned OK.
      Exit Try
    End Try

    Return Downloaderfolgreich
  End Function
  ''' <summary>Führt die Sicherung aus</summary>
  Public Function Backup() As Boolean
    Try
      If Debug Then WriteLog("Start Sub: Backup (NoBackup: " & NoBackup.ToString & ")", "")

      ' If the installation folder does not exist, nothing is moved or deleted, yet the method
      ' still returns True.
      If Directory.Exists(Installationspfad) Then
        If Not NoBackup Then
          If Not Directory.Exists(Backuppfad) Then
            Directory.CreateDirectory(Backuppfad)
          End If
        End If

        ' Entries with an extension count as files. Example: Updatepfad "...\Update\T\Tool\" and
        ' entry "...\Update\T\Tool\lib\a.dll" give newPath "lib\", so Installationspfad\lib\a.dll
        ' is moved to Backuppfad\lib\a.dll.
        Dim myfiles As List(Of String) = Directory.GetFileSystemEntries(Updatepfad, "*", SearchOption.AllDirectories).ToList
        For Each entry In myfiles
          If Path.GetExtension(entry).Length > 0 Then
            Dim newPath As String = Path.GetDirectoryName(entry)
            If Not newPath.EndsWith("\") Then newPath &= "\"
            ' Strips the update root by length, which relies on Updatepfad ending in a backslash;
            ' files at the top level give an empty newPath.
            newPath = newPath.Remove(0, Updatepfad.Length)
            Dim entryname = Path.GetFileName(entry)
            ' Files that exist only in the download have no installed counterpart and are skipped.
            If File.Exists(Path.Combine(Installationspfad, newPath, entryname)) Then
              If Not NoBackup Then
                If newPath.Length > 0 Then
                  'Subfolder anlegen
                  If Not Directory.Exists(Path.Combine(Backuppfad, newPath)) Then
                    Directory.CreateDirectory(Path.Combine(Backuppfad, newPath))
                  End If

                  'Verschieben
                  File.Move(Path.Combine(Installationspfad, newPath, entryname), Path.Combine(Backuppfad, newPath, entryname))
                Else
                  'Verschieben
                  File.Move(Path.Combine(Installationspfad, entryname), Path.Combine(Backuppfad, entryname))
                End If
              Else
                'Nur Löschen
                File.Delete(Path.Combine(Installationspfad, newPath, entryname))
              End If
            End If
          End If
        Next
        If Not NoBackup Then
          If id = ProgrammIDs.Datenbank Then
            'Bei der Datenbank zusätzlich die DB-Datei sichern
            If File.Exists(Path.Combine(Installationspfad, dateiname)) Then
              ' The database file is copied additionally, because it need not appear among the
              ' downloaded files.
              File.Copy(Path.Combine(Installationspfad, dateiname), Path.Combine(Backuppfad, dateiname))
            End If
          End If
        End If
      End If

      If Debug Then WriteLog("Ende Sub: Backup", "")
      Return True
    Catch
      ' Any exception offers Retry, which runs the whole Backup again; files already moved no
      ' longer exist in the installation and are skipped on the second pass.
      If MessageBox.Show("Für das Programm """ & bezeichnung & """ konnte keine Sicherung angelegt werden!" & vbCrLf &
                       "Dies könnte folgende Gründe haben:" & vbCrLf &
                       "– Fehlende Dateizugriffsrechte" & vbCrLf &
                       "– Die Datei ist in Verwendung" & vbCrLf &
                       "– Die Datei existiert nicht", "Fehler bei der Sicherung", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = DialogResult.Retry Then
        Return Backup()
      Else
        Return False
      End If
    End Try
  End Function
  ''' <summary>Spielt das Update ein</summary>
  Public Function UpdateEinspielen() As Boolean
    Try
      If Debug Then WriteLog("Start Sub: UpdateEinspielen", "")

      If Debug Then WriteLog("Start Sub: CopyFilesAndSubFiles", "")
      ' The copy overwrites existing files, so a retry can repeat the whole copy.
      CopyFilesAndSubFiles(Updatepfad, Installationspfad)
      If Debug Then WriteLog("Ende Sub: CopyFilesAndSubFiles", "")

      ' Re-reads the version so VersionLokal reflects the newly installed file.
      GetLokalVersion()

      If Debug Then WriteLog("Ende Sub: UpdateEinspielen", "")

      Return True
    Catch
      If MessageBox.Show("Das Update für das Programm """ & bezeichnung & """ konnte nicht eingespielt werden!" & vbCrLf &
                       "Dies könnte folgende Gründe haben:" & vbCrLf &
                       "– Fehlende Dateizugriffsrechte" & vbCrLf &
                       "– Die Datei ist in Verwendung" & vbCrLf &
                       "– Die Datei existiert nicht", "Fehler beim Einspielen", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = DialogResult.Retry Then
        ' Retry repeats the complete copy from the update folder.
        Return UpdateEinspielen()
      Else
        Return False
      End If
    End Try
  End Function
  ''' <summary>
  ''' Copies recursively with overwrite. An entry counts as a file only if it has an extension and
  ''' exists as a file. Everything else is recursed into if it is a directory, so names like
  ''' "Module.NET" work as folders. Files without an extension are never copied.
  ''' </summary>
  Private Sub CopyFilesAndSubFiles(sourceDirName As String, destDirName As String)
    If Not Directory.Exists(destDirName) Then
      Directory.CreateDirectory(destDirName)
    End If

    For Each entry As String In Directory.GetFileSystemEntries(sourceDirName)
      If Not Path.GetExtension(entry) = "" AndAlso File.Exists(entry) Then
        File.Copy(entry, Path.Combine(destDirName, Path.GetFileName(entry)), True)
      Else
        If Directory.Exists(entry) Then
          CopyFilesAndSubFiles(entry, Path.Combine(destDirName, Path.GetFileName(entry)))
        End If
      End If
    Next
  End Sub
  ''' <summary>Spielt das Backup wieder ein</summary>
  Public Function BackupEinspielen() As Boolean
    Try
      If Debug Then WriteLog("Start Sub: BackupEinspielen", "")

      If Debug Then WriteLog("Start Sub: CopyFilesAndSubFiles", "")
      ' Copies the saved files back over the installation with overwrite; files that exist only
      ' because the update added them stay in place.
      CopyFilesAndSubFiles(Backuppfad, Installationspfad)
      If Debug Then WriteLog("Ende Sub: CopyFilesAndSubFiles", "")

      GetLokalVersion()

      If Debug Then WriteLog("Ende Sub: BackupEinspielen", "")

      Return True
    Catch
      If MessageBox.Show("Das Backup für das Programm """ & bezeichnung & """ konnte nicht eingespielt werden!" & vbCrLf &
                       "Dies könnte folgende Gründe haben:" & vbCrLf &
                       "– Fehlende Dateizugriffsrechte" & vbCrLf &
                       "– Die Datei ist in Verwendung" & vbCrLf &
                       "– Die Datei existiert nicht", "Fehler beim Einspielen", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = DialogResult.Retry Then
        ' Retry repeats the complete restore.
        Return BackupEinspielen()
      Else
        Return False
      End If
    End Try
  End Function
#End Region

End Class
