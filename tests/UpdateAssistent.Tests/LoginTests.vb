Imports System.Reflection

''' <summary>
''' Each test starts with empty LoginUser and LoginPW. The update server answers "0" to both
''' maintenance-contract pages, so only the refusal paths are reached here.
''' </summary>
Public Class LoginTests
    Inherits ProgrammTest

    <Fact>
    Sub Server_lehnt_Zugangsdaten_ab_und_sie_bleiben_gespeichert()
        ' The space and the ampersand arrive form-encoded as "+" and "%26", so they cannot split
        ' the query string.
        Assert.False(PruefeZugangsdaten("kunde", "ge heim&"))
        Assert.Equal("/wartungsvertragv2.php?user=kunde&pass=ge+heim%26", Assert.Single(Umgebung.Angefragt()))
        ' A refused check still stores the user name in LoginUser.
        Assert.Equal("kunde", LoginUser)
        Assert.False(Login("kunde", "ge heim&", False))
    End Sub

    <Fact>
    Sub Gruppenpruefung_wird_abgelehnt()
        ' The group check goes to wartungsvertragGv2.php and sends the group id as gid.
        Assert.False(PruefeWartungsvertrag("kunde", "geheim", 5))
        Assert.Equal("/wartungsvertragGv2.php?user=kunde&pass=geheim&gid=5", Assert.Single(Umgebung.Angefragt()))
    End Sub

    <Fact>
    Sub Dialog_meldet_leere_Felder_und_Ablehnung_zeigt_Passwort_und_bricht_ab()
        Dim Schritt As Integer = 0
        ' txt_KeyDown is private, so reflection calls it with the password box as sender to
        ' simulate Enter and Escape.
        Dim Taste = Sub(f As frmLogin, k As Keys) GetType(frmLogin).GetMethod("txt_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.txtPasswort, New KeyEventArgs(k)})
        ' Dialoge hands frmLogin to this handler on each tick while it is open, so each entry is
        ' one user answer, in order: empty submit, filled submit by Enter, Escape, and then cancel
        ' during the second Login call.
        Dim Schritte As New List(Of Action(Of frmLogin)) From {
            Sub(f) f.btnWeiter.PerformClick(),
            Sub(f)
                f.btnShowHidePassword.PerformClick()
                Assert.Equal({0, False}, {f.btnShowHidePassword.ImageIndex, f.txtPasswort.UseSystemPasswordChar})
                f.txtUser.Text = "kunde"
                f.txtPasswort.Text = "geheim"
                Taste(f, Keys.Enter)
            End Sub,
            Sub(f) Taste(f, Keys.Escape),
            Sub(f) f.btnAbbrechen.PerformClick()}
        Using d As New Dialoge(Sub(f)
                                   Schritt += 1
                                   Schritte(Schritt - 1)(CType(f, frmLogin))
                               End Sub)
            Assert.False(Login())
            ' The first Login call used three answers and ended on Escape.
            Assert.Equal(3, Schritt)
            Assert.False(Login())
            Assert.Equal({"Daten nicht vollständig!: Bitte füllen Sie zuerst alle Daten vollständig aus.",
                          "Anmeldung fehlgeschlagen!: Die eingegebenen Anmeldedaten waren nicht korrekt!" & vbCrLf & "Bitte versuchen Sie es erneut."}, d.Meldungen)
            Assert.Equal({"frmLogin"}, d.Fenster)
        End Using
        ' Only the filled submit reached the server; the empty submit and both cancels sent
        ' nothing.
        Assert.Equal("/wartungsvertragv2.php?user=kunde&pass=geheim", Assert.Single(Umgebung.Angefragt()))
    End Sub
End Class
