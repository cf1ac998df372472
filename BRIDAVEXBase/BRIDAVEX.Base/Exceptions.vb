Imports CADTeam.Common

Namespace BRIDAVEX.Base

    ''' <summary>A file or folder that is not there.</summary>
    Public Class PathNotFoundException
        Inherits MultiLangException

        Public Sub New(ByVal path As String)
            MyBase.New(Singleton(Of LRS).Instance("Exceptions", "PathNotFoundException", "#<PathNotFoundException>") & " " & path)
        End Sub

    End Class

    ''' <summary>The database belongs to another document platform than the one set.</summary>
    Public Class DBPlatformPellmell
        Inherits MultiLangException

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>The database server (of the CAD system's data management) cannot be reached.</summary>
    Public Class UGSDBCannotConnectException
        Inherits MultiLangException

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
