' Stand-in for the update server that the Update Assistent asks (updates.example for the API,
' www.updates.example for the downloads, www.wws-updates.example for the contract check).
' The program reaches it through http_proxy: it answers CONNECT, speaks TLS with the certificate
' given, and serves from the data files in stubs/data:
'   /api2/public.php/records/<table>  filter=field,eq|in|nin|nis[,values], order=field,desc, size, include
'   /downloads/<ftppfad>              a zip of that version's files, each program file carrying its version
'   /wartungsvertragv2.php            the maintenance-contract check: always refuses ("0")
' Each .exe or .dll it makes records the command line it is started with in "<file>.args".
' Start: UpdateServer.exe <port> <pfx> [switch...]; a version record with "schalter" is served only
' when that switch is given. UpdateServer.exe --install <folder> lays the files of installiert.json.
Imports System.Collections
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Web.Script.Serialization

Module UpdateServer
  Private ReadOnly Daten As String = Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "..", "..", "..", "..", "data")
  Private ReadOnly Json As New JavaScriptSerializer With {.MaxJsonLength = Integer.MaxValue}
  Private Zertifikat As X509Certificate2
  Private Schalter As String()

  Sub Main(args As String())
    If args(0) = "--install" Then
      For Each eintrag As Dictionary(Of String, Object) In Tabelle("installiert")
        Dim ziel As String = Path.Combine(args(1), CStr(eintrag("datei")))
        Directory.CreateDirectory(Path.GetDirectoryName(ziel))
        File.WriteAllBytes(ziel, Datei(Path.GetFileName(ziel), Version.Parse(CStr(eintrag("version")))))
      Next
      Return
    End If
    Zertifikat = New X509Certificate2(args(1), "stub")
    Schalter = args.Skip(2).ToArray()
    Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
    listener.Start()
    Console.WriteLine("listening on " & args(0))
    Do
      Dim client As TcpClient = listener.AcceptTcpClient()
      Threading.ThreadPool.QueueUserWorkItem(Sub() Verbindung(client))
    Loop
  End Sub

  Private Sub Verbindung(client As TcpClient)
    Try
      Using client
        Dim stream As Stream = client.GetStream()
        Dim kopf As String() = LeseKopf(stream)
        If kopf(0).StartsWith("CONNECT ") Then
          Schreibe(stream, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
          Dim ssl As New SslStream(stream)
          ssl.AuthenticateAsServer(Zertifikat, False, System.Security.Authentication.SslProtocols.Tls12, False)
          stream = ssl
          kopf = LeseKopf(stream)
        End If
        Dim uri As New Uri(New Uri("https://updates.example"), kopf(0).Split(" "c)(1))
        Dim status As String = "200 OK", typ As String = "application/json", inhalt As Byte() = Nothing
        Try
          inhalt = Antwort(uri, typ)
        Catch ex As KeyNotFoundException
          status = "404 Not Found"
        End Try
        If inhalt Is Nothing Then inhalt = Encoding.UTF8.GetBytes(status)
        Console.WriteLine(status & " " & uri.PathAndQuery)
        Schreibe(stream, "HTTP/1.1 " & status & vbCrLf & "Content-Type: " & typ & vbCrLf & "Content-Length: " & inhalt.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(inhalt, 0, inhalt.Length)
        stream.Flush()
      End Using
    Catch ex As Exception
      Console.WriteLine(ex.Message)
    End Try
  End Sub

  Private Function LeseKopf(stream As Stream) As String()
    Dim text As New StringBuilder
    Do Until text.ToString().EndsWith(vbCrLf & vbCrLf)
      Dim b As Integer = stream.ReadByte()
      If b < 0 Then Throw New IOException("Verbindung geschlossen")
      text.Append(ChrW(b))
    Loop
    Return text.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
  End Function

  Private Sub Schreibe(stream As Stream, text As String)
    Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
    stream.Write(bytes, 0, bytes.Length)
  End Sub

  Private Function Antwort(uri As Uri, ByRef typ As String) As Byte()
    Dim pfad As String = Web.HttpUtility.UrlDecode(uri.AbsolutePath)
    If pfad.StartsWith("/api2/public.php/records/") Then
      Dim records = Abfrage(Tabelle(pfad.Substring(25)), uri.Query.TrimStart("?"c).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries))
      Return Encoding.UTF8.GetBytes(Json.Serialize(New Dictionary(Of String, Object) From {{"records", records}}))
    ElseIf pfad.StartsWith("/downloads/") Then
      typ = "application/zip"
      Return Zip(pfad.Substring(11).TrimStart("/"c))
    ElseIf pfad = "/wartungsvertragv2.php" Then
      typ = "text/plain"
      Return Encoding.ASCII.GetBytes("0")
    End If
    Throw New KeyNotFoundException(pfad)
  End Function

  Private Function Tabelle(name As String) As List(Of Dictionary(Of String, Object))
    Dim datei As String = Path.Combine(Daten, name & ".json")
    If Not File.Exists(datei) Then Throw New KeyNotFoundException(name)
    Return Json.Deserialize(Of List(Of Dictionary(Of String, Object)))(File.ReadAllText(datei)).
      Where(Function(r) Not r.ContainsKey("schalter") OrElse Schalter.Contains(CStr(r("schalter")))).ToList()
  End Function

  Private Function Wert(record As Dictionary(Of String, Object), feld As String) As String
    Return If(record.ContainsKey(feld) AndAlso record(feld) IsNot Nothing, Convert.ToString(record(feld), Globalization.CultureInfo.InvariantCulture), Nothing)
  End Function

  Private Function Abfrage(records As IEnumerable(Of Dictionary(Of String, Object)), parameter As String()) As List(Of Dictionary(Of String, Object))
    Dim sortiert As IOrderedEnumerable(Of Dictionary(Of String, Object)) = Nothing
    Dim include As String() = Nothing, size As Integer = Integer.MaxValue
    For Each p As String In parameter
      Dim name As String = p.Split("="c)(0)
      Dim teile As String() = Web.HttpUtility.UrlDecode(p.Substring(name.Length + 1)).Split(","c)
      Dim feld As String = teile(0), werte As String() = teile.Skip(2).ToArray()
      Select Case name
        Case "filter"
          Select Case teile(1)
            Case "eq" : records = records.Where(Function(r) Wert(r, feld) = werte(0)).ToList()
            Case "in" : records = records.Where(Function(r) werte.Contains(Wert(r, feld))).ToList()
            Case "nin" : records = records.Where(Function(r) Not werte.Contains(Wert(r, feld))).ToList()
            Case "nis" : records = records.Where(Function(r) Wert(r, feld) IsNot Nothing).ToList()
            Case Else : Throw New KeyNotFoundException(teile(1))
          End Select
        Case "order"
          Dim schluessel As Func(Of Dictionary(Of String, Object), Double) = Function(r) CDbl(If(Wert(r, feld), "0"))
          Dim absteigend As Boolean = teile.Length > 1 AndAlso teile(1) = "desc"
          If sortiert Is Nothing Then
            sortiert = If(absteigend, records.OrderByDescending(schluessel), records.OrderBy(schluessel))
          Else
            sortiert = If(absteigend, sortiert.ThenByDescending(schluessel), sortiert.ThenBy(schluessel))
          End If
        Case "size" : size = CInt(teile(0))
        Case "include" : include = teile
      End Select
    Next
    Dim ergebnis = If(sortiert, records).Take(size)
    If include IsNot Nothing Then
      ergebnis = ergebnis.Select(Function(r) include.Where(Function(f) r.ContainsKey(f)).ToDictionary(Function(f) f, Function(f) r(f)))
    End If
    Return ergebnis.ToList()
  End Function

  ''' <summary>Zip of the version whose ftppfad is asked for: its "dateien", else the program's dateiname.</summary>
  Private Function Zip(ftppfad As String) As Byte()
    Dim v = Tabelle("versionen").FirstOrDefault(Function(r) String.Equals(Wert(r, "ftppfad"), ftppfad, StringComparison.OrdinalIgnoreCase))
    If v Is Nothing Then Throw New KeyNotFoundException(ftppfad)
    Dim version As New Version(CInt(v("hauptversion")), CInt(v("nebenversion")), CInt(v("buildversion")), CInt(v("revisionsversion")))
    Dim dateien As IEnumerable = If(v.ContainsKey("dateien"), v("dateien"),
      Tabelle("programme").Where(Function(p) Wert(p, "id") = Wert(v, "programmid")).Select(Function(p) p("dateiname")))
    Using puffer As New MemoryStream
      Using archiv As New ZipArchive(puffer, ZipArchiveMode.Create)
        For Each name As String In dateien
          Dim bytes As Byte() = Datei(name, version)
          Using s As Stream = archiv.CreateEntry(name).Open()
            s.Write(bytes, 0, bytes.Length)
          End Using
        Next
      End Using
      Return puffer.ToArray()
    End Using
  End Function

  ''' <summary>A program file (.exe or .dll) carrying the version; any other file is text naming it.</summary>
  Private Function Datei(name As String, version As Version) As Byte()
    Dim endung As String = Path.GetExtension(name).ToLowerInvariant()
    If endung <> ".exe" AndAlso endung <> ".dll" Then Return Encoding.UTF8.GetBytes(name & " " & version.ToString())
    Dim ordner As String = Path.Combine(Path.GetTempPath(), "updateserver-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(ordner)
    Try
      Dim asmName As New AssemblyName(Path.GetFileNameWithoutExtension(name)) With {.Version = version}
      Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(asmName, AssemblyBuilderAccess.Save, ordner)
      ab.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyFileVersionAttribute).GetConstructor({GetType(String)}), {version.ToString()}))
      ab.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyInformationalVersionAttribute).GetConstructor({GetType(String)}), {version.ToString()}))
      ab.DefineVersionInfoResource()
      Dim mb As ModuleBuilder = ab.DefineDynamicModule(name, name)
      Dim tb As TypeBuilder = mb.DefineType(asmName.Name & ".Programm", TypeAttributes.Public)
      Dim main As MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), Type.EmptyTypes)
      Dim il As ILGenerator = main.GetILGenerator()
      il.Emit(OpCodes.Call, GetType(Assembly).GetMethod("GetEntryAssembly"))
      il.Emit(OpCodes.Callvirt, GetType(Assembly).GetProperty("Location").GetGetMethod())
      il.Emit(OpCodes.Ldstr, ".args")
      il.Emit(OpCodes.Call, GetType(String).GetMethod("Concat", {GetType(String), GetType(String)}))
      il.Emit(OpCodes.Call, GetType(Environment).GetProperty("CommandLine").GetGetMethod())
      il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
      il.Emit(OpCodes.Ret)
      tb.CreateType()
      If endung = ".exe" Then ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
      ab.Save(name)
      Return File.ReadAllBytes(Path.Combine(ordner, name))
    Finally
      Directory.Delete(ordner, True)
    End Try
  End Function
End Module
