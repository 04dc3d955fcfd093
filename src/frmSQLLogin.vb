''' <summary>
''' SQL login dialog for the database update: starts with the given user and password, sets
''' DialogResult OK on Weiter or Enter, and Abort on cancel or Escape.
''' </summary>
Public Class frmSQLLogin
    Public Sub New(ByVal User As String, ByVal Passwort As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        txtUser.Text = User
        txtPasswort.Text = Passwort
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As EventArgs) Handles btnWeiter.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtUser.KeyDown, txtPasswort.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        ElseIf e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub
End Class
