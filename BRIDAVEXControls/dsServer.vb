''' <summary>
''' The recent database servers of frmDBSrv, read and written as XML in the temp folder. location is
''' unique, so adding a server already listed throws and the list holds each server once.
''' </summary>
Public Class dsServer
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsServer"
        Me.Tables.Add(New ServerDataTable)
    End Sub

    Public ReadOnly Property Server() As ServerDataTable
        Get
            Return CType(Me.Tables("Server"), ServerDataTable)
        End Get
    End Property

    ''' <summary>
    ''' One row per server, in the order added.
    ''' </summary>
    Public Class ServerDataTable
        Inherits TypedTableBase(Of ServerRow)

        Public Sub New()
            Me.TableName = "Server"
            Me.PrimaryKey = New DataColumn() {Me.Columns.Add("location", GetType(String))}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As ServerRow
            Get
                Return CType(Me.Rows(index), ServerRow)
            End Get
        End Property

        Public Function AddServerRow(ByVal location As String) As ServerRow
            Return CType(Me.Rows.Add(location), ServerRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ServerRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ServerRow)
        End Function
    End Class

    ''' <summary>
    ''' A server.
    ''' </summary>
    Public Class ServerRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property location() As String
            Get
                Return CType(Me("location"), String)
            End Get
            Set(ByVal value As String)
                Me("location") = value
            End Set
        End Property
    End Class
End Class
