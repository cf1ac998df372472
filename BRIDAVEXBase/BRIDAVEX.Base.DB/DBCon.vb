Imports System.Data.Common
Imports System.Data.SqlClient
Imports BRIDAVEX.Base.DB.Executive
Imports Mono.Data.Sqlite

Namespace BRIDAVEX.Base.DB

    ''' <summary>
    ''' The connection to the current database, the one DBCreator.ConnectDB or a picker (UseNewEMPTYDBInfo) made
    ''' current: DBCat, DBDoc, DBProp and the rest read and write it through Open, Table, Scalar and Execute. SQL
    ''' takes its values as @p0, @p1, ... in the order they are given.
    ''' </summary>
    Partial Public Class DBCon

        Private Shared m_ConnStr As String
        Private Shared m_Typ As DBType

        ''' <summary>The connection string of the current database ("" while there is none).</summary>
        Public Shared ReadOnly Property ConnectionString() As String
            Get
                Return If(m_ConnStr, "")
            End Get
        End Property

        ''' <summary>Makes the database of <paramref name="connStr"/> the current one.</summary>
        Friend Shared Sub SetCurrent(ByVal connStr As String, ByVal typ As DBType)
            m_ConnStr = connStr
            m_Typ = typ
        End Sub

        ''' <summary>A new open connection to the current database; the caller disposes it.</summary>
        Public Shared Function Open() As DbConnection
            If String.IsNullOrEmpty(m_ConnStr) Then Throw New DBCannotConnectException("")
            Return Open(m_ConnStr, m_Typ)
        End Function

        ''' <summary>A new open connection: SQL Server, or an Access database (a SQLite file) for DBType.Access.</summary>
        Public Shared Function Open(ByVal connStr As String, ByVal typ As DBType) As DbConnection
            Dim c As DbConnection
            If typ = DBType.Access Then c = New SqliteConnection(connStr) Else c = New SqlConnection(connStr)
            Try
                c.Open()
            Catch
                c.Dispose()
                Throw
            End Try
            Return c
        End Function

        ''' <summary>A command on <paramref name="conn"/> whose @p0, @p1, ... are <paramref name="values"/>.</summary>
        Public Shared Function Command(ByVal conn As DbConnection, ByVal sql As String, ByVal ParamArray values() As Object) As DbCommand
            Dim cmd As DbCommand = conn.CreateCommand()
            cmd.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                Dim p As DbParameter = cmd.CreateParameter()
                p.ParameterName = "@p" & i
                p.Value = If(values(i), DBNull.Value)
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function

        ''' <summary>The rows a query of the current database gives.</summary>
        Public Shared Function Table(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using c As DbConnection = Open(), r As DbDataReader = Command(c, sql, values).ExecuteReader()
                Dim t As New DataTable
                t.Load(r)
                Return t
            End Using
        End Function

        ''' <summary>The first value a query of the current database gives (Nothing for no row).</summary>
        Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using c As DbConnection = Open()
                Return Command(c, sql, values).ExecuteScalar()
            End Using
        End Function

        ''' <summary>Runs a statement on the current database; the number of rows it changed.</summary>
        Public Shared Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using c As DbConnection = Open()
                Return Command(c, sql, values).ExecuteNonQuery()
            End Using
        End Function

    End Class

End Namespace
