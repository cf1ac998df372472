Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports BRIDAVEX.Base.DB.Administrative
Imports CADTeam.Common

Namespace BRIDAVEX.Base.DB.Executive

    ''' <summary>
    ''' Lists, creates, tests, migrates and drops the databases of this product on a SQL Server. Names are full
    ''' names ("xse221_Parts") unless a member says otherwise.
    ''' </summary>
    Public Class msSqlDBCreator

        ''' <summary>The text of Schema.sql, the tables of a new database.</summary>
        Public Shared ReadOnly Property SchemaScript() As String
            Get
                Using r As New StreamReader(GetType(msSqlDBCreator).Assembly.GetManifestResourceStream("Schema.sql"))
                    Return r.ReadToEnd()
                End Using
            End Get
        End Property

        Private Shared Function Connect(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As DbConnection
            Return DBCon.Open(MSSQL.GetConnStr(server, dbName, user, pwd), DBType.MSSQL)
        End Function

        Private Shared Function Quote(ByVal name As String) As String
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

        ''' <summary>True when the server takes the login within 5 seconds.</summary>
        Public Shared Function isServerOn(ByVal server As String, ByVal user As String, ByVal pwd As String) As Boolean
            Try
                Using c As DbConnection = DBCon.Open(MSSQL.GetConnStr(server, "master", user, pwd) & ";Connect Timeout=5", DBType.MSSQL)
                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The names of the server's databases (column 0 of <paramref name="dt"/>).</summary>
        Public Shared Function getDBList(ByVal server As String, ByRef dt As DataTable, ByVal user As String, ByVal pwd As String) As DefaultDBCreatorERR
            Dim c As DbConnection
            Try
                c = Connect(server, "master", user, pwd)
            Catch ex As Exception
                Return DefaultDBCreatorERR.ServerCouldNotConnect
            End Try
            Try
                Using c
                    dt = New DataTable
                    dt.Load(DBCon.Command(c, "SELECT name FROM sys.databases ORDER BY name").ExecuteReader())
                End Using
                Return DefaultDBCreatorERR.NoError
            Catch ex As Exception
                Return DefaultDBCreatorERR.ServerCouldNotGetDBList
            End Try
        End Function

        Public Shared Function dbExists(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As Boolean
            Try
                Using c As DbConnection = Connect(server, "master", user, pwd)
                    Return CInt(DBCon.Command(c, "SELECT COUNT(*) FROM sys.databases WHERE name = @p0", dbName).ExecuteScalar()) > 0
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Creates the empty database <paramref name="dbName"/> (the name without prefix) of the current version.</summary>
        Public Shared Function CreateDatabase(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As Boolean
            Return Create(server, MSSQL.CurrentPrefix & dbName, user, pwd)
        End Function

        Private Shared Function Create(ByVal server As String, ByVal fullName As String, ByVal user As String, ByVal pwd As String) As Boolean
            Try
                Using c As DbConnection = Connect(server, "master", user, pwd)
                    DBCon.Command(c, "CREATE DATABASE " & Quote(fullName)).ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Return False
            End Try
            Try
                Using c As DbConnection = Connect(server, fullName, user, pwd)
                    DBCon.Command(c, SchemaScript).ExecuteNonQuery()
                    DBCon.Command(c, "INSERT INTO DatabaseInfo (version) VALUES (@p0)", MSSQL.CurrentVersion).ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                DropDatabase(server, fullName, user, pwd, "")
                Return False
            End Try
        End Function

        ''' <summary>Creates the GUID database of the server, which keeps the GUIDs given on it; <paramref name="guid"/> gets its own.</summary>
        Public Shared Function CreateGuidDB(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByRef guid As String) As Boolean
            Try
                Using c As DbConnection = Connect(server, "master", user, pwd)
                    DBCon.Command(c, "CREATE DATABASE " & Quote(dbName)).ExecuteNonQuery()
                End Using
                Using c As DbConnection = Connect(server, dbName, user, pwd)
                    DBCon.Command(c, "CREATE TABLE Guids (guid nvarchar(40) NOT NULL PRIMARY KEY, item nvarchar(400))").ExecuteNonQuery()
                    guid = System.Guid.NewGuid().ToString()
                    DBCon.Command(c, "INSERT INTO Guids (guid, item) VALUES (@p0, @p1)", guid, dbName).ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Drops a database; <paramref name="errs"/> gets the server's message when it cannot.</summary>
        Public Shared Function DropDatabase(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByRef errs As String) As Boolean
            Try
                ' Pooled connections would keep the database in use.
                SqlConnection.ClearAllPools()
                Using c As DbConnection = Connect(server, "master", user, pwd)
                    DBCon.Command(c, "DROP DATABASE " & Quote(dbName)).ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                errs = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Makes <paramref name="newName"/> a database of the current version holding the rows of
        ''' <paramref name="oldName"/>: each table of the schema gets the columns it shares with the old one. The
        ''' old database stays. On failure <paramref name="errs"/> gets the message and no new database is left.
        ''' </summary>
        Public Shared Function MigrateDatabase(ByVal server As String, ByVal user As String, ByVal pwd As String, ByVal oldName As String, ByVal newName As String, ByRef errs As String) As Boolean
            If Not dbExists(server, oldName, user, pwd) OrElse Not Create(server, newName, user, pwd) Then
                errs = Singleton(Of LRS).Instance("DBCannotCreate", "#<DBCannotCreate>") & " " & newName
                Return False
            End If
            Try
                Using src As DbConnection = Connect(server, oldName, user, pwd), dst As DbConnection = Connect(server, newName, user, pwd)
                    For Each stmt As Match In Regex.Matches(SchemaScript, "CREATE TABLE (\w+) \(([^;]*)")
                        Dim table As String = stmt.Groups(1).Value
                        If table = "DatabaseInfo" Then Continue For
                        Dim rows As New DataTable, cols As New DataTable
                        Try
                            rows.Load(DBCon.Command(src, "SELECT * FROM " & table).ExecuteReader())
                        Catch ex As DbException
                            ' The old version has no such table.
                            Continue For
                        End Try
                        cols.Load(DBCon.Command(dst, "SELECT * FROM " & table & " WHERE 1 = 0").ExecuteReader())
                        Dim names As String() = rows.Columns.Cast(Of DataColumn).Select(Function(col) col.ColumnName).Where(Function(n) cols.Columns.Contains(n)).ToArray()
                        If names.Length = 0 Then Continue For
                        Dim sql As String = "INSERT INTO " & table & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", names.Select(Function(n, i) "@p" & i)) & ")"
                        If stmt.Groups(2).Value.Contains("IDENTITY") Then sql = "SET IDENTITY_INSERT " & table & " ON; " & sql & "; SET IDENTITY_INSERT " & table & " OFF"
                        For Each r As DataRow In rows.Rows
                            DBCon.Command(dst, sql, names.Select(Function(n) r(n)).ToArray()).ExecuteNonQuery()
                        Next
                    Next
                End Using
                Return True
            Catch ex As Exception
                errs = ex.Message
                DropDatabase(server, newName, user, pwd, "")
                Return False
            End Try
        End Function

        ''' <summary>Tests a database of the current version; <paramref name="msgs"/> gets the version it holds, or the error.</summary>
        Public Shared Function TestDB(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByRef msgs As String, ByVal bCheckUILanguage As Boolean) As eDBtestResult
            Try
                Using c As DbConnection = Connect(server, dbName, user, pwd)
                    Return Test(c, MSSQL.CurrentVersion, bCheckUILanguage, msgs, False)
                End Using
            Catch ex As Exception
                msgs = ex.Message
                Return eDBtestResult.notGaldadexDB
            End Try
        End Function

        ''' <summary>Tests a database against the version its prefix names (SI mode), with the language of the user interface.</summary>
        Public Shared Function TestDBSI(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByRef version As String, ByRef emptyDB As Boolean) As eDBtestResult
            Try
                Using c As DbConnection = Connect(server, dbName, user, pwd)
                    Return Test(c, MSSQL.VersionOf(dbName), True, version, emptyDB)
                End Using
            Catch ex As Exception
                Return eDBtestResult.notGaldadexDB
            End Try
        End Function

        ''' <summary>
        ''' The test of an open database: notGaldadexDB without a version record, notUpdated when it holds another
        ''' version than <paramref name="expected"/>, notSupported when <paramref name="bCheckUILanguage"/> and the
        ''' language of the user interface is not among its languages, else Ok (current version) or olderVersion.
        ''' </summary>
        Friend Shared Function Test(ByVal c As DbConnection, ByVal expected As String, ByVal bCheckUILanguage As Boolean, ByRef version As String, ByRef emptyDB As Boolean) As eDBtestResult
            Try
                version = CStr(DBCon.Command(c, "SELECT version FROM DatabaseInfo").ExecuteScalar())
                emptyDB = CInt(DBCon.Command(c, "SELECT COUNT(*) FROM Documents").ExecuteScalar()) = 0
            Catch ex As DbException
                Return eDBtestResult.notGaldadexDB
            End Try
            If version Is Nothing Then Return eDBtestResult.notGaldadexDB
            If version <> expected Then Return eDBtestResult.notUpdated
            If bCheckUILanguage AndAlso Not Languages(c).Contains(Core.DbLanguage) Then Return eDBtestResult.notSupported
            Return If(version = MSSQL.CurrentVersion, eDBtestResult.Ok, eDBtestResult.olderVersion)
        End Function

        ''' <summary>The languages of a database; the name may be bare or full.</summary>
        Public Shared Function GetLanguages(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As arrSupportedLanguages
            Try
                Using c As DbConnection = Connect(server, MSSQL.FullName(dbName), user, pwd)
                    Return Languages(c)
                End Using
            Catch ex As Exception
                Return New arrSupportedLanguages
            End Try
        End Function

        ''' <summary>The default language of a database (NULL if it has none); the name may be bare or full.</summary>
        Public Shared Function GetDefaultLang(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As Language
            Try
                Using c As DbConnection = Connect(server, MSSQL.FullName(dbName), user, pwd)
                    Return DefaultLang(c)
                End Using
            Catch ex As Exception
                Return Language.NULL
            End Try
        End Function

        Friend Shared Function Languages(ByVal c As DbConnection) As arrSupportedLanguages
            Dim langs As New arrSupportedLanguages
            Using r As DbDataReader = DBCon.Command(c, "SELECT id_lang FROM Languages ORDER BY id_lang").ExecuteReader()
                While r.Read()
                    langs.Add(CType(CInt(r(0)), Language))
                End While
            End Using
            Return langs
        End Function

        Friend Shared Function DefaultLang(ByVal c As DbConnection) As Language
            Dim v As Object = DBCon.Command(c, "SELECT id_lang FROM Languages WHERE isdefault = 1").ExecuteScalar()
            Return If(v Is Nothing, Language.NULL, CType(CInt(v), Language))
        End Function

    End Class

End Namespace
