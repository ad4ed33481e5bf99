Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's code as if it had been started from a fresh copy of the sample WWS folder
''' (WWS_VORLAGE, laid by test.sh), and answers the dialogs that the code opens.
''' </summary>
Module Umgebung
  ' Application.StartupPath and ReadParameter read the process's command line; Mono lets it be set.
  <DllImport("__Internal")>
  Private Function mono_runtime_set_main_args(argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> argv As String()) As Integer
  End Function

  ''' <summary>Lays a fresh WWS folder, starts "from" it with the switches given and resets modMain's state.</summary>
  Function WWSOrdner(ParamArray schalter As String()) As String
    Dim ordner As String = Path.Combine(Path.GetTempPath(), "wws-test-" & Guid.NewGuid().ToString("N"))
    Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(Environment.GetEnvironmentVariable("WWS_VORLAGE"), ordner)
    File.WriteAllText(Path.Combine(ordner, "wws.ini"), File.ReadAllText(Path.Combine(ordner, "wws.ini")).Replace(Environment.GetEnvironmentVariable("WWS_VORLAGE"), ordner))
    Dim args As String() = {Path.Combine(ordner, "UpdateAssistent.exe")}.Concat(schalter).ToArray()
    mono_runtime_set_main_args(args.Length, args)
    Database_Connection = "" : AutoRun = False : Debug = False : NoBackup = False : BetaDownload = False : DarfBetaDownload = False
    SelectedProgrammIDs.Clear()
    Programme.Clear()
    For Each feld As String In {"ODBC", "ODBC_User", "ODBC_PW"}
      Setze(feld, "")
    Next
    Setze("HatWartungsvertrag", False)
    Return ordner
  End Function

  ''' <summary>Sets a private field of modMain, such as the contract flag HatWartungsvertrag.</summary>
  Sub Setze(feld As String, wert As Object)
    GetType(clProgramm).Assembly.GetType("Update_Assistent.modMain").GetField(feld, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, wert)
  End Sub

  Function Knopf(ergebnis As DialogResult) As Action(Of Form)
    Return Sub(f) f.DialogResult = ergebnis
  End Function

  ''' <summary>
  ''' Runs aktion and answers each modal dialog it opens with the next of antworten (frmDownload
  ''' and frmProgramme close by themselves); a dialog beyond them is cancelled, so that the test
  ''' fails instead of hanging. Returns the texts of the dialogs.
  ''' </summary>
  Function Dialoge(aktion As Action, ParamArray antworten As Action(Of Form)()) As List(Of String)
    Dim texte As New List(Of String)
    Dim timer As New Timer With {.Interval = 200}
    AddHandler timer.Tick,
      Sub()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
          If f.Modal AndAlso f.Visible AndAlso Not TypeOf f Is frmDownload AndAlso Not TypeOf f Is frmProgramme AndAlso f.DialogResult = DialogResult.None Then
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            texte.Add(If(text Is Nothing, f.Name, CStr(text.GetValue(f))))
            If texte.Count <= antworten.Length Then antworten(texte.Count - 1)(f) Else f.DialogResult = DialogResult.Cancel
          End If
        Next
      End Sub
    timer.Start()
    Try
      aktion()
    Finally
      timer.Stop()
    End Try
    Return texte
  End Function
End Module
