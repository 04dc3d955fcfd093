''' <summary>
''' Login dialog that checks a user name and password with PruefeZugangsdaten and reports the result
''' through DialogResult: OK when the check passes, Abort when the user cancels. The Weiter button
''' and Enter in either text box run the same check. A failed or incomplete entry shows a message
''' and puts focus back in the user box, so the dialog stays open.
''' </summary>
Public Class frmLogin
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        txtUser.Focus()
    End Sub
    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtUser.Focus()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As EventArgs) Handles btnWeiter.Click
        speichern()
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        ' The caller sees Abort rather than Cancel, the same result as pressing Escape.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub speichern()
        ' Both fields must be non-empty, and text made only of spaces counts as filled.
        If txtUser.Text.Length > 0 And txtPasswort.Text.Length > 0 Then
            If PruefeZugangsdaten(txtUser.Text, txtPasswort.Text) = True Then
                ' On a modal form, setting DialogResult closes it and hands OK to the caller.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("Die eingegebenen Anmeldedaten waren nicht korrekt!" & vbNewLine & "Bitte versuchen Sie es erneut.", "Anmeldung fehlgeschlagen!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                txtUser.Focus()
            End If
        Else
            MessageBox.Show("Bitte füllen Sie zuerst alle Daten vollständig aus.", "Daten nicht vollständig!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            txtUser.Focus()
        End If
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtUser.KeyDown, txtPasswort.KeyDown
        If e.KeyCode = Keys.Enter Then
            speichern()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub

    Private Sub frmLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtUser.Focus()

    End Sub

    Private Sub btnShowHidePassword_Click(sender As Object, e As EventArgs) Handles btnShowHidePassword.Click
        Try
            ' ImageIndex 0 means the password is shown in plain text, so a click masks it and
            ' switches to image 1.
            If btnShowHidePassword.ImageIndex = 0 Then
                txtPasswort.UseSystemPasswordChar = True
                btnShowHidePassword.ImageIndex = 1
            Else
                txtPasswort.UseSystemPasswordChar = False
                btnShowHidePassword.ImageIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
