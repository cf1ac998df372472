' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): rows, columns and their collections (Rows, Cols), as
' the grids of BRIDAVEX Bulk Part Adder and BRIDAVEX Controls use them. Written from those callers.

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' What rows and columns share: visibility, editability, a style, a size and data of the caller's own.
    ''' </summary>
    Public MustInherit Class RowCol
        Friend Grid As C1FlexGrid
        Friend mIndex As Integer
        Friend mSize As Integer = -1
        Private mVisible As Boolean = True
        Private mStyle As CellStyle

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return mIndex
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                Grid.LayoutChanged()
            End Set
        End Property

        Public Property AllowEditing() As Boolean = True
        Public Property UserData() As Object

        ''' <summary>The style of the row's or column's cells; Nothing until one is set.</summary>
        Public Property Style() As CellStyle
            Get
                Return mStyle
            End Get
            Set(ByVal value As CellStyle)
                mStyle = value
                Grid.Invalidate(Range)
            End Set
        End Property

        Friend MustOverride ReadOnly Property Range() As CellRange

        ''' <summary>The row's height or the column's width; the collection's DefaultSize until one is set.</summary>
        Friend Property Size() As Integer
            Get
                Return If(mSize < 0, If(TypeOf Me Is Row, Grid.Rows.DefaultSize, Grid.Cols.DefaultSize), mSize)
            End Get
            Set(ByVal value As Integer)
                mSize = value
                Grid.LayoutChanged()
            End Set
        End Property
    End Class

    ''' <summary>A row of the grid. Its cells are read and written by column number or column name.</summary>
    Public Class Row
        Inherits RowCol
        ''' <summary>Values of an unbound row (and of the fixed rows of a bound grid), by column.</summary>
        Friend Cells As New Dictionary(Of Column, Object)
        ''' <summary>Styles set on single cells of this row with SetCellStyle.</summary>
        Friend CellStyles As New Dictionary(Of Column, CellStyle)
        Friend mSelected As Boolean

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Return Grid(mIndex, col)
            End Get
            Set(ByVal value As Object)
                Grid(mIndex, col) = value
            End Set
        End Property

        Default Public Property Item(ByVal colName As String) As Object
            Get
                Return Grid(mIndex, colName)
            End Get
            Set(ByVal value As Object)
                Grid(mIndex, colName) = value
            End Set
        End Property

        ''' <summary>
        ''' Whether the row is selected: in ListBox mode each row on its own, otherwise the rows of the selection.
        ''' </summary>
        Public ReadOnly Property Selected() As Boolean
            Get
                Return Grid.IsRowSelected(mIndex)
            End Get
        End Property

        Friend Overrides ReadOnly Property Range() As CellRange
            Get
                Return Grid.GetCellRange(mIndex, 0, mIndex, Grid.Cols.Count - 1)
            End Get
        End Property
    End Class

    ''' <summary>A column of the grid. In a bound grid each column shows one column of the data table.</summary>
    Public Class Column
        Inherits RowCol
        Private mName As String = "", mCaption As String = ""
        ''' <summary>The data column this column shows, or Nothing when the grid is unbound.</summary>
        Friend DataColumn As DataColumn

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' The header text: the cell of the first fixed row, or the text kept here when there is no fixed row.
        ''' </summary>
        Public Property Caption() As String
            Get
                Return If(Grid.Rows.Fixed > 0 AndAlso Grid.Rows.Count > 0, CStr(Grid(0, mIndex)), mCaption)
            End Get
            Set(ByVal value As String)
                mCaption = value
                If Grid.Rows.Fixed > 0 AndAlso Grid.Rows.Count > 0 Then Grid(0, mIndex) = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return Size
            End Get
            Set(ByVal value As Integer)
                Size = value
            End Set
        End Property

        Public Property DataType() As Type
        Public Property ComboList() As String = ""
        ''' <summary>A control of the caller's own (for example a NumericUpDown) that edits this column's cells.</summary>
        Public Property Editor() As Control

        Friend Overrides ReadOnly Property Range() As CellRange
            Get
                Return Grid.GetCellRange(0, mIndex, Grid.Rows.Count - 1, mIndex)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' What Rows and Cols share: the first Fixed items are headers; items without a size of their own take
    ''' DefaultSize.
    ''' </summary>
    Public MustInherit Class RowColCollection(Of T As RowCol)
        Implements IEnumerable
        Friend Grid As C1FlexGrid
        Friend List As New List(Of T)
        Private mFixed As Integer = 1, mDefaultSize As Integer
        Private mCreate As Func(Of C1FlexGrid, T)

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal defaultSize As Integer, ByVal create As Func(Of C1FlexGrid, T))
            Me.Grid = grid
            mDefaultSize = defaultSize
            mCreate = create
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If List.Count > value Then Removing(List.GetRange(value, List.Count - value)) : List.RemoveRange(value, List.Count - value)
                While List.Count < value
                    List.Add(mCreate(Grid))
                End While
                Grid.StructureChanged()
            End Set
        End Property

        Friend Overridable Sub Removing(ByVal items As List(Of T))
        End Sub

        Public Property Fixed() As Integer
            Get
                Return mFixed
            End Get
            Set(ByVal value As Integer)
                mFixed = value
                Grid.StructureChanged()
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return mDefaultSize
            End Get
            Set(ByVal value As Integer)
                mDefaultSize = value
                Grid.LayoutChanged()
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray.GetEnumerator
        End Function
    End Class

    ''' <summary>
    ''' The rows of a grid. In a bound grid the rows after the fixed ones follow the rows of the data view.
    ''' </summary>
    Public Class RowCollection
        Inherits RowColCollection(Of Row)

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid, grid.Font.Height + 4, Function(g) New Row(g))
        End Sub

        ''' <summary>Appends an empty row and returns it.</summary>
        Public Function Add() As Row
            Count += 1
            Return List(Count - 1)
        End Function

        ''' <summary>Removes a row of an unbound grid.</summary>
        Public Sub Remove(ByVal index As Integer)
            List.RemoveAt(index)
            Grid.StructureChanged()
        End Sub
    End Class

    ''' <summary>The columns of a grid, by number or by name.</summary>
    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid, 75, Function(g) New Column(g))
        End Sub

        ''' <summary>The column of that name; a name that is not there throws ArgumentException.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim index As Integer = List.FindIndex(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
                If index < 0 Then Throw New ArgumentException("No column named '" & name & "'.", "name")
                Return List(index)
            End Get
        End Property

        ''' <summary>True when a column has that name; no column is named by an empty name.</summary>
        Public Function Contains(ByVal name As String) As Boolean
            Return Not String.IsNullOrEmpty(name) AndAlso List.Exists(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Drops the cells and cell styles the rows keep for removed columns.</summary>
        Friend Overrides Sub Removing(ByVal items As List(Of Column))
            For Each r As Row In Grid.Rows.List
                For Each c As Column In items
                    r.Cells.Remove(c)
                    r.CellStyles.Remove(c)
                Next
            Next
        End Sub

        ''' <summary>Moves a column to another position; its cells go with it.</summary>
        Friend Sub Move(ByVal index As Integer, ByVal position As Integer)
            Dim col As Column = List(index)
            List.RemoveAt(index)
            List.Insert(position, col)
            Grid.StructureChanged()
        End Sub
    End Class

End Namespace
