Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>What the document layer keeps of the current database.</summary>
    Partial Public Class Cache

        ''' <summary>
        ''' The standard property definitions (by id) that a new database is filled with (OnNewDBFill); Nothing
        ''' until the document layer has read them.
        ''' </summary>
        Public Shared StdProperties As I_PropArray

    End Class

End Namespace
