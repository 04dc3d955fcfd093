Imports Newtonsoft.Json

''' <summary>
''' Client of the update server's API: each call asks api.php for programs and answers an empty
''' list when the server gives nothing.
''' </summary>
Module modAPI

    ''' <summary>
    ''' Asks for all three base programs in a single request, because the server matches each
    ''' comma-separated id on its own; the program list test sees it as "id=1,57,63".
    ''' </summary>
    Public Function APIGetWWS_FS_HP() As List(Of clAPIProgramm)
        Return APIGetProgramme("id=" & CInt(ProgrammIDs.WWS) & "," & CInt(ProgrammIDs.Firmenstamm) & "," & CInt(ProgrammIDs.Hilfsprogramme))
    End Function

    Public Function APIGetAllPlugins() As List(Of clAPIProgramm)
        Return APIGetProgramme("kategorie=" & CInt(Programm_Kategorie.Plugin))
    End Function

    Public Function APIGetAllPluginsWithLicense() As List(Of clAPIProgramm)
        Return APIGetProgramme("kategorie=" & CInt(Programm_Kategorie.Plugin_Lizenz))
    End Function

    ''' <summary>
    ''' An empty answer skips deserializing and returns the new empty list. Otherwise the JSON list
    ''' is deserialized, and each program's priority is then looked up by id, replacing any value
    ''' the JSON carried.
    ''' </summary>
    Private Function APIGetProgramme(ByVal Filter As String) As List(Of clAPIProgramm)
        Dim Back As New List(Of clAPIProgramm)
        Dim Antwort As String = WebRequest(UriBase & "api.php?resource=" & CInt(ResourceType.Programm) & "&" & Filter)
        If Antwort.Length > 0 Then
            Back = JsonConvert.DeserializeObject(Of List(Of clAPIProgramm))(Antwort)
            For Each Prog As clAPIProgramm In Back
                Prog.prioritaet = GetProgrammPrioritaet(Prog.id)
            Next
        End If
        Return Back
    End Function

End Module
