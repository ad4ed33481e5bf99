' Queries a fixed REST endpoint with GET and turns its JSON into program and version records.
' CallFromResourceType supplies the resource path. WebRequestGet sends the request and returns the
' body text or an empty string. Each APIGet function appends filter, order and include parameters,
' fetches the result, and deserializes it with JavaScriptSerializer when the text is non-empty.
' Errors are passed to WriteErrorLog, and callers then receive Nothing or an empty list.
Imports System.IO
Imports System.Net

Module modAPI

  ''' <summary>
  ''' Base address; WebRequestGet appends a path and query to it, which is why the paths from
  ''' CallFromResourceType begin with a slash.
  ''' </summary>
  Public Const Domain As String = "https://updates.example/api2/public.php"
  ''' <summary>
  ''' HttpWebRequest.Timeout is in milliseconds, so this allows 100 seconds before GetResponse
  ''' raises a WebException.
  ''' </summary>
  Public Const Timeout As Integer = 100000
  ''' <summary>
  ''' Field list sent with single-program queries; the two list queries below repeat the same text
  ''' inline.
  ''' </summary>
  Public Const ProgrammeInclude As String = "include=id,bezeichnung,beschreibungkurz,beschreibunglang,urlprodukt,urlknowledgebase,anmeldung,kategorie,zusatzpfad,dateiname"

  ''' <summary>
  ''' A value not matched by the Select returns an empty string, so only the query string would be
  ''' appended to Domain.
  ''' </summary>
  Public Function CallFromResourceType(Resource As ResourceType) As String
    Try
      Dim erg As String = ""
      Select Case Resource
        Case ResourceType.Programm
          erg = "/records/programme"
        Case ResourceType.Version
          erg = "/records/versionen"
        Case ResourceType.ReleaseNote
          erg = "/records/notizen"
        Case ResourceType.ReleaseNoteKategorie
          erg = "/records/kategorien"
      End Select
      Return erg
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Callers test Length &gt; 0 to tell success from failure, because a non-OK status and any
  ''' caught exception both yield an empty string.
  ''' </summary>
  Public Function WebRequestGet(APICall As String) As String
    Try

      Dim erg As String = ""
      Dim webreq As HttpWebRequest

      '---FxCop-Rule-Ignore---
      ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12  'TLS 1.2 erzwingen, da sonst ein Fehler kommt
      '-----------------------

      If Not APICall.StartsWith("/") Then
        ' For example "records/programme" becomes "/records/programme" before it is joined to
        ' Domain.
        APICall = "/" + APICall
      End If

      webreq = DirectCast(Net.WebRequest.Create(Domain + APICall), HttpWebRequest)

      webreq.Method = "GET"

      webreq.Timeout = Timeout
      webreq.MaximumResponseHeadersLength = Int32.MaxValue

      Using webres = DirectCast(webreq.GetResponse, HttpWebResponse)

        ' Any status other than OK that does not throw leaves erg empty.
        If webres.StatusCode = HttpStatusCode.OK Then
          Using s = webres.GetResponseStream
            Using sr As New System.IO.StreamReader(s, System.Text.Encoding.UTF8)
              erg = sr.ReadToEnd()
            End Using
          End Using
        End If

      End Using

      Return erg

    Catch wex As WebException
      ' Logs the server's status description when the exception carries an HTTP response, then
      ' closes that response to release its connection.
      WriteErrorLog(wex, If(TryCast(wex.Response, HttpWebResponse)?.StatusDescription, ""), True, "")
      wex.Response?.Close()
      Return ""
    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
      Return ""
    End Try
  End Function

  Public Function APIGetMaxOnlineVersion(ProgrammID As Integer, Art As Version_Art) As clAPIVersion
    Dim erg As clAPIVersion = Nothing
    Try
      Dim ser As New System.Web.Script.Serialization.JavaScriptSerializer()
      ' The result is sorted descending on all four version parts and limited by size=1, so the
      ' single record returned is the highest matching version.
      Dim getteil As String = "?filter=programmid,eq," & ProgrammID & "&filter=art,eq," & Art & "&filter=ftppfad,nis" +
                              "&order=hauptversion,desc&order=nebenversion,desc&order=buildversion,desc&order=revisionsversion,desc" +
                              "&size=1"

      getteil = WebRequestGet(APICall:=CallFromResourceType(Resource:=ResourceType.Version) & getteil)

      If getteil.Length > 0 Then
        ' Raised so that large responses are not rejected by the serializer's default length
        ' limit.
        ser.MaxJsonLength = Int32.MaxValue
        Dim retvalue As clAPIVersionen = ser.Deserialize(Of clAPIVersionen)(getteil)

        If IsNothing(retvalue) = False Then
          ' If records is Nothing, the comparison yields Nothing, which the If treats as False.
          If retvalue.records?.Count > 0 Then
            erg = retvalue.records(0)
          End If
        End If
      End If

    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
    Return erg
  End Function

  Public Function APIGetProgramm(ProgrammID As Integer) As clAPIProgramm
    Dim erg As clAPIProgramm = Nothing
    Try

      Dim ser As New System.Web.Script.Serialization.JavaScriptSerializer()
      ' For ProgrammID 5 this becomes "?filter=id,eq,5&include=..."; only the first returned
      ' record is used.
      Dim getteil As String = "?filter=id,eq," & ProgrammID & "&" + ProgrammeInclude
      getteil = WebRequestGet(APICall:=CallFromResourceType(Resource:=ResourceType.Programm) & getteil)

      If getteil.Length > 0 Then
        ser.MaxJsonLength = Int32.MaxValue
        Dim retvalue As clAPIProgramme = ser.Deserialize(Of clAPIProgramme)(getteil)
        If IsNothing(retvalue) = False Then
          If retvalue.records?.Count > 0 Then
            erg = retvalue.records(0)
          End If
        End If
      End If

    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
    Return erg
  End Function

  Public Function APIGetWWS_FS_HP() As List(Of clAPIProgramm)
    ' Starts as an empty list and is replaced only by a non-empty result, so this function never
    ' returns Nothing.
    Dim erg As List(Of clAPIProgramm) = New List(Of clAPIProgramm)
    Try
      Dim ser As New System.Web.Script.Serialization.JavaScriptSerializer()
      Dim getteil As String = "?filter=id,in,1,57,63&include=id,bezeichnung,beschreibungkurz,beschreibunglang,urlprodukt,urlknowledgebase,anmeldung,kategorie,zusatzpfad,dateiname"
      getteil = WebRequestGet(APICall:=CallFromResourceType(Resource:=ResourceType.Programm) & getteil)

      If getteil.Length > 0 Then
        ser.MaxJsonLength = Int32.MaxValue
        Dim retvalue As clAPIProgramme = ser.Deserialize(Of clAPIProgramme)(getteil)

        If IsNothing(retvalue) = False Then
          If retvalue.records?.Count > 0 Then
            erg = retvalue.records
          End If
        End If

      End If

    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
    Return erg

  End Function

  Public Function APIGetAllPlugins() As List(Of clAPIProgramm)
    Dim erg As List(Of clAPIProgramm) = New List(Of clAPIProgramm)
    Try
      Dim ser As New System.Web.Script.Serialization.JavaScriptSerializer()
      ' The Plugin category is sent as its integer value, and id 80 is excluded through the nin
      ' filter.
      Dim getteil As String = "?filter=kategorie,eq," & CInt(Programm_Kategorie.Plugin) & "&filter=id,nin,80&include=id,bezeichnung,beschreibungkurz,beschreibunglang,urlprodukt,urlknowledgebase,anmeldung,kategorie,zusatzpfad,dateiname"
      getteil = WebRequestGet(APICall:=CallFromResourceType(Resource:=ResourceType.Programm) & getteil)

      If getteil.Length > 0 Then
        ser.MaxJsonLength = Int32.MaxValue
        Dim retvalue As clAPIProgramme = ser.Deserialize(Of clAPIProgramme)(getteil)

        If IsNothing(retvalue) = False Then
          If retvalue.records?.Count > 0 Then
            erg = retvalue.records
          End If
        End If

      End If

    Catch ex As Exception
      WriteErrorLog(ex, "", True, "")
    End Try
    Return erg

  End Function
End Module
