Public Class frmWait
  ''' <summary>
  ''' Layout only; with no close button, the code that shows it must close it.
  ''' </summary>
  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()
  End Sub

End Class
