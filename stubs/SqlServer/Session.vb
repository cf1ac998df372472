' Stand-in for Microsoft SQL Server: one client connection of System.Data.SqlClient, from the login to
' the end, with its current database (a SQLite file through Mono.Data.Sqlite, master in memory).
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Mono.Data.Sqlite

''' <summary>
''' Serves one client connection: PRELOGIN, LOGIN7, then SQL batches and sp_executesql calls, each answered
''' with result sets, row counts or errors.
''' </summary>
Public Class Session

    ''' <summary>VERSION 16.0.4000, ENCRYPTION not supported (so no TLS starts), INSTOPT, THREADID, MARS off.</summary>
    Private Shared ReadOnly PreLoginReply() As Byte = {0, 0, &H1A, 0, 6, 1, 0, &H20, 0, 1, 2, 0, &H21, 0, 1, 3, 0, &H22, 0, 0, 4, 0, &H22, 0, 1, &HFF,
                                                       16, 0, &HF, &HA0, 0, 0, 2, 0, 0}

    Private ReadOnly m_Client As TcpClient
    Private ReadOnly m_Tds As TdsStream
    ''' <summary>The database named at login (Initial Catalog); a pooled connection's reset returns to it.</summary>
    Private m_LoginDatabase As String = "master"
    Private m_Database As String = "master"
    Private m_Connection As SqliteConnection

    Public Sub New(ByVal client As TcpClient, ByVal spid As Integer)
        m_Client = client
        m_Tds = New TdsStream(client.GetStream(), spid)
    End Sub

    ''' <summary>Answers the client's requests until it closes the connection.</summary>
    Public Sub Run()
        Try
            Do
                Dim type, status As Byte
                Dim message() As Byte = m_Tds.ReadMessage(type, status)
                If message Is Nothing Then Exit Do
                Dim reply As New TdsBuffer
                ' Status bit 0x08: a pooled connection is handed to a new user.
                If (status And 8) <> 0 Then Reset()
                Dim r As New TdsReader(message)
                Select Case type
                    Case &H12
                        reply.Bytes(PreLoginReply)
                    Case &H10
                        If Not Login(r, reply) Then
                            m_Tds.WriteMessage(reply.ToArray())
                            Exit Do
                        End If
                    Case 1
                        r.SkipAllHeaders()
                        Execute(Encoding.Unicode.GetString(message, r.Position, message.Length - r.Position), New Dictionary(Of String, Object), reply, False)
                    Case 3
                        Rpc(r, reply)
                    Case 6
                        ' Attention (cancel): every request is answered in full before the next is read.
                        reply.Done(&HFD, &H20, 0, 0)
                    Case Else
                        reply.ErrorToken(50000, 16, "The request type " & type & " is not supported by this server.")
                        reply.Done(&HFD, 2, 0, 0)
                End Select
                m_Tds.WriteMessage(reply.ToArray())
            Loop
        Catch ex As IOException
        Finally
            If m_Connection IsNot Nothing Then m_Connection.Dispose()
            m_Client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks LOGIN7 (user and password against the server's logins, if any; an empty user is the
    ''' machine's own trusted login) and opens its database. Returns False after writing the errors.
    ''' </summary>
    Private Function Login(ByVal r As TdsReader, ByVal reply As TdsBuffer) As Boolean
        r.Position = 8
        Dim packetSize As Integer = r.I32()
        Dim user As String = LoginField(r, 40, False)
        Dim password As String = LoginField(r, 44, True)
        Dim database As String = LoginField(r, 68, False)
        Dim refused As String = Nothing
        If Program.Logins.Count > 0 AndAlso user <> "" AndAlso Not (Program.Logins.ContainsKey(user) AndAlso Program.Logins(user) = password) Then
            refused = "Login failed for user '" & user & "'."
        Else
            m_LoginDatabase = If(database = "", "master", database)
            Try
                Open(m_LoginDatabase)
            Catch ex As ServerError
                reply.ErrorToken(4060, 11, "Cannot open database """ & m_LoginDatabase & """ requested by the login. The login failed.")
                refused = "Login failed for user '" & user & "'."
            End Try
        End If
        If refused IsNot Nothing Then
            reply.ErrorToken(18456, 14, refused)
            reply.Done(&HFD, 2, 0, 0)
            Return False
        End If
        m_Tds.PacketSize = Math.Max(512, Math.Min(packetSize, 32767))
        reply.EnvChange(1, m_Database, "master")
        reply.EnvChange(7, TdsBuffer.Collation, New Byte() {})
        reply.LoginAck()
        reply.EnvChange(4, CStr(m_Tds.PacketSize), CStr(m_Tds.PacketSize))
        reply.Done(&HFD, 0, 0, 0)
        Return True
    End Function

    ''' <summary>A text field of LOGIN7 from its offset/length pair; the password is unscrambled.</summary>
    Private Shared Function LoginField(ByVal r As TdsReader, ByVal at As Integer, ByVal scrambled As Boolean) As String
        r.Position = at
        Dim offset As Integer = r.U16()
        Dim length As Integer = r.U16()
        r.Position = offset
        Dim data() As Byte = r.Bytes(length * 2)
        If scrambled Then
            For i As Integer = 0 To data.Length - 1
                Dim b As Integer = data(i) Xor &HA5
                data(i) = CByte(((b And &HF) << 4) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(data)
    End Function

    ''' <summary>Makes the named database the current one; master is a database in memory.</summary>
    Private Sub Open(ByVal name As String)
        Dim file As String = Nothing
        If Not name.Equals("master", StringComparison.OrdinalIgnoreCase) Then
            file = Databases.FileOf(name)
            If file Is Nothing Then Throw New ServerError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        End If
        Dim connection As New SqliteConnection("Data Source=" & If(file, ":memory:"))
        connection.Open()
        If m_Connection IsNot Nothing Then m_Connection.Dispose()
        m_Connection = connection
        m_Database = If(file Is Nothing, "master", Path.GetFileNameWithoutExtension(file))
    End Sub

    ''' <summary>Resets the session for a new user of a pooled connection: back to the login database.</summary>
    Private Sub Reset()
        Try
            Open(m_LoginDatabase)
        Catch ex As ServerError
            If m_Connection IsNot Nothing Then m_Connection.Dispose()
            m_Connection = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs the statements of a batch (inProc: of an sp_executesql call) one after the other and writes a
    ''' DONE (DONEINPROC) for each; the first error ends the batch.
    ''' </summary>
    Private Sub Execute(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object), ByVal reply As TdsBuffer, ByVal inProc As Boolean)
        Dim statements As List(Of List(Of SqlToken)) = TSql.Split(sql)
        Dim token As Integer = If(inProc, &HFF, &HFD)
        For i As Integer = 0 To statements.Count - 1
            Dim more As Integer = If(inProc OrElse i < statements.Count - 1, 1, 0)
            Dim result As New TdsBuffer
            Dim command As Integer = 0
            Dim count As Long = -1
            Try
                RunStatement(statements(i), parameters, result, command, count)
            Catch ex As Exception
                Dim e As ServerError = ToServerError(ex)
                reply.ErrorToken(e.Number, e.ErrorClass, e.Message)
                reply.Done(token, If(inProc, 1, 0) Or 2, 0, 0)
                If inProc Then reply.ReturnStatus(0) : reply.Done(&HFE, 2, 0, 0)
                Return
            End Try
            reply.Bytes(result.ToArray())
            reply.Done(token, more Or If(count >= 0, &H10, 0), command, Math.Max(count, 0))
        Next
        If statements.Count = 0 Then reply.Done(token, If(inProc, 1, 0), 0, 0)
        If inProc Then reply.ReturnStatus(0) : reply.Done(&HFE, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Runs one statement: the server statements (CREATE, DROP and ALTER DATABASE, USE, SET) here, the rest
    ''' on SQLite. command and count are set for a result set or a changed row count.
    ''' </summary>
    Private Sub RunStatement(ByVal statement As List(Of SqlToken), ByVal parameters As Dictionary(Of String, Object), ByVal reply As TdsBuffer, ByRef command As Integer, ByRef count As Long)
        Dim w As List(Of SqlToken) = TSql.Significant(statement)
        Dim first As String = w(0).Name
        Dim second As String = If(w.Count > 1, w(1).Name, "")
        If second = "DATABASE" AndAlso w.Count > 2 Then
            Dim name As String = TSql.Unquote(w(2).Text)
            Select Case first
                Case "CREATE"
                    Databases.Create(name)
                    Return
                Case "DROP"
                    For k As Integer = 2 To w.Count - 1 Step 2
                        name = TSql.Unquote(w(k).Text)
                        If name.Equals(m_Database, StringComparison.OrdinalIgnoreCase) Then Throw New ServerError(3702, "Cannot drop database """ & name & """ because it is currently in use.")
                        Databases.Drop(name)
                    Next
                    Return
                Case "ALTER"
                    ' ALTER DATABASE a MODIFY NAME = b renames it; other settings (SET ...) change nothing here.
                    If w.Count > 6 AndAlso w(3).Name = "MODIFY" AndAlso w(4).Name = "NAME" Then
                        Databases.Rename(name, TSql.Unquote(w(6).Text))
                        If name.Equals(m_Database, StringComparison.OrdinalIgnoreCase) Then m_Database = TSql.Unquote(w(6).Text)
                    End If
                    Return
            End Select
        End If
        Select Case first
            Case "USE"
                Dim old As String = m_Database
                Open(TSql.Unquote(w(1).Text))
                reply.EnvChange(1, m_Database, old)
                Return
            Case "SET"
                ' SET options (IDENTITY_INSERT of a migration) change nothing here.
                Return
        End Select
        If m_Connection Is Nothing Then Throw New ServerError(4060, "Cannot open database """ & m_LoginDatabase & """ requested by the login.")
        Dim usesDatabaseList As Boolean
        Dim sql As String = TSql.ToSqlite(statement, usesDatabaseList)
        If usesDatabaseList Then FillDatabaseList()
        Using cmd As SqliteCommand = m_Connection.CreateCommand()
            cmd.CommandText = sql
            For Each word As SqlToken In w
                If word.Kind = "w"c AndAlso parameters.ContainsKey(word.Text) AndAlso Not cmd.Parameters.Contains(word.Text) Then
                    cmd.Parameters.Add(New SqliteParameter(word.Text, parameters(word.Text)))
                End If
            Next
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                If reader.FieldCount > 0 Then
                    command = &HC1
                    count = WriteResult(reader, reply)
                Else
                    Select Case first
                        Case "INSERT" : command = &HC3
                        Case "DELETE" : command = &HC4
                        Case "UPDATE" : command = &HC5
                        Case Else : Return
                    End Select
                    count = reader.RecordsAffected
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes a result set and returns its row count. Each column's type comes from its values, or from
    ''' its declared type when they are all NULL; a declared bigint stays bigint.
    ''' </summary>
    Private Shared Function WriteResult(ByVal reader As SqliteDataReader, ByVal reply As TdsBuffer) As Integer
        Dim n As Integer = reader.FieldCount
        Dim names(n - 1), declared(n - 1) As String
        Dim types(n - 1) As ColumnType
        Dim known(n - 1) As Boolean
        For i As Integer = 0 To n - 1
            names(i) = reader.GetName(i)
            declared(i) = If(reader.GetDataTypeName(i), "").ToUpperInvariant()
        Next
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim values(n - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
            For i As Integer = 0 To n - 1
                If TypeOf values(i) Is DBNull Then Continue For
                Dim type As ColumnType = TdsBuffer.TypeOfValue(values(i))
                types(i) = If(known(i), TdsBuffer.Widen(types(i), type), type)
                known(i) = True
            Next
        End While
        For i As Integer = 0 To n - 1
            If Not known(i) Then types(i) = TdsBuffer.TypeOfDeclared(declared(i))
            If types(i) = ColumnType.Int AndAlso declared(i).Contains("BIGINT") Then types(i) = ColumnType.BigInt
        Next
        reply.ColMetadata(names, types)
        For Each values As Object() In rows
            reply.Row(types, values)
        Next
        Return rows.Count
    End Function

    ''' <summary>Fills the temporary table sys_databases (name, database_id) that stands for sys.databases.</summary>
    Private Sub FillDatabaseList()
        Using cmd As SqliteCommand = m_Connection.CreateCommand()
            cmd.CommandText = "CREATE TEMP TABLE IF NOT EXISTS sys_databases (name nvarchar(128) COLLATE NOCASE, database_id int)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "DELETE FROM temp.sys_databases"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO temp.sys_databases VALUES (@name, @id)"
            Dim names As List(Of String) = Databases.List()
            For i As Integer = 0 To names.Count - 1
                cmd.Parameters.Clear()
                cmd.Parameters.Add(New SqliteParameter("@name", names(i)))
                cmd.Parameters.Add(New SqliteParameter("@id", i + 1))
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>An RPC request: sp_executesql (statement, declarations, then the named values).</summary>
    Private Sub Rpc(ByVal r As TdsReader, ByVal reply As TdsBuffer)
        Dim statement As Object = Nothing
        Dim parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Try
            r.SkipAllHeaders()
            Dim nameLength As Integer = r.U16()
            ' Procedure 10 is sp_executesql.
            Dim procedure As String = If(nameLength = &HFFFF, "#" & r.U16(), r.Utf16(nameLength))
            r.U16()
            Dim position As Integer = 0
            While Not r.AtEnd
                Dim name As String = r.BVarChar()
                r.U8()
                Dim value As Object = r.Value()
                If position = 0 Then statement = value
                If position >= 2 Then parameters(name) = value
                position += 1
            End While
            If procedure <> "#10" AndAlso Not procedure.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Throw New ServerError(2812, "Could not find stored procedure '" & procedure & "'.")
            End If
        Catch ex As ServerError
            reply.ErrorToken(ex.Number, ex.ErrorClass, ex.Message)
            reply.Done(&HFE, 2, 0, 0)
            Return
        End Try
        Execute(CStr(statement), parameters, reply, True)
    End Sub

    ''' <summary>The error to report for an exception: SQLite's message, with SQL Server's number where one fits.</summary>
    Private Shared Function ToServerError(ByVal ex As Exception) As ServerError
        If TypeOf ex Is ServerError Then Return CType(ex, ServerError)
        Dim lines() As String = ex.Message.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Dim text As String = If(lines.Length = 0, ex.GetType().Name, lines(lines.Length - 1))
        Dim number As Integer = 50000
        If text.StartsWith("no such table") Then
            number = 208
        ElseIf text.StartsWith("no such column") Then
            number = 207
        ElseIf text.Contains("already exists") Then
            number = 2714
        ElseIf text.Contains("UNIQUE constraint") Then
            number = 2627
        ElseIf text.Contains("syntax error") Then
            number = 102
        End If
        Return New ServerError(number, text)
    End Function

End Class
