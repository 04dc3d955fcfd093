''' <summary>
''' Tests ProgrammeLoad against the server catalogue. It makes one request for the base programs by
''' id and one per plugin category, merges the results with the database entry of id -1, and orders
''' them by falling priority. The PID selection and an unreachable or wrong server are covered too.
''' </summary>
Public Class ProgrammlisteTests
    Inherits ProgrammTest

    <Fact>
    Sub Datenbank_Basisprogramme_und_Plugins_vom_Server_hoechste_Prioritaet_zuerst()
        ProgrammeLoad()
        Assert.Equal({"/api.php?resource=1&id=1,57,63", "/api.php?resource=1&kategorie=1", "/api.php?resource=1&kategorie=3"}, Umgebung.Angefragt())
        Assert.Equal({-1, 1, 57, 58, 63, 65, 88, 94}, Programme.Select(Function(p) p.id).OrderBy(Function(i) i))
        ' Comparing with the same priorities sorted in descending order checks the order without
        ' fixing each value.
        Assert.Equal(Programme.Select(Function(p) p.prioritaet).OrderByDescending(Function(i) i), Programme.Select(Function(p) p.prioritaet))
        Dim PDF As clProgramm = Programme.Single(Function(p) p.id = 58)
        Assert.Equal({1, Programm_Kategorie.Plugin, "Plugins/pdfaddon.zip"}, {PDF.prioritaet, PDF.kategorie, PDF.VersionAPI.Released.ftppfad})
    End Sub

    <Fact>
    Sub PID_laesst_nur_die_Datenbank_und_die_genannten_Programme()
        SelectedProgrammIDs.AddRange({57, 58})
        ProgrammeLoad()
        ' Take(2) is sorted before comparing, so -1 and 57 may come in either order, but plugin 58
        ' must follow both.
        Assert.Equal({-1, 57}, Programme.Take(2).Select(Function(p) p.id).OrderBy(Function(i) i))
        Assert.Equal(58, Programme(2).id)
        Assert.Equal(3, Programme.Count)
    End Sub

    ''' <summary>
    ''' Each of the three requests gives one message. Only the 404 case, a wrong path on the running
    ''' server, has its prefix checked.
    ''' </summary>
    <Theory>
    <InlineData("http://127.0.0.1:1/", "")>
    <InlineData(Umgebung.Stellvertreter & "fehlt/", "Abfrage nicht Möglich!: ")>
    Sub Ohne_Antwort_des_Servers_bleibt_nur_die_Datenbank(ByVal Server As String, ByVal Meldung As String)
        UriBase = Server
        Using d As New Dialoge
            ProgrammeLoad()
            Assert.Equal(3, d.Meldungen.Count)
            Assert.All(d.Meldungen, Sub(m) Assert.StartsWith(Meldung, m))
        End Using
        Assert.Equal(-1, Assert.Single(Programme).id)
    End Sub
End Class
