''' <summary>Regeln, die ohne Server auskommen.</summary>
Public Class RegelnTests

  <Fact>
  Public Sub Prioritaet_HauptprogrammeVorPluginsVorSonstigen()
    ' The priority is given per ID: -1 and 57 get 2, 58 gets 1, and 101 gets 0.
    Assert.Equal(2, GetProgrammPrioritaet(-1))
    Assert.Equal(2, GetProgrammPrioritaet(57))
    Assert.Equal(1, GetProgrammPrioritaet(58))
    Assert.Equal(0, GetProgrammPrioritaet(101))
  End Sub

  <Fact>
  Public Sub VersionToString_VB6OhneBuildUndOhneVersion()
    Assert.Equal("5.2.7", VersionToString(New Version(5, 2, 3, 7), Programm_Anmeldung.VB6))
    Assert.Equal("5.2.3.7", VersionToString(New Version(5, 2, 3, 7), Programm_Anmeldung.NET))
    Assert.Equal("0.0.0", VersionToString(Nothing, Programm_Anmeldung.VB6))
    Assert.Equal("0.0.0.0", VersionToString(Nothing, Programm_Anmeldung.NET))
  End Sub

  <Fact>
  Public Sub UseBetaVersion_NurMitBetaDownloadPfadUndNeuererVersion()
    Dim v As New clVersion With {
      .Released = New clAPIVersion With {.hauptversion = 5, .nebenversion = 1, .ftppfad = "r.zip"},
      .Beta = New clAPIVersion With {.hauptversion = 5, .nebenversion = 2, .ftppfad = "b.zip"}}
    Try
      ' The beta is used only when BetaDownload is on, the beta path is not empty and the beta
      ' version is newer; here it is 5.2 against 5.1, and the equal 5.2 pair below gives False.
      BetaDownload = False
      Assert.False(v.UseBetaVersion)
      BetaDownload = True
      Assert.True(v.UseBetaVersion)
      v.Beta.ftppfad = ""
      Assert.False(v.UseBetaVersion)
      Dim alt As New clVersion With {
        .Released = New clAPIVersion With {.hauptversion = 5, .nebenversion = 2, .ftppfad = "r.zip"},
        .Beta = New clAPIVersion With {.hauptversion = 5, .nebenversion = 2, .ftppfad = "b.zip"}}
      Assert.False(alt.UseBetaVersion)
    Finally
      ' Resets the shared BetaDownload even if an assertion fails.
      BetaDownload = False
    End Try
  End Sub

  <Fact>
  Public Sub UpdateVorhanden_NurWennOnlineNeuerOderNichtInstalliert()
    ' Kein Dateiname liegt im Programmordner, also ist nichts installiert.
    Dim prg As New clProgramm With {.id = 999, .dateiname = "nicht_da.dll"}
    ' With no released version this gives False; once a released 1.x exists it gives True, because
    ' nothing is installed.
    Assert.False(prg.UpdateVorhanden)
    prg.VersionAPI.Released = New clAPIVersion With {.hauptversion = 1}
    Assert.True(prg.UpdateVorhanden)
  End Sub

  <Fact>
  Public Sub LoadPfade_PluginModuleNetUndDatenbank()
    WWSOrdner()
    ' A fixed timestamp makes the update and backup paths predictable.
    Timestamp = "20261215_010203"
    Dim plugin As New clProgramm With {.id = 101, .kategorie = Programm_Kategorie.Plugin, .zusatzpfad = "Etiketten", .dateiname = "Etiketten.dll"}
    Assert.EndsWith("/Plugins/Etiketten/", Norm(plugin.Installationspfad))
    Assert.EndsWith("/Update/20261215_010203/Plugins/Etiketten/", Norm(Pfad(plugin, "Updatepfad")))
    ' The plugin backup folder combines the file's base name, its version 1_2_0_0 and the
    ' timestamp.
    Assert.EndsWith("/Backup/Plugins/Etiketten/Etiketten_1_2_0_0_20261215_010203/", Norm(Pfad(plugin, "Backuppfad")))

    Dim modul As New clProgramm With {.id = 63, .kategorie = Programm_Kategorie.ModuleNet, .zusatzpfad = "Lager", .dateiname = "Lager.dll"}
    Assert.EndsWith("/Module.NET/Lager/", Norm(modul.Installationspfad))

    Dim hauptprogramm As New clProgramm With {.id = 1, .kategorie = Programm_Kategorie.Basisprogramm, .dateiname = "WWS Haupt.exe"}
    ' The main program's update folder is the file name without its extension, with the space
    ' turned into an underscore: "WWS Haupt.exe" gives WWS_Haupt.
    Assert.EndsWith("/Update/20261215_010203/WWS_Haupt/", Norm(Pfad(hauptprogramm, "Updatepfad")))

    Dim db As New clProgramm With {.id = -1, .kategorie = Programm_Kategorie.Basisprogramm, .zusatzpfad = "DB", .dateiname = "WWS.mdb"}
    ' The database backup goes to DB/<timestamp>, with no name taken from the file.
    Assert.EndsWith("/Backup/DB/20261215_010203/", Norm(Pfad(db, "Backuppfad")))
  End Sub

  ''' <summary>
  ''' Makes paths comparable: backslashes become slashes, and doubled slashes are folded in a single
  ''' pass.
  ''' </summary>
  Private Shared Function Norm(p As String) As String
    Return p.Replace("\", "/").Replace("//", "/")
  End Function

  ''' <summary>
  ''' Updatepfad and Backuppfad are non-public instance properties, so they are read by reflection;
  ''' a wrong name makes GetProperty return Nothing, and the call then fails.
  ''' </summary>
  Private Shared Function Pfad(prg As clProgramm, name As String) As String
    Return CStr(GetType(clProgramm).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(prg))
  End Function
End Class
