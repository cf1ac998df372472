Imports System.Data.SqlClient
Imports System.IO
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Executive

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer, copied beside the tests) on a free port with a new data folder
''' for the database tests, points the settings at it, and stops it at the end.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    Public ReadOnly Server As String
    Public ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "BRIDAVEX-Tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Process As Process

    Public Sub New()
        Directory.CreateDirectory(DataFolder)
        Environment.SetEnvironmentVariable("BRIDAVEX_SETTINGS", Path.Combine(DataFolder, "Settings.txt"))
        Dim exe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(SqlServerFixture).Assembly.CodeBase).LocalPath), "SqlServer.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ --port 0 --browser-port 0 --data """ & DataFolder & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        m_Process = Process.Start(psi)
        Dim line As String = m_Process.StandardOutput.ReadLine()
        ' "SQL Server stand-in on 127.0.0.1,<port> (...)"
        Server = "localhost," & line.Split(","c)(1).Split(" "c)(0)
        BRIDAVEX.Base.Settings.SqlServerData = DataFolder
        BRIDAVEX.Base.Settings.DBServer = Server
        BRIDAVEX.Base.Settings.DBServerUser = ""
        BRIDAVEX.Base.Settings.DBServerPwd = ""
    End Sub

    ''' <summary>
    ''' Makes the database <paramref name="name"/> of the version <paramref name="prefix"/> and
    ''' <paramref name="version"/> name, holding English (its default language) and Italian.
    ''' </summary>
    Public Sub MakeDatabase(ByVal name As String, ByVal prefix As String, ByVal version As String)
        Assert.True(msSqlDBCreator.CreateDatabase(Server, name, "", ""))
        Using c = DBCon.Open(MSSQL.GetConnStr(Server, "xse221_" & name, "", ""), DBType.MSSQL)
            DBCon.Command(c, "UPDATE DatabaseInfo SET version = @p0; INSERT INTO Languages (id_lang, isdefault) VALUES (9, 1), (16, 0)", version).ExecuteNonQuery()
        End Using
        If prefix = "xse221_" Then Return
        SqlConnection.ClearAllPools()
        Using c = DBCon.Open(MSSQL.GetConnStr(Server, "master", "", ""), DBType.MSSQL)
            DBCon.Command(c, "ALTER DATABASE [xse221_" & name & "] MODIFY NAME = [" & prefix & name & "]").ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Process.Kill()
        m_Process.Dispose()
        Try
            Directory.Delete(DataFolder, True)
        Catch ex As IOException
        End Try
    End Sub

End Class

<CollectionDefinition("SqlServer")>
Public Class SqlServerCollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class
