Imports System.Data.SqlClient
Imports System.IO
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Executive

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer, copied beside the tests) on a free port with a new data folder
''' for the database tests, points the settings at it, and stops it at the end.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    ''' <summary>The folder of the tests' assemblies, where the stand-in and the Controls' templates are copied.</summary>
    Public Shared ReadOnly BinFolder As String = Path.GetDirectoryName(New Uri(GetType(SqlServerFixture).Assembly.CodeBase).LocalPath)
    Public ReadOnly Server As String
    Public ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "BRIDAVEX-Tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Process As Process
    Private ReadOnly m_Made As New HashSet(Of String)

    Public Sub New()
        Directory.CreateDirectory(DataFolder)
        Environment.SetEnvironmentVariable("BRIDAVEX_SETTINGS", Path.Combine(DataFolder, "Settings.txt"))
        Dim exe As String = Path.Combine(BinFolder, "SqlServer.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ --port 0 --browser-port 0 --data """ & DataFolder & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        m_Process = Process.Start(psi)
        Dim line As String = m_Process.StandardOutput.ReadLine()
        ' "SQL Server stand-in on 127.0.0.1,<port> (...)"
        Server = "localhost," & line.Split(","c)(1).Split(" "c)(0)
        Settings.SqlServerData = DataFolder
        Settings.DBServer = Server
        Settings.DBServerUser = ""
        Settings.DBServerPwd = ""
    End Sub

    ''' <summary>
    ''' Makes the database <paramref name="name"/> of the version <paramref name="prefix"/> and
    ''' <paramref name="version"/> name, holding English (its default language) and Italian.
    ''' </summary>
    Public Sub MakeDatabase(ByVal name As String, ByVal prefix As String, ByVal version As String)
        Assert.True(msSqlDBCreator.CreateDatabase(Server, name, "", ""))
        Query("xse221_" & name, "UPDATE DatabaseInfo SET version = @p0; INSERT INTO Languages (id_lang, isdefault) VALUES (9, 1), (16, 0)", version)
        If prefix = "xse221_" Then Return
        SqlConnection.ClearAllPools()
        Query("master", "ALTER DATABASE [xse221_" & name & "] MODIFY NAME = [" & prefix & name & "]")
    End Sub

    ''' <summary>Runs <paramref name="sql"/> with its values on the database <paramref name="fullName"/> (prefix included) and gives its first value.</summary>
    Public Function Query(ByVal fullName As String, ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using c = DBCon.Open(MSSQL.GetConnStr(Server, fullName, "", ""), DBType.MSSQL)
            Return DBCon.Command(c, sql, values).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Makes the database <paramref name="name"/> the working one; on its first use it is created and then
    ''' <paramref name="fill"/> fills it.
    ''' </summary>
    Public Sub UseDatabase(ByVal name As String, ByVal fill As Action)
        Dim isNew As Boolean = m_Made.Add(name)
        If isNew Then Assert.True(msSqlDBCreator.CreateDatabase(Server, name, "", ""))
        DBCreator.ConnectDB(Server, name, "", "", Nothing, Settings.eTargetPlatform.none, False)
        If isNew Then fill()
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
