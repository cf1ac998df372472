Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>What the document layer keeps of the current database.</summary>
    Partial Public Class Cache

        ''' <summary>
        ''' The standard property definitions (by id) that a new database is filled with (OnNewDBFill), as the
        ''' program that uses the library sets them; Nothing until it does (a new database gets its languages only).
        ''' </summary>
        Public Shared StdProperties As I_PropArray

    End Class

End Namespace
