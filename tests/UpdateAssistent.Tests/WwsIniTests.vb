''' <summary>
''' Tests WWSini_prüfen on the program folder. It completes wws.ini from the DSN and reports a
''' missing file, missing database values or a missing DB path with a single message. It also
''' accepts an encoded SQLAnmel file. Its result feeds ProgrammeLoad, which names the database entry
''' after the DSN and the SQL Server version.
''' </summary>
Public Class WwsIniTests
    Inherits ProgrammTest

    <Fact>
    Sub Fuellt_Server_und_Datenbank_aus_dem_DSN_und_liest_die_Version()
        Using d As New Dialoge
            Assert.True(WWSini_prüfen())
            Assert.Empty(d.Meldungen)
        End Using
        Dim Zeilen As String() = File.ReadAllLines(Path.Combine(Prog, "wws.ini"))
        ' After the check, these five lines must head wws.ini in exactly this order.
        Assert.Equal({"[Database Source]", "Connect=SQL Server", "SQL_Server=127.0.0.1", "SQL_Database=wws", "DSN_WWS=WWS"}, Zeilen.Take(5))
        ProgrammeLoad()
        ' The label joins the DSN and the server's version, as in "Datenbank (WWS) (SQL Server
        ' 2019)".
        Assert.Equal("Datenbank (WWS) (SQL Server 2019)", Programme.Single(Function(p) p.id = ProgrammIDs.Datenbank).bezeichnung)
    End Sub

    <Theory>
    <InlineData(Nothing, "Fehler!: Die benötigte WWS.ini Datei wurde nicht gefunden.")>
    <InlineData("[Database Source]" & vbCrLf & "DSN_WWS=WWS", "Fehler!: Die benötigen Datenbank-Informationen")>
    <InlineData("[Database Source]" & vbCrLf & "DSN_WWS=WWS" & vbCrLf & "[Database Connection]" & vbCrLf & "DB1=/gibt/es/nicht", "Fehler!: Der angegebene Datenbankpfad existiert nicht!")>
    Sub Meldet_fehlende_ini_fehlende_Werte_und_fehlenden_DB_Ordner(ByVal Ini As String, ByVal Meldung As String)
        Dim IniPfad As String = Path.Combine(Prog, "wws.ini")
        ' Nothing stands for no file at all, unlike a file that lacks values.
        If Ini Is Nothing Then File.Delete(IniPfad) Else File.WriteAllText(IniPfad, Ini)
        Using d As New Dialoge
            Assert.False(WWSini_prüfen())
            Assert.StartsWith(Meldung, Assert.Single(d.Meldungen))
        End Using
    End Sub

    <Fact>
    Sub SQLAnmel_mit_Paragraph_wird_decodiert()
        ' Each character after § is moved by 128, the format SQLAnmel files use for hidden values.
        File.WriteAllText(Path.Combine(Prog, "DB", "SQLAnmel1.TXT"), "§" & String.Concat("wws-stand-in".Select(Function(c) ChrW(AscW(c) + 128))), Text.Encoding.Default)
        Using d As New Dialoge
            ' The check must pass without any message while the encoded file lies in the DB
            ' folder.
            Assert.True(WWSini_prüfen())
            Assert.Empty(d.Meldungen)
        End Using
    End Sub
End Class
