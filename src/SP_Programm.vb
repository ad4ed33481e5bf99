''' <summary>
''' Plain data holder of read-write auto-properties with no validation or logic; integers start at 0
''' and strings at Nothing until set, and versionsnummer is a separate property from the four
''' version parts.
''' </summary>
Public Class SP_Programm

    Public Property id As Integer
    Public Property bezeichnung As String
    Public Property beschreibungkurz As String
    Public Property beschreibunglang As String
    Public Property urlprodukt As String
    Public Property urlkb As String
    Public Property versionsnummer As Integer
    Public Property sichtbar As Integer
    Public Property hauptversion As Integer
    Public Property nebenversion As Integer
    Public Property buildversion As Integer
    Public Property revisionsversion As Integer

End Class
