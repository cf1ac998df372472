Imports System.Data.Common
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Administrative
Imports BRIDAVEX.Base.DB.Executive

Namespace BRIDAVEX.Base

    ''' <summary>Makes a database of the current version the current one.</summary>
    Public Class DBCreator

        ''' <summary>The connection string of database <paramref name="dbName"/> (the full name).</summary>
        Public Shared Function GetConnectionString(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As String
            Return MSSQL.GetConnStr(server, dbName, user, pwd)
        End Function

        ''' <summary>
        ''' Makes the database <paramref name="dbName"/> (the name without prefix) of <paramref name="server"/> the
        ''' current one (DBInfo, DBCon), after checking that it exists, is a database of the current version and,
        ''' unless <paramref name="bIgnorePlatform"/>, that its documents are on <paramref name="platform"/>.
        ''' </summary>
        Public Shared Sub ConnectDB(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByVal stdProps As I_PropArray, ByVal platform As Settings.eTargetPlatform, ByVal bIgnorePlatform As Boolean)
            Dim fullName As String = MSSQL.CurrentPrefix & dbName
            If Not msSqlDBCreator.dbExists(server, fullName, user, pwd) Then Throw New DBCannotConnectException(server & " [" & fullName & "]")
            Dim msgs As String = ""
            Select Case msSqlDBCreator.TestDB(server, fullName, user, pwd, msgs, False)
                Case eDBtestResult.notGaldadexDB
                    Throw New DBNotSmapDBException
                Case eDBtestResult.notUpdated
                    Throw New DBWrongVersionException(msgs)
            End Select
            If platform <> Settings.eTargetPlatform.none AndAlso Not bIgnorePlatform Then
                Dim found As Settings.eTargetPlatform = platform
                Using c As DbConnection = DBCon.Open(GetConnectionString(server, fullName, user, pwd), DBType.MSSQL)
                    Dim path As String = CStr(DBCon.Command(c, "SELECT TOP 1 filepath FROM Documents").ExecuteScalar())
                    If path Is Nothing Then
                        ' No document yet: any platform fits.
                    ElseIf path.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
                        found = Settings.eTargetPlatform.Bridavex
                    ElseIf path.StartsWith("tc://", StringComparison.OrdinalIgnoreCase) Then
                        found = Settings.eTargetPlatform.TcAdapter
                    ElseIf path.StartsWith("ixt://", StringComparison.OrdinalIgnoreCase) Then
                        found = Settings.eTargetPlatform.Talbetro
                    Else
                        found = Settings.eTargetPlatform.localhost
                    End If
                End Using
                If found <> platform Then Throw New DBPlatformPellmell
            End If
            DBInfo.SetNewDBInfo(server, dbName, DBType.MSSQL, user, pwd)
            UseNewEMPTYDBInfo()
        End Sub

    End Class

End Namespace
