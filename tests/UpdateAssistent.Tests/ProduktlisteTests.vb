''' <summary>wws.ini check, product list and contract check against the update server stub.</summary>
Public Class ProduktlisteTests

  <Fact>
  Public Sub ProgrammeLoad_DatenbankHauptprogrammeUndPluginsNachPrioritaet()
    WWSOrdner()
    Assert.True(WWSini_prüfen())
    ProgrammeLoad()
    Dim ids = Programme.Select(Function(p) p.id).ToList()
    ' The first four IDs are the database and main programs, and the rest are 101 and 102; the
    ' order inside each group is not checked, hence OrderBy.
    Assert.Equal({-1, 1, 57, 63}, ids.Take(4).OrderBy(Function(i) i))
    Assert.Equal({101, 102}, ids.Skip(4).OrderBy(Function(i) i))
    Assert.Equal("Datenbank (WWS)", Programme.GetByID(-1).bezeichnung)
  End Sub

  <Fact>
  Public Sub ProgrammeLoad_PIDFilterLaesstNurDieseUndDieDatenbank()
    ' "x" is not a number and must be ignored, so only 57 and the database -1 remain.
    WWSOrdner("/PID=57,x")
    ReadParameter()
    Assert.True(WWSini_prüfen())
    ProgrammeLoad()
    Assert.Equal({-1, 57}, Programme.Select(Function(p) p.id).OrderBy(Function(i) i))
  End Sub

  <Fact>
  Public Sub Versionen_AusDenInstalliertenDateienUndVomServer()
    WWSOrdner()
    WWSini_prüfen()
    ProgrammeLoad()
    Assert.Equal(New Version(5, 1, 0, 0), Programme.GetByID(1).VersionLokal)
    Assert.Equal(New Version(5, 2, 0, 0), Programme.GetByID(1).VersionOnline)
    Assert.Equal(New Version(2, 3, 0, 0), Programme.GetByID(63).VersionLokal)
    Assert.Equal(New Version(2, 4, 0, 0), Programme.GetByID(63).VersionOnline)
    Assert.Equal(New Version(1, 2, 0, 0), Programme.GetByID(101).VersionLokal)
    ' 102 has no local version, and that alone makes an update available; 57 has none.
    Assert.Null(Programme.GetByID(102).VersionLokal)
    Assert.True(Programme.GetByID(102).UpdateVorhanden)
    Assert.False(Programme.GetByID(57).UpdateVorhanden)
  End Sub

  <Fact>
  Public Sub Beta_MitBetaDownloadDieNeuereBetaversion()
    WWSOrdner()
    WWSini_prüfen()
    ' BetaDownload is shared state: it is set before ProgrammeLoad and reset at the end.
    BetaDownload = True
    ProgrammeLoad()
    Assert.True(Programme.GetByID(57).VersionAPI.UseBetaVersion)
    Assert.Equal(New Version(3, 1, 0, 0), Programme.GetByID(57).VersionOnline)
    Assert.False(Programme.GetByID(1).VersionAPI.UseBetaVersion)
    BetaDownload = False
  End Sub

  <Theory>
  <InlineData("", "Die benötigte WWS.ini Datei wurde nicht gefunden.")>
  <InlineData("DSN_WWS=WWS", "Die benötigen Datenbank-Informationen konnten nicht")>
  <InlineData("DB1=", "Der angegebene Datenbankpfad existiert nicht!")>
  Public Sub WWSini_FehlendeAngabenMeldenUndBeenden(zeile As String, meldung As String)
    Dim ordner As String = WWSOrdner()
    Dim ini As String = Path.Combine(ordner, "wws.ini")
    ' Breaks wws.ini in one of three ways: the file is deleted, the DSN_WWS=WWS line is removed,
    ' or DB1 points at a missing "fehlt" folder; each case must give False and exactly one message
    ' with the expected start.
    If zeile = "" Then
      File.Delete(ini)
    ElseIf zeile = "DB1=" Then
      File.WriteAllText(ini, File.ReadAllText(ini).Replace("DB1=" & ordner & "/DB", "DB1=" & ordner & "/fehlt"))
    Else
      File.WriteAllText(ini, File.ReadAllText(ini).Replace(zeile, ""))
    End If
    Dim ergebnis As Boolean = True
    Dim texte = Dialoge(Sub() ergebnis = WWSini_prüfen(), Knopf(DialogResult.OK))
    Assert.False(ergebnis)
    Assert.Single(texte)
    Assert.StartsWith(meldung, texte(0))
  End Sub

  <Fact>
  Public Sub Wartungsvertrag_StandInLehntAb()
    WWSOrdner()
    ' The credential check gives False; Login then shows frmLogin, which is answered with Abort,
    ' and also returns False.
    Assert.False(PruefeZugangsdaten("kunde", "passwort"))
    Dim texte = Dialoge(Sub() Assert.False(Login("kunde", "passwort")), Knopf(DialogResult.Abort))
    Assert.Equal({"frmLogin"}, texte)
  End Sub

  <Fact>
  Public Sub frmProgramme_AutoRunGibtDieAutoauswahlZurueckUndInfoZeigtAlle()
    WWSOrdner()
    WWSini_prüfen()
    ProgrammeLoad()
    AutoRun = True
    Dim frm As New frmProgramme(True)
    Dim texte = Dialoge(Sub() Assert.Equal(DialogResult.OK, frm.ShowDialog()))
    Assert.Empty(texte)
    ' In AutoRun the form closes with OK and no dialog, and its PIDs are every loaded ID except
    ' 57.
    Assert.Equal({-1, 1, 63, 101, 102}, frm.PIDs.OrderBy(Function(i) i))
    AutoRun = False
    Dim info As New frmProgramme(False)
    Assert.Empty(Dialoge(Sub() info.Show()))
    Assert.Empty(Dialoge(Sub() info.dgvProgramme.Sort(info.dgvProgramme.Columns("Programm"), ComponentModel.ListSortDirection.Ascending)))
    ' All six loaded products (-1, 1, 57, 63, 101, 102) must still be rows after sorting, and all
    ' six must be displayed.
    Assert.Equal(6, info.dgvProgramme.RowCount)
    Assert.Equal(6, info.dgvProgramme.DisplayedRowCount(False))
    info.Close()
  End Sub
End Class
