' Stand-in for SqlPumpe.exe, the tool that runs the database update: it writes the arguments it
' got, one a line, to SqlPumpe.log beside it and ends.
Imports System.IO

Module Program

    Sub Main(args As String())
        File.AppendAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlPumpe.log"), args)
    End Sub

End Module
