' Plain stand-in for SqlPumpe.exe, the maker's SQL pump that DBErweitern starts after a database
' update. It changes no database: it records the command line it was started with in
' "SqlPumpe.exe.args" beside itself, so that the call can be read back.
Module SqlPumpe
  Sub Main()
    System.IO.File.WriteAllText(System.Reflection.Assembly.GetEntryAssembly().Location & ".args", Environment.CommandLine)
  End Sub
End Module
