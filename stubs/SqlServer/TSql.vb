' Stand-in for Microsoft SQL Server: splits a T-SQL batch into statements and turns the T-SQL spellings
' SQLite lacks into SQLite's: IDENTITY(1,1) columns, nvarchar(max), SELECT TOP n and sys.databases.
Imports System.Text

''' <summary>One piece of T-SQL text.</summary>
Public Class SqlToken

    ''' <summary>"w" word (keyword, name, number, @parameter), "s" string literal, "q" quoted name, "c" space or comment, "p" punctuation.</summary>
    Public Kind As Char
    Public Text As String

    ''' <summary>The word or quoted name in upper case without its quotes.</summary>
    Public ReadOnly Property Name As String
        Get
            Return TSql.Unquote(Text).ToUpperInvariant()
        End Get
    End Property

End Class

''' <summary>Splits T-SQL into statements and translates a statement for SQLite.</summary>
Public Module TSql

    ''' <summary>The name with its [brackets] or "quotes" taken off.</summary>
    Public Function Unquote(ByVal name As String) As String
        If name.Length >= 2 AndAlso name.StartsWith("[") Then Return name.Substring(1, name.Length - 2).Replace("]]", "]")
        If name.Length >= 2 AndAlso name.StartsWith("""") Then Return name.Substring(1, name.Length - 2).Replace("""""", """")
        Return name
    End Function

    ''' <summary>Splits a batch at each top-level ";" into statements (lists of tokens with no space or comment).</summary>
    Public Function Split(ByVal sql As String) As List(Of List(Of SqlToken))
        Dim statements As New List(Of List(Of SqlToken))
        Dim current As New List(Of SqlToken)
        For Each token As SqlToken In Tokenize(sql)
            If token.Kind = "p"c AndAlso token.Text = ";" Then
                If current.Exists(Function(t) t.Kind <> "c"c) Then statements.Add(current)
                current = New List(Of SqlToken)
            Else
                current.Add(token)
            End If
        Next
        If current.Exists(Function(t) t.Kind <> "c"c) Then statements.Add(current)
        Return statements
    End Function

    Private Function Tokenize(ByVal sql As String) As List(Of SqlToken)
        Dim tokens As New List(Of SqlToken)
        Dim i As Integer = 0
        While i < sql.Length
            Dim start As Integer = i
            Dim c As Char = sql(i)
            Dim kind As Char
            If Char.IsWhiteSpace(c) Then
                kind = "c"c
                While i < sql.Length AndAlso Char.IsWhiteSpace(sql(i)) : i += 1 : End While
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                kind = "c"c
                i = sql.IndexOf(vbLf, i) : If i < 0 Then i = sql.Length
            ElseIf c = "'"c Then
                kind = "s"c
                i = ClosingQuote(sql, i + 1, "'"c)
            ElseIf c = "["c OrElse c = """"c Then
                kind = "q"c
                i = ClosingQuote(sql, i + 1, If(c = "["c, "]"c, """"c))
            ElseIf Char.IsLetterOrDigit(c) OrElse "_@#$".IndexOf(c) >= 0 Then
                kind = "w"c
                While i < sql.Length AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".IndexOf(sql(i)) >= 0) : i += 1 : End While
            Else
                kind = "p"c
                i += 1
            End If
            tokens.Add(New SqlToken With {.Kind = kind, .Text = If(kind = "c"c, " ", sql.Substring(start, i - start))})
        End While
        Return tokens
    End Function

    ''' <summary>The position after the closing quote; a doubled quote stands for itself.</summary>
    Private Function ClosingQuote(ByVal sql As String, ByVal i As Integer, ByVal quote As Char) As Integer
        Do
            i = sql.IndexOf(quote, i)
            If i < 0 Then Return sql.Length
            If i + 1 < sql.Length AndAlso sql(i + 1) = quote Then
                i += 2
            Else
                Return i + 1
            End If
        Loop
    End Function

    ''' <summary>The words of a statement without spaces and comments.</summary>
    Public Function Significant(ByVal statement As List(Of SqlToken)) As List(Of SqlToken)
        Return statement.FindAll(Function(t) t.Kind <> "c"c)
    End Function

    ''' <summary>
    ''' The statement in SQLite's spelling. usesDatabaseList tells that it reads sys.databases, which the
    ''' caller provides as the temporary table sys_databases.
    ''' </summary>
    Public Function ToSqlite(ByVal statement As List(Of SqlToken), ByRef usesDatabaseList As Boolean) As String
        Dim t As List(Of SqlToken) = Significant(statement)
        Dim out(t.Count - 1) As String
        For k As Integer = 0 To t.Count - 1
            out(k) = t(k).Text
        Next
        Dim limit As String = Nothing
        For k As Integer = 0 To t.Count - 1
            Select Case At(t, k)
                Case "NVARCHAR"
                    Dim last As Integer = k
                    If At(t, k + 1) = "(" AndAlso At(t, k + 2) = "MAX" AndAlso At(t, k + 3) = ")" Then
                        out(k + 1) = "" : out(k + 2) = "" : out(k + 3) = ""
                    ElseIf At(t, k + 1) = "(" Then
                        last = k + 3
                    End If
                    ' A text column of a table compares without regard to case, as in SQL Server's usual collation.
                    If At(t, 1) = "TABLE" AndAlso (At(t, k - 2) = "(" OrElse At(t, k - 2) = ",") Then out(last) &= " COLLATE NOCASE"
                Case "IDENTITY"
                    ' col int IDENTITY(1,1) PRIMARY KEY becomes col INTEGER PRIMARY KEY AUTOINCREMENT.
                    If At(t, k - 1) = "INT" AndAlso At(t, k + 1) = "(" AndAlso At(t, k + 5) = ")" AndAlso At(t, k + 6) = "PRIMARY" AndAlso At(t, k + 7) = "KEY" Then
                        out(k - 1) = "INTEGER" : out(k) = "PRIMARY KEY AUTOINCREMENT"
                        For j As Integer = k + 1 To k + 7 : out(j) = "" : Next
                    End If
                Case "SYS"
                    If At(t, k + 1) = "." AndAlso At(t, k + 2) = "DATABASES" Then
                        out(k) = "temp.sys_databases" : out(k + 1) = "" : out(k + 2) = ""
                        usesDatabaseList = True
                    End If
                Case "TOP"
                    ' SELECT TOP n ... becomes SELECT ... LIMIT n.
                    If k = 1 AndAlso At(t, 0) = "SELECT" Then limit = out(2) : out(1) = "" : out(2) = ""
            End Select
        Next
        ' Spaces and comments stay as single spaces; each word takes its translated text.
        Dim text As New StringBuilder
        Dim n As Integer = 0
        For Each token As SqlToken In statement
            If token.Kind = "c"c Then
                text.Append(" "c)
            Else
                text.Append(out(n)) : n += 1
            End If
        Next
        If limit IsNot Nothing Then text.Append(" LIMIT " & limit)
        Return text.ToString()
    End Function

    ''' <summary>Token k of the list in upper case without quotes, or "" past either end.</summary>
    Private Function At(ByVal t As List(Of SqlToken), ByVal k As Integer) As String
        If k < 0 OrElse k >= t.Count Then Return ""
        Return t(k).Name
    End Function

End Module
