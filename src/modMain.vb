' Drives an update assistant's startup: Main reads command-line switches, checks wws.ini and the
' ODBC database, builds the list of installable programs, asks for a login and finally starts an
' external database-update tool. Module-level fields carry state between these steps.
' WWSini_prüfen fills ODBC, Database_Connection and SQLVersion, which ProgrammeLoad, GetODBC_User,
' GetODBC_PW and DBErweitern read later, so it must run first. The login result lives in
' HatWartungsvertrag, which only PruefeZugangsdaten sets, after a web call through WebRequest.
' Most errors are caught locally and written by WriteErrorLog to a monthly log file next to the
' executable, usually with a message box.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Net

Module modMain

#Region "Decls"

    ''' <summary>
    ''' Base address for the licence-check calls. It is a variable because a /URIBASE= or -URIBASE=
    ''' switch in ReadParameter replaces it. Request names are appended directly, so the value needs
    ''' its trailing slash.
    ''' </summary>
    Public UriBase As String = "https://www.obvozasoftware.de/"
    Public Const UriBaseFTP As String = "https://www.obvozasoftware.de/downloads/"

    Public Const AnzDowFehErlaubt As Integer = 2

    ''' <summary>
    ''' Filled by ProgrammeLoad, which clears it first, so a second call rebuilds the list instead
    ''' of appending to it.
    ''' </summary>
    Public Programme As New clProgramme
    ''' <summary>
    ''' Program IDs from the /PID switch, kept without duplicates. An empty list means no filter,
    ''' and ProgrammeLoad then takes every program. ReadOnly fixes only the list reference; its
    ''' contents still change.
    ''' </summary>
    Public ReadOnly SelectedProgrammIDs As New List(Of Integer)

    ''' <summary>
    ''' Computed once when the module is initialised, so every use during one run shares the same
    ''' yyyyMMdd_HHmmss stamp.
    ''' </summary>
    Public Timestamp As String = Now.ToString("yyyyMMdd_HHmmss")
    ''' <summary>
    ''' Set by /AUTO. It suppresses the login dialog in Login and makes ShowWaitForm and
    ''' CloseWaitForm do nothing.
    ''' </summary>
    Public AutoRun As Boolean = False
    Public AnzDowFeh As Integer = 0
    ''' <summary>
    ''' Becomes True only when the maintenance-contract check answers "2", and nothing here resets
    ''' it.
    ''' </summary>
    Public DarfBetaDownload As Boolean = False
    Public BetaDownload As Boolean = False

    ''' <summary>
    ''' Set by /DEBUG. DBErweitern then writes trace lines through WriteLog.
    ''' </summary>
    Public Debug As Boolean = False
    Public NoBackup As Boolean = False

    ''' <summary>
    ''' Filled from the /LOGINUSER= and /LOGINPW= switches. PruefeZugangsdaten overwrites both with
    ''' the last values it checked, even when that check fails.
    ''' </summary>
    Public LoginUser As String = ""
    Public LoginPW As String = ""

    'ODBC Decls
    Public Database_Connection As String = ""
    ''' <summary>
    ''' DSN name from the DSN_WWS= entry of wws.ini. Only the first occurrence counts, because
    ''' WWSini_prüfen fills it only while it is still empty.
    ''' </summary>
    Private ODBC As String = ""
    ''' <summary>
    ''' Caches for the SQL login read from SQLAnmel.TXT and SQLAnmel1.TXT. An empty value means not
    ''' loaded yet, so the file is read again on each call until a non-empty value is found.
    ''' </summary>
    Private ODBC_User As String = ""
    Private ODBC_PW As String = ""

    'Connection Decls
    Private HatWartungsvertrag As Boolean = False

    'ODBC Driver
    <DllImport("ODBCCP32.DLL", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Function SQLConfigDataSource(ByVal hwndParent As Integer, ByVal fRequest As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszDriver As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszAttributes As String) As Integer
    End Function

    ''' <summary>
    ''' Major SQL Server version from GetSQLServerMainVersion. 0 means unknown or not read yet.
    ''' </summary>
    Private SQLVersion As Integer = 0

    ''' <summary>
    ''' One wait form shared by ShowWaitForm and CloseWaitForm. It is created with the module and
    ''' only ever hidden here, never closed, so the same instance is reused.
    ''' </summary>
    Private ReadOnly Waitform As New frmWait

#End Region

#Region "Functions"

    ''' <summary>
    ''' Order matters. Switches come first, because they may change UriBase and try a silent login.
    ''' The ini check comes next, since its fields feed the database entry in ProgrammeLoad. The
    ''' intro form is closed before returning on a bad ini, and the database update runs only when
    ''' Login reports a maintenance contract.
    ''' </summary>
    Public Sub Main()
        ReadParameter()
        Dim Intro As New frmIntro
        Intro.Show()
        ' Lets the intro form paint before the blocking ini and database work starts.
        Application.DoEvents()
        Dim IniOK As Boolean = WWSini_prüfen()
        If IniOK Then ProgrammeLoad()
        Intro.Close()
        If Not IniOK Then Exit Sub
        If Login() Then DBErweitern()
    End Sub

    'Parameter abrufen
    Public Sub ReadParameter()
        Try
            ' Switches are matched case-insensitively and may start with / or -. Values after =
            ' keep their original case and are not trimmed.
            Dim args() As String = Environment.GetCommandLineArgs
            For i As Integer = 0 To args.Length - 1
                ' Matching uses StartsWith, so /LOGINUSERX=abc also matches. The value is
                ' everything after the first =, so /LOGINUSER=a=b gives a=b.
                If args(i).ToUpper().Trim().StartsWith("/LOGINUSER") Or args(i).ToUpper().Trim().StartsWith("-LOGINUSER") Then
                    If args(i).Contains("=") Then
                        LoginUser = args(i).Substring(args(i).IndexOf("=") + 1)
                    End If
                ElseIf args(i).ToUpper().Trim().StartsWith("/LOGINPW") Or args(i).ToUpper().Trim().StartsWith("-LOGINPW") Then
                    If args(i).Contains("=") Then
                        LoginPW = args(i).Substring(args(i).IndexOf("=") + 1)
                    End If
                ElseIf args(i).ToUpper().Trim().StartsWith("/PID") Or args(i).ToUpper().Trim().StartsWith("-PID") Then
                    If args(i).Contains("=") Then
                        ' Example: /PID=12,x,12,7 adds 12 and 7, because x fails IsNumeric and the
                        ' second 12 is a duplicate. IsNumeric also accepts values such as 1.5,
                        ' which CInt rounds to 2.
                        Dim PIDs() As String = args(i).Substring(args(i).IndexOf("=") + 1).Split(","c)
                        For Each PID In PIDs
                            If IsNumeric(PID) Then
                                If Not SelectedProgrammIDs.Contains(CInt(PID)) Then
                                    SelectedProgrammIDs.Add(CInt(PID))
                                End If
                            End If
                        Next
                    End If
                ElseIf args(i).ToUpper().Trim().StartsWith("/URIBASE=") Or args(i).ToUpper().Trim().StartsWith("-URIBASE=") Then
                    ' The new base address is used by every later web call, including the silent
                    ' login at the end of this method.
                    UriBase = args(i).Substring(args(i).IndexOf("=") + 1)
                ElseIf args(i).ToUpper().Trim() = "/AUTO" Or args(i).ToUpper().Trim() = "-AUTO" Then
                    AutoRun = True
                ElseIf args(i).ToUpper().Trim() = "/DEBUG" Or args(i).ToUpper().Trim() = "-DEBUG" Then
                    Debug = True
                ElseIf args(i).ToUpper().Trim() = "/NOBACKUP" Or args(i).ToUpper().Trim() = "-NOBACKUP" Then
                    NoBackup = True
                End If
            Next
            ' Tries a silent login with the switch values. Passing False keeps the dialog closed
            ' here, and Login skips the web call when either value is empty. Main calls Login
            ' again later, and that call returns at once if this one succeeded.
            Login(LoginUser, LoginPW, False)
        Catch ex As Exception
            WriteErrorLog(ex)
        End Try
    End Sub

    'WWS.ini auslesen und Datenbankverbindung prüfen
    Public Function WWSini_prüfen() As Boolean
        ' Returns True only when the ini holds a DSN and an existing database folder, and the
        ' connection opens without an exception. The SQL version check only warns and never makes
        ' the result False.
        Try
            Dim Zeile As String = ""
            Dim SQL_Server As String = ""
            Dim SQL_Database As String = ""
            ' Index of the [Database Source] header, moved to a CONNECT=SQL SERVER line when one
            ' is found. New server and database entries are inserted right after this index.
            Dim SourceIndex As Integer = -1
            Dim InSource As Boolean = False
            Dim InConnection As Boolean = False

            If File.Exists(Application.StartupPath & "\wws.ini") Then
                Try
                    ' Read with the system ANSI code page. The same list is written back if server
                    ' or database names are added below.
                    Dim Zeilen As List(Of String) = File.ReadAllLines(Application.StartupPath & "\wws.ini", System.Text.Encoding.Default).ToList()
                    If Zeilen.Count > 0 Then
                        For i As Integer = 0 To Zeilen.Count - 1
                            Zeile = Zeilen(i).Trim()
                            ' Only the first occurrence of each section header opens a section,
                            ' and any other bracketed line closes the current one. A repeated
                            ' [Database Source] inside its own section fails the Not InSource
                            ' guard, falls to the bracket rule and closes the section.
                            If Zeile.ToUpper() = "[DATABASE SOURCE]" And Not InSource Then
                                SourceIndex = i
                                InSource = True
                                InConnection = False
                            ElseIf Zeile.ToUpper() = "[DATABASE CONNECTION]" And Not InConnection Then
                                InConnection = True
                                InSource = False
                            ElseIf Zeile.Contains("[") And Zeile.Contains("]") Then
                                InSource = False
                                InConnection = False
                            End If

                            ' Inside the source section, each key keeps only its first occurrence.
                            If InSource Then
                                If Zeile.ToUpper() = "CONNECT=SQL SERVER" Then
                                    SourceIndex = i
                                ElseIf Zeile.ToUpper().StartsWith("DSN_WWS=") AndAlso ODBC.Length = 0 Then
                                    ODBC = Zeile.Substring(Zeile.IndexOf("=") + 1).Trim()
                                ElseIf Zeile.ToUpper().StartsWith("SQL_SERVER=") AndAlso SQL_Server.Length = 0 Then
                                    SQL_Server = Zeile.Substring(Zeile.IndexOf("=") + 1).Trim()
                                ElseIf Zeile.ToUpper().StartsWith("SQL_DATABASE=") AndAlso SQL_Database.Length = 0 Then
                                    SQL_Database = Zeile.Substring(Zeile.IndexOf("=") + 1).Trim()
                                End If
                            End If

                            ' DB1= in [Database Connection] gives the database folder. It is
                            ' normalised to end with a backslash because GetODBC_User, GetODBC_PW
                            ' and DBErweitern append file names to it.
                            If InConnection AndAlso Zeile.ToUpper().StartsWith("DB1=") AndAlso Database_Connection.Length = 0 Then
                                Database_Connection = Zeile.Substring(Zeile.IndexOf("=") + 1).Trim()
                                If Not Database_Connection.EndsWith("\") Then
                                    Database_Connection &= "\"
                                End If
                            End If

                            ' Stops scanning once outside both sections, with a source hint and
                            ' the folder both known. Example: after DSN_WWS=X and DB1=C:\D have
                            ' been read, the next section header clears both flags and ends the
                            ' loop.
                            If Not InSource And Not InConnection And (SourceIndex > -1 Or ODBC.Length > 0 Or SQL_Server.Length > 0 Or SQL_Database.Length > 0) And Database_Connection.Length > 0 Then
                                Exit For
                            End If
                        Next

                        ' And binds before AndAlso here, so Directory.Exists runs only when both
                        ' the DSN and the folder are non-empty.
                        If ODBC.Length > 0 And Database_Connection.Length > 0 AndAlso Directory.Exists(Database_Connection) Then
                            Dim con As Odbc.OdbcConnection

                            ' When the server or database name is missing and a source section
                            ' exists, the open DSN connection supplies them and they are added to
                            ' the ini. Both inserts go to SourceIndex + 1, so when both are added,
                            ' SQL_Server ends up above SQL_Database.
                            If (SQL_Server.Length = 0 Or SQL_Database.Length = 0) And SourceIndex > -1 Then
                                Try
                                    Dim tmpCon As New Odbc.OdbcConnection
                                    tmpCon.ConnectionString = "dsn=" & ODBC & ";UID=" & GetODBC_User() & ";PWD=" & GetODBC_PW() & ";"
                                    tmpCon.Open()
                                    If tmpCon.State = ConnectionState.Open Then
                                        If SQL_Database.Length = 0 Then
                                            SQL_Database = tmpCon.Database
                                            Zeilen.Insert(SourceIndex + 1, "SQL_Database=" & SQL_Database)
                                        End If
                                        If SQL_Server.Length = 0 Then
                                            SQL_Server = tmpCon.DataSource
                                            Zeilen.Insert(SourceIndex + 1, "SQL_Server=" & SQL_Server)
                                        End If
                                        tmpCon.Close()
                                    End If
                                    ' The file is written back whenever Open returns without an
                                    ' exception. Any failure in this block is ignored, and the
                                    ' later connection attempt decides the result.
                                    File.WriteAllLines(Application.StartupPath & "\wws.ini", Zeilen)
                                Catch ex As Exception
                                    'Keine Fehlerausgabe
                                End Try
                            End If

                            If ODBC.Length > 0 And SQL_Server.Length > 0 And SQL_Database.Length > 0 Then
                                ' Registers or updates a per-user DSN for the SQL Server driver
                                ' under the ini's DSN name. Its Boolean result is not checked.
                                CreateUserDSN(ODBC, SQL_Server, SQL_Database, "OBVOZA WWS")
                            End If

                            con = New Odbc.OdbcConnection
                            con.ConnectionString = "dsn=" & ODBC & ";UID=" & GetODBC_User() & ";PWD=" & GetODBC_PW() & ";"
                            ' If this Open throws, for example because of a wrong DSN or login,
                            ' the inner Catch logs it and the method returns False.
                            con.Open()
                            ' ExecuteSelect is called with AutoCloseConnection True, so the
                            ' connection is already closed when Close runs below.
                            SQLVersion = GetSQLServerMainVersion(con)
                            If SQLVersion = 0 Then
                                MessageBox.Show("Die SQL-Server-Version konnte nicht bestimmt werden.", "SQL-Version")
                            ElseIf SQLVersion > 0 And SQLVersion < 13 Then
                                MessageBox.Show("ACHTUNG! SQL-Server Version vor 2016! Ein Update wird nicht empfohlen!" & vbCrLf &
                                                "BITTE AKTUALISIEREN SIE IHREN SQL-SERVER!", "SQL Server Version veraltet!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            con.Close()
                        Else
                            ' Separates the missing-entries case from an unreachable folder, so
                            ' the user sees the specific reason.
                            If ODBC.Length = 0 Or Database_Connection.Length = 0 Then
                                MessageBox.Show("Die benötigen Datenbank-Informationen konnten nicht aus der WWS.ini Datei ausgelesen werden!", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ElseIf Not Directory.Exists(Database_Connection) Then
                                MessageBox.Show("Der angegebene Datenbankpfad existiert nicht!" & vbCrLf &
                                                """" & Database_Connection & """" & vbCrLf & vbCrLf &
                                                "Bitte überprüfen Sie, ob ein Zugriff auf den Pfad möglich ist!" & vbCrLf &
                                                "(Sollten Sie das Programm als Administrator ausgeführt haben, kann nicht auf Netzlaufwerke zugegriffen werden.)", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            Return False
                        End If
                    Else
                        ' Reached when wws.ini exists but has no lines. The message is the same as
                        ' for a missing file.
                        MessageBox.Show("Die benötigte WWS.ini Datei wurde nicht gefunden." & vbCrLf &
                                        "Bitte stellen Sie sicher, dass Sie den Update Assistenten aus dem Ausgangsordner des WWS gestartet haben und versuchen Sie es erneut.", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                Catch ex As Exception
                    WriteErrorLog(ex)
                    Return False
                End Try
                Return True
            Else
                MessageBox.Show("Die benötigte WWS.ini Datei wurde nicht gefunden." & vbCrLf &
                                "Bitte stellen Sie sicher, dass Sie den Update Assistenten aus dem Ausgangsordner des WWS gestartet haben und versuchen Sie es erneut.", "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            WriteErrorLog(ex)
            Return False
        End Try
    End Function

    'Funktion, um die Programme aus der Liste zu laden
    Public Sub ProgrammeLoad()
        ' Builds Programme from scratch: one fixed database entry, then programs from three API
        ' lists filtered by SelectedProgrammIDs. If an exception occurs, the list keeps what was
        ' added so far and stays unsorted.
        Dim TempProg As clProgramm
        Try
            Programme.Clear()

            TempProg = New clProgramm
            ' The database entry is always added, even when /PID restricts the list.
            TempProg.id = ProgrammIDs.Datenbank
            ' Example: DSN WWS and version 15 give "Datenbank (WWS) (SQL Server 2019)". This
            ' relies on WWSini_prüfen having already set ODBC and SQLVersion.
            TempProg.bezeichnung = "Datenbank" & IIf(ODBC.Length > 0, " (" & ODBC & ")", "") & IIf(SQLVersion > 0, " (" & SQLServerVersionToString(SQLVersion) & ")", "")
            TempProg.kategorie = Programm_Kategorie.Basisprogramm
            TempProg.zusatzpfad = "DB"
            TempProg.dateiname = "WWS.mdb"
            TempProg.prioritaet = GetProgrammPrioritaet(TempProg.id)
            TempProg.beschreibunglang = "Wenn Sie ein Update durchführen, muss auch ein Datenbankupdate erfolgen, damit die benötigten bzw. fehlenden Tabellen und Spalten zur SQL-Datenbank hinzugefügt werden."
            ' Only a released version is set, with a relative download path to a zip file. No beta
            ' version is defined for this entry.
            TempProg.VersionAPI.Released = New clAPIVersion With {.art = Version_Art.Veröffentlicht, .ftppfad = "Warenwirtschaft/Datenbank/mdb.zip"}
            Programme.Add(TempProg)

            'Add WWS + FS + HP
            For Each ProgBasis As clAPIProgramm In APIGetWWS_FS_HP()
                ' An empty filter keeps every program; otherwise only the listed IDs are kept. The
                ' same rule applies to the two loops below.
                If SelectedProgrammIDs.Count = 0 OrElse SelectedProgrammIDs.Contains(ProgBasis.id) Then
                    Programme.Add(ProgBasis)
                End If
            Next

            'Add Plugins
            For Each ProgPlugin As clAPIProgramm In APIGetAllPlugins()
                If SelectedProgrammIDs.Count = 0 OrElse SelectedProgrammIDs.Contains(ProgPlugin.id) Then
                    Programme.Add(ProgPlugin)
                End If
            Next

            'Add Lizenzpflichtige Plugins
            For Each ProgLizenz As clAPIProgramm In APIGetAllPluginsWithLicense()
                If SelectedProgrammIDs.Count = 0 OrElse SelectedProgrammIDs.Contains(ProgLizenz.id) Then
                    Programme.Add(ProgLizenz)
                End If
            Next

            'Sort Programme
            Programme.Sort(Function(x, y) x.id.CompareTo(y.id))
            ' The final order is descending by prioritaet (y is compared with x), so priority 2
            ' entries come first, then 1, then 0.
            Programme.Sort(Function(x, y) y.prioritaet.CompareTo(x.prioritaet))

        Catch ex As Exception
            WriteErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 2 for the database and the three base programs, 1 for IDs 58, 60, 76 and 94, and 0
    ''' for everything else. ProgrammeLoad sorts on this value.
    ''' </summary>
    Public Function GetProgrammPrioritaet(ProgrammID As Integer) As Integer
        Select Case ProgrammID
            Case ProgrammIDs.Datenbank, ProgrammIDs.WWS
                Return 2
            Case ProgrammIDs.Firmenstamm, ProgrammIDs.Hilfsprogramme
                Return 2
            Case 58, 60, 76, 94 'Foxit Addon's
                Return 1
            Case Else
                Return 0
        End Select
    End Function

    Public Function VersionToString(ByVal Ver As Version, ByVal Anmeldung As Programm_Anmeldung) As String
        Try
            If Not IsNothing(Ver) Then
                If Anmeldung = Programm_Anmeldung.VB6 Then
                    Return Ver.Major & "." & Ver.Minor & "." & Ver.Revision
                Else
                    Return Ver.ToString
                End If
            Else
                If Anmeldung = Programm_Anmeldung.VB6 Then
                    Return "0.0.0"
                Else
                    Return "0.0.0.0"
                End If
            End If
        Catch ex As Exception
            WriteErrorLog(ex)
            Return "0.0.0.0"
        End Try
    End Function

    ''' <summary>
    ''' Once HatWartungsvertrag is True it stays True, so later calls return at once without a web
    ''' request. Otherwise the credentials are checked only when both are non-empty. The dialog is
    ''' shown only in interactive runs when ShowLoginIfNeeded is set, and the method returns the
    ''' flag as it stands after the dialog closes.
    ''' </summary>
    Public Function Login(Optional Benutzer As String = "", Optional Passwort As String = "", Optional ShowLoginIfNeeded As Boolean = True) As Boolean
        If Not HatWartungsvertrag Then
            If Benutzer.Length > 0 And Passwort.Length > 0 Then
                PruefeZugangsdaten(Benutzer, Passwort)
            End If
            If Not HatWartungsvertrag And Not AutoRun And ShowLoginIfNeeded Then
                Dim frm As New frmLogin
                frm.ShowDialog()
            End If
        End If
        Return HatWartungsvertrag
    End Function

    'Zugangsdaten prüfen
    Public Function PruefeZugangsdaten(Benutzer As String, Passwort As String) As Boolean
        ' Both values are URL-encoded into the query string of a GET request. The answer "1" means
        ' a contract and "2" means a contract plus beta access. Any other answer leaves both flags
        ' unchanged, so a failed check never clears an earlier success.
        Dim ReqString As String = WebRequest(UriBase & "wartungsvertragv2.php?user=" & System.Web.HttpUtility.UrlEncode(Benutzer) & "&pass=" & System.Web.HttpUtility.UrlEncode(Passwort))
        ' Stored before the answer is known, so LoginUser and LoginPW always hold the values tried
        ' last.
        LoginUser = Benutzer
        LoginPW = Passwort
        Select Case ReqString
            Case "1" 'Wartungsvertrag vorhanden
                HatWartungsvertrag = True
            Case "2" 'Wartungsvertrag vorhanden + Beta Nutzer
                HatWartungsvertrag = True
                DarfBetaDownload = True
        End Select
        Return HatWartungsvertrag
    End Function

    'Zugriff auf bestimmte Gruppe prüfen
    Public Function PruefeWartungsvertrag(Benutzer As String, Passwort As String, GroupID As Integer) As Boolean
        Dim Result As Boolean = False
        ' Same request pattern plus a group ID. The result is True only for the exact answer "1",
        ' and HatWartungsvertrag is not touched.
        Dim ReqString As String = WebRequest(UriBase & "wartungsvertragGv2.php?user=" & System.Web.HttpUtility.UrlEncode(Benutzer) & "&pass=" & System.Web.HttpUtility.UrlEncode(Passwort) & "&gid=" & GroupID)
        If ReqString = "1" Then
            Result = True
        End If
        Return Result
    End Function

    'Webrequest durchführen
    Public Function WebRequest(requestUriString As String) As String
        Try
            Dim Back As String = ""
            ' Sets the process-wide protocol list to TLS 1.2 only, which affects every later
            ' ServicePointManager connection in this process.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' Create returns a general WebRequest; the implicit cast to HttpWebRequest needs an
            ' http or https address.
            Dim request As HttpWebRequest = System.Net.WebRequest.Create(requestUriString)

            ' Get credentials from Windows login
            request.Credentials = CredentialCache.DefaultCredentials

            ' Get response
            Dim response As HttpWebResponse
            Try
                ' A WebException for an HTTP error status still carries the server response, which
                ' is used below for the status description. If there is no response at all,
                ' response is Nothing. The StatusCode access then throws, and the outer Catch logs
                ' the error and returns an empty string.
                response = request.GetResponse()
            Catch ex As WebException
                ' Get the response stream.
                response = ex.Response
            End Try

            ' Get response stream
            If response.StatusCode = HttpStatusCode.OK Then
                ' Read response stream
                Dim responseStream As Stream = response.GetResponseStream()
                ' StreamReader decodes as UTF-8 by default and detects a byte order mark.
                Dim readStream As New StreamReader(responseStream)

                ' Read string from response stream
                Back = readStream.ReadToEnd()

                'Stream Schließen
                readStream.Close()
                responseStream.Close()

                'Antwort schließen
                response.Close()
            Else
                ' Non-OK statuses are shown to the user, and the returned value stays empty.
                MessageBox.Show("Die gewünschten Daten konnten nicht abgefragt werden, bitte versuchen Sie es später erneut." &
                                vbNewLine & "Meldung des Servers: " & response.StatusDescription, "Abfrage nicht Möglich!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                response.Close()
            End If

            'Rückgabe
            Return Back

        Catch ex As Exception
            WriteErrorLog(ex)
            Return ""
        End Try
    End Function

    Public Sub DBErweitern()
        ' Starts SqlPumpe.exe from the program folder to extend the SQL database. It passes the
        ' DSN, the SQL login, and the paths of wwsupdate.mdb and wws.xdb in the database folder.
        ' The process is started and not waited for; Using disposes only the Process object, not
        ' the running program.
        Try
            If Debug Then WriteLog("Start Sub: DBErweitern")

            Dim SQLPumpe As String = "SqlPumpe.exe"
            Dim SQLPumpePath As String = Path.Combine(Application.StartupPath, SQLPumpe)
            Dim tUser As String
            Dim tPW As String

            If File.Exists(SQLPumpePath) Then
                tUser = GetODBC_User()
                tPW = GetODBC_PW()

                ' Without a stored SQL user, the dialog asks for one. Cancelling clears both
                ' values, so nothing is started.
                If tUser.Length = 0 Then
                    Dim frm As New frmSQLLogin(tUser, tPW)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        tUser = frm.txtUser.Text
                        tPW = frm.txtPasswort.Text
                    Else
                        tUser = ""
                        tPW = ""
                    End If
                End If

                If tUser.Length > 0 Then
                    Try
                        Using p As New Process
                            p.StartInfo.FileName = SQLPumpePath
                            ' Each value is wrapped in double quotes, and -pass is left out when
                            ' the password is empty. Example: DSN WWS, user u1 and no password
                            ' give -ODBC:"WWS" -user:"u1" -MDBpfad:"…\wwsupdate.mdb"
                            ' -XDBpfad:"…\wws.xdb" -auto.
                            p.StartInfo.Arguments = "-ODBC:""" & ODBC & """ -user:""" & tUser & """" & IIf(tPW.Length > 0, " -pass:""" & tPW & """", "") & " -MDBpfad:""" & Path.Combine(Database_Connection, "wwsupdate.mdb") & """ -XDBpfad:""" & Path.Combine(Database_Connection, "wws.xdb") & """ -auto"
                            p.Start()
                        End Using
                    Catch ex As Exception
                        ' Logs the failure together with the given user text and shows it in a
                        ' message box.
                        WriteErrorLog(ex, "Das Programm """ & SQLPumpe & """ konnte nicht ausgeführt werden!", True)
                    End Try
                End If
            Else
                MessageBox.Show("Die benötigte """ & SQLPumpe & """ ist nicht in dem WWS Ordner enthalten." & vbNewLine &
                                "Solange dies nicht der Fall ist, kann kein Datenbankupdate ausgeführt werden!" & vbNewLine &
                                "Bitte legen Sie die """ & SQLPumpe & """ Datei in den selben Ordner, wie das WWS.", "SQLPumpe nicht gefunden!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If Debug Then WriteLog("Start Sub: DBErweitern")
        Catch ex As Exception
            WriteErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' In interactive runs, this updates and shows the shared wait form. A non-empty title is
    ''' placed at the top of the progress picture, with the text 20 pixels below it. An empty title
    ''' is hidden and the text is centred vertically on the picture. Positions change only when the
    ''' title's visibility switches. DoEvents before and after lets the form repaint while the
    ''' caller keeps the UI thread busy.
    ''' </summary>
    Public Sub ShowWaitForm(ByVal sText As String, Optional ByVal Titel As String = "Bitte warten")
        Try
            If Not AutoRun Then
                Application.DoEvents()
                With Waitform
                    .lblWaitFormTitel.Text = Titel
                    .lblWaitForm.Text = sText
                    If Titel.Length > 0 Then
                        If Not .lblWaitFormTitel.Visible Then
                            .lblWaitFormTitel.Top = .pbWaitForm.Top
                            .lblWaitForm.Top = .lblWaitFormTitel.Top + 20
                            .lblWaitFormTitel.Visible = True
                        End If
                    Else
                        If .lblWaitFormTitel.Visible Then
                            ' Example: a picture with Top 10 and Height 40 and a label with Height
                            ' 14 give Top 10 + 20 − 7 = 23.
                            .lblWaitForm.Top = CInt((.pbWaitForm.Top + (.pbWaitForm.Height / 2)) - (.lblWaitForm.Height / 2))
                            .lblWaitFormTitel.Visible = False
                        End If
                    End If
                    ' The form width comes from whichever label is wider, plus a 20-pixel margin.
                    If .lblWaitFormTitel.Width > .lblWaitForm.Width Then
                        .Width = .lblWaitFormTitel.Left + .lblWaitFormTitel.Width + 20
                    Else
                        .Width = .lblWaitForm.Left + .lblWaitForm.Width + 20
                    End If
                    .Visible = True
                End With
                Application.DoEvents()
            End If
        Catch ex As Exception
            'Keine Fehlerausgabe
        End Try
    End Sub

    ''' <summary>
    ''' Only hides the form, so ShowWaitForm can reuse the same instance.
    ''' </summary>
    Public Sub CloseWaitForm()
        If Not AutoRun Then
            Application.DoEvents()
            Waitform.Visible = False
            Application.DoEvents()
        End If
    End Sub

#Region "SQL-Funktionen"

    ''' <summary>
    ''' Reads SERVERPROPERTY('productversion') and keeps the part before the first dot, so
    ''' "15.0.2000.5" gives 15. Any failure, an empty result, a null value or a missing dot yields
    ''' 0, which WWSini_prüfen reports as unknown.
    ''' </summary>
    Private Function GetSQLServerMainVersion(ByRef con As Odbc.OdbcConnection) As Integer
        Try
            Dim sqlstr As String = "SELECT SERVERPROPERTY('productversion') AS SQLVersion"
            Dim MainVersion As Integer = 0
            Dim DBVersion As String = ""
            Dim dt As New DataTable

            If (ExecuteSelect(con, dt, sqlstr, True)) AndAlso (Not IsNothing(dt)) AndAlso (dt.Rows.Count > 0) Then
                DBVersion = CStr(dt.Rows(0)("SQLVersion"))
                If DBVersion.Length > 0 Then
                    MainVersion = CInt(DBVersion.Substring(0, DBVersion.IndexOf(".")))
                End If
            End If

            Return MainVersion

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Maps major version numbers to SQL Server release names for the database entry's label. 17 is
    ''' shown as newer than 2022, and any other number as unknown.
    ''' </summary>
    Private Function SQLServerVersionToString(ByVal Version As Integer) As String
        Try
            Dim Back As String = ""

            Select Case Version
                Case 8
                    Back = "SQL Server 2000"
                Case 9
                    Back = "SQL Server 2005"
                Case 10
                    Back = "SQL Server 2008"
                Case 11
                    Back = "SQL Server 2012"
                Case 12
                    Back = "SQL Server 2014"
                Case 13
                    Back = "SQL Server 2016"
                Case 14
                    Back = "SQL Server 2017"
                Case 15
                    Back = "SQL Server 2019"
                Case 16
                    Back = "SQL Server 2022"
                Case 17
                    Back = "> 2022"
                Case Else
                    Back = "unbekannt"
            End Select

            Return Back

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills a new DataTable from the query and returns it through the ByRef dt. On failure, dt is
    ''' set to Nothing and False is returned, so callers check both. The connection is opened if it
    ''' is closed, and by default it is closed again in Finally whether or not the query worked.
    ''' </summary>
    Private Function ExecuteSelect(ByRef con As Odbc.OdbcConnection, ByRef dt As DataTable, ByRef sqlstr As String, Optional AutoCloseConnection As Boolean = True) As Boolean
        Try
            If con.State = ConnectionState.Closed Then con.Open()
            Dim da As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqlstr, con)
            dt = New DataTable
            da.Fill(dt)
            da.Dispose()
            Return True
        Catch ex As Exception
            dt = Nothing
            Return False
        Finally
            If AutoCloseConnection Then
                If con.State <> ConnectionState.Closed Then
                    con.Close()
                End If
            End If
        End Try
    End Function

#End Region

#End Region

#Region "ODBC Nutzer"

#Region "GET ODBC_USER + ODBC_PW"

    ''' <summary>
    ''' Reads the SQL user lazily from the first line of SQLAnmel.TXT in the database folder, so
    ''' Database_Connection must be set first. The line is stripped of CR and LF, passed through
    ''' decodieren, trimmed and cached. On any exception, the cached value, possibly empty, is
    ''' returned.
    ''' </summary>
    Private Function GetODBC_User() As String
        Dim objReader As StreamReader = Nothing
        Try
            If IsNothing(ODBC_User) Then
                ODBC_User = ""
            End If

            If ODBC_User.Length = 0 Then
                If File.Exists(Database_Connection & "SQLAnmel.TXT") Then
                    objReader = New StreamReader(Database_Connection & "SQLAnmel.TXT", System.Text.Encoding.Default)
                    If Not objReader.EndOfStream Then
                        ODBC_User = objReader.ReadLine()
                    End If
                    If IsNothing(ODBC_User) Then
                        ODBC_User = ""
                    End If
                    If ODBC_User.Length > 0 Then
                        ODBC_User = ODBC_User.Replace(vbCr, "").Replace(vbLf, "")
                        ODBC_User = decodieren(ODBC_User).Trim
                    End If
                End If
            End If

            Return ODBC_User

        Catch ex As Exception
            If IsNothing(ODBC_User) Then
                ODBC_User = ""
            End If
            Return ODBC_User
        Finally
            If Not IsNothing(objReader) Then
                objReader.Close()
                objReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Works like GetODBC_User, but reads the password from SQLAnmel1.TXT and caches it in ODBC_PW.
    ''' </summary>
    Private Function GetODBC_PW() As String
        Dim objReader As StreamReader = Nothing
        Try
            If IsNothing(ODBC_PW) Then
                ODBC_PW = ""
            End If

            If ODBC_PW.Length = 0 Then
                If File.Exists(Database_Connection & "SQLAnmel1.TXT") Then
                    objReader = New StreamReader(Database_Connection & "SQLAnmel1.TXT", System.Text.Encoding.Default)
                    If Not objReader.EndOfStream Then
                        ODBC_PW = objReader.ReadLine()
                    End If
                    If IsNothing(ODBC_PW) Then
                        ODBC_PW = ""
                    End If
                    If ODBC_PW.Length > 0 Then
                        ODBC_PW = ODBC_PW.Replace(vbCr, "").Replace(vbLf, "")
                        ODBC_PW = decodieren(ODBC_PW).Trim
                    End If
                End If
            End If

            Return ODBC_PW

        Catch ex As Exception
            If IsNothing(ODBC_PW) Then
                ODBC_PW = ""
            End If
            Return ODBC_PW
        Finally
            If Not IsNothing(objReader) Then
                objReader.Close()
                objReader.Dispose()
            End If
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Builds the attribute string as key=value pairs, each ended by a NUL character, as
    ''' SQLConfigDataSource expects. It then calls the function with request 1 (add a data source)
    ''' for the SQL Server driver, with no parent window. A non-zero return means success.
    ''' </summary>
    Public Function CreateUserDSN(ByVal Name As String, ByVal Server As String, ByVal Database As String, Optional Beschreibung As String = "") As Boolean
        Try

            Dim Driver As String = "SQL Server"
            Dim sAttributes As String = "SERVER=" & Server & Chr(0)
            sAttributes = sAttributes & "DESCRIPTION=" & Beschreibung & Chr(0)
            sAttributes = sAttributes & "DSN=" & Name & Chr(0)
            sAttributes = sAttributes & "DATABASE=" & Database & Chr(0)

            If SQLConfigDataSource(0, 1, Driver, sAttributes) <> 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Text that does not start with § is returned unchanged. Otherwise the marker is dropped and
    ''' each further character's ANSI code is shifted by 128. Codes above 128 lose 128 and codes up
    ''' to 127 gain 128, so 200 becomes 72 and 72 becomes 200. A character with code 128 makes CByte
    ''' overflow, and an empty input makes Substring throw; both cases return an empty string.
    ''' </summary>
    Private Function decodieren(ByVal Altes_Wort As String) As String
        Dim os As Byte
        Dim NewString As String
        Dim I As Integer

        Try
            If Altes_Wort.Substring(0, 1) <> "§" Then Return Altes_Wort
            NewString = ""
            For I = 1 To Altes_Wort.Length - 1
                os = CByte(Asc(Altes_Wort.Substring(I, 1)))
                If os > 128 Then
                    os = CByte(os - 128)
                Else
                    os = CByte(os + 128)
                End If
                NewString = NewString & Chr(os)
            Next I
            decodieren = NewString
        Catch ex As Exception
            decodieren = ""
        End Try

    End Function

#End Region

#Region "Log-Funktionen"

    ''' <summary>
    ''' Appends the exception text to ProductName_ERROR_yyyy-MM.LOG in the program folder, with
    ''' spaces removed from the name, unless ErrorFile is given. Continuation lines are indented by
    ''' the length of the timestamp plus two, so they line up under the message. Returns True once
    ''' the entry and the optional message box are done, and False if writing fails.
    ''' </summary>
    Public Function WriteErrorLog(ByRef Exception As Exception, Optional ByVal Text As String = "", Optional ByVal ShowErrorMessage As Boolean = True, Optional ByVal ErrorFile As String = "") As Boolean
        Dim ErrWriter As StreamWriter = Nothing
        Try
            Dim sSpace As String = Space(DateTime.Now.ToString.Length + 2)

            If ErrorFile.Length = 0 Then
                ErrorFile = IO.Path.Combine(Application.StartupPath, Application.ProductName.Replace(" ", "") & "_ERROR_" & Now.ToString("yyyy-MM") & ".LOG")
            End If

            ErrWriter = New StreamWriter(ErrorFile, True)
            ErrWriter.WriteLine(DateTime.Now.ToString & ": " & Replace(Exception.ToString, vbCrLf, vbCrLf & sSpace))

            If Not IsNothing(Exception.TargetSite) Then
                ErrWriter.WriteLine(sSpace & Replace(Exception.TargetSite.ToString, vbCrLf, vbCrLf & sSpace))
            End If
            If Text.Length > 0 Then
                ErrWriter.WriteLine(sSpace & "UserText:       " & Replace(Text, vbCrLf, vbCrLf & sSpace))
            End If

            If ShowErrorMessage Then
                MessageBox.Show(IIf(Text.Length > 0, Text & vbCrLf & vbCrLf, "") & Exception.Message, Exception.TargetSite.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return True
        Catch ex As Exception
            If ShowErrorMessage Then
                MessageBox.Show("Fehler beim Schreiben von " & ErrorFile, "WriteErrorLog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        Finally
            If Not IsNothing(ErrWriter) Then
                ErrWriter.Close()
                ErrWriter.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses the same monthly file layout and indentation as WriteErrorLog, with _LOG_ in the name.
    ''' Failures are swallowed and show only through the False result.
    ''' </summary>
    Public Function WriteLog(ByVal Text As String, Optional ByVal File As String = "") As Boolean
        Dim Writer As StreamWriter = Nothing
        Try
            Dim sSpace As String = Space(DateTime.Now.ToString.Length + 2)

            If File.Length = 0 Then
                File = IO.Path.Combine(Application.StartupPath, Application.ProductName.Replace(" ", "") & "_LOG_" & Now.ToString("yyyy-MM") & ".LOG")
            End If

            Writer = New StreamWriter(File, True)
            Writer.WriteLine(DateTime.Now.ToString & ": " & Replace(Text, vbCrLf, vbCrLf & sSpace))
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(Writer) Then
                Writer.Close()
                Writer.Dispose()
            End If
        End Try
    End Function

#End Region

End Module
