Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Executive

''' <summary>The rules and error paths of the database layer, called as the pickers call it.</summary>
<Collection("SqlServer")>
Public Class DBLayerTests

    Private ReadOnly S As String

    Public Sub New(ByVal fx As SqlServerFixture)
        S = fx.Server
    End Sub

    <Fact>
    Public Sub ConnectDB_RefusesMissingForeignAndWrongVersionDatabases()
        Assert.Throws(Of DBCannotConnectException)(Sub() DBCreator.ConnectDB(S, "NoSuchDB", "", "", Nothing, Settings.eTargetPlatform.none, False))
        Assert.True(msSqlDBCreator.CreateDatabase(S, "Versioned", "", ""))
        Using c = DBCon.Open(DBCreator.GetConnectionString(S, "xse221_Versioned", "", ""), DBType.MSSQL)
            DBCon.Command(c, "UPDATE DatabaseInfo SET version = @p0", "SE220").ExecuteNonQuery()
        End Using
        Dim ex = Assert.Throws(Of DBWrongVersionException)(Sub() DBCreator.ConnectDB(S, "Versioned", "", "", Nothing, Settings.eTargetPlatform.none, False))
        Assert.EndsWith("SE220", ex.Message)
        Using c = DBCon.Open(DBCreator.GetConnectionString(S, "master", "", ""), DBType.MSSQL)
            DBCon.Command(c, "CREATE DATABASE xse221_Foreign").ExecuteNonQuery()
        End Using
        Assert.Throws(Of DBNotSmapDBException)(Sub() DBCreator.ConnectDB(S, "Foreign", "", "", Nothing, Settings.eTargetPlatform.none, False))
    End Sub

    <Fact>
    Public Sub UnreachableServer_IsOffAndGivesNoList()
        Dim dt As DataTable = Nothing
        Assert.False(msSqlDBCreator.isServerOn("localhost,1", "", ""))
        Assert.Equal(DefaultDBCreatorERR.ServerCouldNotConnect, msSqlDBCreator.getDBList("localhost,1", dt, "", ""))
    End Sub

End Class
