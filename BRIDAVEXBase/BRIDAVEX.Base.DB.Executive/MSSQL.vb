Imports System.Data.SqlClient

Namespace BRIDAVEX.Base.DB.Executive

    ''' <summary>
    ''' The names of the databases on SQL Server: each carries the prefix of its version ("xse221_Parts" is the
    ''' database "Parts" of version SE221).
    ''' </summary>
    Public Class MSSQL

        Public Const CurrentPrefix As String = "xse221_"
        Public Const CurrentVersion As String = "SE221"

        ''' <summary>Each prefix with the version it stands for, newest first.</summary>
        Public Shared ReadOnly Versions(,) As String = {{"xse221_", "SE221"}, {"xse220_", "SE220"}, {"xse219_", "SE219"}, {"xse110_", "ST10"}, {"xse109_", "ST9"}, {"xse108_", "ST8"}, {"xse107_", "ST7"}, {"xse106_", "ST6"}, {"xse105_", "ST5"}}

        ''' <summary>
        ''' The connection string of database <paramref name="dbName"/> (the full name) on <paramref name="server"/>;
        ''' an empty user is the login of this computer's own user.
        ''' </summary>
        Public Shared Function GetConnStr(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String) As String
            Dim b As New SqlConnectionStringBuilder
            b.DataSource = If(server, "")
            b.InitialCatalog = If(dbName, "")
            b.UserID = If(user, "")
            b.Password = If(pwd, "")
            Return b.ConnectionString
        End Function

        ''' <summary>The version the prefix of <paramref name="dbName"/> stands for, or "".</summary>
        Public Shared Function VersionOf(ByVal dbName As String) As String
            For i As Integer = 0 To Versions.GetUpperBound(0)
                If dbName.StartsWith(Versions(i, 0)) Then Return Versions(i, 1)
            Next
            Return ""
        End Function

        ''' <summary>The full name: a name with a version prefix as it is, else with the current prefix.</summary>
        Public Shared Function FullName(ByVal dbName As String) As String
            If VersionOf(dbName) <> "" Then Return dbName
            Return CurrentPrefix & dbName
        End Function

    End Class

End Namespace
