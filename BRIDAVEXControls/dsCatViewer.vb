''' <summary>
''' The saved state of a CatViewer tree: the paths of its expanded nodes and of its checked leaves.
''' </summary>
Public Class dsCatViewer
    Inherits DataSet

    ''' <summary>
    ''' Each table is added under the name its own constructor sets, and the Expands and Checks
    ''' properties below look the tables up by those names, so the names must stay the same in both
    ''' places.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsCatViewer"
        Me.Tables.Add(New ExpandsDataTable)
        Me.Tables.Add(New ChecksDataTable)
    End Sub

    Public ReadOnly Property Expands() As ExpandsDataTable
        Get
            Return CType(Me.Tables("Expands"), ExpandsDataTable)
        End Get
    End Property

    Public ReadOnly Property Checks() As ChecksDataTable
        Get
            Return CType(Me.Tables("Checks"), ChecksDataTable)
        End Get
    End Property

    ''' <summary>
    ''' The expanded nodes, keyed by Path (the node key).
    ''' </summary>
    Public Class ExpandsDataTable
        Inherits TypedTableBase(Of ExpandsRow)

        Public Sub New()
            Me.TableName = "Expands"
            ' Columns.Add returns the new column, which becomes the only primary key, so each path
            ' can be stored once and a second add of the same path throws.
            Me.PrimaryKey = New DataColumn() {Me.Columns.Add("Path", GetType(String))}
        End Sub

        Public Function AddExpandsRow(ByVal Path As String) As ExpandsRow
            ' Rows.Add builds the row through NewRowFromBuilder, so the cast to ExpandsRow holds.
            Return CType(Me.Rows.Add(Path), ExpandsRow)
        End Function

        Public Function FindByPath(ByVal Path As String) As ExpandsRow
            ' Looks the path up through the primary key and gives Nothing when the node is not
            ' expanded.
            Return CType(Me.Rows.Find(Path), ExpandsRow)
        End Function

        ''' <summary>
        ''' Without this override the table would build plain DataRows, and the casts in
        ''' AddExpandsRow and FindByPath would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ExpandsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ExpandsRow)
        End Function
    End Class

    ''' <summary>
    ''' The checked leaves, keyed by Path (the node key).
    ''' </summary>
    Public Class ChecksDataTable
        Inherits TypedTableBase(Of ChecksRow)

        Public Sub New()
            Me.TableName = "Checks"
            ' Same single-key rule as Expands: a leaf path can be checked only once.
            Me.PrimaryKey = New DataColumn() {Me.Columns.Add("Path", GetType(String))}
        End Sub

        Public Function AddChecksRow(ByVal Path As String) As ChecksRow
            Return CType(Me.Rows.Add(Path), ChecksRow)
        End Function

        Public Function FindByPath(ByVal Path As String) As ChecksRow
            ' Gives Nothing when the leaf is not checked.
            Return CType(Me.Rows.Find(Path), ChecksRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ChecksRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ChecksRow)
        End Function
    End Class

    ''' <summary>
    ''' An expanded node.
    ''' </summary>
    Public Class ExpandsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    ''' <summary>
    ''' A checked leaf.
    ''' </summary>
    Public Class ChecksRow
        Inherits DataRow

        ''' <summary>
        ''' Rows are made only by ChecksDataTable.NewRowFromBuilder, never directly.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
