Imports System.Collections.Specialized
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document

''' <summary>
''' A grid bound to a TableReport: it shows the report's Data and follows its reloads, hides the columns named in
''' HideColumns, tells each column to SetGridCol, sorts by a column and remembers which, gives the document ids of
''' the current and the selected rows, and marks cells (MarkedCells, and with MarkStatusByColor the changed ones).
''' A cell style named after each property class colours a property's cells.
''' </summary>
Public Class ReportGrid
    Inherits BaseGrid

    Public Enum AutoCompleteEnum
        ''' <summary>The cell editor completes nothing.</summary>
        NONE
        ''' <summary>The cell editor completes with the texts of the column.</summary>
        COLUMN
    End Enum

    ''' <summary>A cell by the document id of its row and the name of its column.</summary>
    Public Structure CellID
        Public ID As Integer
        Public ColName As String

        Public Sub New(ByVal docId As Integer, ByVal colName As String)
            Me.ID = docId
            Me.ColName = colName
        End Sub
    End Structure

    ''' <summary>Raised for each column after the columns have been made from the report's Data.</summary>
    Public Event SetGridCol(ByVal sender As Object, ByVal e As RowColEventArgs)

    Protected lastSortColName As String = ""
    Protected lastSortOrder As SortFlags = SortFlags.None
    Private WithEvents m_Report As TableReport
    Private m_IDColumnName As String = TableReport.ID_COLUMN
    Private m_HideColumns As New StringCollection
    Private m_MarkedCells As IDictionary(Of CellID, CellID)
    Private m_LastID As Integer = -1
    Private m_Drawing As Boolean

    Public Sub New()
        MyBase.New()
        Rows.Count = Rows.Fixed
        Core.AddGridStyles(Me)
        ' The grids look a property's style up by the name its class gives.
        For Each pc As CADTeam.Common.Streams.PROP_CLASS In [Enum].GetValues(GetType(CADTeam.Common.Streams.PROP_CLASS))
            If pc.ToString <> pc.ToString.ToUpper Then Styles.Add(pc.ToString, Styles(pc.ToString.ToUpper))
        Next
        Styles.Add("Search").BackColor = Color.Yellow
        Styles.Add("Modified").ForeColor = Color.Blue
    End Sub

#Region " Data "

    ''' <summary>The report shown; its Data is bound and followed through its reloads.</summary>
    <DefaultValue(GetType(TableReport), Nothing)>
    Public Shadows Property DataSource() As TableReport
        Get
            Return m_Report
        End Get
        Set(ByVal value As TableReport)
            m_Report = value
            Bind()
        End Set
    End Property

    Protected ReadOnly Property DataSrc() As TableReport
        Get
            Return m_Report
        End Get
    End Property

    ''' <summary>The definitions of the properties whose ids name the report's columns.</summary>
    Protected ReadOnly Property PropertyDictionary() As PropsDict
        Get
            Return DBCache.Properties
        End Get
    End Property

    Private Sub Bind()
        Dim data As DataTable = If(m_Report Is Nothing, Nothing, m_Report.Data)
        If MyBase.DataSource IsNot data Then MyBase.DataSource = data
        If data IsNot Nothing Then SetGridColls(data)
        OnDataChanged()
    End Sub

    Private Sub m_Report_BeginLoadData() Handles m_Report.BeginLoadData
        OnBeginLoadData()
    End Sub

    Private Sub m_Report_EndLoadData() Handles m_Report.EndLoadData
        OnEndLoadData()
    End Sub

    Private Sub m_Report_ReportDataChanged(ByVal data As Object) Handles m_Report.ReportDataChanged
        Bind()
    End Sub

    Protected Overridable Sub OnBeginLoadData()
        BeginUpdate()
    End Sub

    ''' <summary>Called when the report has been filled again.</summary>
    Protected Overridable Sub OnEndLoadData()
        EndUpdate()
    End Sub

    ''' <summary>Called when the report's data has been bound again.</summary>
    Protected Overridable Sub OnDataChanged()
    End Sub

    ''' <summary>
    ''' Sets up the columns made from <paramref name="dt"/>: those HideColumns names are hidden, SetGridCol is raised
    ''' for each, and the columns are sized.
    ''' </summary>
    Public Overridable Sub SetGridColls(ByVal dt As DataTable)
        For c As Integer = Cols.Fixed To Cols.Count - 1
            Dim name As String = Cols(c).Name
            Cols(c).Visible = Not m_HideColumns.Cast(Of String).Any(Function(h) name.StartsWith(h, StringComparison.OrdinalIgnoreCase))
            RaiseEvent SetGridCol(Me, New RowColEventArgs(0, c))
        Next
        ResizeCols()
    End Sub

    ''' <summary>The names of the columns that are not shown, or the beginnings of such names ("NUM_").</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public Property HideColumns() As StringCollection
        Get
            Return m_HideColumns
        End Get
        Set(ByVal value As StringCollection)
            m_HideColumns = If(value, New StringCollection)
        End Set
    End Property

    <DefaultValue(TableReport.ID_COLUMN)>
    Public Property IDColumnName() As String
        Get
            Return m_IDColumnName
        End Get
        Set(ByVal value As String)
            m_IDColumnName = value
        End Set
    End Property

    ''' <summary>The texts of the column the cell editor completes with.</summary>
    <DefaultValue(AutoCompleteEnum.NONE)>
    Public Property AutoCompleteText() As AutoCompleteEnum

    ''' <summary>With ExtendLastCol, ResizeCols also widens all columns to fill the grid.</summary>
    <DefaultValue(True)>
    Public Property ExtendAllCollsIfLast() As Boolean = True

    ''' <summary>When set, a click on a column's header sorts by it here, as Sort does; otherwise the base grid sorts.</summary>
    <DefaultValue(True)>
    Public Property HandleSort() As Boolean = True

    ''' <summary>With MarkStatusByColor the cells changed since the report was filled show in the style Modified.</summary>
    <DefaultValue(False)>
    Public Property MarkStatusByColor() As Boolean

    ''' <summary>The cells shown in the style Search.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MarkedCells() As IDictionary(Of CellID, CellID)
        Get
            Return m_MarkedCells
        End Get
        Set(ByVal value As IDictionary(Of CellID, CellID))
            m_MarkedCells = value
        End Set
    End Property

    Public Overrides Sub ResizeCols()
        MyBase.ResizeCols()
        If Not (ExtendAllCollsIfLast AndAlso ExtendLastCol) Then Return
        Dim shown As List(Of Column) = Cols.Cast(Of Column).Where(Function(c) c.Visible AndAlso c.Index >= Cols.Fixed).ToList()
        Dim used As Integer = Cols.Cast(Of Column).Where(Function(c) c.Visible).Sum(Function(c) c.Width)
        Dim spare As Integer = ClientSize.Width - 4 - used - If(Rows.Count * Rows.DefaultSize > ClientSize.Height, SystemInformation.VerticalScrollBarWidth, 0)
        If shown.Count = 0 OrElse spare <= 0 Then Return
        For Each c As Column In shown
            c.Width += spare \ shown.Count
        Next
    End Sub

#End Region

#Region " Rows and documents "

    ''' <summary>The value of the current row in column <paramref name="colName"/>; Nothing without a current row.</summary>
    Default Public Overloads ReadOnly Property Item(ByVal colName As String) As Object
        Get
            If Row < Rows.Fixed OrElse Not Cols.Contains(colName) Then Return Nothing
            Return Me(Row, Cols(colName).Index)
        End Get
    End Property

    ''' <summary>The document id of row <paramref name="r"/>; -1 when it has none.</summary>
    Private Function RowID(ByVal r As Integer) As Integer
        If r < Rows.Fixed OrElse r >= Rows.Count OrElse Not Cols.Contains(m_IDColumnName) Then Return -1
        Dim v As Object = Me(r, Cols(m_IDColumnName).Index)
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return -1
        Return CInt(v)
    End Function

    ''' <summary>The document id of the current row; -1 when there is none.</summary>
    <Browsable(False)>
    Public ReadOnly Property ID() As Integer
        Get
            Return RowID(Row)
        End Get
    End Property

    ''' <summary>The document ids of the selected rows, top down.</summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedIDs() As Integer()
        Get
            Return Enumerable.Range(Rows.Fixed, Math.Max(0, Rows.Count - Rows.Fixed)).Where(Function(r) Rows(r).Selected).Select(Function(r) RowID(r)).Where(Function(id) id >= 0).ToArray()
        End Get
    End Property

    Protected Overrides Sub OnRowColChange(ByVal e As EventArgs)
        MyBase.OnRowColChange(e)
        If ID <> m_LastID Then
            m_LastID = ID
            OnRowIDChanged(e)
        End If
    End Sub

    ''' <summary>Called when the current row's document id has changed.</summary>
    Protected Overridable Sub OnRowIDChanged(ByVal e As EventArgs)
    End Sub

    ''' <summary>Sets back every value changed since the report was filled.</summary>
    Public Sub UndoAllChanges()
        If m_Report IsNot Nothing AndAlso m_Report.Data IsNot Nothing Then m_Report.Data.RejectChanges()
    End Sub

#End Region

#Region " Sort "

    ''' <summary>The name of the column the rows are sorted by; "" when they are not sorted.</summary>
    <Browsable(False)>
    Public ReadOnly Property SortedColName() As String
        Get
            Return lastSortColName
        End Get
    End Property

    ''' <summary>Sorts the rows by the texts of a column; a column the grid does not have leaves them as they are.</summary>
    Public Overloads Sub Sort(ByVal colName As String, ByVal order As SortFlags)
        If String.IsNullOrEmpty(colName) OrElse order = SortFlags.None OrElse Not Cols.Contains(colName) Then Return
        lastSortColName = colName
        lastSortOrder = order
        MyBase.Sort(order, Cols(colName).Index)
    End Sub

    Protected Overrides Sub OnBeforeSort(ByVal e As SortColEventArgs)
        MyBase.OnBeforeSort(e)
        lastSortColName = Cols(e.Col).Name
        lastSortOrder = e.Order
        If HandleSort Then
            Sort(lastSortColName, lastSortOrder)
            e.Handled = True
        End If
    End Sub

    ''' <summary>Shows the sorted column's header as sorted again.</summary>
    Public Sub ShowSortCol()
        Invalidate()
    End Sub

    ''' <summary>True when column <paramref name="colName"/> holds a property whose values are intervals (a variant characteristic).</summary>
    Public Function IsSortInterval(ByVal colName As String) As Boolean
        Dim id As Integer
        Return Integer.TryParse(colName, id) AndAlso PropertyDictionary(id) IsNot Nothing AndAlso PropertyDictionary(id).SmapType = CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT
    End Function

    ''' <summary>Drops the sort and keeps the rows in the order they show.</summary>
    Public Sub Unsort()
        lastSortColName = ""
        lastSortOrder = SortFlags.None
        If m_Report Is Nothing OrElse m_Report.Data Is Nothing OrElse m_Report.Data.DefaultView.Sort = "" Then Return
        ReorderRows(m_Report.Data.DefaultView.Cast(Of DataRowView).Select(Function(v) v.Row).ToList())
    End Sub

    ''' <summary>Orders the rows as their document ids are in <paramref name="ids"/>; the others follow.</summary>
    Public Sub SortByList(ByVal ids As IList(Of Integer))
        Unsort()
        If m_Report Is Nothing OrElse m_Report.Data Is Nothing Then Return
        Dim rows As List(Of DataRow) = m_Report.Data.Rows.Cast(Of DataRow).ToList()
        ReorderRows(rows.OrderBy(Function(r) If(ids.Contains(CInt(r(m_IDColumnName))), ids.IndexOf(CInt(r(m_IDColumnName))), ids.Count + rows.IndexOf(r))).ToList())
    End Sub

    ''' <summary>Puts the rows of the report's table in <paramref name="order"/>, with their values and states, unsorted.</summary>
    Private Sub ReorderRows(ByVal order As List(Of DataRow))
        Dim t As DataTable = m_Report.Data
        Dim n As Integer = t.Rows.Count
        BeginUpdate()
        For Each r As DataRow In order
            t.ImportRow(r)
        Next
        For i As Integer = 1 To n
            t.Rows.RemoveAt(0)
        Next
        t.DefaultView.Sort = ""
        EndUpdate()
    End Sub

#End Region

#Region " Styles and editing "

    ''' <summary>
    ''' The style of a data cell beside its row's and column's: Search for a marked cell, Modified for a changed one
    ''' (with MarkStatusByColor); Nothing for the others. <paramref name="isAlter"/> tells an alternate row.
    ''' </summary>
    Protected Overridable Function GetCustomCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal isAlter As Boolean) As CellStyle
        If m_MarkedCells IsNot Nothing AndAlso m_MarkedCells.Count > 0 AndAlso m_MarkedCells.ContainsKey(New CellID(RowID(row), Cols(col).Name)) Then Return Styles("Search")
        If MarkStatusByColor AndAlso m_Report IsNot Nothing AndAlso m_Report.Data IsNot Nothing AndAlso row - Rows.Fixed < m_Report.Data.DefaultView.Count Then
            Dim dr As DataRow = m_Report.Data.DefaultView(row - Rows.Fixed).Row
            Dim name As String = Cols(col).Name
            If dr.RowState = DataRowState.Modified AndAlso dr.Table.Columns.Contains(name) AndAlso Not Equals(dr(name, DataRowVersion.Original), dr(name, DataRowVersion.Current)) Then Return Styles("Modified")
        End If
        Return Nothing
    End Function

    ''' <summary>Gives the cells of a data row their custom styles before they are drawn.</summary>
    Protected Overrides Sub DrawRow(ByVal e As PaintEventArgs, ByVal row As Integer)
        If row >= Rows.Fixed Then
            m_Drawing = True
            Try
                For c As Integer = Cols.Fixed To Cols.Count - 1
                    SetCellStyle(row, c, GetCustomCellStyle(row, c, row Mod 2 = 1))
                Next
            Finally
                m_Drawing = False
            End Try
        End If
        MyBase.DrawRow(e, row)
    End Sub

    ''' <summary>Styles set while drawing call for no new drawing.</summary>
    Public Overrides Sub Invalidate(ByVal rg As CellRange)
        If Not m_Drawing Then MyBase.Invalidate(rg)
    End Sub

    ''' <summary>With AutoCompleteText COLUMN the text editor offers the column's texts.</summary>
    Protected Overrides Sub OnBeforeEdit(ByVal e As RowColEventArgs)
        MyBase.OnBeforeEdit(e)
        If e.Cancel OrElse AutoCompleteText <> AutoCompleteEnum.COLUMN Then Return
        Dim texts As New AutoCompleteStringCollection
        For r As Integer = Rows.Fixed To Rows.Count - 1
            Dim v As Object = Me(r, e.Col)
            If v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso CStr(v) <> "" Then texts.Add(CStr(v))
        Next
        For Each tb As TextBox In Controls.OfType(Of TextBox)()
            tb.AutoCompleteCustomSource = texts
            tb.AutoCompleteSource = AutoCompleteSource.CustomSource
            tb.AutoCompleteMode = AutoCompleteMode.Append
        Next
    End Sub

#End Region

End Class
