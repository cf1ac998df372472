Imports System.IO
Imports System.Net.Sockets

Namespace BRIDAVEX.Base.Licensing

    ''' <summary>
    ''' A client of the licence server. On creation it asks the server at Server:PortNumber for a licence of
    ''' Product with the line "LICENSE product"; the server answers "GRANTED version company" or "REFUSED
    ''' version". A refused client, or one that cannot reach its server, holds no licence (Company stays empty).
    ''' </summary>
    Public Class LicenseClient

        ''' <summary>The port the licence servers listen on.</summary>
        Public Shared PortNumber As Integer = 27100

        Public ReadOnly Server As String
        Public ReadOnly Product As String
        ''' <summary>The version the server gave; Nothing when it was not reached.</summary>
        Public ReadOnly ServerVersion As Version
        ''' <summary>The company the licence is granted to; empty without a licence.</summary>
        Public ReadOnly Company As String = ""

        Public Sub New(ByVal server As String, ByVal product As String)
            Me.Server = server
            Me.Product = product
            Try
                Using tcp As New TcpClient
                    If Not tcp.ConnectAsync(server, PortNumber).Wait(3000) Then Exit Sub
                    Using sw As New StreamWriter(tcp.GetStream()), sr As New StreamReader(tcp.GetStream())
                        sw.WriteLine("LICENSE " & product)
                        sw.Flush()
                        Dim answer As String() = sr.ReadLine().Split(New Char() {" "c}, 3)
                        ServerVersion = New Version(answer(1))
                        If answer(0) = "GRANTED" AndAlso answer.Length = 3 Then Company = answer(2)
                    End Using
                End Using
            Catch ex As Exception
            End Try
        End Sub

    End Class

End Namespace
