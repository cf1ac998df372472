Imports System.Data.Common
Imports BRIDAVEX.Base.DB.Administrative
Imports CADTeam.Common

Namespace BRIDAVEX.Base.DB.Executive

    ''' <summary>
    ''' The same jobs as msSqlDBCreator for Access database files (.mdb) and GUID files (.guid), which are opened
    ''' as SQLite files through Mono.Data.Sqlite; a new one is a copy of template.db or template.guid.
    ''' </summary>
    Public Class AccessDBCreator

        Private Shared Function Connect(ByVal file As String) As DbConnection
            Return DBCon.Open("Data Source=" & file & ";FailIfMissing=True", DBType.Access)
        End Function

        Public Shared Function GetLanguages(ByVal file As String) As arrSupportedLanguages
            Try
                Using c As DbConnection = Connect(file)
                    Return msSqlDBCreator.Languages(c)
                End Using
            Catch ex As Exception
                Return New arrSupportedLanguages
            End Try
        End Function

        Public Shared Function GetDefaultLang(ByVal file As String) As Language
            Try
                Using c As DbConnection = Connect(file)
                    Return msSqlDBCreator.DefaultLang(c)
                End Using
            Catch ex As Exception
                Return Language.NULL
            End Try
        End Function

        ''' <summary>Carries the GUIDs of an older GUID file into <paramref name="newFile"/> (those it lacks).</summary>
        Public Shared Sub FillGUIDfromOld(ByVal oldFile As String, ByVal newFile As String)
            Using c As DbConnection = Connect(newFile)
                DBCon.Command(c, "ATTACH DATABASE @p0 AS old", oldFile).ExecuteNonQuery()
                DBCon.Command(c, "INSERT OR IGNORE INTO Guids (guid, item) SELECT guid, item FROM old.Guids").ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>Tests a database file as msSqlDBCreator.TestDB does (user and password are not used).</summary>
        Public Shared Function TestDB(ByVal file As String, ByVal user As String, ByVal pwd As String, ByVal bCheckUILanguage As Boolean) As eDBtestResult
            Try
                Using c As DbConnection = Connect(file)
                    Return msSqlDBCreator.Test(c, MSSQL.CurrentVersion, bCheckUILanguage, "", False)
                End Using
            Catch ex As Exception
                Return eDBtestResult.notGaldadexDB
            End Try
        End Function

        Public Shared Function DropDatabase(ByVal file As String, ByRef errs As String) As Boolean
            Try
                FileServer.DeleteFile(file, True)
                Return True
            Catch ex As Exception
                errs = ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
