''' <summary>
''' Tests the wait form and the log files. frmWait is read from modMain's private field, and each
''' log goes to its own file per kind and month beside the test host.
''' </summary>
Public Class WartenUndLogTests
    Inherits ProgrammTest

    <Fact>
    Sub Warteformular_mit_und_ohne_Titel_und_nicht_in_AUTO()
        Dim w As frmWait = CType(Lies("Waitform"), frmWait)
        ShowWaitForm("Programme werden geladen", "Titel")
        Assert.True(w.Visible)
        ' With a title, the title lines up with the picture's top and the text sits 20 pixels
        ' lower. The form ends 20 pixels right of the text.
        Assert.Equal({w.pbWaitForm.Top, w.pbWaitForm.Top + 20}, {w.lblWaitFormTitel.Top, w.lblWaitForm.Top})
        Assert.Equal(w.lblWaitForm.Right + 20, w.Width)
        ShowWaitForm("Kurz", "")
        Assert.False(w.lblWaitFormTitel.Visible)
        ' Without a title, the text is centred vertically on the picture, rounded by CInt.
        Assert.Equal(CInt(w.pbWaitForm.Top + w.pbWaitForm.Height / 2 - w.lblWaitForm.Height / 2), w.lblWaitForm.Top)
        CloseWaitForm()
        Assert.False(w.Visible)
        AutoRun = True
        ' In AUTO mode, ShowWaitForm leaves the form hidden.
        ShowWaitForm("Programme werden geladen")
        Assert.False(w.Visible)
    End Sub

    <Fact>
    Sub Fehler_und_Protokoll_landen_in_der_Datei_des_Monats()
        Dim Datei = Function(Art As String) Directory.GetFiles(Prog, "UpdateAssistent_" & Art & "_" & Now.ToString("yyyy-MM") & ".LOG").Single()
        Assert.True(WriteErrorLog(New Exception("Kaputt"), "Zusatz", False))
        Assert.True(WriteLog("Zeile 1" & vbCrLf & "Zeile 2"))
        Dim Fehler As String = File.ReadAllText(Datei("ERROR"))
        Assert.Contains("System.Exception: Kaputt", Fehler)
        Assert.Contains("UserText:       Zusatz", Fehler)
        ' Each continuation line is indented by the timestamp's length plus two, which lines it up
        ' under the first line's text.
        Assert.EndsWith(": Zeile 1" & vbCrLf & Space(Now.ToString.Length + 2) & "Zeile 2", File.ReadAllText(Datei("LOG")).TrimEnd(vbCr, vbLf))
    End Sub
End Class
