Imports System.Reflection

''' <summary>frmMain as the program starts it: switches, the two grids, the info panel, beta and selection.</summary>
Public Class HauptfensterTests

  ''' <summary>
  ''' Keys each row by its ID cell, so tests reach a row by program ID whatever the grid's order;
  ''' ToDictionary throws if two rows share an ID.
  ''' </summary>
  Private Shared Function Zeilen(dgv As DataGridView) As Dictionary(Of Integer, DataGridViewRow)
    Return dgv.Rows.Cast(Of DataGridViewRow)().ToDictionary(Function(r) CInt(r.Cells("ID").Value))
  End Function

  ''' <summary>
  ''' Shows the form, then pumps the message loop 20 times with 20 ms pauses (at least about 400 ms)
  ''' so that work started on showing can finish; it returns the texts Dialoge gives back, with
  ''' Knopf(DialogResult.OK) passed as the answer.
  ''' </summary>
  Private Shared Function Oeffne(frm As frmMain) As List(Of String)
    Return Dialoge(Sub()
                     frm.Show()
                     For i As Integer = 1 To 20
                       Application.DoEvents()
                       Threading.Thread.Sleep(20)
                     Next
                   End Sub, Knopf(DialogResult.OK))
  End Function

  <Fact>
  Public Sub Start_SchalterUndProduktlisteInBeidenTabellen()
    ' The switches are given with different prefixes and case, "-DEBUG" and "/nobackup", and both
    ' must end up set.
    WWSOrdner("-DEBUG", "/nobackup")
    Dim frm As New frmMain
    Assert.Empty(Oeffne(frm))
    Assert.Equal("OBVOZA Software Update Assistent 1.0.0.0", frm.Text)
    Assert.True(Debug)
    Assert.True(NoBackup)
    Dim oben = Zeilen(frm.dgvUpdate)
    ' Keys are sorted before comparing because the row order is not what this test checks: the
    ' upper grid holds -1, 1, 57, 63 and 101, and the lower grid holds only 102.
    Assert.Equal({-1, 1, 57, 63, 101}, oben.Keys.OrderBy(Function(i) i))
    Assert.Equal({102}, Zeilen(frm.dgvProgramme).Keys)
    Assert.Equal(New Version(5, 1, 0, 0), oben(1).Cells("Installiert").Value)
    Assert.Equal(New Version(5, 2, 0, 0), oben(1).Cells("Version").Value)
    ' In ID order -1, 1, 57, 63, 101, only 57 is unselected; ProduktlisteTests finds no update for
    ' 57, and its row is also the one with a bold name and a light grey version cell.
    Assert.Equal({True, True, False, True, True}, oben.OrderBy(Function(z) z.Key).Select(Function(z) CBool(z.Value.Cells("Auswahl").Value)))
    Assert.True(oben(57).Cells("Name").Style.Font.Bold)
    Assert.Null(oben(101).Cells("Name").Style.Font)
    Assert.Equal(Color.LightGray, oben(57).Cells("Version").Style.BackColor)
    frm.Close()
  End Sub

  <Fact>
  Public Sub Start_AllesAktuellMeldetDas()
    WWSOrdner("/PID=57")
    Dim frm As New frmMain
    ' With /PID=57, the only dialog text expected is the up-to-date message, which Oeffne answers
    ' with OK.
    Assert.Equal({"Ihre Produkte sind auf dem aktuellen Stand."}, Oeffne(frm))
    frm.Close()
  End Sub

  <Fact>
  Public Sub Auswahl_KnoepfeUndDatenbankzeileMitAuswaehlen()
    WWSOrdner()
    Dim frm As New frmMain
    Oeffne(frm)
    ' Builds a fresh list on each call from the Auswahl cells of both grids, the upper grid first.
    Dim auswahl = Function() frm.dgvUpdate.Rows.Cast(Of DataGridViewRow)().Concat(frm.dgvProgramme.Rows.Cast(Of DataGridViewRow)()).Select(Function(r) CBool(r.Cells("Auswahl").Value)).ToList()
    frm.btnKeins.PerformClick()
    Assert.DoesNotContain(True, auswahl())
    frm.btnAlle.PerformClick()
    Assert.DoesNotContain(False, auswahl())
    frm.btnKeins.PerformClick()
    frm.btnAuto.PerformClick()
    ' After btnKeins and then btnAuto, exactly one row in the two grids together stays unselected.
    Assert.Single(auswahl().Where(Function(a) Not a))

    frm.btnKeins.PerformClick()
    Dim oben = Zeilen(frm.dgvUpdate)
    ' A click on the product's box, through the grid's own mouse handling in the order Mono delivers it.
    Dim box = frm.dgvUpdate.GetCellDisplayRectangle(0, oben(57).Index, False)
    ' The point is the centre of the displayed rectangle of column 0 in row 57.
    Dim maus As New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)
    ' The protected mouse handlers are called by reflection in the order down, click, up, each
    ' with the same event arguments.
    For Each ereignis In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
      GetType(DataGridView).GetMethod(ereignis, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.dgvUpdate, {maus})
    Next
    ' EditedFormattedValue is read because the new tick can still sit in the cell's edit state
    ' rather than in Value.
    Assert.True(CBool(oben(57).Cells("Auswahl").EditedFormattedValue))
    ' Ticking the product also ticks the database row -1, which btnKeins had cleared.
    Assert.True(CBool(oben(-1).Cells("Auswahl").Value))
    frm.Close()
  End Sub

  <Fact>
  Public Sub Beta_LaedtDieListeMitDerBetaversionNeu()
    WWSOrdner()
    Dim frm As New frmMain
    Oeffne(frm)
    frm.ckbBeta.Checked = True
    Dim kasse = Zeilen(frm.dgvUpdate)(57)
    Assert.Equal(New Version(3, 1, 0, 0), kasse.Cells("Version").Value)
    Assert.Equal(Color.SandyBrown, kasse.Cells("Name").Style.ForeColor)
    Assert.True(CBool(kasse.Cells("Auswahl").Value))
    frm.ckbBeta.Checked = False
    frm.Close()
  End Sub

  <Fact>
  Public Sub Info_KlickAufEineZeileBautDenInfotextOhneFehler()
    WWSOrdner()
    Dim frm As New frmMain
    Oeffne(frm)
    ' dgv_CellClick is private, so it is called by reflection with column 1 and the index of row
    ' 102; Assert.Empty requires that no dialog came up.
    Dim zeile = Zeilen(frm.dgvProgramme)(102)
    ' Mono's WebBrowser has no engine and gives no DocumentText back: SetInfoText must run without an error.
    Assert.Empty(Dialoge(Sub() GetType(frmMain).GetMethod("dgv_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.dgvProgramme, New DataGridViewCellEventArgs(1, zeile.Index)})))
    frm.Close()
  End Sub
End Class
