''' <summary>
''' Defines the enumerations for program kinds, registration kinds, version release states, fixed
''' program IDs and resource types.
''' </summary>
Public Enum Programm_Kategorie
    Basisprogramm
    Plugin
    ModuleNet
End Enum

Public Enum Programm_Anmeldung
    Sonstige
    VB6
    NET
End Enum

Public Enum Version_Art
    Unveröffentlicht
    Veröffentlicht
    Beta
End Enum

Public Enum ProgrammIDs
    Datenbank = -1
    UpdateAssistent = 71
End Enum

Public Enum ResourceType
    ''' <summary>
    ''' Numbering starts at 1 here, so no member has the value 0.
    ''' </summary>
    Programm = 1
    Version = 2
    ReleaseNote = 3
    ReleaseNoteKategorie = 4
End Enum
