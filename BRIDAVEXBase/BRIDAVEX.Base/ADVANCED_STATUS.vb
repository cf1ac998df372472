Namespace BRIDAVEX.Base

    ''' <summary>The status of a document as the document lists show it; each value has an icon of its own.</summary>
    Public Enum ADVANCED_STATUS
        Unknown = 0
        Original = 1
        Modified = 2
        [New] = 3
        Missing = 4
        Obsolete = 5
        CheckedOut = 6
        [Error] = 7
    End Enum

End Namespace
