Imports CADTeam.Common

Namespace BRIDAVEX.Base.DB

    ''' <summary>The database or its server cannot be reached.</summary>
    Public Class DBCannotConnectException
        Inherits MultiLangException

        Public Sub New(ByVal message As String)
            MyBase.New((Singleton(Of LRS).Instance("Exceptions", "DBCannotConnectException", "#<DBCannotConnectException>") & " " & message).Trim())
        End Sub

    End Class

    ''' <summary>The database is not a database of this product (it has no version record).</summary>
    Public Class DBNotSmapDBException
        Inherits MultiLangException

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>The database is of another version than the one it must have.</summary>
    Public Class DBWrongVersionException
        Inherits MultiLangException

        Public Sub New(ByVal version As String)
            MyBase.New(Singleton(Of LRS).Instance("Exceptions", "DBWrongVersionException", "#<DBWrongVersionException>") & " " & version)
        End Sub

    End Class

    ''' <summary>The language of the user interface is not among the languages of the database.</summary>
    Public Class DBLanguageNotSupported
        Inherits MultiLangException

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
