''' <summary>
''' Started as a program, this assembly prints what ReadParameter made of its switches: the
''' switch test runs it so, since a test host's own command line can't be set.
''' </summary>
Module Schalterausgabe
    Sub Main()
        ReadParameter()
        Console.WriteLine(String.Join("|", AutoRun, modMain.Debug, NoBackup, LoginUser, LoginPW, UriBase, String.Join(",", SelectedProgrammIDs)))
    End Sub
End Module
