Imports System.Data.Common
Imports System.IO
Imports BRIDAVEX.Base.DB.Executive
Imports CADTeam.Common

Namespace BRIDAVEX.Base.DB.Administrative

    ''' <summary>What testing a database gave.</summary>
    Public Enum eDBtestResult
        ''' <summary>A database of the current version.</summary>
        Ok = 0
        ''' <summary>Not a database of this product.</summary>
        notGaldadexDB = 1
        ''' <summary>The language of the user interface is not among its languages.</summary>
        notSupported = 2
        ''' <summary>It holds another version than the one it must have.</summary>
        notUpdated = 3
        ''' <summary>A database of an older version, as its name says.</summary>
        olderVersion = 4
    End Enum

    ''' <summary>The current database: its server, name (without prefix), kind and login, kept in the settings.</summary>
    Public Class DBInfo

        Public Shared Typ As DBType = DBType.MSSQL

        Public Shared ReadOnly Property Server() As String
            Get
                Return Settings.DBServer
            End Get
        End Property

        Public Shared ReadOnly Property DBName() As String
            Get
                Return Settings.DBName
            End Get
        End Property

        Public Shared Sub SetNewDBInfo(ByVal server As String, ByVal dbName As String, ByVal typ As DBType, ByVal user As String, ByVal pwd As String)
            Settings.DBServer = server
            Settings.DBName = dbName
            Settings.DBServerUser = user
            Settings.DBServerPwd = pwd
            DBInfo.Typ = typ
        End Sub

    End Class

    ''' <summary>The SQL Server instances of this computer, and the switch to a new current database.</summary>
    Public Module DBAdministration

        ''' <summary>
        ''' The instances of this computer that answer (server name, instance name, version), as they recorded
        ''' themselves in the folders of Settings.SqlServerData; those that do not answer are logged.
        ''' </summary>
        Public Function GetLocalServerInstances(ByVal log As ErrorLog) As List(Of Tuple(Of String, String, String))
            Dim list As New List(Of Tuple(Of String, String, String))
            For Each folder As String In Settings.SqlServerData.Split(";"c)
                Dim file As String = Path.Combine(folder, "instances")
                If folder = "" OrElse Not IO.File.Exists(file) Then Continue For
                For Each line As String In IO.File.ReadAllLines(file)
                    Dim parts() As String = line.Split(ControlChars.Tab)
                    If parts.Length < 3 Then Continue For
                    If msSqlDBCreator.isServerOn(parts(0), "", "") Then
                        list.Add(Tuple.Create(parts(0), parts(1), parts(2)))
                    Else
                        log.WriteLog(parts(0) & " (" & parts(1) & ") does not answer.", ErrorLog.LogType.Info)
                    End If
                Next
            Next
            Return list
        End Function

        ''' <summary>The first local instance that answers, or Nothing.</summary>
        Public Function GetPrefferedLocalSqlInstance() As String
            Dim list As List(Of Tuple(Of String, String, String)) = GetLocalServerInstances(New ErrorLog("StdPartsSetup"))
            If list.Count = 0 Then Return Nothing
            Return list(0).Item1
        End Function

        ''' <summary>
        ''' True when <paramref name="server"/> ("host", "host\instance" or "host,port") is on this computer;
        ''' <paramref name="host"/> and <paramref name="instance"/> get its parts.
        ''' </summary>
        Public Function IsLocalServer(ByVal server As String, ByRef host As String, ByRef instance As String) As Boolean
            Dim i As Integer = server.IndexOfAny(New Char() {"\"c, ","c})
            host = If(i < 0, server, server.Substring(0, i)).Trim()
            instance = If(i < 0, "", server.Substring(i + 1))
            For Each name As String In New String() {".", "(local)", "localhost", "127.0.0.1", Environment.MachineName}
                If host.Equals(name, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        ''' <summary>A local server as the user knows it: with the name of this computer ("localhost,1433" gives "PC1,1433").</summary>
        Public Function GetDecoratedLocalInstanceString(ByVal server As String) As String
            Dim host As String = Nothing, instance As String = Nothing
            If Not IsLocalServer(server, host, instance) Then Return server
            Return Environment.MachineName & server.Substring(host.Length)
        End Function

        ''' <summary>The server name to connect to for a decorated name ("PC1,1433" gives "localhost,1433").</summary>
        Public Function GetUndecoratedLocalInstanceString(ByVal server As String) As String
            Dim host As String = Nothing, instance As String = Nothing
            If Not IsLocalServer(server, host, instance) Then Return server
            Return "localhost" & server.Substring(host.Length)
        End Function

        ''' <summary>Makes the database DBInfo names the current one of DBCon (it may still be empty).</summary>
        Public Sub UseNewEMPTYDBInfo()
            If DBInfo.Typ = DBType.Access Then
                DBCon.SetCurrent("Data Source=" & DBInfo.DBName & ";FailIfMissing=True", DBType.Access)
            Else
                DBCon.SetCurrent(MSSQL.GetConnStr(DBInfo.Server, MSSQL.FullName(DBInfo.DBName), Settings.DBServerUser, Settings.DBServerPwd), DBType.MSSQL)
            End If
        End Sub

        ''' <summary>
        ''' Fills the current database, if it has no languages yet: <paramref name="langs"/> with the default
        ''' <paramref name="defLang"/>, and the property definitions of <paramref name="props"/> with their names
        ''' (each property gives its Name in the language its Lang is set to).
        ''' </summary>
        Public Sub OnNewDBFill(ByVal props As I_PropArray, ByVal langs As arrSupportedLanguages, ByVal defLang As Language)
            Using c As DbConnection = DBCon.Open()
                If CInt(DBCon.Command(c, "SELECT COUNT(*) FROM Languages").ExecuteScalar()) > 0 Then Return
                For Each lang As Language In langs
                    DBCon.Command(c, "INSERT INTO Languages (id_lang, isdefault) VALUES (@p0, @p1)", CInt(lang), If(lang = defLang, 1, 0)).ExecuteNonQuery()
                Next
                If props Is Nothing Then Return
                For Each de As DictionaryEntry In props
                    Dim pr As I_SMAPProperty = CType(de.Value, I_SMAPProperty)
                    DBCon.Command(c, "INSERT INTO Properties (id_prop, guid, smaptype, unitclass, unit, variable, flags) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", CInt(de.Key), pr.GUIDProp, CInt(pr.SmapType), CInt(pr.UnitClass), CInt(pr.Unit), pr.Variable, pr.Flags).ExecuteNonQuery()
                    For Each lang As Language In langs
                        pr.Lang = lang
                        DBCon.Command(c, "INSERT INTO PropNames (id_prop, id_lang, name) VALUES (@p0, @p1, @p2)", CInt(de.Key), CInt(lang), pr.Name).ExecuteNonQuery()
                    Next
                Next
            End Using
        End Sub

    End Module

End Namespace
