''' <summary>
''' Tests DBErweitern, which starts SqlPumpe.exe from the program folder. Erweitern deletes the old
''' log, runs the ini check, then DBErweitern, and waits for SqlPumpe.log, whose lines are the
''' arguments SqlPumpe received. The cases cover: login from the DSN with the DB folder's files, the
''' frmSQLLogin prompt when the SQLAnmel file names no user, and a message when the executable is
''' missing.
''' </summary>
Public Class DBErweiternTests
    Inherits ProgrammTest

    Private Shared ReadOnly Protokoll As String = Path.Combine(Prog, "SqlPumpe.log")

    ' Starts DBErweitern after the ini check and waits for the SqlPumpe stand-in's log.
    Private Shared Function Erweitern(Optional ByVal Antwort As Action(Of Form) = Nothing) As Dialoge
        ' Deleting first means any log found afterwards comes from this run, and a missing log
        ' proves SqlPumpe was not started.
        File.Delete(Protokoll)
        Dim d As New Dialoge(Antwort)
        WWSini_prüfen()
        DBErweitern()
        ' 50 tries of 100 ms wait up to five seconds and stop as soon as the file appears.
        For i As Integer = 1 To 50
            If File.Exists(Protokoll) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Dispose stops the timer and rethrows any failure inside Antwort before the caller reads
        ' Meldungen or Fenster.
        d.Dispose()
        Return d
    End Function

    <Fact>
    Sub Startet_SqlPumpe_mit_DSN_Anmeldung_und_Dateien_aus_dem_DB_Ordner()
        Assert.Empty(Erweitern().Meldungen)
        Dim DB As String = Path.Combine(Prog, "DB")
        Assert.Equal({"-ODBC:WWS", "-user:wws", "-pass:wws-stand-in", "-MDBpfad:" & DB & "\wwsupdate.mdb", "-XDBpfad:" & DB & "\wws.xdb", "-auto"}, File.ReadAllLines(Protokoll))
    End Sub

    <Fact>
    Sub Ohne_Nutzer_in_SQLAnmel_fragt_die_SQL_Anmeldung()
        File.WriteAllText(Path.Combine(Prog, "DB", "SQLAnmel.TXT"), "")
        Dim d As Dialoge = Erweitern(Sub(f)
                                        Dim s As frmSQLLogin = CType(f, frmSQLLogin)
                                        Assert.Equal({"", "wws-stand-in"}, {s.txtUser.Text, s.txtPasswort.Text})
                                        s.txtUser.Text = "admin"
                                        s.btnWeiter.PerformClick()
                                    End Sub)
        Assert.Equal({"frmSQLLogin"}, d.Fenster)
        Assert.Contains("password authentication failed", Assert.Single(d.Meldungen))
        Assert.Contains("-user:admin", File.ReadAllLines(Protokoll))
        ' Cancelling the dialog with Abort must keep SqlPumpe from starting at all.
        Erweitern(Sub(f) CType(f, frmSQLLogin).btnAbbrechen.PerformClick())
        Assert.False(File.Exists(Protokoll))
    End Sub

    <Fact>
    Sub Ohne_SqlPumpe_exe_kommt_eine_Meldung()
        File.Delete(Path.Combine(Prog, "SqlPumpe.exe"))
        Assert.StartsWith("SQLPumpe nicht gefunden!: ", Assert.Single(Erweitern().Meldungen))
        Assert.False(File.Exists(Protokoll))
    End Sub
End Class
