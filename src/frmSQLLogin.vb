''' <summary>
''' Login dialog that takes a user name and password, which the constructor can prefill. Clicking
''' Weiter or pressing Enter in either text box runs speichern. That closes the dialog with OK only
''' when the user name is non-empty; otherwise it shows a hint and stays open. Abbrechen closes the
''' dialog with Abort.
''' </summary>
Public Class frmSQLLogin
  Private Sub frmSQLLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    txtUser.Focus()
  End Sub

  Public Sub New(Optional User As String = "", Optional Passwort As String = "")
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()
    txtUser.Text = User
    txtPasswort.Text = Passwort
  End Sub

  Private Sub btnWeiter_Click(sender As Object, e As EventArgs) Handles btnWeiter.Click
    Call speichern()
  End Sub

  Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
    DialogResult = DialogResult.Abort
  End Sub

  Private Sub speichern()
    If txtUser.Text <> "" Then
      DialogResult = Windows.Forms.DialogResult.OK
    Else
      MessageBox.Show("Bitte füllen Sie zuerst alle Daten vollständig aus.", "Daten nicht vollständig!", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If
  End Sub

  Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUser.KeyDown, txtPasswort.KeyDown
    If e.KeyCode = Keys.Enter Then
      Call speichern()
    End If
  End Sub
End Class
