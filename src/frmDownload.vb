Imports System.IO
Imports System.IO.Compression
Imports System.Web
Imports System.Net
Imports System.ComponentModel
Imports System.Text

''' <summary>
''' Dialog that downloads one file and then unpacks or runs it. There are two paths. When the form
''' is shown, WebClient downloads asynchronously to the path given to the constructor, and the
''' completion handler sets DialogResult. Alternatively, a caller uses dwlByLink, which downloads
''' synchronously and returns a Boolean. Both paths end in Entpacken, which reads the Speicherpfad
''' and Filename fields.
''' </summary>
Public Class frmDownload
    ''' <summary>
    ''' Shared cancel flag. It is set by the Cancel button and by the tiny-response check in the
    ''' progress handler. It is read by the progress handler, the completion handler and the byte
    ''' loop in dwlByLink.
    ''' </summary>
    Private Abbrechen As Boolean = False
    ''' <summary>
    ''' Set only together with Abbrechen when a response is under 30 bytes. The completion handler
    ''' uses it to tell a suspected login failure apart from a user cancel.
    ''' </summary>
    Private Retry As Boolean = False

    ''' <summary>
    ''' Drives only the asynchronous path started in frmDownload_Shown. Its DownloadProgressChanged
    ''' and DownloadFileCompleted events feed the two handlers below, and dwlByLink uses WebRequest
    ''' instead.
    ''' </summary>
    Private WithEvents WC As New WebClient With {
               .Encoding = Encoding.UTF8
           }

    Private Link As String = ""
    Private Speicherpfad As String = ""
    Private Filename As String = ""
    Private Programmname As String
    Private dlstep As Boolean = False
    ''' <summary>
    ''' Time and byte count at the last progress refresh, so speed equals the byte delta over the
    ''' time delta. oldD starts at construction, so the first rate also counts any time before the
    ''' download began.
    ''' </summary>
    Private oldD As Date = Now
    Private oldB As Long = 0

    ''' <summary>
    ''' Splits the target path into directory and file name. For example, "C:\Upd\pkg.zip" gives
    ''' Speicherpfad "C:\Upd" and Filename "pkg.zip". An empty tProgrammname makes the label show
    ''' Filename.
    ''' </summary>
    Sub New(tLink As String, tSpeicherpfad As String, Optional tProgrammname As String = "")
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Link = tLink
        Speicherpfad = IO.Path.GetDirectoryName(tSpeicherpfad)
        ' Creates the directory before the download starts, because DownloadFileAsync writes
        ' straight to Speicherpfad\Filename.
        If IO.Directory.Exists(Speicherpfad) = False Then IO.Directory.CreateDirectory(Speicherpfad)
        Filename = IO.Path.GetFileName(tSpeicherpfad)
        If tProgrammname.Length > 0 Then
            Programmname = tProgrammname
        Else
            Programmname = Filename
        End If
    End Sub

    ''' <summary>
    ''' Starts the download only once the dialog is visible. DownloadFileAsync returns at once, and
    ''' the dialog stays open until the completion handler assigns DialogResult.
    ''' </summary>
    Private Sub frmDownload_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Abbrechen = False

            lblBitteWarten.Visible = True
            btnAbbrechen.Enabled = True
            lblDownloadzeit.Visible = True
            lblGeschwindigkeit.Visible = True
            lblStatus.Visible = True
            lblDZcapt.Visible = True
            lblGeschcapt.Visible = True

            ' Paths over 64 characters are split over two lines at the last separator at or before
            ' index Count\2+10. For an 80-character path, the search runs backward from index 50,
            ' and the separator begins the second line.
            If Speicherpfad.Length + 3 > 67 Then
                lblSpeicherort.Text = Speicherpfad.Substring(0, Speicherpfad.LastIndexOf(Path.DirectorySeparatorChar, Speicherpfad.Count \ 2 + 10)) & vbNewLine & Speicherpfad.Substring(Speicherpfad.LastIndexOf(Path.DirectorySeparatorChar, Speicherpfad.Count \ 2 + 10)) & "\..."
            Else
                lblSpeicherort.Text = Speicherpfad & "\..."
            End If
            lblDatei.Text = Programmname
            ' ProgressPercentage is 0 to 100, so the bar uses a fixed maximum here, unlike the
            ' KiB-based maximum in dwlByLink.
            ProgressBar1.Maximum = 100
            WC.DownloadFileAsync(New Uri(Link), Path.Combine(Speicherpfad, Filename))
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The first click only sets Abbrechen, and the progress handler or the dwlByLink loop then
    ''' stops the transfer. A second click, with the flag already set, closes the dialog directly
    ''' with Abort.
    ''' </summary>
    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Try
            If Abbrechen Then DialogResult = DialogResult.Abort
            Abbrechen = True
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    Private Sub WC_DownloadProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs) Handles WC.DownloadProgressChanged
        Try
            Dim tBen As New TimeSpan(0)
            Dim dGbGeschwindigkeit As Double = 0
            Dim dGbDZsek As Integer = 0

            'Bei Downloads bis max 30B ist die Datei nur in den Programmen/Apps(?) verfügbar.
            If e.TotalBytesToReceive < 30 Then
                Abbrechen = True
                Retry = True
            End If

            If Abbrechen = False Then
                tBen = Now - oldD
                ' Refreshes labels at most once per second. Between refreshes oldB and oldD stay
                ' put, so the rate covers the whole interval.
                If tBen.TotalSeconds >= 1 Then
                    dGbGeschwindigkeit = (e.BytesReceived - oldB) / tBen.TotalSeconds
                    If dGbGeschwindigkeit > 0 Then
                        ' Remaining bytes divided by bytes per second, rounded into an Integer.
                        ' For example, 10,000,000 bytes left at 2,000,000 B/s gives 5, which shows
                        ' as "00:00:05".
                        dGbDZsek = (e.TotalBytesToReceive - e.BytesReceived) / dGbGeschwindigkeit
                        If dGbDZsek > 0 Then
                            tBen = New TimeSpan(0, 0, dGbDZsek)
                            lblDownloadzeit.Text = tBen.ToString
                        End If

                        ' The unit thresholds are decimal but the divisors are binary. For
                        ' example, 2,000,000 B/s takes the MiB branch and shows 2000000/1048576 as
                        ' "1.91 MiB/sek".
                        If dGbGeschwindigkeit > 1000000000 Then 'GB
                            lblGeschwindigkeit.Text = (Math.Round(dGbGeschwindigkeit / 1073741824, 2)).ToString("0.00") & " GiB/sek"
                        ElseIf dGbGeschwindigkeit > 1000000 Then  'MB
                            lblGeschwindigkeit.Text = (Math.Round(dGbGeschwindigkeit / 1048576, 2)).ToString("0.00") & " MiB/sek"
                        ElseIf dGbGeschwindigkeit > 1000 Then 'KB
                            lblGeschwindigkeit.Text = (Math.Round(dGbGeschwindigkeit / 1024, 2)).ToString("0.00") & " KiB/sek"
                        Else                                  'Bytes
                            lblGeschwindigkeit.Text = (dGbGeschwindigkeit).ToString("0.00") & " B/sek"
                        End If
                    End If
                    oldB = e.BytesReceived
                    oldD = Now
                    ProgressBar1.Value = e.ProgressPercentage

                    ' The unit is picked from the total size, with steps at 3e9, 3e6 and 3000
                    ' bytes. A 2,000,000-byte file is therefore shown in KiB throughout.
                    If e.TotalBytesToReceive > 3000000000 Then 'GB
                        lblStatus.Text = "(" & (Math.Round(e.BytesReceived / 1073741824, 2)).ToString("0.00") & " GiB von " & (Math.Round(e.TotalBytesToReceive / 1073741824, 2)).ToString("0.00") & " GiB)"
                    ElseIf e.TotalBytesToReceive > 3000000 Then 'MB
                        lblStatus.Text = "(" & (Math.Round(e.BytesReceived / 1048576, 2)).ToString("0.00") & " MiB von " & (Math.Round(e.TotalBytesToReceive / 1048576, 2)).ToString("0.00") & " MiB)"
                    ElseIf e.TotalBytesToReceive > 3000 Then    'KB
                        lblStatus.Text = "(" & (Math.Round(e.BytesReceived / 1024, 2)).ToString("0.00") & " KiB von " & (Math.Round(e.TotalBytesToReceive / 1024, 2)).ToString("0.00") & " KiB)"
                    Else                                        'Bytes
                        lblStatus.Text = "(" & (e.BytesReceived).ToString("0.00") & " B von " & (e.TotalBytesToReceive).ToString("0.00") & " B)"
                    End If

                    ' Pumps the message queue so Cancel clicks reach btnAbbrechen_Click during the
                    ' transfer.
                    Application.DoEvents()
                End If
            Else
                ' Each progress event after cancellation calls CancelAsync. The completion handler
                ' then runs with Abbrechen set, and any exception in this handler is swallowed by
                ' the empty Catch.
                CType(sender, WebClient).CancelAsync()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The event arguments are not read; the outcome depends on Abbrechen, Retry and AnzDowFeh.
    ''' Without cancellation, the result is OK or Abort depending on Entpacken.
    ''' </summary>
    Private Sub WC_DownloadFileCompleted(sender As Object, e As AsyncCompletedEventArgs) Handles WC.DownloadFileCompleted
        Try
            If Abbrechen = False Then
                AnzDowFeh = 0
                If Entpacken() = True Then
                    DialogResult = DialogResult.OK
                Else
                    DialogResult = DialogResult.Abort
                End If
            Else
                ' A user cancel leaves Retry False and ends in Abort. The login prompt appears
                ' only after a tiny response and while AnzDowFeh is 0.
                If Retry And AnzDowFeh = 0 Then
                    MessageBox.Show("Die eingegebenen Anmeldedaten waren nicht korrekt!" & vbNewLine & "Bitte versuchen Sie es erneut.", "Anmeldung fehlgeschlagen!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Dim fLogin As New frmLogin
                    If fLogin.ShowDialog = DialogResult.OK Then
                        AnzDowFeh = 0
                        ' Retry signals the caller to repeat the download with the credentials
                        ' just entered. Closing the login dialog any other way yields Cancel.
                        DialogResult = DialogResult.Retry
                    Else
                        DialogResult = DialogResult.Cancel
                    End If
                Else
                    DialogResult = DialogResult.Abort
                End If
            End If
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Synchronous download that copies the response byte by byte and keeps the UI alive with
    ''' DoEvents. The saved name is taken from the final response URI. It returns True only if the
    ''' transfer finished uncancelled and Entpacken(entpackdauer) succeeded.
    ''' </summary>
    Public Function dwlByLink(myLink As String, myPath As String, Optional entpackdauer As Byte = 30) As Boolean
        ' Outside the Try, so that Finally closes them whether the download ends or fails.
        Dim ziel As FileStream = Nothing
        Dim myResponse As WebResponse = Nothing
        Try
            Dim tfertig As Boolean = False
            Dim lesen As BinaryReader
            Dim zähler As Long = 0
            Dim bearbeitet As Long = 0

            Dim dGbZeit As Date

            Dim tBen As New TimeSpan(0)
            Dim dGbGeschwindigkeit As Double = 0
            Dim dGbDZsek As Integer = 0

            ' Reset on every call, so a cancel from an earlier download does not stop this one.
            Abbrechen = False
            ' Entpacken liest Speicherpfad und Filename: die Datei, die hier geladen wird.
            Speicherpfad = myPath
            lblBitteWarten.Visible = True
            If myPath.Count + 3 > 67 Then
                lblSpeicherort.Text = myPath.Substring(0, myPath.LastIndexOf(Path.DirectorySeparatorChar, myPath.Count \ 2 + 10)) & vbNewLine & myPath.Substring(myPath.LastIndexOf(Path.DirectorySeparatorChar, myPath.Count \ 2 + 10)) & "\..."
            Else
                lblSpeicherort.Text = myPath & "\..."
            End If
            btnAbbrechen.Enabled = True
            lblDownloadzeit.Visible = True
            lblGeschwindigkeit.Visible = True
            lblStatus.Visible = True
            lblDZcapt.Visible = True
            lblGeschcapt.Visible = True
            Me.Cursor = Cursors.WaitCursor

            Dim myRequest As WebRequest = Net.WebRequest.Create(myLink)
            ' Sets TLS 1.2 for the whole process. This happens before GetResponse, which is where
            ' the connection is actually made.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            myResponse = myRequest.GetResponse()

            Dim myStream As Stream = myResponse.GetResponseStream()
            lesen = New BinaryReader(myStream)

            ' An empty body, or a final URL after redirects ending in ".php", is treated as a
            ' failed login. An unknown length of -1 passes this test, the loop then writes
            ' nothing, and Entpacken reports the empty file.
            If myResponse.ContentLength <> 0 AndAlso myResponse.ResponseUri.AbsolutePath.EndsWith(".php") = False Then
                ' Overwrites the Filename field that Entpacken reads. For example, a final path
                ' ".../files/Paket%20neu.zip" becomes "Paket neu.zip".
                Filename = Path.GetFileName(HttpUtility.UrlDecode(myResponse.ResponseUri.AbsolutePath))
                If myPath.Count + 3 > 67 Then
                    lblSpeicherort.Text = myPath.Substring(0, myPath.LastIndexOf(Path.DirectorySeparatorChar, myPath.Count \ 2 + 10)) & vbNewLine & myPath.Substring(myPath.LastIndexOf(Path.DirectorySeparatorChar, myPath.Count \ 2 + 10)) & "\..."
                Else
                    lblSpeicherort.Text = myPath & "\..."
                End If
                lblDatei.Text = Filename
                ' FileMode.Create truncates any existing file of the same name.
                ziel = New FileStream(myPath & "\" & Filename, FileMode.Create)

                dGbZeit = Now.AddSeconds(1)


                ' Counts in KiB so the bar maximum fits in an Integer. For example, 5,000,000
                ' bytes gives a maximum of 4882.
                ProgressBar1.Maximum = myResponse.ContentLength \ 1024
                ProgressBar1.Value = 0

                For zähler = 1 To myResponse.ContentLength
                    ziel.WriteByte(lesen.ReadByte())

                    ' Bar and status are refreshed once per 1024 bytes, not per byte.
                    If zähler Mod 1024 = 0 Then   '(bei jedem kiB zum Beispiel)
                        ProgressBar1.Value = zähler \ 1024
                        If myResponse.ContentLength > 3000000000 Then   'GB
                            lblStatus.Text = "(" & (Math.Round(zähler / 1073741824, 2)).ToString("0.00") & " GiB von " & (Math.Round(myResponse.ContentLength / 1073741824, 2)).ToString("0.00") & " GiB)"
                        ElseIf myResponse.ContentLength > 3000000 Then  'MB
                            lblStatus.Text = "(" & (Math.Round(zähler / 1048576, 2)).ToString("0.00") & " MiB von " & (Math.Round(myResponse.ContentLength / 1048576, 2)).ToString("0.00") & " MiB)"
                        ElseIf myResponse.ContentLength > 3000 Then     'KB
                            lblStatus.Text = "(" & (Math.Round(zähler / 1024, 2)).ToString("0.00") & " KiB von " & (Math.Round(myResponse.ContentLength / 1024, 2)).ToString("0.00") & " KiB)"
                        Else                                            'Bytes
                            lblStatus.Text = "(" & (zähler).ToString("0.00") & " B von " & (myResponse.ContentLength).ToString("0.00") & " B)"
                        End If
                        Application.DoEvents()
                    End If

                    ' dGbZeit is always one second after the last mark, so adding -1 second
                    ' recovers the mark. tBen is then the real time since the mark, and the rate
                    ' is the bytes since bearbeitet divided by that.
                    If Now > dGbZeit Then
                        tBen = Now - dGbZeit.AddSeconds(-1)
                        If tBen.TotalSeconds <> 0 Then
                            dGbGeschwindigkeit = (zähler - bearbeitet) / tBen.TotalSeconds
                        Else
                            dGbGeschwindigkeit = 1
                        End If
                        If dGbGeschwindigkeit <> 0 Then
                            ' Splits the remaining seconds into hours, minutes and seconds. For
                            ' example, 3725 s becomes 1 h with 125 left, then 2 min with 5 left,
                            ' shown as "01 h 02 min 05 sek".
                            dGbDZsek = (myResponse.ContentLength - zähler) / dGbGeschwindigkeit
                            tBen = New TimeSpan(0)
                            If dGbDZsek > 3600 Then
                                tBen = tBen.Add(New TimeSpan(Math.Floor(dGbDZsek / 3600), 0, 0))
                                dGbDZsek -= Math.Floor(dGbDZsek / 3600) * 3600
                            End If
                            If dGbDZsek > 60 Then
                                tBen = tBen.Add(New TimeSpan(0, Math.Floor(dGbDZsek / 60), 0))
                                dGbDZsek -= Math.Floor(dGbDZsek / 60) * 60
                            End If
                            tBen = tBen.Add(New TimeSpan(0, 0, dGbDZsek))

                            lblDownloadzeit.Text = IIf(Math.Floor(tBen.TotalHours) = 0, "",
                                                       (Math.Floor(tBen.TotalHours)).ToString.PadLeft(2, "0") & " h ") & IIf(Math.Floor(tBen.Minutes) = 0, "",
                                                       Math.Floor(tBen.Minutes).ToString.PadLeft(2, "0") & " min ") & tBen.Seconds.ToString.PadLeft(2, "0") & " sek"

                            ' Converts to KiB/s, then shows MiB with two decimals above 1024
                            ' KiB/s, whole bytes below 1 KiB/s, and whole KiB otherwise.
                            dGbGeschwindigkeit /= 1024

                            If dGbGeschwindigkeit > 1024 Then
                                lblGeschwindigkeit.Text = Math.Round(dGbGeschwindigkeit / 1024, 2) & " MiB/sek"
                            ElseIf dGbGeschwindigkeit < 1 Then
                                lblGeschwindigkeit.Text = Math.Floor(dGbGeschwindigkeit * 1024) & "  B/sek"
                            Else
                                lblGeschwindigkeit.Text = Math.Floor(dGbGeschwindigkeit) & " KiB/sek"
                            End If

                            Application.DoEvents()
                        End If
                        bearbeitet = zähler
                        dGbZeit = Now.AddSeconds(1)
                    End If

                    ' Cancels by pushing the counter to the loop limit, so the For loop ends after
                    ' this pass.
                    If Abbrechen = True Then zähler = myResponse.ContentLength
                Next

                ' The file must be closed before Entpacken opens it. On cancel, the partial file
                ' is deleted instead.
                ziel.Flush()
                ziel.Close()
                If Abbrechen = False Then
                    AnzDowFeh = 0
                    If Entpacken(entpackdauer) = True Then
                        tfertig = True
                    End If
                Else
                    If File.Exists(myPath & "\" & Filename) = True Then
                        File.Delete(myPath & "\" & Filename)
                    End If
                End If
            Else
                ' Only the first failure in a row prompts for login. AnzDowFeh is incremented
                ' afterwards in every case, so even after a successful login it is 1, and the next
                ' failure skips the prompt.
                If AnzDowFeh = 0 Then
                    MessageBox.Show("Die eingegebenen Anmeldedaten waren nicht korrekt!" & vbNewLine & "Bitte versuchen Sie es erneut.", "Anmeldung fehlgeschlagen!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Dim fLogin As New frmLogin
                    If fLogin.ShowDialog = DialogResult.OK Then
                        AnzDowFeh = 0
                        DialogResult = DialogResult.Retry
                    End If
                End If

                AnzDowFeh += 1
            End If

            dwlByLink = tfertig
        Catch ex As Exception
            ' Closes the response carried by a WebException so its connection is released, then
            ' reports a generic failure.
            TryCast(ex, WebException)?.Response?.Close()
            MessageBox.Show("Es ist ein Fehler beim herunterladen der Datei aufgetreten." & vbNewLine & "Bitte versuchen Sie es erneut.", "Fehlerhafter download!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            dwlByLink = False
        Finally
            ' Runs on success and failure alike, so the file and the response are closed and the
            ' cursor restored on both.
            ziel?.Close()
            myResponse?.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Needs Speicherpfad and Filename to name an existing, non-empty file. Zip files are extracted
    ''' and then deleted. Two specific executable names are started and given entpackdauer seconds.
    ''' Any other file returns False without a message.
    ''' </summary>
    Private Function Entpacken(Optional entpackdauer As Byte = 30) As Boolean
        Try
            Dim tEndTime As New Date(0)
            Dim tSecRestDauer As Byte = 0
            Dim tDateiname As String = ""
            Dim tfertig As Boolean = False
            Me.Cursor = Cursors.WaitCursor
            ' Cancel is disabled and speed labels hidden, since unpacking cannot be interrupted
            ' from this dialog.
            btnAbbrechen.Enabled = False
            lblDateiwirdgeladen.Text = "bis die Dateien entpackt sind"
            lblDownloadzeit.Visible = False
            lblGeschwindigkeit.Visible = False
            lblStatus.Visible = False
            lblDZcapt.Visible = False
            lblGeschcapt.Visible = False
            Application.DoEvents()

            If File.Exists(Path.Combine(Speicherpfad, Filename)) AndAlso New FileInfo(Path.Combine(Speicherpfad, Filename)).Length > 0 Then
                If Filename.EndsWith(".zip") Then
                    lblDateiwirdgeladen.Text = "Entpacke... "
                    Try
                        Using archive As ZipArchive = ZipFile.OpenRead(Path.Combine(Speicherpfad, Filename))
                            ProgressBar1.Maximum = archive.Entries.Count
                            ProgressBar1.Value = 0

                            For Each entry As ZipArchiveEntry In archive.Entries
                                ' Zero-length entries, which include folder entries, and thumbs.db
                                ' are skipped. The progress bar still advances for them.
                                If entry.Length > 0 And entry.Name.ToLower <> "thumbs.db" Then
                                    tDateiname = chgFileNameUml(entry.FullName)
                                    lblDatei.Text = tDateiname
                                    lblDatei.Refresh()
                                    ' Entry names are repaired by chgFileNameUml and resolved to a
                                    ' full path. Entries whose path leaves Speicherpfad, such as
                                    ' "../x", are skipped without notice.
                                    Dim tZielpfad As String = IO.Path.GetFullPath(IO.Path.Combine(Speicherpfad, tDateiname))
                                    If IstInVerzeichnis(tZielpfad, Speicherpfad) Then
                                        ' Only entries with a folder part need their parent
                                        ' directory created before ExtractToFile.
                                        If entry.FullName.Contains("/") Then    'Verzeichnis enthalten
                                            If IO.Directory.Exists(IO.Path.GetDirectoryName(tZielpfad)) = False Then
                                                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(tZielpfad))
                                            End If
                                        End If
                                        entry.ExtractToFile(tZielpfad, True)
                                    End If
                                End If

                                ProgressBar1.Value += 1                             'Pro entpackter Datei um "1" erhöhen
                                Application.DoEvents()
                            Next


                        End Using

                        ' The archive is deleted only after Using has released it. An exception
                        ' during extraction skips both lines, keeps the archive, and leaves
                        ' tfertig False.
                        tfertig = True
                        File.Delete(Path.Combine(Speicherpfad, Filename))
                    Catch ex As Exception
                        MessageBox.Show("Die Datei """ & Filename & """ konnte nicht entpackt werden." & vbNewLine & "Bitte versuchen Sie es erneut oder führen Sie ein manuelles Update durch.", "Fehler beim Entpacken!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                End If

                ' For these two names the file is run as an installer. For "mdb.exe", an existing
                ' wwsupdate.mdb is removed first.
                If Filename = "wwsupd92.exe" Or Filename = "mdb.exe" Then
                    If Filename.ToLower = "mdb.exe" Then
                        If File.Exists(Path.Combine(Speicherpfad, "wwsupdate.mdb")) Then
                            File.Delete(Path.Combine(Speicherpfad, "wwsupdate.mdb"))
                        End If
                    End If

                    tEndTime = Now.AddSeconds(entpackdauer)
                    ProgressBar1.Maximum = entpackdauer
                    ProgressBar1.Value = 0
                    ' The process is started without waiting for it to exit. The loop below waits
                    ' a fixed entpackdauer seconds instead.
                    System.Diagnostics.Process.Start(Path.Combine(Speicherpfad, Filename), "/s /o /d""" & Speicherpfad & "")

                    ' Each change of the clock second adds " ." and advances the bar by one. After
                    ' three dots the text is reset, so the label cycles through one to three dots.
                    ' For example, entpackdauer 30 gives a bar maximum of 30 and about 30 ticks.
                    tSecRestDauer = Now.Second
                    Do Until Now >= tEndTime
                        If Now.Second <> tSecRestDauer Then
                            If lblDateiwirdgeladen.Text.Contains(" . . .") Then
                                lblDateiwirdgeladen.Text = "bis die Dateien entpackt sind"
                            End If
                            lblDateiwirdgeladen.Text &= " ."
                            ProgressBar1.Value += 1
                            tSecRestDauer = Now.Second
                        End If


                        Application.DoEvents()
                    Loop
                    ' Success is assumed once the wait ends; the exit status of the started
                    ' process is not checked.
                    ProgressBar1.Value = ProgressBar1.Maximum
                    tfertig = True
                End If
            Else
                MessageBox.Show("Die Datei """ & Filename & """ konnte nicht korrekt heruntergeladen werden oder ist beschädigt." & vbNewLine & "Bitte prüfen Sie Ihre Internetverbindung und versuchen es erneut oder führen Sie ein manuelles Update durch.", "Fehlerhafter Download!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Return tfertig
        Catch ex As Exception
            WriteErrorLog(ex, "", True, "")
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Appending a separator to the base stops a sibling such as "C:\Update\x" from matching the
    ''' base "C:\Upd". The comparison ignores case, and an empty base means the current directory.
    ''' </summary>
    Private Function IstInVerzeichnis(Pfad As String, Basis As String) As Boolean
        Dim tBasis As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(Basis), ".", Basis))
        If Not tBasis.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then tBasis &= IO.Path.DirectorySeparatorChar
        Return IO.Path.GetFullPath(Pfad).StartsWith(tBasis, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Applies a fixed chain of single-character replacements that turn certain characters into
    ''' German umlauts and ß. Each Replace works on the result of the previous one, and any
    ''' exception returns the name unchanged.
    ''' </summary>
    Private Function chgFileNameUml(Filename As String) As String
        'Ersetzt die Dateinamen in einem feste definierten Format.
        'für Fälle wo in .zip Dateipfaden Umlaute zu "•" umgewandelt werden oder so...
        'z.B. "WWSLizenz vom 13.•.“bung 2016"

        Try
            Return Filename.Replace("Ž", "Ä").Replace("„", "ä").Replace("™", "Ö").Replace(ChrW(&H201D), "ö").Replace("š", "Ü").Replace(ChrW(129), "ü").Replace("á", "ß")
        Catch ex As Exception
            Return Filename
        End Try

    End Function

End Class
