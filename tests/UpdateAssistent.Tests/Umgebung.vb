Imports System.Reflection

''' <summary>
''' What every test runs against: the sample program folder from stubs/programm, laid beside the
''' test host (the program's Application.StartupPath) and beside this assembly, the SQL Server
''' stand-in from stubs/sqlserver.sh, and the update server stand-in on port 8766, whose request
''' lines are kept in Anfragen.
''' </summary>
<CollectionDefinition("Programm")>
Public Class Umgebung
    Implements ICollectionFixture(Of Umgebung), IDisposable

    Private Const Port As String = "8766"
    Public Const Stellvertreter As String = "http://127.0.0.1:" & Port & "/"
    Public Shared ReadOnly Hier As String = AppDomain.CurrentDomain.BaseDirectory
    Public Shared ReadOnly Anfragen As New List(Of String)
    Private ReadOnly Server As Process

    Public Sub New()
        Server = Process.Start(New ProcessStartInfo(Path.Combine(Hier, "UpdateServer.exe"), Port & " """ & Path.Combine(Hier, "stubs", "katalog.json") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler Server.OutputDataReceived, Sub(s, e)
                                                  SyncLock Anfragen
                                                      If e.Data IsNot Nothing Then Anfragen.Add(e.Data.Split(" "c)(0))
                                                  End SyncLock
                                              End Sub
        Server.BeginOutputReadLine()
        ' The server's first line says that it listens.
        While Angefragt().Count = 0 AndAlso Not Server.HasExited
        End While
    End Sub

    ''' <summary>
    ''' Lays wws.ini (DB1 as the full path of the DB folder), the DB folder and SqlPumpe.exe into
    ''' Ordner afresh.
    ''' </summary>
    Public Shared Sub LegeProgrammordner(ByVal Ordner As String)
        Dim DB As String = Path.Combine(Ordner, "DB")
        Directory.CreateDirectory(DB)
        For Each Datei In Directory.GetFiles(Path.Combine(Hier, "stubs", "DB"))
            File.Copy(Datei, Path.Combine(DB, Path.GetFileName(Datei)), True)
        Next
        File.WriteAllText(Path.Combine(Ordner, "wws.ini"), File.ReadAllText(Path.Combine(Hier, "stubs", "wws.ini")).Replace("DB1=DB", "DB1=" & DB))
        If Ordner <> Hier Then File.Copy(Path.Combine(Hier, "SqlPumpe.exe"), Path.Combine(Ordner, "SqlPumpe.exe"), True)
    End Sub

    Public Shared Function Angefragt() As List(Of String)
        Threading.Thread.Sleep(300)
        SyncLock Anfragen
            Return Anfragen.ToList()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        For Each Name In {"wws.ini", "SqlPumpe.exe", "SqlPumpe.log", "DB"}
            Dim Pfad As String = Path.Combine(Application.StartupPath, Name)
            If Directory.Exists(Pfad) Then Directory.Delete(Pfad, True)
            If File.Exists(Pfad) Then File.Delete(Pfad)
        Next
        For Each Datei In Directory.GetFiles(Application.StartupPath, "*.LOG")
            File.Delete(Datei)
        Next
    End Sub
End Class

''' <summary>
''' Base of the tests: each starts with a fresh program folder beside the test host and modMain
''' as a new start of the program finds it, pointed at the update server stand-in.
''' </summary>
<Collection("Programm")>
Public MustInherit Class ProgrammTest
    Protected Shared ReadOnly Prog As String = Application.StartupPath

    Protected Sub New()
        Umgebung.LegeProgrammordner(Prog)
        For Each Name In {"ODBC", "ODBC_User", "ODBC_PW"}
            Setze(Name, "")
        Next
        Setze("SQLVersion", 0)
        Setze("HatWartungsvertrag", False)
        Database_Connection = ""
        AutoRun = False
        LoginUser = ""
        LoginPW = ""
        UriBase = Umgebung.Stellvertreter
        SelectedProgrammIDs.Clear()
        Programme.Clear()
        SyncLock Umgebung.Anfragen
            Umgebung.Anfragen.Clear()
        End SyncLock
    End Sub

    Protected Shared Sub Setze(ByVal Feld As String, ByVal Wert As Object)
        GetType(modMain).GetField(Feld, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Wert)
    End Sub

    Protected Shared Function Lies(ByVal Name As String) As Object
        Return GetType(modMain).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function
End Class

''' <summary>
''' Answers the windows that open while it lives, as a user would: a message box is closed and
''' "caption: text" kept in Meldungen; any other modal dialog is named in Fenster and handed to
''' Antwort (by default closed), once each timer tick while it stays open; a failure in Antwort
''' closes the dialog and is thrown by Dispose.
''' </summary>
Public Class Dialoge
    Implements IDisposable

    Public ReadOnly Meldungen As New List(Of String)
    Public ReadOnly Fenster As New List(Of String)
    Private ReadOnly Antwort As Action(Of Form)
    Private Fehler As Exception
    Private WithEvents Uhr As New Timer With {.Interval = 300}

    Public Sub New(Optional ByVal Antwort As Action(Of Form) = Nothing)
        Me.Antwort = If(Antwort, Sub(f) f.Close())
        Uhr.Start()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
        If f Is Nothing Then Return
        Dim Text As Object = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)
        If Text IsNot Nothing Then
            Meldungen.Add(f.Text & ": " & CStr(Text))
            f.Close()
        Else
            If Not Fenster.Contains(f.Name) Then Fenster.Add(f.Name)
            ' Run after this tick, so that the timer goes on closing the message boxes the answer opens.
            f.BeginInvoke(Sub()
                              Try
                                  Antwort(f)
                              Catch ex As Exception
                                  Fehler = ex
                                  f.Close()
                              End Try
                          End Sub)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
        If Fehler IsNot Nothing Then Throw New Exception("Antwort auf einen Dialog schlug fehl", Fehler)
    End Sub
End Class
