''' <summary>
''' Login dialog that reports its outcome only through DialogResult: OK once PruefeZugangsdaten
''' accepts the entered user and password, and Abort when the user cancels with the button or
''' Escape. The Weiter button and Enter in either text box both run the same check in speichern. If
''' a field is empty or the credentials are rejected, a message is shown, focus returns to the user
''' field, and the dialog stays open.
''' </summary>
Public Class frmLogin
    Public Sub New()
        InitializeComponent()
        txtUser.Focus()
    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtUser.Focus()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As EventArgs) Handles btnWeiter.Click
        speichern()
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        DialogResult = DialogResult.Abort
    End Sub

    Private Sub speichern()
        ' Both fields must contain text before the credentials are checked. And (not AndAlso)
        ' evaluates both lengths.
        If txtUser.Text.Length > 0 And txtPasswort.Text.Length > 0 Then
            If PruefeZugangsdaten(txtUser.Text, txtPasswort.Text) = True Then
                DialogResult = DialogResult.OK
            Else
                MessageBox.Show("Die eingegebenen Anmeldedaten waren nicht korrekt!" & vbNewLine & "Bitte versuchen Sie es erneut.", "Anmeldung fehlgeschlagen!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUser.Focus()
            End If
        Else
            MessageBox.Show("Bitte füllen Sie zuerst alle Daten vollständig aus.", "Daten nicht vollständig!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtUser.Focus()
        End If
    End Sub

    Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUser.KeyDown, txtPasswort.KeyDown
        If e.KeyCode = Keys.Enter Then
            speichern()
        ElseIf e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Abort
        End If
    End Sub

    Private Sub frmLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtUser.Focus()
    End Sub
End Class
