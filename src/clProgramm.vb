''' <summary>
''' The program list that ProgrammeLoad fills and sorts.
''' </summary>
Public Class clProgramme
    Inherits List(Of clProgramm)
End Class

Public Class clProgramm
    Public id As Integer
    Public bezeichnung As String = ""
    Public kategorie As Programm_Kategorie
    Public zusatzpfad As String = ""
    Public dateiname As String = ""
    Public prioritaet As Integer
    Public beschreibunglang As String = ""
    Public VersionAPI As New clAPIVersionen
End Class

''' <summary>
''' The versions the update server names for a program.
''' </summary>
Public Class clAPIVersionen
    Public Released As clAPIVersion
End Class

Public Class clAPIVersion
    Public art As Version_Art
    Public ftppfad As String = ""
End Class

''' <summary>
''' A program as the update server's API answers it.
''' </summary>
Public Class clAPIProgramm
    Inherits clProgramm
End Class
