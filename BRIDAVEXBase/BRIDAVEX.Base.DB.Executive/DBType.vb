Namespace BRIDAVEX.Base.DB.Executive

    ''' <summary>The kind of database server.</summary>
    Public Enum DBType
        MSSQL = 0
        ms_sql = 0
        ''' <summary>An Access database file (.mdb), opened as a SQLite file.</summary>
        Access = 1
    End Enum

    ''' <summary>What listing the databases of a server gave.</summary>
    Public Enum DefaultDBCreatorERR
        NoError = 0
        ServerCouldNotConnect = 1
        ServerCouldNotGetDBList = 2
    End Enum

End Namespace
