''' <summary>
''' Tests the program as a user starts it. Starte runs an executable from this folder with switches,
''' kills it after a minute, requires exit code 0 and returns its trimmed output. The cases are an
''' /AUTO start through login, ini check and program list, a start stopped by a missing wws.ini, and
''' switch parsing read back through Schalterausgabe.
''' </summary>
Public Class StartTests
    Inherits ProgrammTest

    ' Starts a program from this assembly's folder, as a user starts it, and answers its output.
    Private Shared Function Starte(ByVal Programm As String, ByVal Schalter As String) As String
        ' Redirecting output requires UseShellExecute False. The working directory is this folder,
        ' so relative paths resolve here as well.
        Using p As Process = Process.Start(New ProcessStartInfo(Path.Combine(Umgebung.Hier, Programm), Schalter) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Umgebung.Hier})
            ' A program that waits on a dialog is stopped, and the test fails.
            If Not p.WaitForExit(60000) Then p.Kill()
            Assert.Equal(0, p.ExitCode)
            Return p.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    <Fact>
    Sub Start_mit_AUTO_prueft_Anmeldung_ini_und_Liste_und_endet_ohne_Dialog()
        Umgebung.LegeProgrammordner(Umgebung.Hier)
        Starte("UpdateAssistent.exe", "/AUTO -loginuser=kunde /LoginPW=geheim /URIBASE=" & Umgebung.Stellvertreter)
        ' The contract check must come before the three list requests, and no further request may
        ' follow.
        Assert.Equal({"/wartungsvertragv2.php?user=kunde&pass=geheim", "/api.php?resource=1&id=1,57,63", "/api.php?resource=1&kategorie=1", "/api.php?resource=1&kategorie=3"}, Umgebung.Angefragt())
        Assert.Contains("SQL_Database=wws", File.ReadAllLines(Path.Combine(Umgebung.Hier, "wws.ini")))
    End Sub

    <Fact>
    Sub Ohne_wwsini_endet_der_Start_mit_der_Meldung()
        File.Delete(Path.Combine(Prog, "wws.ini"))
        Using d As New Dialoge
            ' Run in-process, Main must stop at the missing ini: one message box, no dialog, no
            ' server request and no form left open.
            modMain.Main()
            Assert.StartsWith("Fehler!: Die benötigte WWS.ini Datei wurde nicht gefunden.", Assert.Single(d.Meldungen))
            Assert.Empty(d.Fenster)
        End Using
        Assert.Empty(Umgebung.Angefragt())
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Sub Schalter_mit_Strich_oder_Schraegstrich_in_jeder_Schreibung()
        ' Switches may start with "-" or "/" in any case. A value keeps everything after the first
        ' "=". PID collects over repeats and drops the non-number and the duplicate: 57,x,58,57
        ' then 1 gives 57,58,1.
        Dim Werte As String = Starte("UpdateAssistent.Tests.exe", "-auto /Debug -NOBACKUP /LOGINUSER=Kunde=1 -LoginPw=Ge=heim -pid=57,x,58,57 /PID=1 /URIBASE=" & Umgebung.Stellvertreter)
        Assert.Equal("True|True|True|Kunde=1|Ge=heim|" & Umgebung.Stellvertreter & "|57,58,1", Werte)
        ' The "=" in each value is sent percent-encoded as %3d. ReadParameter alone already makes
        ' this one contract request.
        Assert.Equal("/wartungsvertragv2.php?user=Kunde%3d1&pass=Ge%3dheim", Assert.Single(Umgebung.Angefragt()))
    End Sub
End Class
