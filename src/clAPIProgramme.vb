''' <summary>
''' Wraps a deserialized program list and looks up entries by id.
''' </summary>
Public Class clAPIProgramme
  Public Property records As List(Of clAPIProgramm)

  Public Function GetByID(ID As Integer) As clAPIProgramm
    Return records.Find(Function(i) i.id = ID)
  End Function

End Class
