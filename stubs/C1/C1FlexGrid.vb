' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid.C1FlexGrid), which no registry serves here: an owner-drawn,
' double-buffered grid control with fixed (header) rows and columns, cell styles, scroll bars, selection by mouse and
' keyboard, in-cell editing (text box, drop-down list, check box or the column's own editor control) and binding to a
' DataTable or DataView. Only the members that BRIDAVEX Bulk Part Adder and BRIDAVEX Controls use, written from them.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' A grid of cells. Rows.Fixed header rows and Cols.Fixed header columns stay in place while the rest scrolls.
    ''' </summary>
    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private Enum MouseAction
            None
            Selecting
            Header
            Dragging
        End Enum

        Private mRows As RowCollection, mCols As ColumnCollection, mStyles As CellStyleCollection
        Private mStyleInfo As String = "", mColumnInfo As String = "", mDataSource As Object
        ''' <summary>The view the bound rows come from, in its order; Nothing when the grid is unbound.</summary>
        Friend DataView As DataView
        Private mRow As Integer = -1, mCol As Integer = -1, mRowSel As Integer = -1, mColSel As Integer = -1
        Private mSortCol As Integer = -1, mSortOrder As SortFlags, mUpdating As Integer
        Private WithEvents vsb As New VScrollBar With {.Visible = False}
        Private WithEvents hsb As New HScrollBar With {.Visible = False}
        Private mScrollX As Integer, mScrollY As Integer, mLayoutDirty As Boolean = True
        Private mRowTop() As Integer = {}, mColLeft() As Integer = {}, mLastCol As Integer = -1
        Private mFixedHeight As Integer, mFixedWidth As Integer, mContentHeight As Integer, mContentWidth As Integer
        Private mEditor As Control, mEditRow As Integer, mEditCol As Integer, mFinishing As Boolean, mPicked As Boolean
        Private txtEditor As New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.None, .Visible = False}
        Private WithEvents cmbEditor As New ComboBox With {.Visible = False}
        Private chkEditor As New CheckBox With {.Visible = False}
        Private mHooked As New List(Of Control)
        Private mMouse As MouseAction, mMouseCol As Integer, mMouseX As Integer

        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        ''' <summary>Raised when the cursor cell (Row, Col) changes.</summary>
        Public Event RowColChange As EventHandler
        Public Event AfterRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs)
        ''' <summary>Raised when the selection changes.</summary>
        Public Event SelChange As EventHandler
        Public Event AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs)

        Protected Overridable Sub OnBeforeEdit(ByVal e As RowColEventArgs)
            RaiseEvent BeforeEdit(Me, e)
        End Sub
        Protected Overridable Sub OnAfterEdit(ByVal e As RowColEventArgs)
            RaiseEvent AfterEdit(Me, e)
        End Sub
        Protected Overridable Sub OnValidateEdit(ByVal e As ValidateEditEventArgs)
        End Sub
        Protected Overridable Sub OnRowColChange(ByVal e As EventArgs)
            RaiseEvent RowColChange(Me, e)
        End Sub
        Protected Overridable Sub OnAfterRowColChange(ByVal e As RangeEventArgs)
            RaiseEvent AfterRowColChange(Me, e)
        End Sub
        Protected Overridable Sub OnSelChange(ByVal e As EventArgs)
            RaiseEvent SelChange(Me, e)
        End Sub
        Protected Overridable Sub OnBeforeSort(ByVal e As SortColEventArgs)
        End Sub
        Protected Overridable Sub OnAfterSort(ByVal e As SortColEventArgs)
            RaiseEvent AfterSort(Me, e)
        End Sub
        Protected Overridable Sub OnBeforeDragColumn(ByVal e As DragRowColEventArgs)
        End Sub

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            ForeColor = SystemColors.WindowText
            mRows = New RowCollection(Me)
            mCols = New ColumnCollection(Me)
            Styles = New CellStyleCollection("")
            For Each child As Control In New Control() {vsb, hsb, txtEditor, cmbEditor, chkEditor}
                Controls.Add(child)
            Next
            For Each editor As Control In New Control() {txtEditor, cmbEditor, chkEditor}
                HookEditor(editor)
            Next
            mCols.Count = 10
            mRows.Count = 10
            mRow = 1 : mRowSel = 1 : mCol = 1 : mColSel = 1
        End Sub

        Public Property AllowEditing() As Boolean = True
        Public Property AllowAddNew() As Boolean
        Public Property AllowDelete() As Boolean
        Public Property AllowDragging() As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public Property AllowSorting() As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Public Property AllowResizing() As AllowResizingEnum = AllowResizingEnum.Columns
        ''' <summary>With AutoClipboard Ctrl+C copies the selection and Ctrl+V pastes into it.</summary>
        Public Property AutoClipboard() As Boolean
        ''' <summary>With AutoResize the columns fit their contents when data is bound.</summary>
        Public Property AutoResize() As Boolean = True
        ''' <summary>With ExtendLastCol the last visible column fills the width left over.</summary>
        Public Property ExtendLastCol() As Boolean
        Public Property KeyActionTab() As KeyActionEnum = KeyActionEnum.None
        ''' <summary>With ShowSort the header of the sorted column shows the sort direction.</summary>
        Public Property ShowSort() As Boolean = True
        Public Property HighLight() As HighLightEnum = HighLightEnum.Always
        Public Property FocusRect() As FocusRectEnum = FocusRectEnum.Light
        Public Property SelectionMode() As SelectionModeEnum = SelectionModeEnum.CellRange
        Public Property BorderStyle() As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.Fixed3D
        ''' <summary>Choices for the next edits, separated by "|"; when empty the cell's and column's lists apply.</summary>
        Public Property ComboList() As String = ""

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return mRows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return mCols
            End Get
        End Property

        Public Property Styles() As CellStyleCollection
            Get
                Return mStyles
            End Get
            Set(ByVal value As CellStyleCollection)
                mStyles = value
                mStyles.Grid = Me
                Repaint()
            End Set
        End Property

        ''' <summary>
        ''' A style-definition string ("Name{Key:Value;...}" blocks separated by tabs) applied to Styles.
        ''' </summary>
        Public Property StyleInfo() As String
            Get
                Return mStyleInfo
            End Get
            Set(ByVal value As String)
                mStyleInfo = value
                mStyles.Parse(value)
                Repaint()
            End Set
        End Property

        ''' <summary>
        ''' A column-definition string: "count,fixed,...,Columns:" then "index{Name:...;Width:...;Style:""..."";}"
        ''' blocks separated by tabs.
        ''' </summary>
        Public Property ColumnInfo() As String
            Get
                Return mColumnInfo
            End Get
            Set(ByVal value As String)
                mColumnInfo = value
                Dim at As Integer = value.IndexOf("Columns:")
                If at < 0 Then Return
                Dim head() As String = value.Substring(0, at).Split(","c)
                mCols.Count = CInt(head(0))
                mCols.Fixed = CInt(head(1))
                For Each block As KeyValuePair(Of String, String) In CellStyle.SplitBlocks(value.Substring(at + 8))
                    Dim col As Column = mCols(CInt(block.Key))
                    For Each entry As KeyValuePair(Of String, String) In CellStyle.SplitDefinition(block.Value)
                        Select Case entry.Key
                            Case "Name" : col.Name = entry.Value
                            Case "Width" : col.Width = CInt(entry.Value)
                            Case "AllowEditing" : col.AllowEditing = CBool(entry.Value)
                            Case "DataType" : col.DataType = Type.GetType(entry.Value)
                            Case "Style", "TextAlign"
                                If entry.Value = "" Then Continue For
                                If col.Style Is Nothing Then col.Style = New CellStyle(Nothing)
                                col.Style.ParseString(If(entry.Key = "Style", entry.Value, entry.Key & ":" & entry.Value))
                        End Select
                    Next
                Next
            End Set
        End Property

#Region "Data"
        ''' <summary>
        ''' A DataTable (shown through its DefaultView) or a DataView: one column per data column, one row per row
        ''' of the view in its order. Edits are written to the data rows and the grid follows the view's changes.
        ''' </summary>
        Public Property DataSource() As Object
            Get
                Return mDataSource
            End Get
            Set(ByVal value As Object)
                FinishEditing(True)
                If DataView IsNot Nothing Then RemoveHandler DataView.ListChanged, AddressOf DataView_ListChanged
                mDataSource = value
                DataView = If(TypeOf value Is DataTable, CType(value, DataTable).DefaultView, TryCast(value, DataView))
                If DataView IsNot Nothing Then AddHandler DataView.ListChanged, AddressOf DataView_ListChanged
                mSortCol = -1
                BindColumns()
                If DataView IsNot Nothing AndAlso AutoResize Then AutoSizeCols()
                If mRow < mRows.Fixed OrElse mCol < mCols.Fixed Then SelectRange(mRows.Fixed, mCols.Fixed, mRows.Fixed, mCols.Fixed, False)
            End Set
        End Property

        ''' <summary>Rebuilds the non-fixed columns from the bound table (none when unbound), then the rows.</summary>
        Private Sub BindColumns()
            mCols.Count = mCols.Fixed
            If DataView IsNot Nothing Then
                For Each dc As DataColumn In DataView.Table.Columns
                    mCols.List.Add(New Column(Me) With {.Name = dc.ColumnName, .DataType = dc.DataType, .DataColumn = dc})
                Next
            End If
            SyncRows()
            For Each col As Column In mCols.List
                If col.DataColumn IsNot Nothing Then col.Caption = col.DataColumn.Caption
            Next
        End Sub

        ''' <summary>Makes the data rows as many as the rows of the view (none when unbound).</summary>
        Private Sub SyncRows()
            If DataView Is Nothing AndAlso mDataSource IsNot Nothing Then Return
            Dim wanted As Integer = mRows.Fixed + If(DataView Is Nothing, 0, DataView.Count)
            If mRows.List.Count > wanted Then mRows.List.RemoveRange(wanted, mRows.List.Count - wanted)
            While mRows.List.Count < wanted
                mRows.List.Add(New Row(Me))
            End While
            StructureChanged()
        End Sub

        Private Sub DataView_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.ItemChanged
                    Invalidate(GetCellRange(e.NewIndex + mRows.Fixed, 0, e.NewIndex + mRows.Fixed, mCols.Count - 1))
                Case ListChangedType.PropertyDescriptorAdded, ListChangedType.PropertyDescriptorDeleted
                    BindColumns()
                Case Else
                    SyncRows()
            End Select
        End Sub

        ''' <summary>
        ''' The value of a cell. Bound cells read and write the data row (an empty text writes DBNull to a column
        ''' that is not text); the first fixed row holds the column captions.
        ''' </summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Dim c As Column = mCols(col)
                If IsBound(row, c) Then Return DataView(row - mRows.Fixed).Row(c.DataColumn)
                Dim value As Object = Nothing
                mRows(row).Cells.TryGetValue(c, value)
                Return value
            End Get
            Set(ByVal value As Object)
                Dim c As Column = mCols(col)
                If IsBound(row, c) Then
                    DataView(row - mRows.Fixed).Row(c.DataColumn) = ToType(value, c.DataColumn.DataType)
                Else
                    mRows(row).Cells(c) = value
                    Invalidate(GetCellRange(row, col, row, col))
                End If
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return Item(row, mCols(colName).Index)
            End Get
            Set(ByVal value As Object)
                Item(row, mCols(colName).Index) = value
            End Set
        End Property

        Private Function IsBound(ByVal row As Integer, ByVal c As Column) As Boolean
            Return DataView IsNot Nothing AndAlso row >= mRows.Fixed AndAlso c.DataColumn IsNot Nothing
        End Function

        ''' <summary>
        ''' Converts a value (often an editor's text) to a type; an empty text becomes DBNull unless the type is String.
        ''' </summary>
        Private Shared Function ToType(ByVal value As Object, ByVal type As Type) As Object
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "" AndAlso type IsNot GetType(String)) Then Return DBNull.Value
            If type Is Nothing OrElse TypeOf value Is DBNull OrElse type.IsInstanceOfType(value) Then Return value
            Return Convert.ChangeType(value, type, Globalization.CultureInfo.CurrentCulture)
        End Function

        ''' <summary>Empties every cell that is not bound and drops the styles set on single cells.</summary>
        Public Sub Clear()
            For Each r As Row In mRows.List
                r.Cells.Clear()
                r.CellStyles.Clear()
            Next
            Repaint()
        End Sub

        ''' <summary>Appends a row filled from a tab-separated text, one part per column from column 0.</summary>
        Public Sub AddItem(ByVal item As String)
            Dim r As Row = mRows.Add()
            Dim parts() As String = item.Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, mCols.Count) - 1
                r.Cells(mCols(i)) = parts(i)
            Next
        End Sub

        ''' <summary>
        ''' The first row from rowStart whose cell in col equals value (going round to the first data row when wrap
        ''' is set); -1 when there is none.
        ''' </summary>
        Public Function FindRow(ByVal value As Object, ByVal rowStart As Integer, ByVal col As Integer, ByVal wrap As Boolean) As Integer
            Dim rows As IEnumerable(Of Integer) = Enumerable.Range(Math.Max(rowStart, 0), Math.Max(0, mRows.Count - rowStart))
            If wrap Then rows = rows.Concat(Enumerable.Range(mRows.Fixed, Math.Max(0, Math.Min(rowStart, mRows.Count) - mRows.Fixed)))
            For Each r As Integer In rows
                Dim cell As Object = Me(r, col)
                If Equals(cell, value) OrElse (cell IsNot Nothing AndAlso value IsNot Nothing AndAlso cell.ToString = value.ToString) Then Return r
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Sorts the data rows by a column. A bound grid sorts its view; an unbound grid moves its rows, with their
        ''' styles and UserData.
        ''' </summary>
        Public Sub Sort(ByVal order As SortFlags, ByVal col As Integer)
            If order = SortFlags.None Then Return
            FinishEditing(False)
            mSortCol = col
            mSortOrder = order
            Dim c As Column = mCols(col)
            If DataView IsNot Nothing AndAlso c.DataColumn IsNot Nothing Then
                DataView.Sort = "[" & c.DataColumn.ColumnName & "]" & If(order = SortFlags.Descending, " DESC", "")
                Return
            End If
            Dim data As List(Of Row) = mRows.List.GetRange(mRows.Fixed, mRows.Count - mRows.Fixed)
            Dim byValue As IComparer(Of Object) = Collections.Generic.Comparer(Of Object).Create(AddressOf CompareValues)
            data = If(order = SortFlags.Descending, data.OrderByDescending(Function(r) Me(r.Index, col), byValue),
                      data.OrderBy(Function(r) Me(r.Index, col), byValue)).ToList
            mRows.List.RemoveRange(mRows.Fixed, data.Count)
            mRows.List.AddRange(data)
            StructureChanged()
        End Sub

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            If a Is Nothing OrElse TypeOf a Is DBNull Then Return If(b Is Nothing OrElse TypeOf b Is DBNull, 0, -1)
            If b Is Nothing OrElse TypeOf b Is DBNull Then Return 1
            If a.GetType Is b.GetType AndAlso TypeOf a Is IComparable Then Return CType(a, IComparable).CompareTo(b)
            If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
            Return String.Compare(a.ToString, b.ToString, StringComparison.CurrentCultureIgnoreCase)
        End Function
#End Region

#Region "Styles"
        ''' <summary>Gives one cell a style of its own, ahead of its row's and column's styles.</summary>
        Public Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            mRows(row).CellStyles.Remove(mCols(col))
            If style IsNot Nothing Then mRows(row).CellStyles.Add(mCols(col), style)
            Invalidate(GetCellRange(row, col, row, col))
        End Sub

        Private Function IsFixed(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row < mRows.Fixed OrElse col < mCols.Fixed
        End Function

        ''' <summary>
        ''' An attribute of a cell: from the cell's own style, then its row's, its column's (not for fixed cells),
        ''' then Fixed, Alternate (odd rows) or Normal; Nothing when none sets it.
        ''' </summary>
        Private Function StyleValue(ByVal row As Integer, ByVal col As Integer, ByVal key As String) As Object
            Dim r As Row = mRows(row), c As Column = mCols(col), own As CellStyle = Nothing
            r.CellStyles.TryGetValue(c, own)
            Dim chain() As CellStyle = If(IsFixed(row, col), {own, r.Style, mStyles.Fixed},
                                          {own, r.Style, c.Style, If(row Mod 2 = 1, mStyles.Alternate, mStyles.Normal)})
            For Each style As CellStyle In chain
                Dim value As Object = If(style Is Nothing, Nothing, style.Find(key))
                If value IsNot Nothing Then Return value
            Next
            Return Nothing
        End Function

        Private Function CellDataType(ByVal row As Integer, ByVal col As Integer) As Type
            Return If(StyleValue(row, col, "DataType"), mCols(col).DataType)
        End Function

        Private Function IsBooleanCell(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return IsCellValid(row, col) AndAlso Not IsFixed(row, col) AndAlso CellDataType(row, col) Is GetType(Boolean)
        End Function

        Private Shared Function IsTrue(ByVal value As Object) As Boolean
            Return value IsNot Nothing AndAlso Not TypeOf value Is DBNull AndAlso CBool(value)
        End Function

        ''' <summary>
        ''' The choices for editing a cell: the grid's list, else the cell's or row's style's, the column's, the
        ''' column style's; "" when there are none.
        ''' </summary>
        Private Function CellComboList(ByVal row As Integer, ByVal col As Integer) As String
            Dim r As Row = mRows(row), c As Column = mCols(col), own As CellStyle = Nothing
            r.CellStyles.TryGetValue(c, own)
            For Each list As String In {ComboList, If(own Is Nothing, Nothing, own.ComboList), If(r.Style Is Nothing, Nothing, r.Style.ComboList),
                                        c.ComboList, If(c.Style Is Nothing, Nothing, c.Style.ComboList)}
                If Not String.IsNullOrEmpty(list) Then Return list
            Next
            Return ""
        End Function

        ''' <summary>The text a cell shows: its value in its style's format.</summary>
        Private Function CellText(ByVal row As Integer, ByVal col As Integer) As String
            Dim value As Object = Me(row, col)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Dim format As String = StyleValue(row, col, "Format")
            If String.IsNullOrEmpty(format) OrElse IsFixed(row, col) Then Return value.ToString
            Dim type As Type = CellDataType(row, col)
            If TypeOf value Is String AndAlso type IsNot Nothing AndAlso type IsNot GetType(String) Then
                Try
                    value = Convert.ChangeType(value, type)
                Catch ex As FormatException
                End Try
            End If
            Return If(TypeOf value Is IFormattable, CType(value, IFormattable).ToString(format, Nothing), value.ToString)
        End Function
#End Region

#Region "Selection"
        ''' <summary>The row of the cursor cell; -1 when nothing is selected. Setting it moves the cursor.</summary>
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                [Select](value, If(mCol < 0, mCols.Fixed, mCol))
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                [Select](If(mRow < 0, mRows.Fixed, mRow), value)
            End Set
        End Property

        ''' <summary>The row at the other end of the selection from Row.</summary>
        Public ReadOnly Property RowSel() As Integer
            Get
                Return mRowSel
            End Get
        End Property

        ''' <summary>
        ''' The selected cells (whole rows in the row selection modes); not valid when nothing is selected.
        ''' </summary>
        Public ReadOnly Property Selection() As CellRange
            Get
                If mRow < 0 OrElse mCol < 0 Then Return New CellRange
                If IsRowMode() Then Return GetCellRange(mRow, mCols.Fixed, mRowSel, mCols.Count - 1)
                Return GetCellRange(mRow, mCol, mRowSel, mColSel)
            End Get
        End Property

        Public Function GetCellRange(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As CellRange
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        Public Function IsCellValid(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row >= 0 AndAlso row < mRows.Count AndAlso col >= 0 AndAlso col < mCols.Count
        End Function

        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            SelectRange(row, col, row, col, False)
        End Sub

        ''' <summary>Selects a range; a range that is not valid (such as New CellRange) clears the selection.</summary>
        Public Overloads Sub [Select](ByVal rg As CellRange)
            If rg.IsValid Then SelectRange(rg.r1, rg.c1, rg.r2, rg.c2, False) Else SelectRange(-1, -1, -1, -1, False)
        End Sub

        Private Function IsRowMode() As Boolean
            Return SelectionMode = SelectionModeEnum.Row OrElse SelectionMode = SelectionModeEnum.RowRange OrElse SelectionMode = SelectionModeEnum.ListBox
        End Function

        Private Function IsRangeMode() As Boolean
            Return SelectionMode = SelectionModeEnum.CellRange OrElse SelectionMode = SelectionModeEnum.RowRange OrElse SelectionMode = SelectionModeEnum.ListBox
        End Function

        Friend Function IsRowSelected(ByVal row As Integer) As Boolean
            If SelectionMode = SelectionModeEnum.ListBox Then Return mRows(row).mSelected
            Return mRow >= 0 AndAlso row >= Math.Min(mRow, mRowSel) AndAlso row <= Math.Max(mRow, mRowSel)
        End Function

        ''' <summary>
        ''' Moves the cursor to (row, col) and the other end of the selection to (rowSel, colSel), commits an edit
        ''' elsewhere, scrolls into view and raises RowColChange, AfterRowColChange and SelChange. With keepList the
        ''' rows already selected in ListBox mode stay selected.
        ''' </summary>
        Private Sub SelectRange(ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer, ByVal keepList As Boolean)
            If Not IsCellValid(row, col) OrElse Not IsCellValid(rowSel, colSel) Then
                row = -1 : col = -1 : rowSel = -1 : colSel = -1
            End If
            If Not IsRangeMode() Then rowSel = row : colSel = col
            If mEditor IsNot Nothing AndAlso (row <> mEditRow OrElse col <> mEditCol) AndAlso Not FinishEditing(False) Then Return
            Dim oldCell As CellRange = GetCellRange(mRow, mCol, mRow, mCol)
            Dim moved As Boolean = row <> mRow OrElse col <> mCol
            If Not moved AndAlso rowSel = mRowSel AndAlso colSel = mColSel AndAlso Not keepList Then Return
            mRow = row : mCol = col : mRowSel = rowSel : mColSel = colSel
            If SelectionMode = SelectionModeEnum.ListBox AndAlso Not keepList Then
                For Each r As Row In mRows.List
                    r.mSelected = row >= 0 AndAlso r.mIndex >= Math.Min(row, rowSel) AndAlso r.mIndex <= Math.Max(row, rowSel)
                Next
            End If
            If rowSel >= 0 Then ShowCell(rowSel, colSel)
            Repaint()
            If moved Then
                OnRowColChange(EventArgs.Empty)
                If mRow <> row OrElse mCol <> col Then Return
                OnAfterRowColChange(New RangeEventArgs(oldCell, GetCellRange(row, col, row, col)))
                If mRow <> row OrElse mCol <> col Then Return
            End If
            OnSelChange(EventArgs.Empty)
        End Sub
#End Region

#Region "Layout"
        ''' <summary>
        ''' The part of the control the cells are drawn in: inside the border, beside the scroll bars.
        ''' </summary>
        Private Function ViewRect() As Rectangle
            Dim b As Integer = CInt(BorderStyle)
            Return New Rectangle(b, b, ClientSize.Width - 2 * b - If(vsb.Visible, vsb.Width, 0), ClientSize.Height - 2 * b - If(hsb.Visible, hsb.Height, 0))
        End Function

        Friend Sub LayoutChanged()
            mLayoutDirty = True
            If mRows Is Nothing OrElse mUpdating > 0 Then Return
            UpdateScrollBars()
            If mEditor IsNot Nothing Then mEditor.Bounds = GetCellRect(mEditRow, mEditCol)
            Invalidate()
        End Sub

        ''' <summary>
        ''' Called when rows or columns are added, removed, moved or made fixed: renumbers them and keeps the selection
        ''' inside the grid.
        ''' </summary>
        Friend Sub StructureChanged()
            If mRows Is Nothing OrElse mCols Is Nothing Then Return
            For i As Integer = 0 To mRows.List.Count - 1
                mRows.List(i).mIndex = i
            Next
            For i As Integer = 0 To mCols.List.Count - 1
                mCols.List(i).mIndex = i
            Next
            If mEditor IsNot Nothing AndAlso Not IsCellValid(mEditRow, mEditCol) Then FinishEditing(True)
            LayoutChanged()
            If mRow >= mRows.Count OrElse mCol >= mCols.Count OrElse mRowSel >= mRows.Count OrElse mColSel >= mCols.Count Then
                Dim row As Integer = If(mRows.Count > mRows.Fixed, Math.Min(mRow, mRows.Count - 1), -1)
                Dim col As Integer = Math.Min(mCol, mCols.Count - 1)
                SelectRange(row, col, row, col, False)
            End If
        End Sub

        ''' <summary>
        ''' Works out where each visible row and column starts (fixed ones from the top left, the others after the
        ''' fixed ones), when something changed since the last time.
        ''' </summary>
        Private Sub EnsureLayout()
            If Not mLayoutDirty Then Return
            mLayoutDirty = False
            mFixedHeight = Place(mRows.List, mRows.Fixed, mRowTop, mContentHeight, Nothing)
            mFixedWidth = Place(mCols.List, mCols.Fixed, mColLeft, mContentWidth, mLastCol)
        End Sub

        ''' <summary>
        ''' Sets starts(i) to where item i starts (-1 when hidden) and returns the size of the fixed items; content is
        ''' the size of the others and last the last visible item.
        ''' </summary>
        Private Function Place(Of T As RowCol)(ByVal items As List(Of T), ByVal fixed As Integer, ByRef starts() As Integer, ByRef content As Integer, ByRef last As Integer) As Integer
            ReDim starts(items.Count - 1)
            Dim pos As Integer = 0, fixedSize As Integer = -1
            last = -1
            For i As Integer = 0 To items.Count - 1
                If i = fixed Then fixedSize = pos
                starts(i) = If(items(i).Visible, pos, -1)
                If items(i).Visible Then pos += items(i).Size : last = i
            Next
            If fixedSize < 0 Then fixedSize = pos
            content = pos - fixedSize
            Return fixedSize
        End Function

        ''' <summary>Where a cell is on the control, scrolled; empty for a hidden cell.</summary>
        Private Function GetCellRect(ByVal row As Integer, ByVal col As Integer) As Rectangle
            EnsureLayout()
            If Not IsCellValid(row, col) OrElse mRowTop(row) < 0 OrElse mColLeft(col) < 0 Then Return Rectangle.Empty
            Dim view As Rectangle = ViewRect()
            Dim x As Integer = view.Left + mColLeft(col) - If(col >= mCols.Fixed, mScrollX, 0)
            Dim w As Integer = mCols(col).Width
            If ExtendLastCol AndAlso col = mLastCol Then w = Math.Max(w, view.Right - x)
            Return New Rectangle(x, view.Top + mRowTop(row) - If(row >= mRows.Fixed, mScrollY, 0), w, mRows(row).Size)
        End Function

        ''' <summary>
        ''' The part of the view a cell may show in: scrolling cells stay out of the fixed rows and columns.
        ''' </summary>
        Private Function CellArea(ByVal row As Integer, ByVal col As Integer) As Rectangle
            Dim view As Rectangle = ViewRect()
            Return Rectangle.FromLTRB(If(col >= mCols.Fixed, view.Left + mFixedWidth, view.Left),
                                      If(row >= mRows.Fixed, view.Top + mFixedHeight, view.Top), view.Right, view.Bottom)
        End Function

        ''' <summary>The cell under a point as (col, row), or (-1, -1).</summary>
        Private Function HitTest(ByVal p As Point) As Point
            EnsureLayout()
            For r As Integer = 0 To mRows.Count - 1
                Dim band As Rectangle = GetCellRect(r, mLastCol)
                If mRowTop(r) < 0 OrElse p.Y < band.Top OrElse p.Y >= band.Bottom OrElse p.Y < CellArea(r, 0).Top Then Continue For
                For c As Integer = 0 To mCols.Count - 1
                    If GetCellRect(r, c).Contains(p) AndAlso CellArea(r, c).Contains(p) Then Return New Point(c, r)
                Next
                Exit For
            Next
            Return New Point(-1, -1)
        End Function

        Private Sub UpdateScrollBars()
            EnsureLayout()
            Dim b As Integer = CInt(BorderStyle)
            Dim w As Integer = ClientSize.Width - 2 * b, h As Integer = ClientSize.Height - 2 * b
            Dim needV As Boolean = mFixedHeight + mContentHeight > h
            Dim needH As Boolean = mFixedWidth + mContentWidth > w - If(needV, vsb.Width, 0)
            If needH AndAlso Not needV Then needV = mFixedHeight + mContentHeight > h - hsb.Height
            vsb.Bounds = New Rectangle(b + w - vsb.Width, b, vsb.Width, h - If(needH, hsb.Height, 0))
            hsb.Bounds = New Rectangle(b, b + h - hsb.Height, w - If(needV, vsb.Width, 0), hsb.Height)
            vsb.Visible = needV
            hsb.Visible = needH
            Dim pageH As Integer = Math.Max(1, h - If(needH, hsb.Height, 0) - mFixedHeight)
            Dim pageW As Integer = Math.Max(1, w - If(needV, vsb.Width, 0) - mFixedWidth)
            mScrollY = If(needV, Math.Max(0, Math.Min(mScrollY, mContentHeight - pageH)), 0)
            mScrollX = If(needH, Math.Max(0, Math.Min(mScrollX, mContentWidth - pageW)), 0)
            vsb.Maximum = Math.Max(0, mContentHeight - 1) : vsb.LargeChange = pageH : vsb.SmallChange = mRows.DefaultSize : vsb.Value = mScrollY
            hsb.Maximum = Math.Max(0, mContentWidth - 1) : hsb.LargeChange = pageW : hsb.SmallChange = mCols.DefaultSize \ 3 : hsb.Value = mScrollX
        End Sub

        ''' <summary>Scrolls so that a cell is in view.</summary>
        Private Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            Dim rc As Rectangle = GetCellRect(row, col), area As Rectangle = CellArea(row, col)
            If rc.IsEmpty Then Return
            If row >= mRows.Fixed Then mScrollY += Math.Max(0, rc.Bottom - area.Bottom) - Math.Max(0, area.Top - rc.Top + Math.Max(0, rc.Bottom - area.Bottom))
            If col >= mCols.Fixed AndAlso Not (ExtendLastCol AndAlso col = mLastCol) Then mScrollX += Math.Max(0, rc.Right - area.Right) - Math.Max(0, area.Left - rc.Left + Math.Max(0, rc.Right - area.Right))
            LayoutChanged()
        End Sub

        Private Sub ScrollBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles vsb.ValueChanged, hsb.ValueChanged
            If mScrollY = vsb.Value AndAlso mScrollX = hsb.Value Then Return
            mScrollY = vsb.Value
            mScrollX = hsb.Value
            If mEditor IsNot Nothing Then mEditor.Bounds = GetCellRect(mEditRow, mEditCol)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If vsb.Visible Then vsb.Value = Math.Max(0, Math.Min(vsb.Maximum - vsb.LargeChange + 1, vsb.Value - Math.Sign(e.Delta) * 3 * mRows.DefaultSize))
        End Sub

        ''' <summary>Resizes the columns to fit their text, plus extraSpace pixels.</summary>
        Public Sub AutoSizeCols(Optional ByVal extraSpace As Integer = 0)
            For c As Integer = 0 To mCols.Count - 1
                AutoSizeColumn(c, extraSpace)
            Next
        End Sub

        Public Sub AutoSizeCol(ByVal col As Integer)
            AutoSizeColumn(col, 0)
        End Sub

        Private Sub AutoSizeColumn(ByVal col As Integer, ByVal extraSpace As Integer)
            Dim width As Integer = 16
            Using image As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(image)
                For r As Integer = 0 To mRows.Count - 1
                    If mRows(r).Visible AndAlso Not IsBooleanCell(r, col) Then
                        width = Math.Max(width, CInt(g.MeasureString(CellText(r, col), If(StyleValue(r, col, "Font"), Font)).Width) + 7)
                    End If
                Next
            End Using
            mCols(col).Width = width + extraSpace
        End Sub

        ''' <summary>Holds back repainting and scroll bar updates until EndUpdate.</summary>
        Public Sub BeginUpdate()
            mUpdating += 1
        End Sub

        Public Sub EndUpdate()
            mUpdating = Math.Max(0, mUpdating - 1)
            If mUpdating = 0 Then LayoutChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        ''' <summary>Ends the initialization (any BeginUpdate left open with it).</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mUpdating = 0
            LayoutChanged()
        End Sub

        Private Sub Repaint()
            If mUpdating = 0 Then Invalidate()
        End Sub

        ''' <summary>Repaints the cells of a range; a range that is not valid repaints the whole grid.</summary>
        Public Overridable Overloads Sub Invalidate(ByVal rg As CellRange)
            If mUpdating > 0 Then Return
            Dim a As Rectangle = If(rg.IsValid, GetCellRect(rg.r1, rg.c1), Rectangle.Empty)
            Dim b As Rectangle = If(rg.IsValid, GetCellRect(rg.r2, rg.c2), Rectangle.Empty)
            If a.IsEmpty OrElse b.IsEmpty Then Invalidate() Else Invalidate(Rectangle.Union(a, b))
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            EnsureLayout()
            Using brush As New SolidBrush(mStyles.EmptyArea.BackColor)
                e.Graphics.FillRectangle(brush, ClientRectangle)
            End Using
            For r As Integer = 0 To mRows.Count - 1
                Dim band As Rectangle = GetCellRect(r, mLastCol)
                If mRowTop(r) >= 0 AndAlso band.Bottom > CellArea(r, 0).Top AndAlso band.Top < ViewRect.Bottom Then DrawRow(e, r)
            Next
            If BorderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle Then
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            ElseIf BorderStyle = Util.BaseControls.BorderStyleEnum.Fixed3D Then
                ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken)
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Draws the visible cells of a row.</summary>
        Protected Overridable Sub DrawRow(ByVal e As PaintEventArgs, ByVal row As Integer)
            For c As Integer = 0 To mCols.Count - 1
                DrawCell(e, row, c)
            Next
        End Sub

        ''' <summary>
        ''' Draws one cell with its style: background (highlighted when selected), grid lines, then the text in the
        ''' cell's format and alignment, or a check box for a Boolean cell. Returns the width drawn (0 when the cell is
        ''' hidden or out of view).
        ''' </summary>
        Protected Overridable Function DrawCell(ByVal e As PaintEventArgs, ByVal row As Integer, ByVal col As Integer) As Integer
            Dim rc As Rectangle = GetCellRect(row, col)
            Dim clip As Rectangle = Rectangle.Intersect(rc, CellArea(row, col))
            If clip.Width <= 0 OrElse clip.Height <= 0 Then Return 0
            Dim g As Graphics = e.Graphics, state As Drawing2D.GraphicsState = g.Save()
            g.SetClip(clip)
            Dim fixedCell As Boolean = IsFixed(row, col), current As Boolean = row = mRow AndAlso col = mCol
            Dim back As Color = If(StyleValue(row, col, "BackColor"), BackColor), fore As Color = If(StyleValue(row, col, "ForeColor"), ForeColor)
            If Not fixedCell AndAlso HighLight <> HighLightEnum.Never AndAlso
                If(IsRowMode(), IsRowSelected(row), Selection.Contains(row, col) AndAlso Not current) Then
                back = mStyles.Highlight.BackColor
                fore = mStyles.Highlight.ForeColor
            End If
            Using brush As New SolidBrush(back), pen As New Pen(If(fixedCell, SystemColors.ControlDark, SystemColors.ControlLight))
                g.FillRectangle(brush, rc)
                g.DrawLines(pen, {New Point(rc.Left, rc.Bottom - 1), New Point(rc.Right - 1, rc.Bottom - 1), New Point(rc.Right - 1, rc.Top)})
            End Using
            Dim value As Object = Me(row, col)
            If IsBooleanCell(row, col) Then
                ControlPaint.DrawCheckBox(g, New Rectangle(rc.Left + (rc.Width - 13) \ 2, rc.Top + (rc.Height - 13) \ 2, 13, 13),
                                          If(IsTrue(value), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            Else
                Dim align As TextAlignEnum = If(StyleValue(row, col, "TextAlign"), TextAlignEnum.GeneralCenter)
                If align = TextAlignEnum.GeneralCenter Then
                    align = If(Not fixedCell AndAlso Not TypeOf value Is String AndAlso IsNumeric(value), TextAlignEnum.RightCenter, TextAlignEnum.LeftCenter)
                End If
                Using sf As New StringFormat(StringFormatFlags.NoWrap), brush As New SolidBrush(fore)
                    sf.LineAlignment = StringAlignment.Center
                    sf.Trimming = StringTrimming.EllipsisCharacter
                    sf.Alignment = If(align = TextAlignEnum.RightCenter, StringAlignment.Far, StringAlignment.Near)
                    g.DrawString(CellText(row, col), If(StyleValue(row, col, "Font"), Font), brush, New RectangleF(rc.X + 2, rc.Y, rc.Width - 5, rc.Height - 1), sf)
                End Using
            End If
            If ShowSort AndAlso col = mSortCol AndAlso row = mRows.Fixed - 1 Then
                Dim x As Integer = rc.Right - 12, y As Integer = rc.Top + rc.Height \ 2, tip As Integer = If(mSortOrder = SortFlags.Descending, 3, -3)
                g.FillPolygon(SystemBrushes.ControlDark, {New Point(x, y - tip), New Point(x + 8, y - tip), New Point(x + 4, y + tip)})
            End If
            If current AndAlso Not fixedCell AndAlso FocusRect <> FocusRectEnum.None Then
                ControlPaint.DrawFocusRectangle(g, New Rectangle(rc.X + 1, rc.Y + 1, rc.Width - 3, rc.Height - 3))
            End If
            g.Restore(state)
            Return rc.Width
        End Function
#End Region

#Region "Editing"
        ''' <summary>The control editing the current cell, or Nothing when no cell is being edited.</summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return mEditor
            End Get
        End Property

        ''' <summary>Starts editing the cursor cell; False when it cannot be edited or BeforeEdit cancels.</summary>
        Public Function StartEditing() As Boolean
            Return BeginEdit(mRow, mCol, Nothing)
        End Function

        Private Function CanEdit(ByVal row As Integer, ByVal col As Integer) As Boolean
            If Not AllowEditing OrElse Not IsCellValid(row, col) OrElse IsFixed(row, col) Then Return False
            Dim r As Row = mRows(row), c As Column = mCols(col)
            Return r.AllowEditing AndAlso c.AllowEditing AndAlso r.Visible AndAlso c.Visible AndAlso (c.DataColumn Is Nothing OrElse Not c.DataColumn.ReadOnly)
        End Function

        ''' <summary>
        ''' Opens the editor on a cell: a Boolean cell is toggled at once (through a check box), a cell whose column
        ''' has an Editor uses that control, one with a combo list a drop-down (editable when the list starts with
        ''' "|"), any other a text box. typed is the character the user typed to start, or Nothing.
        ''' </summary>
        Private Function BeginEdit(ByVal row As Integer, ByVal col As Integer, ByVal typed As String) As Boolean
            If mEditor IsNot Nothing Then
                If row = mEditRow AndAlso col = mEditCol Then Return True
                If Not FinishEditing(False) Then Return False
            End If
            If Not CanEdit(row, col) Then Return False
            Dim e As New RowColEventArgs(row, col)
            OnBeforeEdit(e)
            If e.Cancel OrElse Not CanEdit(row, col) Then Return False
            mEditRow = row
            mEditCol = col
            If IsBooleanCell(row, col) Then
                chkEditor.Checked = Not IsTrue(Me(row, col))
                mEditor = chkEditor
                FinishEditing(False)
                Return True
            End If
            Dim text As String = If(typed, CellText(row, col)), list As String = CellComboList(row, col)
            If mCols(col).Editor IsNot Nothing Then
                mEditor = mCols(col).Editor
                HookEditor(mEditor)
                Dim nud As NumericUpDown = TryCast(mEditor, NumericUpDown), number As Decimal
                If nud Is Nothing Then
                    mEditor.Text = text
                ElseIf Decimal.TryParse(text, number) Then
                    nud.Value = Math.Max(nud.Minimum, Math.Min(nud.Maximum, number))
                End If
            ElseIf list <> "" Then
                cmbEditor.Items.Clear()
                cmbEditor.DropDownStyle = If(list.StartsWith("|"), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
                cmbEditor.Items.AddRange(list.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries))
                If cmbEditor.DropDownStyle = ComboBoxStyle.DropDown Then
                    cmbEditor.Text = text
                Else
                    cmbEditor.SelectedIndex = If(typed Is Nothing, cmbEditor.FindStringExact(text), cmbEditor.FindString(typed))
                End If
                mEditor = cmbEditor
                mPicked = False
            Else
                txtEditor.Text = text
                mEditor = txtEditor
            End If
            mEditor.Font = If(StyleValue(row, col, "Font"), Font)
            mEditor.Parent = Me
            mEditor.Bounds = GetCellRect(row, col)
            mEditor.Visible = True
            mEditor.BringToFront()
            mEditor.Focus()
            If mEditor Is txtEditor Then
                txtEditor.Select(If(typed Is Nothing, 0, text.Length), If(typed Is Nothing, text.Length, 0))
            ElseIf mEditor Is cmbEditor AndAlso typed Is Nothing Then
                cmbEditor.DroppedDown = True
            ElseIf mEditor Is cmbEditor AndAlso cmbEditor.DropDownStyle = ComboBoxStyle.DropDown Then
                cmbEditor.Select(text.Length, 0)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Closes the editor. Unless cancel is set, ValidateEdit may keep it open; then the value is converted to the
        ''' cell's type and written, and AfterEdit is raised. False when the editor stays open. A drop-down list left
        ''' with nothing chosen changes nothing.
        ''' </summary>
        Private Function FinishEditing(ByVal cancel As Boolean) As Boolean
            If mEditor Is Nothing OrElse mFinishing Then Return True
            mFinishing = True
            Try
                Dim row As Integer = mEditRow, col As Integer = mEditCol
                If mEditor Is cmbEditor AndAlso cmbEditor.DropDownStyle = ComboBoxStyle.DropDownList AndAlso cmbEditor.SelectedIndex < 0 Then cancel = True
                If Not cancel Then
                    Dim v As New ValidateEditEventArgs(row, col)
                    OnValidateEdit(v)
                    If v.Cancel Then Return False
                    Dim value As Object = mEditor.Text
                    If TypeOf mEditor Is CheckBox Then value = CType(mEditor, CheckBox).Checked
                    If TypeOf mEditor Is NumericUpDown Then value = CType(mEditor, NumericUpDown).Value
                    If Not TryWrite(row, col, value) Then Return False
                End If
                Dim editor As Control = mEditor
                mEditor = Nothing
                Dim hadFocus As Boolean = editor.ContainsFocus
                editor.Visible = False
                If hadFocus Then Focus()
                If Not cancel Then OnAfterEdit(New RowColEventArgs(row, col))
                Return True
            Finally
                mFinishing = False
            End Try
        End Function

        ''' <summary>Writes an edited value converted to the cell's type; False when it does not convert.</summary>
        Private Function TryWrite(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            Dim bound As Boolean = IsBound(row, mCols(col))
            Try
                value = ToType(value, If(bound, mCols(col).DataColumn.DataType, CellDataType(row, col)))
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return False
            End Try
            Me(row, col) = If(TypeOf value Is DBNull AndAlso Not bound, Nothing, value)
            Return True
        End Function

        Private Sub HookEditor(ByVal editor As Control)
            If mHooked.Contains(editor) Then Return
            mHooked.Add(editor)
            AddHandler editor.PreviewKeyDown, Sub(sender, e) e.IsInputKey = e.IsInputKey OrElse e.KeyCode = Keys.Tab OrElse e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape
            AddHandler editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler editor.Leave, Sub(sender, e) If sender Is mEditor Then FinishEditing(False)
        End Sub

        ''' <summary>
        ''' Escape cancels the edit; Enter, Tab (and Up or Down in a text box) commit it and then act as in the grid.
        ''' </summary>
        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If sender IsNot mEditor Then Return
            If e.KeyCode = Keys.Escape Then
                FinishEditing(True)
            ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab OrElse ((e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down) AndAlso TypeOf sender Is TextBox) Then
                If Not FinishEditing(False) Then Return
                OnKeyDown(New KeyEventArgs(e.KeyData))
            Else
                Return
            End If
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        ''' <summary>A choice picked from the open list is committed when the list closes.</summary>
        Private Sub cmbEditor_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbEditor.SelectionChangeCommitted
            mPicked = cmbEditor.DroppedDown
        End Sub

        Private Sub cmbEditor_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cmbEditor.DropDownClosed
            If mEditor Is cmbEditor AndAlso mPicked Then FinishEditing(False)
            mPicked = False
        End Sub
#End Region

#Region "Mouse and keyboard"
        ''' <summary>
        ''' A left press on a cell selects it (Shift extends the selection, Ctrl adds a row in ListBox mode) and
        ''' toggles a Boolean cell; on a header it starts a column drag or sort.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If Not ContainsFocus Then Focus()
            If FinishEditing(False) AndAlso e.Button = MouseButtons.Left Then
                Dim hit As Point = HitTest(e.Location), row As Integer = hit.Y, col As Integer = hit.X
                If row >= 0 AndAlso row < mRows.Fixed Then
                    If col >= mCols.Fixed Then mMouse = MouseAction.Header : mMouseCol = col : mMouseX = e.X
                ElseIf row >= 0 Then
                    If col < mCols.Fixed Then col = Math.Min(Math.Max(mCol, mCols.Fixed), mCols.Count - 1)
                    If SelectionMode = SelectionModeEnum.ListBox AndAlso (ModifierKeys And Keys.Control) = Keys.Control Then
                        mRows(row).mSelected = Not mRows(row).mSelected
                        SelectRange(row, col, row, col, True)
                    Else
                        Dim extend As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift AndAlso mRow >= 0 AndAlso IsRangeMode()
                        SelectRange(If(extend, mRow, row), If(extend, mCol, col), row, col, False)
                    End If
                    mMouse = MouseAction.Selecting
                    If e.Clicks = 1 AndAlso mRow = row AndAlso mCol = col AndAlso IsBooleanCell(row, col) Then BeginEdit(row, col, Nothing)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Select Case mMouse
                Case MouseAction.Selecting
                    Dim hit As Point = HitTest(e.Location)
                    If IsRangeMode() AndAlso hit.Y >= mRows.Fixed AndAlso hit.X >= mCols.Fixed Then SelectRange(mRow, mCol, hit.Y, hit.X, False)
                Case MouseAction.Header
                    If Math.Abs(e.X - mMouseX) > 4 AndAlso AllowDragging = AllowDraggingEnum.Columns Then mMouse = MouseAction.Dragging
            End Select
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>
        ''' Ends a selection; a click on a header sorts by that column, a drag moves the column there.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim action As MouseAction = mMouse
            mMouse = MouseAction.None
            If action = MouseAction.Header AndAlso AllowSorting <> AllowSortingEnum.None Then
                Dim args As New SortColEventArgs(mMouseCol, If(mMouseCol = mSortCol AndAlso mSortOrder = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending))
                OnBeforeSort(args)
                If args.Handled Then
                    mSortCol = mMouseCol
                    mSortOrder = args.Order
                    Repaint()
                Else
                    Sort(args.Order, args.Col)
                End If
                OnAfterSort(args)
            ElseIf action = MouseAction.Dragging Then
                Dim target As Integer = HitTest(New Point(e.X, ViewRect.Top + mFixedHeight \ 2)).X
                If target >= mCols.Fixed AndAlso target <> mMouseCol Then
                    OnBeforeDragColumn(New DragRowColEventArgs(mMouseCol, target))
                    mCols.Move(mMouseCol, target)
                End If
            End If
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>A double click on the cursor cell starts editing it.</summary>
        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim hit As Point = HitTest(PointToClient(MousePosition))
            If hit.Y = mRow AndAlso hit.X = mCol AndAlso Not IsBooleanCell(mRow, mCol) Then StartEditing()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Enter
                    Return True
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None AndAlso (keyData And Keys.Control) = 0
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>
        ''' Arrows, Page keys, Enter and Tab move the cursor (Shift extends the selection); F2 edits, Space toggles a
        ''' Boolean cell, Ctrl+C and Ctrl+V use the clipboard when AutoClipboard is set. A key that a KeyDown handler
        ''' marks handled is left alone.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mEditor IsNot Nothing Then Return
            Dim extend As Boolean = e.Shift AndAlso IsRangeMode() AndAlso mRow >= 0 AndAlso e.KeyCode <> Keys.Tab
            Dim row As Integer = If(extend, mRowSel, mRow), col As Integer = If(extend, mColSel, mCol)
            Dim page As Integer = Math.Max(1, (ViewRect.Height - mFixedHeight) \ Math.Max(1, mRows.DefaultSize))
            Select Case e.KeyCode
                Case Keys.Up : row = NextRow(row, -1, 1)
                Case Keys.Down, Keys.Enter : row = NextRow(row, 1, 1)
                Case Keys.PageUp : row = NextRow(row, -1, page)
                Case Keys.PageDown : row = NextRow(row, 1, page)
                Case Keys.Left : col = NextCol(col, -1)
                Case Keys.Right : col = NextCol(col, 1)
                Case Keys.Tab
                    If KeyActionTab = KeyActionEnum.None Then Return
                    row = NextRow(row, If(e.Shift, -1, 1), 1)
                Case Keys.F2 : StartEditing()
                Case Keys.Space : If IsBooleanCell(mRow, mCol) Then StartEditing()
                Case Keys.C : If e.Control AndAlso AutoClipboard Then CopySelection()
                Case Keys.V : If e.Control AndAlso AutoClipboard Then PasteClipboard()
                Case Else : Return
            End Select
            e.Handled = True
            If row < 0 OrElse col < 0 Then
                row = NextRow(mRows.Fixed - 1, 1, 1) : col = NextCol(mCols.Fixed - 1, 1)
                SelectRange(row, col, row, col, False)
            ElseIf extend Then
                SelectRange(mRow, mCol, row, col, False)
            ElseIf row <> mRow OrElse col <> mCol Then
                SelectRange(row, col, row, col, False)
            End If
        End Sub

        ''' <summary>Typing a character on a cell starts editing it with that character.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse mEditor IsNot Nothing OrElse Char.IsControl(e.KeyChar) OrElse mRow < 0 OrElse IsBooleanCell(mRow, mCol) Then Return
            e.Handled = BeginEdit(mRow, mCol, e.KeyChar.ToString)
        End Sub

        ''' <summary>The visible data row steps rows away in direction dir, stopping at the first or last one.</summary>
        Private Function NextRow(ByVal row As Integer, ByVal dir As Integer, ByVal steps As Integer) As Integer
            Dim found As Integer = row
            Dim r As Integer = row + dir
            While steps > 0 AndAlso r >= mRows.Fixed AndAlso r < mRows.Count
                If mRows(r).Visible Then found = r : steps -= 1
                r += dir
            End While
            Return found
        End Function

        Private Function NextCol(ByVal col As Integer, ByVal dir As Integer) As Integer
            For c As Integer = col + dir To If(dir > 0, mCols.Count - 1, mCols.Fixed) Step dir
                If c >= mCols.Fixed AndAlso c < mCols.Count AndAlso mCols(c).Visible Then Return c
            Next
            Return col
        End Function

        ''' <summary>Copies the selected cells as text, a tab between cells and a line per row.</summary>
        Private Sub CopySelection()
            Dim sel As CellRange = Selection
            If Not sel.IsValid Then Return
            Dim lines As New List(Of String)
            For r As Integer = sel.r1 To sel.r2
                If mRows(r).Visible Then lines.Add(String.Join(ControlChars.Tab, From c In Enumerable.Range(sel.c1, sel.c2 - sel.c1 + 1) Where mCols(c).Visible Select CellText(r, c)))
            Next
            Clipboard.SetText(String.Join(ControlChars.CrLf, lines))
        End Sub

        ''' <summary>
        ''' Pastes clipboard text from the top left selected cell into the visible cells that can be edited, with
        ''' BeforeEdit and AfterEdit for each.
        ''' </summary>
        Private Sub PasteClipboard()
            If mRow < 0 OrElse Not Clipboard.ContainsText Then Return
            Dim row As Integer = Selection.r1
            For Each line As String In Clipboard.GetText.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(ControlChars.Lf)
                Dim col As Integer = Selection.c1
                For Each text As String In line.TrimEnd(ControlChars.Cr).Split(ControlChars.Tab)
                    Dim e As New RowColEventArgs(row, col)
                    If CanEdit(row, col) Then OnBeforeEdit(e)
                    If CanEdit(row, col) AndAlso Not e.Cancel AndAlso TryWrite(row, col, text) Then OnAfterEdit(New RowColEventArgs(row, col))
                    If NextCol(col, 1) = col Then Exit For
                    col = NextCol(col, 1)
                Next
                If NextRow(row, 1, 1) = row Then Exit For
                row = NextRow(row, 1, 1)
            Next
        End Sub
#End Region

    End Class

End Namespace
