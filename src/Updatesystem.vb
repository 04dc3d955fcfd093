''' <summary>
''' Defines enumerations with explicit integer values for program registration, category, program
''' IDs, resource kinds and version release state.
''' </summary>
Public Enum Programm_Anmeldung
    Sonstige = 0
    VB6 = 1
    NET = 2
End Enum

Public Enum Programm_Kategorie
    Basisprogramm = 0
    Plugin = 1
    ModuleNet = 2
    Plugin_Lizenz = 3
End Enum

Public Enum ProgrammIDs
    ''' <summary>
    ''' The negative value keeps this entry apart from the positive program numbers below.
    ''' </summary>
    Datenbank = -1
    WWS = 1
    Firmenstamm = 57
    Hilfsprogramme = 63
    UpdateAssistent = 71
    SQLPumpe = 74
    DatenbankAktualisierung = 80
End Enum

Public Enum ResourceType
    Programm = 1
    Version = 2
    ReleaseNote = 3
    ReleaseNoteKategorie = 4
End Enum

Public Enum Version_Art
    Unveröffentlicht = 0
    Veröffentlicht = 1
    Beta = 2
End Enum
