''' <summary>
''' Tests VersionToString: VB6 shows major.minor.revision and skips the build, NET and Sonstige show
''' all four parts, and Nothing gives zeros in the same form.
''' </summary>
Public Class VersionTests
    <Fact>
    Sub VB6_zeigt_Revision_statt_Build_NET_alle_vier_Teile()
        Assert.Equal("1.2.4", VersionToString(New Version(1, 2, 3, 4), Programm_Anmeldung.VB6))
        Assert.Equal("1.2.3.4", VersionToString(New Version(1, 2, 3, 4), Programm_Anmeldung.NET))
        Assert.Equal("0.0.0", VersionToString(Nothing, Programm_Anmeldung.VB6))
        Assert.Equal("0.0.0.0", VersionToString(Nothing, Programm_Anmeldung.Sonstige))
    End Sub
End Class
