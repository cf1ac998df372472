Namespace BRIDAVEX.Base

    Partial Public Class Settings

        ''' <summary>
        ''' The folders (separated by ";") where the SQL Server instances of this computer record themselves, each
        ''' in a file "instances" of lines "server TAB instance TAB version" (the SQL Server stand-in writes it
        ''' on start). By default the folder the environment variable BRIDAVEX_SQLDATA names.
        ''' </summary>
        Public Shared Property SqlServerData() As String
            Get
                Return GetValue("SqlServerData", If(Environment.GetEnvironmentVariable("BRIDAVEX_SQLDATA"), ""))
            End Get
            Set(ByVal value As String)
                SetValue("SqlServerData", value)
            End Set
        End Property

    End Class

End Namespace
