' Stand-in for Microsoft SQL Server: a console program on loopback that System.Data.SqlClient connects to
' unchanged. Each database is one SQLite file <name>.mdf in the data folder; master lives in memory.
'   SqlServer.exe [--port 1433] [--data <folder>] [--instance SQLEXPRESS] [--browser-port 1434] [--login user:password]...
' --port 0 takes a free port. Without --login every login is accepted; with it, only those given and the
' empty user (the machine's own trusted login). On start it writes <data folder>/instances, one line
' "localhost,<port><TAB><instance><TAB><version>", and answers the SQL Browser (UDP) for <host>\<instance>.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>Starts the server: listener, SQL Browser responder and the record of the instance.</summary>
Public Module Program

    ''' <summary>The version reported at login and by the SQL Browser.</summary>
    Public Const ServerVersion As String = "16.0.4000.0"

    ''' <summary>Folder of the database files.</summary>
    Public DataFolder As String

    ''' <summary>SQL logins (user, password) the server accepts; empty accepts every login.</summary>
    Public ReadOnly Logins As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Function Main(ByVal args() As String) As Integer
        Dim port As Integer = 1433
        Dim browserPort As Integer = 1434
        Dim instance As String = "SQLEXPRESS"
        DataFolder = Path.Combine(Environment.CurrentDirectory, "SqlServerData")
        For i As Integer = 0 To args.Length - 1 Step 2
            Dim value As String = If(i + 1 < args.Length, args(i + 1), "")
            Select Case args(i).ToLowerInvariant()
                Case "--port" : port = CInt(value)
                Case "--data" : DataFolder = Path.GetFullPath(value)
                Case "--instance" : instance = value
                Case "--browser-port" : browserPort = CInt(value)
                Case "--login"
                    Dim pair() As String = value.Split(New Char() {":"c}, 2)
                    Logins(pair(0)) = If(pair.Length > 1, pair(1), "")
                Case Else
                    Console.Error.WriteLine("usage: SqlServer.exe [--port 1433] [--data <folder>] [--instance SQLEXPRESS] [--browser-port 1434] [--login user:password]...")
                    Return 1
            End Select
        Next
        Directory.CreateDirectory(DataFolder)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        port = CType(listener.LocalEndpoint, IPEndPoint).Port
        File.WriteAllText(Path.Combine(DataFolder, "instances"), "localhost," & port & vbTab & instance & vbTab & ServerVersion & vbLf)
        StartBrowser(browserPort, instance, port)
        Console.WriteLine("SQL Server stand-in on 127.0.0.1," & port & " (" & Environment.MachineName & "\" & instance & "), data in " & DataFolder)
        Dim spid As Integer = 50
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            spid += 1
            Dim session As New Session(client, spid)
            Dim worker As New Thread(AddressOf session.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Function

    ''' <summary>
    ''' Answers the SQL Browser on UDP loopback: a request for this instance (0x04 + name) or for all
    ''' instances (0x02, 0x03) gets 0x05 + length + the instance's description with its TCP port. If the
    ''' port is taken, names are not answered and clients use localhost,port.
    ''' </summary>
    Private Sub StartBrowser(ByVal browserPort As Integer, ByVal instance As String, ByVal port As Integer)
        ' A plain socket without SO_REUSEADDR, so a second stand-in cannot take the requests of the first.
        Dim udp As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Try
            udp.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
            udp.Bind(New IPEndPoint(IPAddress.Loopback, browserPort))
        Catch ex As SocketException
            Console.WriteLine("SQL Browser port " & browserPort & " is taken: use localhost," & port)
            Return
        End Try
        Dim answer() As Byte = Encoding.ASCII.GetBytes("ServerName;" & Environment.MachineName & ";InstanceName;" & instance & ";IsClustered;No;Version;" & ServerVersion & ";tcp;" & port & ";;")
        Dim reply(answer.Length + 2) As Byte
        reply(0) = 5
        reply(1) = CByte(answer.Length And &HFF)
        reply(2) = CByte(answer.Length >> 8)
        answer.CopyTo(reply, 3)
        Dim worker As New Thread(
            Sub()
                Do
                    Try
                        Dim from As EndPoint = New IPEndPoint(IPAddress.Any, 0)
                        Dim request(1023) As Byte
                        Dim length As Integer = udp.ReceiveFrom(request, from)
                        Dim asked As String = Encoding.ASCII.GetString(request, 1, Math.Max(0, length - 1)).TrimEnd(ChrW(0))
                        If request(0) = 2 OrElse request(0) = 3 OrElse (request(0) = 4 AndAlso asked.Equals(instance, StringComparison.OrdinalIgnoreCase)) Then
                            udp.SendTo(reply, from)
                        End If
                    Catch ex As SocketException
                    End Try
                Loop
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

End Module

''' <summary>The databases: one SQLite file &lt;name&gt;.mdf each in the data folder, names matched in any letter case.</summary>
Public Module Databases

    Private ReadOnly Lock As New Object

    ''' <summary>The file of the named database, or Nothing.</summary>
    Public Function FileOf(ByVal name As String) As String
        For Each file As String In Directory.GetFiles(DataFolder, "*.mdf")
            If Path.GetFileNameWithoutExtension(file).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return file
        Next
        Return Nothing
    End Function

    ''' <summary>master, then every database by name.</summary>
    Public Function List() As List(Of String)
        Dim names As New List(Of String)
        For Each file As String In Directory.GetFiles(DataFolder, "*.mdf")
            names.Add(Path.GetFileNameWithoutExtension(file))
        Next
        names.Sort(StringComparer.OrdinalIgnoreCase)
        names.Insert(0, "master")
        Return names
    End Function

    ''' <summary>CREATE DATABASE: a new empty SQLite file.</summary>
    Public Sub Create(ByVal name As String)
        SyncLock Lock
            CheckNew(name)
            File.WriteAllBytes(Path.Combine(DataFolder, name & ".mdf"), New Byte() {})
        End SyncLock
    End Sub

    ''' <summary>DROP DATABASE: deletes the file.</summary>
    Public Sub Drop(ByVal name As String)
        SyncLock Lock
            Dim file As String = FileOf(name)
            If file Is Nothing Then Throw New ServerError(3701, "Cannot drop the database '" & name & "', because it does not exist or you do not have permission.")
            IO.File.Delete(file)
        End SyncLock
    End Sub

    ''' <summary>ALTER DATABASE ... MODIFY NAME: renames the file.</summary>
    Public Sub Rename(ByVal name As String, ByVal newName As String)
        SyncLock Lock
            Dim file As String = FileOf(name)
            If file Is Nothing Then Throw New ServerError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
            If Not name.Equals(newName, StringComparison.OrdinalIgnoreCase) Then CheckNew(newName)
            IO.File.Move(file, Path.Combine(DataFolder, newName & ".mdf"))
        End SyncLock
    End Sub

    ''' <summary>Refuses a name that is taken or cannot be a file name.</summary>
    Private Sub CheckNew(ByVal name As String)
        If name = "" OrElse name.StartsWith(".") OrElse name.Length > 123 OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse name.IndexOfAny(New Char() {"\"c, "/"c, ":"c}) >= 0 Then
            Throw New ServerError(102, "Incorrect syntax near '" & name & "'.", 15)
        End If
        If name.Equals("master", StringComparison.OrdinalIgnoreCase) OrElse FileOf(name) IsNot Nothing Then
            Throw New ServerError(1801, "Database '" & name & "' already exists. Choose a different database name.")
        End If
    End Sub

End Module
