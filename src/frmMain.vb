' Runs the update assistant's main window. It reads parameters, loads the product list into two
' grids, lets the user or an automatic run pick products, and installs them. Installed products
' and the database entry go to dgvUpdate, and products not yet installed go to dgvProgramme. Both
' grids get a leading Auswahl check box column, which GetdgvAuswahlPIDS turns into the ID list for
' UpdateStarten. Before that, SelbstUpdate looks for a newer assistant and closes this form
' whenever one exists. Grids, row styling and the HTML info pane are rebuilt from Programme
' whenever it is reloaded or a grid is sorted.
Imports System.Reflection
Imports System.IO
Imports System.Net
Public Class frmMain
    ''' <summary>
    ''' Builds the designer controls first, then puts the running product version into the window
    ''' title; a failure there is only logged.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Try
            Me.Text = "OBVOZA Software Update Assistent " & Me.ProductVersion
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs once before the form is shown: parameters are read, then WWSini_prüfen gates
    ''' everything, and when it fails the form closes before any product list is loaded.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            modMain.ReadParameter()
            If WWSini_prüfen() Then
                ' ProgrammeLoad fills Programme, which dgvLadeProgramme reads to build both grids,
                ' so this order is required.
                ProgrammeLoad()

                dgvLadeProgramme()

                ' AutoRun skips every dialog except the ones inside the called methods. It
                ' installs whatever dgvAutoAuswahl checked and then closes; after a self-update
                ' the new instance it started installs them instead.
                If AutoRun Then
                    If Not SelbstUpdate() Then UpdateStarten(GetdgvAuswahlPIDS)
                    Me.Close()
                Else
                    ' Starts the info pane on the database entry, using the installed link order
                    ' (release notes before homepage).
                    SetInfoText(ProgrammIDs.Datenbank, True)

                    ' The beta check box stays hidden unless DarfBetaDownload allows it;
                    ' btnAnmelden_Click can reveal it later after a login.
                    If DarfBetaDownload Then ckbBeta.Visible = True
                End If
            Else

                Me.Close()
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")

        End Try
    End Sub

    ''' <summary>
    ''' Runs after the window is visible. Load may already have closed the form, hence the
    ''' IsDisposed check; DoEvents lets pending window messages run before SelbstUpdate may show its
    ''' question.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            If Not AutoRun AndAlso Not IsDisposed Then
                Application.DoEvents()

                SelbstUpdate()

                ' SelbstUpdate closes the form whenever a newer assistant exists, so the product
                ' check runs only on a form still open; the result is ignored here and only the
                ' messages matter.
                If Not IsDisposed Then UpdateVerfügbar(True)
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")

        End Try
    End Sub

    ''' <summary>
    ''' Whenever a newer assistant exists, the form closes at the end. This happens even if the user
    ''' answers No or the update fails. Returns True when the new assistant was started.
    ''' </summary>
    Function SelbstUpdate() As Boolean
        Try
            'Timestamp erzeugen
            Timestamp = Now.ToString("yyyyMMdd_HHmmss")

            ' The assistant is handled as a product like the others; its UpdateVorhanden decides
            ' whether anything below runs.
            Dim Programm = GetProgrammUpdateAssistent()
            If Programm.UpdateVorhanden Then

                ' In AutoRun the question is skipped and the update is taken directly.
                If AutoRun OrElse MessageBox.Show("Es steht ein Update des Update-Assistenten auf der Homepage zum Download bereit." & vbNewLine & "Möchten Sie das Update jetzt herunterladen und installieren?" & vbNewLine & vbNewLine & "Verwendete Version: " & Programm.VersionLokal.ToString() & vbNewLine & "Verfügbare Version: " & Programm.VersionOnline.ToString(), "Neue Version verfügbar!", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then


                    If Programm.Update() Then
                        ' After a successful update the folder Update\<Timestamp> under the
                        ' startup path is removed, using the Timestamp set at the top of this
                        ' call.
                        Dim Verzeichnis As String = Path.Combine(Application.StartupPath, "Update", Timestamp)
                        If Directory.Exists(Verzeichnis) Then Directory.Delete(Verzeichnis, True)

                        ' Starts the assistant from its install path with this process's arguments
                        ' (without the program path), so the new instance sees the same arguments.
                        Process.Start(Path.Combine(Programm.Installationspfad, Programm.dateiname), String.Join(" ", Environment.GetCommandLineArgs().Skip(1).Select(Function(a) """" & a & """")))
                        SelbstUpdate = True
                    ElseIf Not AutoRun Then
                        ' Only shown interactively. In AutoRun a failed self-update returns False,
                        ' so frmMain_Load still goes on to UpdateStarten.
                        MessageBox.Show("Update nicht möglich!" & vbNewLine & "Bitte führen Sie ein manuelles Update des Update-Assistenten durch.", "Update nicht möglich!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

                Me.Close()

            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")

        End Try

    End Function

    ''' <summary>
    ''' Installs the given products and returns True when the count of failed product updates stayed
    ''' below AnzDowFehErlaubt. It returns False, with nothing installed, when PIDs is empty or
    ''' Login fails, and also False on any exception.
    ''' </summary>
    Function UpdateStarten(PIDs As List(Of Integer)) As Boolean
        UpdateStarten = False
        Try
            ' AnzDowFeh is shared state, so it is reset for each run; both the loop and the final
            ' check read it.
            AnzDowFeh = 0

            'Timestamp erzeugen
            Timestamp = Now.ToString("yyyyMMdd_HHmmss")

            ' AndAlso short-circuits, so an empty selection never reaches Login.
            If PIDs.Count > 0 AndAlso Login("", "", True) Then
                ' The SQL pump and the database-update program are brought up to date before any
                ' selected product, whatever was selected; their Update results do not count
                ' toward AnzDowFeh.
                Dim Programm As clProgramm = GetProgrammSQLPumpe()
                If Programm.UpdateVorhanden Then Programm.Update()
                Programm = GetProgrammDatenbankAktualisierung()
                If Programm.UpdateVorhanden Then Programm.Update()

                For Each PID As Integer In PIDs
                    ' Stops as soon as the failure limit is reached. Example with a limit of 2:
                    ' failures on the first and third product make AnzDowFeh 2 before the fourth,
                    ' so the loop ends and the result is False.
                    If AnzDowFeh >= AnzDowFehErlaubt Then Exit For
                    If Not Programme.GetByID(PID).Update Then AnzDowFeh = AnzDowFeh + 1
                Next

                If AnzDowFeh < AnzDowFehErlaubt Then
                    UpdateStarten = True

                    ' The run's folder is removed only on success; after a failed run it stays
                    ' under Update.
                    Dim Verzeichnis As String = Path.Combine(Application.StartupPath, "Update", Timestamp)
                    If Directory.Exists(Verzeichnis) Then Directory.Delete(Verzeichnis, True)
                End If

            End If

        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")

        End Try
    End Function

    ''' <summary>
    ''' The beta check box becomes visible only when the dialog returns OK and DarfBetaDownload then
    ''' allows it; it is never hidden again here.
    ''' </summary>
    Private Sub btnAnmelden_Click(sender As Object, e As EventArgs) Handles btnAnmelden.Click
        Try
            Dim frm As New frmLogin()
            If frm.ShowDialog = DialogResult.OK AndAlso DarfBetaDownload Then ckbBeta.Visible = True
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")

        End Try
    End Sub

    ''' <summary>
    ''' UpdateStarten returns False for an empty selection, a failed login and too many failed
    ''' updates alike, so all of these show the same cancel message.
    ''' </summary>
    Private Sub btnInstallieren_Click(sender As Object, e As EventArgs) Handles btnInstallieren.Click
        If UpdateStarten(GetdgvAuswahlPIDS()) Then
            MessageBox.Show("Programm-Update abgeschlossen.", "Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Update abgebrochen!", "Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        'Felder leeren und neuladen
        dgvLadeProgramme()

        ' The grids were reloaded first so UpdateVerfügbar sees the new installed versions; with
        ' nothing left to install or update, the form closes without a message.
        If Not UpdateVerfügbar(False) Then
            Me.Close()
        End If
    End Sub

    Private Sub btnBeenden_Click(sender As Object, e As EventArgs) Handles btnBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Changing BetaDownload reloads Programme from scratch and rebuilds both grids, which replaces
    ''' any check box choices made so far with the automatic selection.
    ''' </summary>
    Private Sub ckbBeta_CheckedChanged(sender As Object, e As EventArgs) Handles ckbBeta.CheckedChanged
        Try
            BetaDownload = ckbBeta.Checked

            Me.Cursor = Cursors.WaitCursor
            ShowWaitForm("Lade Programme...", "Bitte warten")

            ProgrammeLoad()

            dgvLadeProgramme()
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        Finally
            CloseWaitForm()
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#Region "DataGridView"
    ''' <summary>
    ''' Rebuilds both grids and their layout from Programme. In AutoRun only the data and the
    ''' automatic selection are set up; formatting and selection clearing are skipped because the
    ''' form closes right after.
    ''' </summary>
    Private Sub dgvLadeProgramme()
        Try
            Me.Cursor = Cursors.WaitCursor
            ShowWaitForm("Prüfe Programme...", "Bitte warten")

            ' DoubleBuffered is not public on DataGridView, so it is set through reflection; any
            ' failure here is ignored and the grids load without it.
            Try
                'DoubleBuffered auf True setzen
                dgvUpdate.GetType().InvokeMember(
                   "DoubleBuffered",
                   BindingFlags.SetProperty Or BindingFlags.Instance Or BindingFlags.NonPublic,
                   Nothing,
                   dgvUpdate,
                   New Object() {True})

                dgvProgramme.GetType().InvokeMember(
                   "DoubleBuffered",
                   BindingFlags.SetProperty Or BindingFlags.Instance Or BindingFlags.NonPublic,
                   Nothing,
                   dgvProgramme,
                   New Object() {True})
            Catch ex As Exception

            End Try

            dgvUpdate.SuspendLayout()
            dgvProgramme.SuspendLayout()

            dgvLoad()


            ' With products to offer, the second grid is shown and dgvUpdate ends 11 pixels above
            ' its label. Otherwise dgvUpdate is stretched down to the bottom edge of the hidden
            ' dgvProgramme, taking over its space.
            If dgvProgramme.RowCount > 0 Then
                lbldgvProgramme.Visible = True
                dgvProgramme.Visible = True
                dgvUpdate.Height = lbldgvProgramme.Top - dgvUpdate.Top - 11

                ' The check box column has to exist before dgvAutoAuswahl, which does nothing
                ' without it.
                dgvAddColAuswahl(dgvProgramme)
                dgvAutoAuswahl(dgvProgramme)

                If Not AutoRun Then
                    dgvFormatRowCells(dgvProgramme)

                    dgvProgramme.ResumeLayout(True)

                    dgvProgramme.ClearSelection()
                End If
            Else
                If Not AutoRun Then
                    lbldgvProgramme.Visible = False
                    dgvProgramme.Visible = False
                    dgvUpdate.Height = dgvProgramme.Top + dgvProgramme.Height - dgvUpdate.Top
                End If
            End If

            dgvAddColAuswahl(dgvUpdate)
            dgvAutoAuswahl(dgvUpdate)

            If Not AutoRun Then
                dgvFormatRowCells(dgvUpdate)

                dgvUpdate.ResumeLayout(True)
            End If

        Catch ex As Exception
            ' The cursor and wait form are reset before WriteErrorLog runs, so they are not left
            ' up during it.
            CloseWaitForm()
            Me.Cursor = Cursors.Default

            WriteErrorLog(ex, "", True, "")
        Finally
            ' Layout is resumed here in every case, including AutoRun, where the branches above
            ' skip ResumeLayout.
            dgvUpdate.ResumeLayout(True)
            dgvProgramme.ResumeLayout(True)

            CloseWaitForm()
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Collects checked IDs, dgvUpdate rows first and then dgvProgramme rows, each in current
    ''' display order. If something is selected but not the database, a Yes answer appends the
    ''' database ID last, so UpdateStarten handles it after the other products. An empty selection
    ''' returns an empty list without asking.
    ''' </summary>
    Private Function GetdgvAuswahlPIDS() As List(Of Integer)
        GetdgvAuswahlPIDS = New List(Of Integer)

        Try
            For Each dgvrow As DataGridViewRow In dgvUpdate.Rows
                If dgvrow.Cells("Auswahl").Value = True Then
                    GetdgvAuswahlPIDS.Add(dgvrow.Cells("ID").Value)

                End If
            Next

            For Each dgvrow As DataGridViewRow In dgvProgramme.Rows
                If dgvrow.Cells("Auswahl").Value = True Then
                    GetdgvAuswahlPIDS.Add(dgvrow.Cells("ID").Value)

                End If
            Next

            If GetdgvAuswahlPIDS.Count > 0 AndAlso Not GetdgvAuswahlPIDS.Contains(ProgrammIDs.Datenbank) Then
                If MessageBox.Show("Sie haben das Datenbank-Update NICHT ausgewählt." & vbNewLine & vbNewLine & "Ist die Datenbank nicht auf dem aktuellsten Stand, kann dies im schlimmsten Fall zu irreparablen Schäden in der Datenbank führen." & vbNewLine & vbNewLine & "Möchten Sie das Datenbank-Update mit ausführen?", "ACHTUNG!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                    GetdgvAuswahlPIDS.Add(ProgrammIDs.Datenbank)
                End If
            End If
        Catch ex As Exception

            WriteErrorLog(ex, "", True, "")

        End Try
    End Function

    ''' <summary>
    ''' Splits Programme into two tables. dtUp takes installed products plus the database entry, and
    ''' dtNeu takes the rest; dtNeu has no Installiert column, which is how other methods tell the
    ''' two grids apart.
    ''' </summary>
    Private Sub dgvLoad()
        Try
            Dim dtUp As New DataTable, dtNeu As New DataTable
            Me.Cursor = Cursors.WaitCursor

            'Spalten der DataGridViews einfügen
            dtUp.Columns.Add("ID", GetType(Integer))
            dtUp.Columns.Add("Name", GetType(String))
            ' Version-typed columns keep Version objects in the cells, which the CompareTo calls
            ' in dgvAutoAuswahl and UpdateVerfügbar rely on.
            dtUp.Columns.Add("Installiert", GetType(Version))
            dtUp.Columns.Add("Version", GetType(Version))

            dtNeu.Columns.Add("ID", GetType(Integer))
            dtNeu.Columns.Add("Name", GetType(String))
            dtNeu.Columns.Add("Version", GetType(Version))


            For Each prg As clProgramm In Programme
                Dim drUp As DataRow, drNeu As DataRow

                If prg.id = ProgrammIDs.Datenbank OrElse Not IsNothing(prg.VersionLokal) AndAlso prg.VersionLokal <> New Version(0, 0, 0, 0) Then
                    'Programm lokal installiert

                    drUp = dtUp.NewRow
                    drUp("ID") = prg.id
                    drUp("Name") = prg.bezeichnung
                    drUp("Installiert") = prg.VersionLokal
                    drUp("Version") = prg.VersionOnline

                    dtUp.Rows.Add(drUp)
                Else
                    'Programm lokal NICHT installiert

                    drNeu = dtNeu.NewRow
                    drNeu("ID") = prg.id
                    drNeu("Name") = prg.bezeichnung
                    drNeu("Version") = prg.VersionOnline

                    dtNeu.Rows.Add(drNeu)
                End If
            Next

            'Daten setzen
            dgvUpdate.DataSource = dtUp
            ' The ID column is hidden but is still read by every handler and by GetdgvAuswahlPIDS.
            dgvUpdate.Columns("ID").Visible = False
            dgvUpdate.Columns("Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            dgvProgramme.DataSource = dtNeu
            dgvProgramme.Columns("ID").Visible = False
            dgvProgramme.Columns("Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the unbound Auswahl check box column at position 0; the Contains check keeps a
    ''' second call from adding it twice.
    ''' </summary>
    Private Sub dgvAddColAuswahl(ByRef dgv As DataGridView)
        Try
            If Not dgv.Columns.Contains("Auswahl") Then
                Dim Spalte As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()

                Spalte.Name = "Auswahl"

                dgv.Columns.Insert(0, Spalte)
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    Private Sub dgvAutoAuswahl(ByRef dgv As DataGridView)
        Try
            If dgv.Columns.Contains("Auswahl") And dgv.Columns.Contains("ID") Then
                For Each dgvRow As DataGridViewRow In dgv.Rows
                    ' The ID test comes first, so the database row, whose version cells
                    ' dgvFormatRowCells may have set to DBNull, never reaches CompareTo.
                    If dgvRow.Cells("ID").Value <> ProgrammIDs.Datenbank AndAlso dgv.Columns.Contains("Installiert") AndAlso dgvRow.Cells("Installiert").Value.CompareTo(dgvRow.Cells("Version").Value) >= 0 Then
                        dgvRow.Cells("Auswahl").Value = False
                    Else
                        dgvRow.Cells("Auswahl").Value = True
                    End If
                Next
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets every row's check box to the same value; used by the All and None buttons.
    ''' </summary>
    Private Sub dgvSetAuswahl(ByRef dgv As DataGridView, checked As Boolean)
        Try
            If dgv.Columns.Contains("Auswahl") Then
                For Each dgvRow As DataGridViewRow In dgv.Rows
                    dgvRow.Cells("Auswahl").Value = checked
                Next
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes all columns except Auswahl read-only and styles each row from its clProgramm. Rows
    ''' whose ID is not in Programme keep default styling and do not advance the alternating colour.
    ''' </summary>
    Private Sub dgvFormatRowCells(ByRef dgv As DataGridView)
        Try
            Dim prg As clProgramm
            Dim NormalBG As Boolean = True
            Dim HatAuswahl As Boolean = dgv.Columns.Contains("Auswahl")

            'Formatierungen
            For Each dgvSpalte As DataGridViewColumn In dgv.Columns
                If dgvSpalte.Name <> "Auswahl" Then dgvSpalte.ReadOnly = True
            Next

            For Each dgvRow As DataGridViewRow In dgv.Rows
                'Zelleigenschaften ändern
                If dgvRow.Cells("ID").Value = ProgrammIDs.Datenbank Then
                    dgvRow.Cells("Installiert").Value = DBNull.Value
                    dgvRow.Cells("Version").Value = DBNull.Value
                End If

                prg = Programme.GetByID(dgvRow.Cells("ID").Value)
                If Not IsNothing(prg) Then
                    ' NormalBG starts True and flips before use, so the first styled row is white,
                    ' the second mint cream, and so on.
                    NormalBG = Not NormalBG
                    'Alle Spalten
                    If NormalBG Then
                        dgvRow.DefaultCellStyle.BackColor = Color.MintCream
                    Else
                        dgvRow.DefaultCellStyle.BackColor = Color.White
                    End If

                    'Namensspalte
                    If prg.prioritaet > 0 Then
                        dgvRow.Cells("Name").Style.Font = New Font(Control.DefaultFont, FontStyle.Bold)
                    End If

                    'Installiert
                    If prg.UpdateVorhanden Then
                        If HatAuswahl Then
                            'prüfen auf Beta
                            If prg.VersionAPI.UseBetaVersion Then
                                dgvRow.Cells("Name").Style.ForeColor = Color.SandyBrown
                                dgvRow.Cells("Version").Style.Font = New Font(Control.DefaultFont, FontStyle.Bold)
                                dgvRow.Cells("Version").Style.ForeColor = Color.SandyBrown
                            End If
                        ElseIf dgv.Columns.Contains("Installiert") Then
                            dgvRow.Cells("Installiert").Style.ForeColor = Color.Tomato
                        End If
                    Else
                        If HatAuswahl Then
                            If dgv.Columns.Contains("Installiert") Then
                                dgvRow.Cells("Installiert").Style.BackColor = Color.LightGray
                                dgvRow.Cells("Installiert").Style.ForeColor = Color.Gray
                            End If
                            dgvRow.Cells("Version").Style.BackColor = Color.LightGray
                            dgvRow.Cells("Version").Style.ForeColor = Color.Gray
                        ElseIf dgv.Columns.Contains("Installiert") Then
                            dgvRow.Cells("Installiert").Style.ForeColor = Color.Green
                        End If
                    End If

                End If
            Next

        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the form should stay open: a product is left to install, an installed
    ''' product has a higher online version, or an exception occurred. Messages appear only when
    ''' ShowMessageInfo is set.
    ''' </summary>
    Private Function UpdateVerfügbar(Optional ShowMessageInfo As Boolean = False) As Boolean
        Try

            Dim ret As Boolean = False

            Dim AllVersionUnbekannt As Boolean = True

            If dgvProgramme.RowCount = 0 Then
                'Keine neuen Programme

                If dgvUpdate.RowCount > 1 Then
                    For Each dgvRow As DataGridViewRow In dgvUpdate.Rows
                        If Not IsDBNull(dgvRow.Cells("Installiert").Value) AndAlso Not IsDBNull(dgvRow.Cells("Version").Value) Then
                            If AllVersionUnbekannt AndAlso dgvRow.Cells("Version").Value.CompareTo(New Version(0, 0, 0, 0)) > 0 Then
                                AllVersionUnbekannt = False
                            End If
                            If dgvRow.Cells("Installiert").Value.CompareTo(dgvRow.Cells("Version").Value) < 0 Then
                                ret = True
                                Exit For
                            End If
                        End If
                    Next
                Else
                    AllVersionUnbekannt = False
                End If

                If AllVersionUnbekannt Then
                    ret = False
                    If ShowMessageInfo Then
                        ' The wait form is closed before the message box is shown.
                        CloseWaitForm()
                        MessageBox.Show("Der aktuellen Stand der Produkte konnte nicht abgefragt werden!" & vbNewLine & "Bitte prüfen Sie Ihre Internetverbindung.", "Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                ElseIf Not ret Then
                    If ShowMessageInfo Then
                        CloseWaitForm()
                        MessageBox.Show("Ihre Produkte sind auf dem aktuellen Stand.", "Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

            Else
                ret = True
            End If

            Return ret

        Catch ex As Exception
            ' On error True is returned, so btnInstallieren_Click keeps the form open.
            WriteErrorLog(ex, "", True, "")
            Return True
        End Try

    End Function
#End Region
#Region "SetInfoText"
    ''' <summary>
    ''' Writes an HTML page for the given product into wbInfo, styled with the form's font. The size
    ''' is formatted in the current culture, so a decimal comma becomes a point, e.g. 9,75 becomes
    ''' 9.75 for CSS. An ID without a matching program leaves StrInfo empty and blanks the pane.
    ''' </summary>
    Private Sub SetInfoText(ID As Integer, Installiert As Boolean)
        Try
            Dim Programm As clProgramm = Programme.GetByID(ID)
            Dim StrInfo As String = ""
            Dim StrReleaseNotes As String = ""
            Dim StrHomepage As String = ""

            If Not IsNothing(Programm) Then
                StrInfo = "<HTML><BODY style=""margin:3px;padding:3px""><span style=""font-size: " & Me.Font.SizeInPoints.ToString.Replace(",", ".") & "pt; font-family: " & Me.Font.Name & """>"
                StrInfo = StrInfo & "<strong>" & WebUtility.HtmlEncode(Programm.bezeichnung) & ":</strong><br /><br />"

                ' The long description wins over the short one. Both are HTML-encoded before line
                ' breaks become <br />, so those tags survive the encoding.
                If Programm.beschreibunglang.Length > 0 Then
                    StrInfo = StrInfo & WebUtility.HtmlEncode(Programm.beschreibunglang).Replace(vbNewLine, "<br />") & "<br /><br />"
                ElseIf Programm.beschreibungkurz.Length > 0 Then
                    StrInfo = StrInfo & WebUtility.HtmlEncode(Programm.beschreibungkurz).Replace(vbNewLine, "<br />") & "<br /><br />"
                End If

                'Link zu den Releasenotes
                If ID > -1 Then StrReleaseNotes = "Weitere Informationen zu diesem <strong>Update</strong> finden Sie <a href=""https://www.updates.example/API/versionsinfo/release-notes.php?programm=" & ID & """ target=""""><strong>hier</strong></a><br /><br />"

                ' The homepage link needs a non-empty urlprodukt; the release-notes link above is
                ' built for any ID from 0 up and carries the ID as query value.
                If Not IsNothing(Programm.urlprodukt) AndAlso Programm.urlprodukt.Length > 0 Then
                    StrHomepage = "Weitere Informationen zu diesem <strong>Produkt</strong> finden Sie <a href=""" & WebUtility.HtmlEncode(Programm.urlprodukt) & """ target=""""><strong>hier</strong></a><br /><br />"
                End If

                ' Installed products list release notes first; not-installed ones list the product
                ' homepage first.
                If Installiert Then
                    If StrReleaseNotes.Length > 0 Then StrInfo = StrInfo & StrReleaseNotes
                    If StrHomepage.Length > 0 Then StrInfo = StrInfo & StrHomepage
                Else
                    If StrHomepage.Length > 0 Then StrInfo = StrInfo & StrHomepage
                    If StrReleaseNotes.Length > 0 Then StrInfo = StrInfo & StrReleaseNotes
                End If

                StrInfo = StrInfo & "</span></BODY></HTML>"
            End If
            wbInfo.DocumentText = StrInfo
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub
#End Region
#Region "Events"
    'DataGridView Events
    Private Sub dgv_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUpdate.CellContentClick, dgvProgramme.CellContentClick
        ' A click on a ReleaseNotes column cell with a positive ID opens the release-notes address
        ' for that ID in the default browser.
        Dim dgv As DataGridView = sender
        Dim ID As Integer = -2

        If e.RowIndex > -1 Then
            If dgv.Columns.Contains("ID") Then ID = dgv.Rows(e.RowIndex).Cells("ID").Value
            If ID > 0 AndAlso dgv.Columns.Contains("ReleaseNotes") AndAlso e.ColumnIndex = dgv.Columns("ReleaseNotes").Index Then
                System.Diagnostics.Process.Start("https://www.updates.example/API/versionsinfo/release-notes.php?programm=" & ID)
            End If
            ' Mono raises no CurrentCellDirtyStateChanged for a check box: a click on it only
            ' toggles the edited value, and this event too comes before the commit.
            If dgv.Columns(e.ColumnIndex).Name = "Auswahl" Then dgv_CurrentCellDirtyStateChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Keeps a selection in only one grid by clearing the other, then shows the clicked row's info;
    ''' whether the grid has Installiert decides the link order. Header clicks (RowIndex -1) only
    ''' change the selection.
    ''' </summary>
    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUpdate.CellClick, dgvProgramme.CellClick
        Dim dgv As DataGridView = sender
        Dim ID As Integer = -2


        If dgv.Name = dgvUpdate.Name Then
            dgvProgramme.ClearSelection()
        ElseIf dgv.Name = dgvProgramme.Name Then
            dgvUpdate.ClearSelection()
        End If

        If e.RowIndex > -1 Then
            If dgv.Columns.Contains("ID") Then ID = dgv.Rows(e.RowIndex).Cells("ID").Value
            SetInfoText(ID, dgv.Columns.Contains("Installiert"))
        End If
    End Sub

    Private Sub dgv_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvUpdate.CurrentCellDirtyStateChanged, dgvProgramme.CurrentCellDirtyStateChanged
        Try
            ' EditedFormattedValue is read because the check box's Value still holds the old state
            ' at this point.
            Dim dgv As DataGridView = sender
            ' Raised as the cell becomes dirty (under Mono called by dgv_CellContentClick), before
            ' the edit is committed, and again as it is committed. A product row whose box shows
            ' checked re-checks the database row in dgvUpdate; unchecking one leaves it. The
            ' database row itself never triggers this.
            If dgv.CurrentRow.Cells("Auswahl").EditedFormattedValue = True AndAlso dgv.CurrentRow.Cells("ID").Value <> ProgrammIDs.Datenbank Then
                'Prüfen ob Datenbank-Update angewählt werden muss
                For Each dgvRow As DataGridViewRow In dgvUpdate.Rows
                    ' Only the first database row is touched, and it is only ever set to checked,
                    ' never unchecked.
                    If dgvRow.Cells("ID").Value = ProgrammIDs.Datenbank Then
                        If dgvRow.Cells("Auswahl").Value = False Then
                            dgvRow.Cells("Auswahl").Value = True
                        End If

                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' After sorting, formatting and automatic selection are reapplied, so manual checks are
    ''' replaced by the automatic choice; the info pane then follows the first selected row.
    ''' </summary>
    Private Sub dgv_Sorted(sender As Object, e As EventArgs) Handles dgvUpdate.Sorted, dgvProgramme.Sorted
        Dim dgv As DataGridView = sender

        dgvFormatRowCells(sender)
        dgvAutoAuswahl(sender)

        If dgv.SelectedRows.Count > 0 AndAlso dgv.Columns.Contains("ID") Then
            SetInfoText(dgv.SelectedRows(0).Cells("ID").Value, dgv.Columns.Contains("Installiert"))
        End If
    End Sub

    Private Sub btnAlle_Click(sender As Object, e As EventArgs) Handles btnAlle.Click
        dgvSetAuswahl(dgvUpdate, True)
        dgvSetAuswahl(dgvProgramme, True)
    End Sub

    Private Sub btnKeins_Click(sender As Object, e As EventArgs) Handles btnKeins.Click
        dgvSetAuswahl(dgvUpdate, False)
        dgvSetAuswahl(dgvProgramme, False)
    End Sub

    Private Sub btnAuto_Click(sender As Object, e As EventArgs) Handles btnAuto.Click
        dgvAutoAuswahl(dgvUpdate)
        dgvAutoAuswahl(dgvProgramme)
    End Sub

    ''' <summary>
    ''' Opens a clicked link's text through the shell when it is not empty.
    ''' </summary>
    Private Sub rtbInfo_LinkClicked(sender As Object, e As LinkClickedEventArgs)
        If e.LinkText.Length > 0 Then
            Process.Start(e.LinkText)
        End If
    End Sub

    'Prüfen ob es ein Link ist
    Private Sub wbInfo_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbInfo.Navigating
        ' Assigning DocumentText navigates to about:blank, which is let through. Every other
        ' navigation is cancelled in the pane, and only http and https addresses go to the default
        ' browser.
        If e.Url.AbsoluteUri.ToString <> "about:blank" Then
            e.Cancel = True
            If e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps Then
                Process.Start(e.Url.AbsoluteUri.ToString)
            End If
        End If
    End Sub

    'MouseEvent
    Private Sub Object_MouseEnter(sender As Object, e As EventArgs) Handles dgvUpdate.MouseEnter, dgvProgramme.MouseEnter
        ' Focuses the grid under the mouse. A grid that had no selected rows before the Focus call
        ' has its selection cleared afterwards, so hovering alone leaves no row selected.
        If sender.GetType = GetType(DataGridView) Then
            Dim dgv As DataGridView = sender
            Dim dgvSelRows As Boolean = dgv.SelectedRows.Count > 0
            sender.Focus()
            If Not dgvSelRows Then
                dgv.ClearSelection()
            End If
        Else
            sender.Focus()
        End If
    End Sub
    Private Sub Object_MouseLeave(sender As Object, e As EventArgs) Handles dgvUpdate.MouseLeave, dgvProgramme.MouseLeave
        ' On leaving a grid, focus moves to the info page when one is loaded.
        If Not IsNothing(wbInfo.Document) Then wbInfo.Document.Focus()
    End Sub
#End Region

End Class
