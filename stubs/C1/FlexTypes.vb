' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): the cell range, the event arguments and the enums
' that the grids of BRIDAVEX Bulk Part Adder and BRIDAVEX Controls use. Written from those callers.

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' A block of cells from (r1, c1) to (r2, c2). A range made with New has no grid and is not valid; it stands
    ''' for "no selection".
    ''' </summary>
    Public Structure CellRange
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer
        Friend Grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            Me.Grid = grid
            Me.r1 = Math.Min(r1, r2) : Me.r2 = Math.Max(r1, r2)
            Me.c1 = Math.Min(c1, c2) : Me.c2 = Math.Max(c1, c2)
        End Sub

        ''' <summary>True when the range belongs to a grid and every corner is a cell of it.</summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return Grid IsNot Nothing AndAlso Grid.IsCellValid(r1, c1) AndAlso Grid.IsCellValid(r2, c2)
            End Get
        End Property

        Friend Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return IsValid AndAlso row >= r1 AndAlso row <= r2 AndAlso col >= c1 AndAlso col <= c2
        End Function
    End Structure

    ''' <summary>Names a cell for BeforeEdit and AfterEdit; setting Cancel in BeforeEdit stops the edit.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    ''' <summary>Raised before an edited value is written; setting Cancel keeps the editor open.</summary>
    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    ''' <summary>The cursor cell before and after a move.</summary>
    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property OldRange As CellRange
        Public ReadOnly Property NewRange As CellRange
        Public Sub New(ByVal oldRange As CellRange, ByVal newRange As CellRange)
            Me.OldRange = oldRange : Me.NewRange = newRange
        End Sub
    End Class

    ''' <summary>
    ''' A sort asked for by a click on a column header. Setting Handled in BeforeSort leaves the rows as they are.
    ''' </summary>
    Public Class SortColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Order As SortFlags
        Public Property Handled As Boolean
        Public Sub New(ByVal col As Integer, ByVal order As SortFlags)
            Me.Col = col : Me.Order = order
        End Sub
    End Class

    ''' <summary>A column dragged by its header to a new position.</summary>
    Public Class DragRowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Position As Integer
        Public Sub New(ByVal col As Integer, ByVal position As Integer)
            Me.Col = col : Me.Position = position
        End Sub
    End Class

    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum TextAlignEnum
        GeneralCenter
        LeftCenter
        RightCenter
    End Enum

    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
        MultiColumn
    End Enum

    ''' <summary>Kept for the designers; columns are sized by code (Width, AutoSizeCol).</summary>
    Public Enum AllowResizingEnum
        None
        Columns
    End Enum

    ''' <summary>What the Tab key does: None leaves the grid, MoveDown moves the cursor down.</summary>
    Public Enum KeyActionEnum
        None
        MoveDown
    End Enum

    Public Enum HighLightEnum
        Never
        Always
    End Enum

    Public Enum FocusRectEnum
        None
        Light
    End Enum

    ''' <summary>
    ''' Cell and CellRange select cells; Row and RowRange select whole rows; ListBox selects rows one by one
    ''' (Ctrl+click adds a row).
    ''' </summary>
    Public Enum SelectionModeEnum
        Cell
        CellRange
        Row
        RowRange
        ListBox
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    ''' <summary>The grid's border; each value is the border's width in pixels.</summary>
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
        Fixed3D = 2
    End Enum
End Namespace
