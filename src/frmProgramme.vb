Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Product chooser dialog with two modes: a selection mode, where the user ticks which products to
''' update, and an info-only mode that shows installed versus available versions. After it closes
''' with OK, the chosen IDs are read from PIDs.
''' </summary>
Public Class frmProgramme
    ''' <summary>
    ''' Filled only by Weiter. Load clears it, so each load starts with an empty list and a caller
    ''' reads it after DialogResult OK.
    ''' </summary>
    Public Property PIDs() As New List(Of Integer)

    ''' <summary>
    ''' Fixed at construction. It decides whether the checkbox column, automatic preselection and
    ''' the Weiter path exist at all.
    ''' </summary>
    Private ReadOnly Property Auswahl As Boolean

    Public Sub New(Optional tAuswahl As Boolean = True)
        InitializeComponent()

        ' Set through the backing field because the property is ReadOnly.
        _Auswahl = tAuswahl

        If Auswahl Then
            Me.Text = "Update-Auswahl"
        Else
            Me.Text = "Update-Info"

            ' In info mode the selection controls are hidden, so the only way out is the
            ' relabelled cancel button, which returns Abort.
            gbAuswahl.Visible = False

            btnWeiter.Visible = False

            btnAbbrechen.Text = "Schließen"
        End If
    End Sub

    Private Sub frmProgramme_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Order matters: the grid must be filled before its height is measured, and the Auswahl
        ' column must exist before AutoAuswahl writes to it. FormatRowCells blanks the database
        ' row's versions before UpdateVerfügbar scans them.
        Try
            PIDs.Clear()

            Try
                ' DoubleBuffered is a non-public property of DataGridView, so it can only be set
                ' through reflection. If that fails, the grid merely draws without double
                ' buffering.
                dgvProgramme.GetType().InvokeMember("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.SetProperty, Nothing, dgvProgramme, New Object() {True})
            Catch ex As Exception
                'ignore
            End Try

            dgvProgramme.SuspendLayout()

            LoadDT()

            ' Grows the form by the header plus all visible rows so the list fits without
            ' scrolling. For example, a 23-pixel header and 5 rows of 22 pixels add 133 pixels.
            Dim Heightaddsize As Integer = dgvProgramme.ColumnHeadersHeight + dgvProgramme.Rows.GetRowsHeight(DataGridViewElementStates.Visible)

            Me.Height += Heightaddsize
            ' Moves the form up by about half the growth, so it grows equally upwards and
            ' downwards.
            Me.Top -= (Heightaddsize / 2)

            If Auswahl Then
                AddColAuswahl()

                AutoAuswahl()

                dgvProgramme.ResumeLayout(True)

                ' With AutoRun set, the preselection is confirmed at once and the dialog closes.
                ' Formatting and the "up to date" message are then skipped by the branch below.
                If AutoRun Then
                    Weiter()
                End If
            End If

            If Not AutoRun Then
                FormatRowCells()

                If Auswahl Then
                    dgvProgramme.ResumeLayout(True)

                    UpdateVerfügbar(True)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dgvProgramme.ResumeLayout(True)
        End Try
    End Sub

    Private Sub LoadDT()
        Try
            ' IDs listed here are shown first, in this order. Any that Programme does not know are
            ' silently skipped.
            Dim PrimaryProgramme As New List(Of Integer)
            Dim dtProgramme As New DataTable
            Dim drChild As DataRow

            Cursor = Cursors.WaitCursor

            dtProgramme.Columns.Add("ID", GetType(Integer))
            dtProgramme.Columns.Add("Programm", GetType(String))
            dtProgramme.Columns.Add("Beschreibung", GetType(String))
            dtProgramme.Columns.Add("Installiert", GetType(Version))
            dtProgramme.Columns.Add("Verfügbar", GetType(Version))

            ' The database entry heads the list. FormatRowCells and AutoAuswahl single it out.
            PrimaryProgramme.Add(ProgrammIDs.Datenbank)
            PrimaryProgramme.Add(1)
            PrimaryProgramme.Add(57)
            PrimaryProgramme.Add(63)

            For Each sItem In PrimaryProgramme
                If Not IsNothing(Programme.GetByID(sItem)) Then
                    drChild = dtProgramme.NewRow
                    drChild("ID") = sItem
                    drChild("Programm") = Programme.GetByID(sItem).bezeichnung
                    drChild("Beschreibung") = Programme.GetByID(sItem).beschreibungkurz
                    drChild("Installiert") = If(Programme.GetByID(sItem).VersionLokal, New Version(0, 0, 0, 0))
                    drChild("Verfügbar") = Programme.GetByID(sItem).VersionOnline
                    dtProgramme.Rows.Add(drChild)
                End If
            Next

            ' All remaining products follow in the order Programme yields them. Their IDs come
            ' from Programme itself, so no lookup check is needed here.
            For Each sItem In Programme.Select(Function(p) p.id)
                If Not PrimaryProgramme.Contains(sItem) Then
                    drChild = dtProgramme.NewRow
                    drChild("ID") = sItem
                    drChild("Programm") = Programme.GetByID(sItem).bezeichnung
                    drChild("Beschreibung") = Programme.GetByID(sItem).beschreibungkurz
                    drChild("Installiert") = If(Programme.GetByID(sItem).VersionLokal, New Version(0, 0, 0, 0))
                    drChild("Verfügbar") = Programme.GetByID(sItem).VersionOnline
                    dtProgramme.Rows.Add(drChild)
                End If
            Next

            dgvProgramme.DataSource = dtProgramme

            ' Added after binding, so the button column sits after the data columns. AddColAuswahl
            ' later puts the checkbox column in front of everything.
            dgvProgramme.Columns.Add(New DataGridViewButtonColumn With {.Name = "ReleaseNotes",
                                                                        .HeaderText = "Release- Notes",
                                                                        .FlatStyle = FlatStyle.Flat,
                                                                        .ToolTipText = "Release Notes",
                                                                        .Text = "...",
                                                                        .UseColumnTextForButtonValue = True})

            dgvProgramme.Columns("ReleaseNotes").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvProgramme.Columns("ReleaseNotes").Width = 55

            dgvProgramme.Columns("ID").Visible = False
            dgvProgramme.Columns("Beschreibung").Visible = False

            dgvProgramme.Columns("Programm").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AddColAuswahl()
        Try
            ' Unbound column: its checkbox values live only in the grid rows and are not part of
            ' the DataTable.
            Dim clmAuswahl As New DataGridViewCheckBoxColumn With {.Name = "Auswahl"}
            dgvProgramme.Columns.Insert(0, clmAuswahl)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub AutoAuswahl()
        Try
            For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                If dgvRow.Cells("ID").Value <> ProgrammIDs.Datenbank Then
                    If dgvRow.Cells("Installiert").Value.CompareTo(dgvRow.Cells("Verfügbar").Value) < 0 Then
                        dgvRow.Cells("Auswahl").Value = True
                    Else
                        dgvRow.Cells("Auswahl").Value = False
                    End If
                Else
                    dgvRow.Cells("Auswahl").Value = True
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function UpdateVerfügbar(Optional ShowMessageInfo As Boolean = False) As Boolean
        Try
            Dim Ret As Boolean = False
            ' Stays True until at least one row shows an available version above 0.0.0.0. If it
            ' never clears, the online query is treated as failed and no update is reported.
            Dim Error_Onlineabfrage As Boolean = True

            For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                ' Rows with a blanked version, such as the database row after FormatRowCells, are
                ' ignored entirely.
                If Not IsDBNull(dgvRow.Cells("Installiert").Value) AndAlso Not IsDBNull(dgvRow.Cells("Verfügbar").Value) Then
                    If (Error_Onlineabfrage = True) AndAlso (dgvRow.Cells("Verfügbar").Value.CompareTo(New Version(0, 0, 0, 0)) > 0) Then
                        Error_Onlineabfrage = False
                    End If

                    If dgvRow.Cells("Installiert").Value.CompareTo(dgvRow.Cells("Verfügbar").Value) < 0 Then
                        Ret = True
                        ' One newer version is enough. That row has already cleared the error
                        ' flag, because its available version is above its installed one.
                        Exit For
                    End If
                End If
            Next

            If Error_Onlineabfrage Then
                Ret = False

                If ShowMessageInfo Then
                    MessageBox.Show("Der aktuellen Stand der Produkte konnte nicht abgefragt werden!" & vbCrLf &
                                    "Bitte prüfen Sie Ihre Internetverbindung.",
                                    "Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                If Not Ret Then
                    If ShowMessageInfo Then
                        MessageBox.Show("Ihre Produkte sind auf dem aktuellen Stand.",
                                        "Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
            Return Ret
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On an unexpected error the caller is told updates are available, so the dialog does
            ' not claim everything is current.
            Return True
        End Try
    End Function

    Private Sub FormatRowCells()
        Try
            Dim ShowBackColor As Boolean = True

            For Each dgvColumn As DataGridViewColumn In dgvProgramme.Columns
                ' Only the checkbox column stays editable.
                If dgvColumn.Name <> "Auswahl" Then dgvColumn.ReadOnly = True
            Next

            For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                If dgvRow.Cells("ID").Value = ProgrammIDs.Datenbank Then
                    ' Installiert und Verfügbar nicht anzeigen bei "Datenbank-Struktur".
                    dgvRow.Cells("Installiert").Value = DBNull.Value
                    dgvRow.Cells("Verfügbar").Value = DBNull.Value
                End If

                ' Beschreibung is a hidden column, so its text reaches the user only through this
                ' tooltip on the product name.
                If dgvRow.Cells("Beschreibung").Value.ToString.Length > 0 Then
                    dgvRow.Cells("Programm").ToolTipText = dgvRow.Cells("Programm").Value.ToString & ": " & dgvRow.Cells("Beschreibung").Value.ToString
                End If

                ' Every category except plugins is shown in bold.
                If Programme.GetByID(dgvRow.Cells("ID").Value).kategorie <> Programm_Kategorie.Plugin Then
                    dgvRow.Cells("Programm").Style.Font = New Font(DefaultFont, FontStyle.Bold)
                End If

                ' Flipped before use, so the first row is white and the second mint, alternating
                ' from there.
                ShowBackColor = Not ShowBackColor

                If ShowBackColor Then
                    dgvRow.DefaultCellStyle.BackColor = Color.MintCream
                Else
                    dgvRow.DefaultCellStyle.BackColor = Color.White
                End If

                If Not IsDBNull(dgvRow.Cells("Installiert").Value) AndAlso
                    Not IsDBNull(dgvRow.Cells("Verfügbar").Value) Then
                    ' Equal versions are greyed out in selection mode and shown green in info
                    ' mode. Differing versions are marked red only in info mode.
                    If dgvRow.Cells("Installiert").Value.CompareTo(dgvRow.Cells("Verfügbar").Value) = 0 Then
                        If Auswahl Then
                            dgvRow.Cells("Installiert").Style.BackColor = Color.LightGray
                            dgvRow.Cells("Installiert").Style.ForeColor = Color.Gray

                            dgvRow.Cells("Verfügbar").Style.BackColor = Color.LightGray
                            dgvRow.Cells("Verfügbar").Style.ForeColor = Color.Gray
                        Else
                            dgvRow.Cells("Installiert").Style.ForeColor = Color.Green
                        End If
                    Else
                        If Not Auswahl Then
                            dgvRow.Cells("Installiert").Style.ForeColor = Color.Tomato
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Weiter()
        Try
            For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                ' Rows are collected in the grid's current display order, so sorting changes the
                ' order of PIDs.
                If dgvRow.Cells("Auswahl").Value = True Then
                    PIDs.Add(dgvRow.Cells("ID").Value)
                End If
            Next

            If PIDs.Count > 0 Then
                ' Leaving out the database update needs explicit confirmation. Answering Yes adds
                ' it at the end of the list; No keeps the list without it.
                If Not PIDs.Contains(ProgrammIDs.Datenbank) Then
                    If MessageBox.Show("Sie haben das Datenbank-Update NICHT ausgewählt." & vbCrLf & vbCrLf &
                                        "Ist die Datenbank nicht auf dem aktuellsten Stand, kann dies im schlimmsten Fall zu irreparablen Schäden in der Datenbank führen." & vbCrLf & vbCrLf &
                                        "Möchten Sie das Datenbank-Update mit ausführen?", "ACHTUNG!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        PIDs.Add(ProgrammIDs.Datenbank)
                    End If
                End If

                ' Setting DialogResult on a form shown modally closes it. OK with a non-empty PIDs
                ' list is the only success path.
                DialogResult = DialogResult.OK
            Else
                ' Nothing ticked counts the same as cancelling.
                DialogResult = DialogResult.Abort
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvProgramme_Sorted(sender As Object, e As EventArgs) Handles dgvProgramme.Sorted
        Try
            ' Sorting reorders the rows, so the striping, tooltips and colours are applied again.
            ' In selection mode the automatic preselection also replaces any manual ticks.
            FormatRowCells()

            If Auswahl Then AutoAuswahl()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This event fires before a checkbox edit is committed and again as it is committed, so the
    ''' box's shown value tells whether it is being checked. Checking any product row other than
    ''' ID -1 therefore also checks the database row; unchecking one leaves it.
    ''' </summary>
    Private Sub dgvProgramme_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvProgramme.CurrentCellDirtyStateChanged
        Try
            ' Any edit in another column is read-only, so only the checkbox state matters here.
            If dgvProgramme.CurrentRow.Cells("Auswahl").EditedFormattedValue = True Then
                If dgvProgramme.CurrentRow.Cells("ID").Value <> ProgrammIDs.Datenbank Then
                    For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                        If dgvRow.Cells("ID").Value = ProgrammIDs.Datenbank Then
                            ' Only the first row with the database ID is changed, and only when it
                            ' is not already ticked.
                            If dgvRow.Cells("Auswahl").Value = False Then dgvRow.Cells("Auswahl").Value = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAlle_Click(sender As Object, e As EventArgs) Handles btnAlle.Click
        Try
            For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                dgvRow.Cells("Auswahl").Value = True
            Next

            ' Auf Weiter gehen und entscheiden lassen ob DB-Update durchgeführt wird oder nicht.
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnKeins_Click(sender As Object, e As EventArgs) Handles btnKeins.Click
        Try
            For Each dgvRow As DataGridViewRow In dgvProgramme.Rows
                dgvRow.Cells("Auswahl").Value = False
            Next

            ' Auf Abbrechen gehen und entscheiden lassen ob die App geschlossen wird oder nochmals entschieden werden kann.
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAuto_Click(sender As Object, e As EventArgs) Handles btnAuto.Click
        Try
            ' Restores the version-based preselection after manual changes.
            AutoAuswahl()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        DialogResult = DialogResult.Abort
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As EventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub dgvProgramme_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProgramme.CellContentClick
        Try

            ' RowIndex -1 is the header row, so clicking the header does nothing.
            If e.ColumnIndex = dgvProgramme.Columns("ReleaseNotes").Index AndAlso e.RowIndex > -1 Then
                ' Only positive IDs have release notes. The page opens through the shell's default
                ' handler for the address built from the ID.
                If dgvProgramme.Rows(e.RowIndex).Cells("ID").Value > 0 Then
                    Process.Start("https://www.updates.example/API/versionsinfo/release-notes.php?programm=" & dgvProgramme.Rows(e.RowIndex).Cells("ID").Value)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Unbekannter Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
