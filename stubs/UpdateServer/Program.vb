' Stand-in for the vendor's update server, for runs and tests on this machine only: serves
' api.php from a catalogue file (stubs/katalog.json) on HttpListener at 127.0.0.1 and always refuses
' the two maintenance-contract checks, which are licence checks.
' Start: UpdateServer.exe PORT KATALOG
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Program

    Sub Main(args As String())
        Dim Katalog As JArray = JArray.Parse(File.ReadAllText(args(1)))
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        Listener.Start()
        Console.WriteLine("Update server stand-in on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim Ctx As HttpListenerContext = Listener.GetContext()
            Dim Antwort As String = Beantworte(Katalog, Ctx.Request)
            Console.WriteLine(Ctx.Request.RawUrl & " -> " & If(Antwort, "404"))
            If Antwort Is Nothing Then
                Ctx.Response.StatusCode = 404
            Else
                Dim Daten As Byte() = Text.Encoding.UTF8.GetBytes(Antwort)
                Ctx.Response.ContentType = "application/json; charset=utf-8"
                Ctx.Response.OutputStream.Write(Daten, 0, Daten.Length)
            End If
            Ctx.Response.Close()
        Loop
    End Sub

    ' The answer to one request, or Nothing for an unknown path or resource.
    Function Beantworte(Katalog As JArray, Request As HttpListenerRequest) As String
        Select Case Request.Url.AbsolutePath.ToLower()
            Case "/wartungsvertragv2.php", "/wartungsvertraggv2.php"
                Return "0"
            Case "/api.php"
                If Request.QueryString("resource") <> "1" Then Return Nothing
                Dim Ids As String = Request.QueryString("id")
                Dim Kategorie As String = Request.QueryString("kategorie")
                Dim Treffer As New JArray(Katalog.Where(Function(p) (Ids Is Nothing OrElse Ids.Split(","c).Contains(p("id").ToString())) AndAlso
                                                                    (Kategorie Is Nothing OrElse p("kategorie").ToString() = Kategorie)))
                Return Treffer.ToString(Formatting.None)
        End Select
        Return Nothing
    End Function

End Module
