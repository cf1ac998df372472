''' <summary>
''' The values entered for each property (by name, SMAP type, unit class and unit), kept by
''' PropertyHistory and saved as XML. A History row's items come back in the order they were added.
''' </summary>
Public Class PropertyHistorySet
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "PropertyHistorySet"
        Me.Tables.Add(New HistoryDataTable)
        Me.Tables.Add(New HistoryItemDataTable)
        ' The relation ties each item's id_history to a History id, so an item whose id_history
        ' matches no History row is refused, and deleting a History row also deletes its items;
        ' both tables must already be in Tables here.
        Me.Relations.Add("History_HistoryItem", Me.History.Columns("id"), Me.HistoryItem.Columns("id_history"))
    End Sub

    Public ReadOnly Property History() As HistoryDataTable
        Get
            ' The cast works because "History" is the name HistoryDataTable's constructor gives
            ' its table; a different table under that name would throw.
            Return CType(Me.Tables("History"), HistoryDataTable)
        End Get
    End Property

    Public ReadOnly Property HistoryItem() As HistoryItemDataTable
        Get
            Return CType(Me.Tables("HistoryItem"), HistoryItemDataTable)
        End Get
    End Property

    ''' <summary>
    ''' One row per property, keyed by Name, SMAP_Type, nUnitClass and nUnit; id numbers the rows.
    ''' </summary>
    Public Class HistoryDataTable
        Inherits TypedTableBase(Of HistoryRow)

        Public Sub New()
            Me.TableName = "History"
            ' The relation needs id to be unique, so a second row with the same id throws a
            ' ConstraintException.
            Me.Columns.Add("id", GetType(Integer)).Unique = True
            Me.Columns.Add("Name", GetType(String))
            For Each name As String In New String() {"SMAP_Type", "nUnitClass", "nUnit"}
                Me.Columns.Add(name, GetType(Integer))
            Next
            ' Primary key columns cannot hold DBNull, so a row with no Name is refused, and a
            ' second row with the same four values throws.
            Me.PrimaryKey = New DataColumn() {Me.Columns("Name"), Me.Columns("SMAP_Type"), Me.Columns("nUnitClass"), Me.Columns("nUnit")}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Function AddHistoryRow(ByVal id As Integer, ByVal Name As String, ByVal SMAP_Type As Integer, ByVal nUnitClass As Integer, ByVal nUnit As Integer) As HistoryRow
            ' Values go in column order, so AddHistoryRow(3, "Length", 1, 2, 5) stores id 3 and
            ' then the four key values.
            Return CType(Me.Rows.Add(id, Name, SMAP_Type, nUnitClass, nUnit), HistoryRow)
        End Function

        Public Function FindByNameSMAP_TypenUnitClassnUnit(ByVal Name As String, ByVal SMAP_Type As Integer, ByVal nUnitClass As Integer, ByVal nUnit As Integer) As HistoryRow
            ' The values must follow the PrimaryKey order; with no matching row, Find returns
            ' Nothing and so does this.
            Return CType(Me.Rows.Find(New Object() {Name, SMAP_Type, nUnitClass, nUnit}), HistoryRow)
        End Function

        ''' <summary>
        ''' Rows.Add and Find return HistoryRow objects only because new rows are made here, which
        ''' is what lets the casts in this class succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New HistoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(HistoryRow)
        End Function
    End Class

    ''' <summary>
    ''' The values of each History row, keyed by id_history and value.
    ''' </summary>
    Public Class HistoryItemDataTable
        Inherits TypedTableBase(Of HistoryItemRow)

        Public Sub New()
            Me.TableName = "HistoryItem"
            Me.Columns.Add("id_history", GetType(Integer))
            Me.Columns.Add("value", GetType(String))
            ' Text keys compare without case by default, so "abc" and "ABC" for the same property
            ' collide.
            Me.PrimaryKey = New DataColumn() {Me.Columns("id_history"), Me.Columns("value")}
        End Sub

        Public Function AddHistoryItemRow(ByVal parentHistoryRowByHistory_HistoryItem As HistoryRow, ByVal value As String) As HistoryItemRow
            ' Only the parent's id is copied, so the parent must already be in History or the
            ' relation's constraint throws; a Nothing parent throws before Add is called.
            Return CType(Me.Rows.Add(parentHistoryRowByHistory_HistoryItem.id, value), HistoryItemRow)
        End Function

        Public Sub RemoveHistoryItemRow(ByVal row As HistoryItemRow)
            Me.Rows.Remove(row)
        End Sub

        Public Function FindByid_historyvalue(ByVal id_history As Integer, ByVal value As String) As HistoryItemRow
            ' Returns Nothing when this property has no such value.
            Return CType(Me.Rows.Find(New Object() {id_history, value}), HistoryItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New HistoryItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(HistoryItemRow)
        End Function
    End Class

    ''' <summary>
    ''' A property.
    ''' </summary>
    Public Class HistoryRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property id() As Integer
            Get
                ' A row whose id is DBNull makes this cast throw.
                Return CType(Me("id"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property

        Public Function GetHistoryItemRows() As HistoryItemRow()
            ' GetChildRows builds its array from the type GetRowType gives, which is why this
            ' array cast succeeds.
            Return CType(Me.GetChildRows("History_HistoryItem"), HistoryItemRow())
        End Function
    End Class

    ''' <summary>
    ''' A value.
    ''' </summary>
    Public Class HistoryItemRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property value() As String
            Get
                ' Value is part of the key and so never DBNull, which keeps this cast from
                ' failing.
                Return CType(Me("value"), String)
            End Get
            Set(ByVal value As String)
                Me("value") = value
            End Set
        End Property
    End Class
End Class
