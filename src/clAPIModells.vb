''' <summary>
''' Plain property containers for API data with no logic: one class describes a program,
''' clAPIVersion describes one version, and clAPIVersionen groups versions in a list.
''' </summary>
Public Class clAPIProgramm
    Public Property id As Integer
    Public Property bezeichnung As String
    Public Property anmeldung As Integer
    Public Property imagesmall As String
    Public Property imagemedium As String
    Public Property imagemediumdisabled As String
    Public Property imagelarge As String
    Public Property beschreibungkurz As String
    Public Property beschreibunglang As String
    Public Property urlprodukt As String
    Public Property urlknowledgebase As String
    Public Property starterpanel As Boolean
    Public Property kategorie As Integer
    Public Property zusatzpfad As String
    Public Property dateiname As String
    Public Property geaendertam As Date?
End Class

Public Class clAPIVersionen
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until a list is assigned.
    ''' </summary>
    Public Property records As List(Of clAPIVersion)
End Class

''' <summary>
''' Klasse die die API Rückgabe von Versionen speichert
''' </summary>
Public Class clAPIVersion
    ''' <summary>
    ''' Nullable, unlike the other integer fields, so a version can exist without an id.
    ''' </summary>
    Public Property id As Integer?
    Public Property programmid As Integer
    Public Property hauptversion As Integer
    Public Property nebenversion As Integer
    Public Property buildversion As Integer
    Public Property revisionsversion As Integer
    Public Property art As Integer
    Public Property ftppfad As String
    ''' <summary>
    ''' Nullable, so a version may have no release date.
    ''' </summary>
    Public Property releasedatum As Date?
End Class
