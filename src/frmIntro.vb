''' <summary>
''' Form class that adds no behaviour or state of its own.
''' </summary>
Public Class frmIntro

End Class
