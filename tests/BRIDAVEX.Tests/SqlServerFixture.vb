Imports System.IO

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
