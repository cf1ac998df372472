Namespace CADTeam.Common

    ''' <summary>
    ''' The language ids: the primary language ids of Windows, which the data sets and databases store as
    ''' integers. Names that several files spell differently have the same value.
    ''' </summary>
    Public Enum Language
        ''' <summary>No language.</summary>
        NULL = 0
        ''' <summary>The default language of a stream.</summary>
        LANG_DEF = -1
        German = 7
        English = 9
        EN = 9
        LANG_ENGLISH = 9
        Italian = 16
    End Enum

End Namespace
