''' <summary>Liste der Programme, die ProgrammeLoad füllt</summary>
Public Class clProgramme
  Inherits List(Of clProgramm)

  ''' <summary>Legt das Programm aus dem API-Objekt an, wie der Konstruktor von clProgramm</summary>
  Public Overloads Sub Add(obj As clAPIProgramm)
    Add(New clProgramm(obj.id, obj))
  End Sub

  Public Function GetByID(ID As Integer) As clProgramm
    ' Nothing, wenn kein Programm diese ID hat.
    Return Find(Function(i) i.id = ID)
  End Function

End Class
