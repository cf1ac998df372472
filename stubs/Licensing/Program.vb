' Stand-in for the licence server: it listens on loopback (port 27100, or the one given with --port) and answers
' every request line "LICENSE product" with "REFUSED 1.0", so no client ever holds a licence.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module Program

    Sub Main(ByVal args As String())
        Dim port As Integer = 27100
        If args.Length = 2 AndAlso args(0) = "--port" Then port = CInt(args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("licence server stand-in on port " & CType(listener.LocalEndpoint, IPEndPoint).Port & ": refusing every request")
        Do
            Using tcp As TcpClient = listener.AcceptTcpClient(), sr As New StreamReader(tcp.GetStream()), sw As New StreamWriter(tcp.GetStream())
                Try
                    Dim request As String = sr.ReadLine()
                    sw.WriteLine("REFUSED 1.0")
                    sw.Flush()
                    Console.WriteLine(request & " -> REFUSED")
                Catch ex As IOException
                End Try
            End Using
        Loop
    End Sub

End Module
