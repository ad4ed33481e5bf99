Imports System.Net

''' <summary>
''' Install, self-update and AutoRun through download, backup and the SQL pump. What lies behind the
''' maintenance-contract check starts behind it: the test itself sets HatWartungsvertrag.
''' </summary>
Public Class InstallationTests

  ''' <summary>
  ''' Builds the result from the product version parts of the file's version resource, not from its
  ''' file version fields.
  ''' </summary>
  Private Shared Function Version(datei As String) As Version
    Dim fv As FileVersionInfo = FileVersionInfo.GetVersionInfo(datei)
    Return New Version(fv.ProductMajorPart, fv.ProductMinorPart, fv.ProductBuildPart, fv.ProductPrivatePart)
  End Function

  ''' <summary>The stand-ins record their command line in "&lt;file&gt;.args" once started.</summary>
  Private Shared Function Aufruf(datei As String) As String
    ' Polls up to 100 times at 100 ms, about 10 seconds, then returns "", so a process that never
    ' started fails the next assertion instead of hanging the test.
    For i As Integer = 1 To 100
      ' The file may exist a moment before its text is written.
      If File.Exists(datei & ".args") AndAlso File.ReadAllText(datei & ".args").Length > 0 Then Return File.ReadAllText(datei & ".args")
      Threading.Thread.Sleep(100)
    Next
    Return ""
  End Function

  ''' <summary>Loads the list as the start does and runs UpdateStarten, answering its dialogs.</summary>
  Private Shared Function Installiere(pids As Integer(), ByRef texte As List(Of String), ParamArray antworten As Action(Of Form)()) As Boolean
    ' Follows the start order: check wws.ini, load the list, then have a new frmMain run
    ' UpdateStarten; the answers go to Dialoge and the texts it collects come back through texte.
    WWSini_prüfen()
    ProgrammeLoad()
    Dim ergebnis As Boolean
    Dim frm As New frmMain
    texte = Dialoge(Sub() ergebnis = frm.UpdateStarten(pids.ToList()), antworten)
    Return ergebnis
  End Function

  <Fact>
  Public Sub Installieren_HinterDerPruefungMitSicherungUndSqlPumpe()
    Dim ordner As String = WWSOrdner("/DEBUG")
    ' ReadParameter runs after WWSOrdner so that /DEBUG is parsed before the install.
    ReadParameter()
    Setze("HatWartungsvertrag", True)
    Dim texte As List(Of String) = Nothing
    ' IDs 1, 102 and -1 are the main program, plugin 102 (not installed, per ProduktlisteTests)
    ' and the database; no dialog may appear.
    Assert.True(Installiere({1, 102, -1}, texte))
    Assert.Empty(texte)
    Assert.Equal(New Version(5, 2, 0, 0), Version(Path.Combine(ordner, "WWS.exe")))
    Assert.Equal(New Version(2, 0, 1, 0), Version(Path.Combine(ordner, "Plugins", "Shop", "Shop.dll")))
    ' SqlPumpe.exe and DBAktualisierung.dll are checked too, although neither has an ID in the
    ' list.
    Assert.Equal(New Version(1, 1, 0, 0), Version(Path.Combine(ordner, "SqlPumpe.exe")))
    Assert.Equal(New Version(4, 0, 0, 0), Version(Path.Combine(ordner, "Plugins", "DBAktualisierung", "DBAktualisierung.dll")))
    Assert.Equal(New Version(5, 2, 0, 0), Programme.GetByID(1).VersionLokal)
    Dim backup As String = Path.Combine(ordner, "Backup")
    Assert.Equal(New Version(5, 1, 0, 0), Version(Directory.GetFiles(backup, "WWS.exe", SearchOption.AllDirectories).Single()))
    Assert.Single(Directory.GetFiles(Path.Combine(backup, "SqlPumpe"), "SqlPumpe.exe", SearchOption.AllDirectories))
    Assert.Single(Directory.GetFiles(Path.Combine(backup, "DB"), "WWS.mdb", SearchOption.AllDirectories))
    Assert.True(File.Exists(Path.Combine(ordner, "DB", "wwsupdate.mdb")))
    ' The Update folder still exists, but it is left with no subfolders.
    Assert.Empty(Directory.GetDirectories(Path.Combine(ordner, "Update")))
    Dim pumpe As String = Aufruf(Path.Combine(ordner, "SqlPumpe.exe"))
    ' Mono's Environment.CommandLine leaves out the quotes that DBErweitern puts around each value.
    Assert.Contains("-ODBC:WWS -user:sa -pass:geheim -MDBpfad:" & ordner, pumpe)
    ' The pump call ends with the xdb file and -auto.
    Assert.EndsWith("wws.xdb -auto", pumpe)
    ' Exactly one *_LOG_*.LOG file may exist, and it records the backup step with NoBackup False.
    Assert.Contains("Start Sub: Backup (NoBackup: False)", File.ReadAllText(Directory.GetFiles(ordner, "*_LOG_*.LOG").Single()))
  End Sub

  <Fact>
  Public Sub Datenbank_OhneSQLAnmeldungFragtFrmSQLLogin()
    Dim ordner As String = WWSOrdner()
    ' Without SQLAnmel.TXT the database update must ask for the login: the only dialog is
    ' frmSQLLogin, answered with user "admin" and OK, and the pump call then carries admin while
    ' the password geheim still comes through.
    File.Delete(Path.Combine(ordner, "DB", "SQLAnmel.TXT"))
    Setze("HatWartungsvertrag", True)
    Dim texte As List(Of String) = Nothing
    Assert.True(Installiere({-1}, texte, Sub(f)
                                          CType(f, frmSQLLogin).txtUser.Text = "admin"
                                          f.DialogResult = DialogResult.OK
                                        End Sub))
    Assert.Equal({"frmSQLLogin"}, texte)
    Assert.Contains("-user:admin -pass:geheim", Aufruf(Path.Combine(ordner, "SqlPumpe.exe")))
  End Sub

  <Fact>
  Public Sub Datenbank_FehlschlagSpieltDieSicherungZurueck()
    Dim ordner As String = WWSOrdner()
    ' Stands for a file in use: Mono copies onto a folder into it, and there a folder is in the way.
    Directory.CreateDirectory(Path.Combine(ordner, "DB", "wws.xdb", "wws.xdb"))
    Setze("HatWartungsvertrag", True)
    Dim texte As List(Of String) = Nothing
    ' Cancel answers the single error dialog; the return value is not checked here.
    Installiere({-1}, texte, Knopf(DialogResult.Cancel))
    ' The backup holds a copy of WWS.mdb, which is still in place: restoring it must overwrite it.
    Assert.Single(texte)
    Assert.StartsWith("Das Update für das Programm ""Datenbank (WWS)"" konnte nicht eingespielt werden", texte(0))
  End Sub

  <Fact>
  Public Sub NoBackup_LoeschtStattZuSichern()
    Dim ordner As String = WWSOrdner("/NOBACKUP")
    ReadParameter()
    Setze("HatWartungsvertrag", True)
    Dim texte As List(Of String) = Nothing
    Assert.True(Installiere({1}, texte))
    Assert.Empty(texte)
    Assert.Equal(New Version(5, 2, 0, 0), Version(Path.Combine(ordner, "WWS.exe")))
    Assert.False(Directory.Exists(Path.Combine(ordner, "Backup")))
  End Sub

  <Fact>
  Public Sub Download_FehlgeschlagenLaesstDieDateienStehen()
    Dim ordner As String = WWSOrdner()
    WWSini_prüfen()
    ProgrammeLoad()
    ' Points the released version at a zip file name the server does not offer, so the download
    ' fails.
    Programme.GetByID(1).VersionAPI.Released.ftppfad = "Warenwirtschaft/WWS/gibt_es_nicht.zip"
    Setze("HatWartungsvertrag", True)
    ' Starts as True, so Assert.False proves that UpdateStarten set it.
    Dim ergebnis As Boolean = True
    Dim frm As New frmMain
    Dim texte = Dialoge(Sub() ergebnis = frm.UpdateStarten(New List(Of Integer) From {1}), Knopf(DialogResult.OK))
    Assert.False(ergebnis)
    Assert.Single(texte)
    Assert.StartsWith("Die Datei ""gibt_es_nicht.zip"" konnte nicht korrekt heruntergeladen werden", texte(0))
    Assert.Equal(New Version(5, 1, 0, 0), Version(Path.Combine(ordner, "WWS.exe")))
  End Sub

  <Fact>
  Public Sub Installieren_OhneWartungsvertragBrichtAb()
    Dim ordner As String = WWSOrdner()
    Dim texte As List(Of String) = Nothing
    ' HatWartungsvertrag is not set, so frmLogin appears; Abort makes UpdateStarten return False,
    ' and WWS.exe stays 5.1.0.0.
    Assert.False(Installiere({1, -1}, texte, Knopf(DialogResult.Abort)))
    Assert.Equal({"frmLogin"}, texte)
    Assert.Equal(New Version(5, 1, 0, 0), Version(Path.Combine(ordner, "WWS.exe")))
  End Sub

  <Fact>
  Public Sub Fehler_OhneServerMeldungUndErrorDatei()
    Dim ordner As String = WWSOrdner()
    ' Nothing listens on this port of this machine.
    MitProxy("http://127.0.0.1:18449", Sub() Assert.Single(Dialoge(Sub() Assert.Null(APIGetProgramm(1)), Knopf(DialogResult.OK))))
    ' The proxy points at a port with nothing listening, so APIGetProgramm(1) gives Nothing, shows
    ' one dialog, and leaves exactly one *_ERROR_*.LOG that names WebException.
    Assert.Contains("WebException", File.ReadAllText(Directory.GetFiles(ordner, "*_ERROR_*.LOG").Single()))
  End Sub

  ''' <summary>Runs aktion against the second stub, which offers a newer Update Assistent (71).</summary>
  Private Shared Sub MitNeuemAssistenten(aktion As Action)
    ' The proxy address comes from the environment variable, so this helper needs it to be set.
    MitProxy(Environment.GetEnvironmentVariable("STUB_NEU71_PROXY"), aktion)
  End Sub

  ''' <summary>
  ''' Replaces WebRequest.DefaultWebProxy only for the duration of aktion; the Finally block
  ''' restores the previous proxy even when an assertion inside throws, so later tests go through
  ''' the usual proxy again.
  ''' </summary>
  Private Shared Sub MitProxy(proxy As String, aktion As Action)
    Dim vorher As IWebProxy = Net.WebRequest.DefaultWebProxy
    Net.WebRequest.DefaultWebProxy = New WebProxy(proxy)
    Try
      aktion()
    Finally
      Net.WebRequest.DefaultWebProxy = vorher
    End Try
  End Sub

  <Fact>
  Public Sub SelbstUpdate_FragtLaedtSichertUndStartetDieNeueDatei()
    Dim ordner As String = WWSOrdner()
    Dim assistent As String = Path.Combine(ordner, "UpdateAssistent.exe")
    Dim texte As List(Of String) = Nothing
    MitNeuemAssistenten(Sub() texte = Dialoge(Sub() Call New frmMain().SelbstUpdate(), Knopf(DialogResult.Yes)))
    Assert.Single(texte)
    Assert.StartsWith("Es steht ein Update des Update-Assistenten", texte(0))
    Assert.Equal(New Version(1, 1, 0, 0), Version(assistent))
    Assert.Equal(New Version(1, 0, 0, 0), Version(Directory.GetFiles(Path.Combine(ordner, "Backup"), "UpdateAssistent.exe", SearchOption.AllDirectories).Single()))
    Assert.NotEmpty(Aufruf(assistent))
  End Sub

  <Fact>
  Public Sub AutoRun_OhneDialogeSelbstUpdateDannAbbruchAnDerPruefung()
    Dim ordner As String = WWSOrdner("/AUTO")
    Dim frm As New frmMain
    MitNeuemAssistenten(Sub() Assert.Empty(Dialoge(Sub() frm.Show())))
    Assert.True(AutoRun)
    Assert.True(frm.IsDisposed)
    Assert.Contains("/AUTO", Aufruf(Path.Combine(ordner, "UpdateAssistent.exe")))
    Assert.Equal(New Version(5, 1, 0, 0), Version(Path.Combine(ordner, "WWS.exe")))
  End Sub

  <Fact>
  Public Sub DwlByLink_LaedtSynchronUndEntpackt()
    Dim ziel As String = Path.Combine(WWSOrdner(), "Download")
    Dim link As String = "https://www.updates.example/downloads/Plugins/Shop/shop_2_0_1_0.zip"
    Dim frm As New frmDownload(link, Path.Combine(ziel, "platzhalter.zip"))
    Dim ergebnis As Boolean
    ' Each call, failed or not, must give its connection back: with two allowed per server, a
    ' later call would otherwise wait until it times out.
    For i As Integer = 1 To 2
      Assert.Single(Dialoge(Sub() Assert.False(frm.dwlByLink(link.Replace("shop_2_0_1_0", "gibt_es_nicht"), ziel)), Knopf(DialogResult.OK)))
    Next
    ' Three successful calls after the two failed ones need more than the two allowed connections,
    ' so a connection kept by an earlier call would show up here as a wait.
    For i As Integer = 1 To 3
      Assert.Empty(Dialoge(Sub() ergebnis = frm.dwlByLink(link, ziel)))
      Assert.True(ergebnis)
    Next
    ' The zip is unpacked into ziel and then deleted.
    Assert.Equal(New Version(2, 0, 1, 0), Version(Path.Combine(ziel, "Shop.dll")))
    Assert.False(File.Exists(Path.Combine(ziel, "shop_2_0_1_0.zip")))
  End Sub
End Class
