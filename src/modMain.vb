' Holds the startup and support logic for an updater. It reads command-line switches, parses the
' ini file in the startup folder to find the ODBC data source and the database folder, registers a
' user DSN, builds the priority-sorted program list, and checks a maintenance contract with a web
' request. Public fields carry state between these steps, so order matters: ReadParameter must
' fill SelectedProgrammIDs before ProgrammeLoad filters by it, and WWSini_prüfen must set ODBC and
' Database_Connection before GetODBC_User, GetODBC_PW, ProgrammeLoad or DBErweitern read them.
' Most failures are caught and passed to WriteErrorLog.
Imports System.IO

Module modMain
    Public Const UriBase As String = "https://www.wws-updates.example/"
    Public Const UriBaseFTP As String = "https://www.wws-updates.example/downloads/"
    Public Const AnzDowFehErlaubt As Integer = 2

    ''' <summary>
    ''' Filled and sorted by ProgrammeLoad, which clears it first, so a repeated load rebuilds it
    ''' rather than adding duplicates.
    ''' </summary>
    Public Programme As New clProgramme
    ''' <summary>
    ''' Only the reference is ReadOnly; ReadParameter adds IDs to it. When it is empty,
    ''' ProgrammeLoad applies no filter and keeps every program it gets.
    ''' </summary>
    Public ReadOnly SelectedProgrammIDs As New List(Of Integer)
    ''' <summary>
    ''' Fixed once when the module starts. "HH" is the 24-hour clock, so 13:05:09 yields "130509".
    ''' </summary>
    Public Timestamp As String = Now.ToString("yyyyMMdd_HHmmss")
    Public AutoRun As Boolean = False
    Public AnzDowFeh As Integer = 0
    ''' <summary>
    ''' Set to True only when the contract check replies "2"; nothing in this module resets it.
    ''' </summary>
    Public DarfBetaDownload As Boolean = False
    Public BetaDownload As Boolean = False
    Public Debug As Boolean = False
    Public NoBackup As Boolean = False
    ''' <summary>
    ''' A single instance created when the module starts. ShowWaitForm and CloseWaitForm only toggle
    ''' Visible, so the same form is reused and never closed here.
    ''' </summary>
    Private ReadOnly Waitform As New frmWait
    ''' <summary>
    ''' Database folder taken from the DB1= entry. Once set, it always ends with a backslash, so
    ''' file names are appended by plain concatenation.
    ''' </summary>
    Public Database_Connection As String = ""
    ''' <summary>
    ''' An empty string means "not read yet". ODBC_User and ODBC_PW serve as caches that the getters
    ''' fill on their first non-empty read.
    ''' </summary>
    Private ODBC As String = ""
    Private ODBC_User As String = ""
    Private ODBC_PW As String = ""
    ''' <summary>
    ''' Once True, Login returns at once without asking again.
    ''' </summary>
    Private HatWartungsvertrag As Boolean = False

    Public Sub ReadParameter()
        Try
            Const LoginUser As String = "/LOGINUSER"
            Const LoginPw As String = "/LOGINPW"
            Const ProgrammID As String = "/PID"

            ' Index 0 is the executable path. It is scanned like any other argument but normally
            ' matches no switch.
            Dim Params As String() = Environment.GetCommandLineArgs
            Dim ObvozaUser As String = ""
            Dim ObvozaPass As String = ""

            For i As Integer = 0 To Params.Length - 1
                ' Prefix match, so "/LOGINUSER=x" and "-loginuser=x" both work. Only the
                ' comparison is upper-cased, so the value after the first "=" keeps its original
                ' case.
                If Params(i).ToUpper.Trim.StartsWith(LoginUser) Or Params(i).ToUpper.Trim.StartsWith("-LOGINUSER") Then
                    If Params(i).Contains("=") Then ObvozaUser = Params(i).Substring(Params(i).IndexOf("=") + 1)
                ElseIf Params(i).ToUpper.Trim.StartsWith(LoginPw) Or Params(i).ToUpper.Trim.StartsWith("-LOGINPW") Then
                    If Params(i).Contains("=") Then ObvozaPass = Params(i).Substring(Params(i).IndexOf("=") + 1)
                ElseIf Params(i).ToUpper.Trim.StartsWith(ProgrammID) Or Params(i).ToUpper.Trim.StartsWith("-PID") Then
                    If Params(i).Contains("=") Then
                        ' For "/PID=1,57,x,57", IDs 1 and 57 are each added once and "x" is
                        ' skipped by IsNumeric.
                        For Each PID As String In Params(i).Substring(Params(i).IndexOf("=") + 1).Split(","c)
                            If IsNumeric(PID) Then
                                If Not SelectedProgrammIDs.Contains(CInt(PID)) Then SelectedProgrammIDs.Add(CInt(PID))
                            End If
                        Next
                    End If
                ElseIf Params(i).ToUpper.Trim = "/AUTO" Or Params(i).ToUpper.Trim = "-AUTO" Then
                    ' The flag switches need an exact match after trimming, unlike the
                    ' prefix-matched value switches above.
                    AutoRun = True
                ElseIf Params(i).ToUpper.Trim = "/DEBUG" Or Params(i).ToUpper.Trim = "-DEBUG" Then
                    Debug = True
                ElseIf Params(i).ToUpper.Trim = "/NOBACKUP" Or Params(i).ToUpper.Trim = "-NOBACKUP" Then
                    NoBackup = True
                End If
            Next

            ' Runs after the loop, so AutoRun is already set. With ShowLoginIfNeeded False, no
            ' dialog is shown here. If user or password is empty, no web request is made either.
            Login(ObvozaUser, ObvozaPass, False)
        Catch ex As Exception
            WriteErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prüfen und auslesen der WWS.ini inkl. ODBC Eintrag auslesen und ggf. anlegen
    ''' </summary>
    ''' <returns>True, wenn alles vorhanden ist, ansonsten False</returns>
    Public Function WWSini_prüfen() As Boolean
        Try
            Dim line As String = ""
            Dim SQL_Server As String = ""
            Dim SQL_Database As String = ""
            ' The line index after which missing SQL entries are inserted. It is set to the
            ' source-section header and then moved to a "CONNECT=SQL SERVER" line if one exists.
            Dim elemno As Integer = -1
            Dim inElem As Boolean = False
            Dim inElem2 As Boolean = False

            If File.Exists(Application.StartupPath & "\wws.ini") Then
                Try
                    ' Read and later written back with the system ANSI code page, so the rewrite
                    ' at the end keeps the file's encoding.
                    Dim fileLinesWWSini As List(Of String) = File.ReadAllLines((Application.StartupPath & "\wws.ini"), System.Text.Encoding.Default).ToList
                    If fileLinesWWSini.Count > 0 Then
                        For index = 0 To fileLinesWWSini.Count - 1
                            line = fileLinesWWSini(index).Trim

                            ' Re-entering a source section resets elemno. A repeated header while
                            ' already inside falls through to the bracket test below and ends the
                            ' section instead.
                            If line.ToUpper = "[DATABASE SOURCE]" And Not inElem Then
                                elemno = index
                                inElem = True
                                inElem2 = False
                            ElseIf line.ToUpper = "[DATABASE CONNECTION]" And Not inElem2 Then
                                inElem2 = True
                                inElem = False
                            ElseIf line.Contains("[") And line.Contains("]") Then
                                inElem = False
                                inElem2 = False
                            End If

                            If inElem Then
                                If line.ToUpper = "CONNECT=SQL SERVER" Then
                                    elemno = index
                                ElseIf line.ToUpper.StartsWith("DSN_WWS=") AndAlso ODBC.Length = 0 Then
                                    ODBC = line.Substring(line.IndexOf("=") + 1).Trim
                                ElseIf line.ToUpper.StartsWith("SQL_SERVER=") AndAlso SQL_Server.Length = 0 Then
                                    SQL_Server = line.Substring(line.IndexOf("=") + 1).Trim
                                ElseIf line.ToUpper.StartsWith("SQL_DATABASE=") AndAlso SQL_Database.Length = 0 Then
                                    SQL_Database = line.Substring(line.IndexOf("=") + 1).Trim
                                End If
                            End If

                            If inElem2 Then
                                If line.ToUpper.StartsWith("DB1=") AndAlso Database_Connection.Length = 0 Then
                                    Database_Connection = line.Substring(line.IndexOf("=") + 1).Trim
                                    If Not Database_Connection.EndsWith("\") Then Database_Connection = Database_Connection & "\"
                                End If
                            End If

                            ' Stops early once outside both sections, with a database path and
                            ' some source info found. Since elemno is set at the header, having
                            ' merely seen the source section counts as info.
                            If Not inElem And Not inElem2 And (elemno > -1 Or ODBC.Length > 0 Or SQL_Server.Length > 0 Or SQL_Database.Length > 0) And Database_Connection.Length > 0 Then
                                Exit For
                            End If
                        Next

                        ' Directory.Exists is only evaluated when both strings are non-empty.
                        ' Otherwise the Else branch chooses which message to show.
                        If ODBC.Length > 0 And Database_Connection.Length > 0 AndAlso IO.Directory.Exists(Database_Connection) Then
                            'SQL-Abfrage prüfen, ob wir in der ODBC-Datei fehlende Infos mit einer SQL-Abfrage ergänzen können
                            If (SQL_Server.Length = 0 Or SQL_Database.Length = 0) And elemno > -1 Then
                                Try
                                    Dim tmpOdbcDatabaseInfoCon As New Odbc.OdbcConnection
                                    ' Credentials come from the text files in the database folder,
                                    ' which is why Database_Connection must already be set at this
                                    ' point.
                                    tmpOdbcDatabaseInfoCon.ConnectionString = "dsn=" & ODBC & ";UID=" & GetODBC_User() & ";PWD=" & GetODBC_PW() & ";"
                                    tmpOdbcDatabaseInfoCon.Open()
                                    If tmpOdbcDatabaseInfoCon.State = ConnectionState.Open Then
                                        If SQL_Database.Length = 0 Then
                                            SQL_Database = tmpOdbcDatabaseInfoCon.Database
                                            fileLinesWWSini.Insert(elemno + 1, "SQL_Database=" & SQL_Database)
                                        End If
                                        If SQL_Server.Length = 0 Then
                                            SQL_Server = tmpOdbcDatabaseInfoCon.DataSource
                                            ' Both inserts go to elemno + 1, so the server line
                                            ' lands above the database line. With the header at
                                            ' index 3, Database goes to 4, then Server takes 4 and
                                            ' pushes Database to 5.
                                            fileLinesWWSini.Insert(elemno + 1, "SQL_Server=" & SQL_Server)
                                        End If
                                        tmpOdbcDatabaseInfoCon.Close()
                                    End If
                                    ' The file is rewritten whenever Open succeeds, even if
                                    ' nothing was inserted. If any step throws, the empty catch
                                    ' skips the write.
                                    File.WriteAllLines(Application.StartupPath & "\wws.ini", fileLinesWWSini, System.Text.Encoding.Default)
                                Catch tmpEx As Exception
                                End Try
                            End If

                            ' If the lookup above failed, a value may still be empty. In that case
                            ' no DSN is registered, yet the function still returns True.
                            If ODBC.Length > 0 And SQL_Server.Length > 0 And SQL_Database.Length > 0 Then
                                ' The Boolean result is not checked, so a failed registration does
                                ' not change the outcome.
                                CreateUserDSN(ODBC, SQL_Server, SQL_Database, "OBVOZA WWS")
                            End If
                        Else
                            If ODBC.Length = 0 Or Database_Connection.Length = 0 Then
                                MessageBox.Show("Die benötigen Datenbank-Informationen konnten nicht aus der WWS.ini Datei ausgelesen werden!", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ElseIf Not IO.Directory.Exists(Database_Connection) Then
                                MessageBox.Show("Der angegebene Datenbankpfad existiert nicht!" & vbNewLine &
                                                """" & Database_Connection & """" & vbNewLine & vbNewLine &
                                                "Bitte überprüfen Sie, ob ein Zugriff auf den Pfad möglich ist!" & vbNewLine &
                                                "(Sollten Sie das Programm als Administrator ausgeführt haben, kann nicht auf Netzlaufwerke zugegriffen werden.)", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            Return False
                        End If
                    Else
                        ' An ini file that exists but has no lines gets the same message as a
                        ' missing file.
                        MessageBox.Show("Die benötigte WWS.ini Datei wurde nicht gefunden." & vbNewLine & "Bitte stellen Sie sicher, dass Sie den Update Assistenten aus dem Ausgangsordner des WWS gestartet haben und versuchen Sie es erneut.", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                Catch ex As Exception
                    WriteErrorLog(ex)
                    Return False
                End Try
            Else
                MessageBox.Show("Die benötigte WWS.ini Datei wurde nicht gefunden." & vbNewLine & "Bitte stellen Sie sicher, dass Sie den Update Assistenten aus dem Ausgangsordner des WWS gestartet haben und versuchen Sie es erneut.", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            Return True
        Catch ex As Exception
            WriteErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Read Userinfos sqlanmel.txt
    ''' </summary>
    ''' <returns>UserName</returns>
    Private Function GetODBC_User() As String
        Dim FSR As IO.StreamReader = Nothing
        Try
            If IsNothing(ODBC_User) Then ODBC_User = ""

            If ODBC_User.Length = 0 Then
                If File.Exists(Database_Connection & "SQLAnmel.TXT") Then
                    FSR = New IO.StreamReader(Database_Connection & "SQLAnmel.TXT", System.Text.Encoding.Default)

                    If Not FSR.EndOfStream Then
                        ODBC_User = FSR.ReadLine
                    End If

                    If IsNothing(ODBC_User) Then ODBC_User = ""
                    If ODBC_User.Length > 0 Then
                        ODBC_User = ODBC_User.Replace(vbCr, "").Replace(vbLf, "")
                        ' decodieren returns text without its marker unchanged, so both plain and
                        ' encoded files work. Trim runs on the result.
                        ODBC_User = decodieren(ODBC_User).Trim
                    End If
                End If
            End If

            Return ODBC_User
        Catch ex As Exception
            If IsNothing(ODBC_User) Then ODBC_User = ""
            Return ODBC_User
        Finally
            If Not IsNothing(FSR) Then
                FSR.Close()
                FSR.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Mirrors GetODBC_User but reads the password file, with the same caching and decoding rules.
    ''' </summary>
    Private Function GetODBC_PW() As String
        Dim FSR As IO.StreamReader = Nothing
        Try
            If IsNothing(ODBC_PW) Then ODBC_PW = ""

            If ODBC_PW.Length = 0 Then
                If File.Exists(Database_Connection & "SQLAnmel1.TXT") Then
                    FSR = New IO.StreamReader(Database_Connection & "SQLAnmel1.TXT", System.Text.Encoding.Default)

                    If Not FSR.EndOfStream Then
                        ODBC_PW = FSR.ReadLine
                    End If

                    If IsNothing(ODBC_PW) Then ODBC_PW = ""
                    If ODBC_PW.Length > 0 Then
                        ODBC_PW = ODBC_PW.Replace(vbCr, "").Replace(vbLf, "")
                        ODBC_PW = decodieren(ODBC_PW).Trim
                    End If
                End If
            End If

            Return ODBC_PW
        Catch ex As Exception
            If IsNothing(ODBC_PW) Then ODBC_PW = ""
            Return ODBC_PW
        Finally
            If Not IsNothing(FSR) Then
                FSR.Close()
                FSR.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' ODBC Datenbankverbindung anlegen
    ''' </summary>
    Public Function CreateUserDSN(ByVal Name As String, ByVal Server As String, ByVal Database As String, Optional Beschreibung As String = "") As Boolean
        Try
            ' Request code 1 of the ODBC installer API adds a user DSN rather than a system DSN.
            Const ODBC_ADD_DSN As Short = 1 'Add a user DSN

            Dim RetCode As Integer
            Dim DriverName As String = "SQL Server"

            ' Attributes are "KEY=value" pairs, each ended by a null character. The ANSI string
            ' marshalling adds the final null that ends the list.
            Dim Attrib As String = "SERVER=" + Server + Chr(0)
            Attrib = Attrib + "DESCRIPTION=" + Beschreibung + Chr(0)
            Attrib = Attrib + "DSN=" + Name + Chr(0)
            Attrib = Attrib + "DATABASE=" + Database + Chr(0)

            ' A window handle of 0 means no driver dialog is shown, so the DSN is added silently.
            RetCode = SQLConfigDataSource(0, ODBC_ADD_DSN, DriverName, Attrib)

            ' The API returns nonzero on success; that Integer is treated as a Boolean.
            If RetCode Then
                Return True
            Else
                Return False
            End If
        Catch Err As Exception
            Return False
        End Try
    End Function

    Private Function decodieren(ByVal Altes_Wort As String) As String
        Try
            Dim helpstring2 As Byte
            Dim Neues_Wort As String
            Dim index As Integer

            ' Text that does not start with the marker is returned as is. An empty string makes
            ' Substring throw, and the catch then returns "".
            If Altes_Wort.Substring(0, 1) <> "§" Then Return Altes_Wort

            Neues_Wort = ""

            ' Starts at 1 to skip the marker character.
            For index = 1 To Altes_Wort.Length - 1
                helpstring2 = CByte(Asc(Altes_Wort.Substring(index, 1)))

                ' Each code is moved by 128: 200 becomes 72 and 65 becomes 193. A code of exactly
                ' 128 gives 256, which overflows CByte, so the catch returns "".
                If helpstring2 > 128 Then
                    helpstring2 = CByte(helpstring2 - 128)
                Else
                    helpstring2 = CByte(helpstring2 + 128)
                End If

                ' Chr maps the byte back through the ANSI code page.
                Neues_Wort = Neues_Wort & Chr(helpstring2)
            Next

            Return Neues_Wort
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Win32 import from the ODBC installer library; the return value is nonzero on success.
    ''' </summary>
    Private Declare Function SQLConfigDataSource Lib "ODBCCP32.DLL" (ByVal hwndParent As Integer,
                                ByVal ByValfRequest As Integer,
                                ByVal lpszDriver As String,
                                ByVal lpszAttributes As String) As Integer

    ''' <summary>
    ''' Each of these helpers builds a new clProgramm on every call, so callers never share an
    ''' instance.
    ''' </summary>
    Public Function GetProgrammUpdateAssistent() As clProgramm
        Return New clProgramm(ProgrammIDs.UpdateAssistent)
    End Function

    Public Function GetProgrammSQLPumpe() As clProgramm
        Return New clProgramm(74)
    End Function

    Public Function GetProgrammDatenbankAktualisierung() As clProgramm
        Return New clProgramm(80)
    End Function

    Public Sub ProgrammeLoad()
        Try
            ' Clearing first lets the method be called again to refresh the list.
            Programme.Clear()

            'Das Basisprogramm Datenbank gleich zu Beginn mit einfügen
            Dim DBWWS1 As New clProgramm With {.id = ProgrammIDs.Datenbank,
                .bezeichnung = "Datenbank" & IIf(ODBC.Length > 0, " (" & ODBC & ")", ""),
                .kategorie = Programm_Kategorie.Basisprogramm,
                .zusatzpfad = "DB",
                .dateiname = "WWS.mdb",
                 .prioritaet = GetProgrammPrioritaet(.id),
                .beschreibunglang = "Wenn Sie ein Update durchführen, muss auch ein Datenbankupdate erfolgen, damit die benötigten bzw. fehlenden Tabellen und Spalten zur SQL-Datenbank hinzugefügt werden."}
            DBWWS1.VersionAPI.Released = New clAPIVersion With {.art = Version_Art.Veröffentlicht, .ftppfad = "Warenwirtschaft/Datenbank/mdb.zip"}
            Programme.Add(DBWWS1)

            'Neuinstallation/Hauptprogramm
            For Each tmpProgramm As clAPIProgramm In APIGetWWS_FS_HP()
                ' Applies the /PID filter. An empty list keeps every program.
                If SelectedProgrammIDs.Count = 0 OrElse SelectedProgrammIDs.Contains(tmpProgramm.id) Then
                    Programme.Add(tmpProgramm)
                End If
            Next

            'Plugins in den Hauptprogrammen ermitteln
            For Each tmpProgramm As clAPIProgramm In APIGetAllPlugins()
                If SelectedProgrammIDs.Count = 0 OrElse SelectedProgrammIDs.Contains(tmpProgramm.id) Then
                    Programme.Add(tmpProgramm)
                End If
            Next

            ' The comparison is y against x, so the sort is descending and priority 2 comes first.
            ' List.Sort is not stable, so entries with equal priority can change order.
            Programme.Sort(Function(x, y) y.prioritaet.CompareTo(x.prioritaet))
        Catch ex As Exception
            WriteErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 2, 1 or 0. Only the database ID and the listed IDs get more than 0, which places
    ''' them at the top of ProgrammeLoad's sort.
    ''' </summary>
    Public Function GetProgrammPrioritaet(ProgrammID As Integer) As Integer
        Select Case ProgrammID
            Case ProgrammIDs.Datenbank, 1, 57, 63
                Return 2
            Case 58
                Return 1
            Case Else
                Return 0
        End Select
    End Function

    Public Function VersionToString(Ver As Version, Anmeldung As Programm_Anmeldung) As String
        Try
            If Not IsNothing(Ver) Then
                If Anmeldung = Programm_Anmeldung.VB6 Then
                    Return Ver.Major & "." & Ver.Minor & "." & Ver.Revision
                Else
                    Return Ver.ToString
                End If
            Else
                ' A missing version still gives a zero string with the part count matching the
                ' registration type.
                If Anmeldung = Programm_Anmeldung.VB6 Then
                    Return "0.0.0"
                Else
                    Return "0.0.0.0"
                End If
            End If
        Catch ex As Exception
            WriteErrorLog(ex)
            Return "0.0.0.0"
        End Try
    End Function

    Public Function Login(Optional Benutzer As String = "", Optional Passwort As String = "", Optional ShowLoginIfNeeded As Boolean = True) As Boolean
        If Not HatWartungsvertrag Then
            ' Both values must be non-empty. With only one, no check is made and the contract flag
            ' stays as it was.
            If Benutzer.Length > 0 And Passwort.Length > 0 Then PruefeZugangsdaten(Benutzer, Passwort)

            ' The dialog appears only for interactive runs that allow it. The return value is the
            ' flag as it stands after the dialog closes.
            If Not HatWartungsvertrag And Not AutoRun And ShowLoginIfNeeded Then
                'Wenn Benutzer oder Passwort fehlt oder die Abfrage nicht 1 oder 2 zurückgibt, automatisches Login fehlgeschlagen!
                Dim LoginForm As New frmLogin
                LoginForm.ShowDialog()
            End If
        End If
        Return HatWartungsvertrag
    End Function

    Public Function PruefeZugangsdaten(Benutzer As String, Passwort As String) As Boolean
        ' Values are URL-encoded so characters such as "&" or "=" in a password do not break the
        ' query.
        Dim Reply As String = WebRequest("https://www.wws-updates.example/wartungsvertragv2.php?user=" & Web.HttpUtility.UrlEncode(Benutzer) & "&pass=" & Web.HttpUtility.UrlEncode(Passwort))
        ' Any other reply, including "" from a failed request, leaves both flags unchanged;
        ' nothing here sets them back to False.
        Select Case Reply
            Case "1"
                HatWartungsvertrag = True
            Case "2"
                HatWartungsvertrag = True
                DarfBetaDownload = True
        End Select
        Return HatWartungsvertrag
    End Function

    Public Function WebRequest(requestUriString As String) As String
        Try
            Dim resultWebAbfrage As String = ""

            ' This sets the protocol for the whole process, so later requests also use TLS 1.2.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim request As Net.HttpWebRequest = Net.HttpWebRequest.Create(requestUriString)

            request.Credentials = Net.CredentialCache.DefaultCredentials

            Dim response As Net.HttpWebResponse
            Try
                response = request.GetResponse()
            Catch webExcept As Net.WebException
                ' An HTTP error status still carries a response, so its status can be shown. When
                ' no response arrived at all, it is Nothing, the next check throws, and the outer
                ' catch logs it and returns "".
                response = webExcept.Response
            End Try

            If response.StatusCode = Net.HttpStatusCode.OK Then
                Dim dataStream As IO.Stream = response.GetResponseStream()
                Dim reader As New IO.StreamReader(dataStream)
                resultWebAbfrage = reader.ReadToEnd()
                reader.Close()
                dataStream.Close()
                response.Close()
            Else
                ' Shown even when AutoRun is set. The caller then gets "".
                MessageBox.Show("Die gewünschten Daten konnten nicht abgefragt werden, bitte versuchen Sie es später erneut." & vbNewLine & "Meldung des Servers: " & response.StatusDescription, "Abfrage nicht Möglich!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return resultWebAbfrage
        Catch ex As Exception
            WriteErrorLog(ex)
            Return ""
        End Try
    End Function

    Public Sub DBErweitern()
        Try
            If Debug Then WriteLog("Start Sub: DBErweitern")

            Const ErgaenzerDateiname As String = "SqlPumpe.exe"
            Dim ErgaenzerPfad As String = Path.Combine(Application.StartupPath, ErgaenzerDateiname)

            'Prüfen, ob der Ergänzer aus der SQLUpdate.MDB vorhanden ist.
            If File.Exists(ErgaenzerPfad) Then
                ' Credentials come from the text files in the database folder, so WWSini_prüfen
                ' must have set Database_Connection first.
                Dim User As String = GetODBC_User()
                Dim Pw As String = GetODBC_PW()

                'Wenn wir keine Logindaten aus der Datei auslesen konnten, fragen wir per Dialog nach (bei PluginUpdates et cetera, Oo)
                If User.Length = 0 Then
                    Dim Login As New frmSQLLogin(User, Pw)
                    If Login.ShowDialog() = DialogResult.OK Then
                        User = Login.txtUser.Text
                        Pw = Login.txtPasswort.Text
                    Else
                        ' Cancelling clears both values, so the launch below is skipped.
                        User = ""
                        Pw = ""
                    End If
                End If

                If User.Length > 0 Then
                    Try
                        Dim prozSQLUpdate As New Process
                        prozSQLUpdate.StartInfo.FileName = ErgaenzerPfad
                        ' Every value is wrapped in quotes so paths with spaces survive. The
                        ' password switch is left out when it is empty. Both file paths point into
                        ' the database folder.
                        prozSQLUpdate.StartInfo.Arguments = "-ODBC:""" & ODBC & """ -user:""" & User & """" & IIf(Pw.Length > 0, " -pass:""" & Pw & """", "") & " -MDBpfad:""" & Path.Combine(Database_Connection, "wwsupdate.mdb") & """ -XDBpfad:""" & Path.Combine(Database_Connection, "wws.xdb") & """ -auto"
                        ' Start does not wait, so this method returns while the external program
                        ' is still running.
                        prozSQLUpdate.Start()
                    Catch ex As Exception
                        WriteErrorLog(ex,
                                          "Das Programm """ & ErgaenzerDateiname & """ konnte nicht ausgeführt werden!")
                    End Try
                End If
            Else
                MessageBox.Show("Die benötigte """ & ErgaenzerDateiname & """ ist nicht in dem WWS Ordner enthalten." & vbNewLine &
                                    "Solange dies nicht der Fall ist, kann kein Datenbankupdate ausgeführt werden!" & vbNewLine &
                                    "Bitte legen Sie die """ & ErgaenzerDateiname & """ Datei in den selben Ordner, wie das WWS.", "SQLPumpe nicht gefunden!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If Debug Then WriteLog("Start Sub: DBErweitern")
        Catch ex As Exception
            WriteErrorLog(ex)
        End Try
    End Sub

    Public Sub ShowWaitForm(sText As String, Optional Titel As String = "Bitte warten")
        Try
            ' Does nothing in AutoRun, so unattended runs never show the form.
            If Not AutoRun Then
                ' DoEvents before and after lets the form repaint while the caller keeps the UI
                ' thread busy.
                Application.DoEvents()
                Waitform.lblWaitFormTitel.Text = Titel
                Waitform.lblWaitForm.Text = sText
                ' Moves the labels only when the title changes from hidden to shown. The title
                ' goes to the picture's top and the text 20 pixels below it.
                If Titel.Length > 0 Then
                    If Not Waitform.lblWaitFormTitel.Visible Then
                        Waitform.lblWaitFormTitel.Top = Waitform.pbWaitForm.Top
                        Waitform.lblWaitForm.Top = Waitform.lblWaitFormTitel.Top + 20
                        Waitform.lblWaitFormTitel.Visible = True
                    End If
                Else
                    If Waitform.lblWaitFormTitel.Visible Then
                        ' Without a title, the text is centred vertically on the picture.
                        Waitform.lblWaitForm.Top = CInt(Waitform.pbWaitForm.Top + (Waitform.pbWaitForm.Height / 2) - (Waitform.lblWaitForm.Height / 2))
                        Waitform.lblWaitFormTitel.Visible = False
                    End If
                End If
                ' The width follows whichever label is wider, plus a 20-pixel margin. A title at
                ' left 60 with width 200 gives a width of 280.
                If Waitform.lblWaitFormTitel.Width > Waitform.lblWaitForm.Width Then
                    Waitform.Width = Waitform.lblWaitFormTitel.Left + Waitform.lblWaitFormTitel.Width + 20
                Else
                    Waitform.Width = Waitform.lblWaitForm.Left + Waitform.lblWaitForm.Width + 20
                End If
                Waitform.Visible = True
                Application.DoEvents()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CloseWaitForm()
        If Not AutoRun Then
            Application.DoEvents()
            ' The form is hidden rather than closed, so ShowWaitForm can show it again.
            Waitform.Visible = False
            Application.DoEvents()
        End If
    End Sub

    Public Function WriteErrorLog(ByRef Exception As Exception, Optional Text As String = "", Optional ShowErrorMessage As Boolean = True, Optional ErrorFile As String = "") As Boolean
        Dim hWriter As StreamWriter = Nothing
        Try
            ' The padding lines up continuation lines under the text after the "timestamp: "
            ' prefix. A 19-character timestamp gives 21 spaces.
            Dim Distance As String = Space(Date.Now.ToString.Length + 2)
            ' The name includes year and month, so the log rolls over to a new file each month.
            ' Spaces are removed from the product name.
            If ErrorFile.Length = 0 Then ErrorFile = Path.Combine(Application.StartupPath, Application.ProductName.Replace(" ", "") & "_ERROR_" & Now.ToString("yyyy-MM") & ".LOG")
            ' True opens the file for appending, so earlier entries are kept.
            hWriter = New StreamWriter(ErrorFile, True)
            hWriter.WriteLine(Date.Now.ToString & ": " & Replace(Exception.ToString, vbNewLine, vbNewLine & Distance))
            If Not IsNothing(Exception.TargetSite) Then
                hWriter.WriteLine(Distance & Replace(Exception.TargetSite.ToString, vbNewLine, vbNewLine & Distance))
            End If
            If Text.Length > 0 Then
                hWriter.WriteLine(Distance & "UserText:       " & Replace(Text, vbNewLine, vbNewLine & Distance))
            End If
            If ShowErrorMessage Then
                ' The method name from TargetSite is used as the dialog title.
                MessageBox.Show(IIf(Text.Length > 0, Text & vbNewLine & vbNewLine, "") & Exception.Message, Exception.TargetSite.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return True
        Catch nichtBeachten As Exception
            ' If the log cannot be written, the user sees a note about the file instead of the
            ' original error.
            If ShowErrorMessage Then MessageBox.Show("Fehler beim Schreiben von " & ErrorFile, "WriteErrorLog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Finally
            If Not IsNothing(hWriter) Then
                hWriter.Close()
                hWriter.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses the same layout as WriteErrorLog but a separate _LOG_ file and never shows a message.
    ''' Inside, File is the string parameter, which hides System.IO.File.
    ''' </summary>
    Public Function WriteLog(Text As String, Optional File As String = "") As Boolean
        Dim hWriter As StreamWriter = Nothing
        Try
            Dim Distance As String = Space(Date.Now.ToString.Length + 2)
            If File.Length = 0 Then File = Path.Combine(Application.StartupPath, Application.ProductName.Replace(" ", "") & "_LOG_" & Now.ToString("yyyy-MM") & ".LOG")
            hWriter = New StreamWriter(File, True)
            hWriter.WriteLine(Date.Now.ToString & ": " & Replace(Text, vbNewLine, vbNewLine & Distance))
            Return True
        Catch nichtBeachten As Exception
            ' Failures are swallowed. False is the only sign that the write failed.
            Return False
        Finally
            If Not IsNothing(hWriter) Then
                hWriter.Close()
                hWriter.Dispose()
            End If
        End Try
    End Function

End Module
