' Shows documents in a report grid and exposes them through I_DocumentsView. Columns whose names
' parse as positive integers are treated as property IDs: they drive header styles, column
' reordering in the attached PropertyStorage, and pager sort requests. When UsePager is set,
' sorting is handed to the Pager behind DataSource, and exports are rebuilt from the pager's
' filter. Row selection and data changes are re-raised as the interface's SelectedDocumentChanged
' and DocumentSourceChanged events.
Imports BRIDAVEX.Document
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Partial Public Class DocumentListView
	Inherits BRIDAVEX.Controls.ReportGrid
	Implements I_DocumentsView
  ''' <summary>
  ''' When True, GetCustomCellStyle returns Nothing for every cell, so both numeric alignment and
  ''' the base class's custom styles are skipped.
  ''' </summary>
  Public overrideColType As Boolean
  Protected normalNum As CellStyle
  Protected alterNum As CellStyle
  Protected mUsePager As Boolean
  Private docList As DocumentViewList

	Public Sub New()
		docList = New DocumentViewList(Me)

		' This call is required by the Windows Form Designer.
		InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    normalNum = Styles.Add("NormalNumeric", Styles.Normal)
    ' The numeric styles are derived from Normal and Alternate, so alternating row colours are
    ' kept and only the alignment changes.
    normalNum.TextAlign = TextAlignEnum.RightCenter
    alterNum = Styles.Add("AlternateNumeric", Styles.Alternate)
    alterNum.TextAlign = TextAlignEnum.RightCenter

  End Sub

	Public Overrides Sub SetGridColls(ByVal dt As System.Data.DataTable)
		MyBase.SetGridColls(dt)
		For Each c As Column In Cols
			SetGridColHeader(c)
		Next
	End Sub

	''' <summary>
	''' Gives header row 0 of a property column the style named after that property's SmapType; any
	''' failure, such as no style with that name, is swallowed and the header keeps its current
	''' style.
	''' </summary>
	Protected Overridable Sub SetGridColHeader(ByVal col As Column)
		Dim id_prop As Integer = GetPropID(col)
		If id_prop > 0 Then
			Try
				SetCellStyle(0, col.Index, Styles(DBCache.Properties(id_prop).SmapType.ToString))
			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Column "17" gives 17 and "DOC_X" gives -1; callers treat only values above 0 as property
	''' IDs.
	''' </summary>
	Protected Friend Shared Function GetPropID(ByVal colName As String) As Integer
		Try
			Return CInt(colName)
		Catch ex As Exception
			Return -1
		End Try
	End Function

  Protected Shared Function GetPropID(ByVal col As C1.Win.C1FlexGrid.Column) As Integer
    Return GetPropID(col.Name)
  End Function

  Protected Function GetPropID(ByVal col As Integer) As Integer
    Return GetPropID(Me.Cols(col))
  End Function

  Protected Overrides Function GetCustomCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal isAlter As Boolean) As C1.Win.C1FlexGrid.CellStyle
    If overrideColType Then Return Nothing
    Dim colName As String = Cols(col).Name
    ' A cell is right-aligned when a companion column "NUM_" plus this column's name exists and is
    ' True in that row, e.g. column "17" with "NUM_17" True gets normalNum or alterNum.
    If (Cols.Contains("NUM_" & colName) AndAlso CBool(Rows(row).Item("NUM_" & colName))) Then
      If isAlter Then Return alterNum
      Return normalNum
    Else
      Return MyBase.GetCustomCellStyle(row, col, isAlter)
    End If
  End Function

  <DefaultValue(False)>
  Public Property UsePager() As Boolean
    Get
      Return mUsePager
    End Get
    Set(ByVal value As Boolean)
      mUsePager = value
    End Set
  End Property

  Protected WithEvents propStorage As PropertyStorage
  Public Property PropertyStorage() As PropertyStorage
    Get
      Return propStorage
    End Get
    Set(ByVal value As PropertyStorage)
      propStorage = value
    End Set
	End Property

  Protected Overrides Sub OnBeforeDragColumn(ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs)
    ' Before the grid moves the column, the dragged property is reordered relative to the first
    ' visible column at the drop position.
    If propStorage IsNot Nothing Then propStorage.ChangeOrder(GetPropID(e.Col), GetPropID(FindFirstVisibleColumn(e.Col, e.Position)))
    MyBase.OnBeforeDragColumn(e)
  End Sub

  ''' <summary>
  ''' Steps from startCol toward breakCol until it finds a visible column or reaches breakCol.
  ''' Example: breakCol 2 and startCol 6 give direction -1; if 6 and 5 are hidden, 4 is returned.
  ''' </summary>
  Protected Function FindFirstVisibleColumn(ByVal breakCol As Integer, ByVal startCol As Integer) As Integer
    Dim direction As Integer = breakCol.CompareTo(startCol)
    While Not Cols(startCol).Visible AndAlso breakCol <> startCol
      startCol += direction
    End While
    Return startCol
  End Function

	Protected Overrides Sub OnBeginLoadData()
		MyBase.OnBeginLoadData()
		' The view sort is cleared while data loads; OnEndLoadData reapplies the remembered column
		' and order.
		DataSrc.Data.DefaultView.Sort = ""
	End Sub

	Protected Overrides Sub OnEndLoadData()
		Me.Sort(lastSortColName, lastSortOrder)
		MyBase.OnEndLoadData()
  End Sub

  ''' <summary>
  ''' Without the pager, or if the source is not a Pager, the grid's own table is returned.
  ''' Otherwise a new TableReport with the same property filter, sort property and units is filled
  ''' through a MultiDocArray using the pager's filter.
  ''' </summary>
  Public Overridable Function GetExportData() As DataTable
    If DataSource Is Nothing OrElse DataSource.Data Is Nothing Then Return Nothing
    If Not UsePager Then Return DataSource.Data
    Dim pag As BRIDAVEX.Document.Pager
    Try
      pag = CType(DataSource.DataSource, Pager)
    Catch
      Return DataSource.Data
    End Try

		Dim MDA As New MultiDocArray
    Dim tr As New TableReport()
    tr.Pfilter.AddFrom(DataSource.Pfilter)
    tr.DisplayUnits = True
    tr.SortPropID = DataSource.SortPropID
    tr.DataSource = MDA
    MDA.Filter = pag.Filter
    MDA.onFilterChanged()
    ' Copies the grid's view sort so exported rows follow the order shown.
    tr.Data.DefaultView.Sort = DataSource.Data.DefaultView.Sort
    Return tr.Data
  End Function

  Protected Overrides Sub OnBeforeSort(ByVal e As SortColEventArgs)
    If Me.UsePager Then
      Dim frm As System.Windows.Forms.Form = FindForm()
      If frm IsNot Nothing Then frm.Cursor = Cursors.WaitCursor

      Try
        ' Handled stops the grid sorting its rows itself; the pager reloads data in the requested
        ' order instead.
        e.Handled = True
        Me.lastSortColName = Me.Cols(e.Col).Name
        Me.lastSortOrder = e.Order

        Dim pag As BRIDAVEX.Document.Pager = CType(DataSource.DataSource, Pager)
        ' Both sort keys are reset so a key from the previous sort does not carry over.
        pag.SortByID_Prop = Nothing
        pag.SortBYDOC = -1
        Dim id_prop As Integer = Me.GetPropID(e.Col)
				If (id_prop > 0) Then
          pag.SortByID_Prop = New BRIDAVEX.Base.PagerSortIDInfo(id_prop, Me.Item(lastSortColName), Me.IsSortInterval(lastSortColName))
				ElseIf lastSortColName.StartsWith("DOC_") Then
					Dim val As String = lastSortColName.Substring(4)
					' "DOC_" columns sort by a document attribute only if the rest of the name is
					' a DOCATTRIB member; otherwise both keys stay cleared.
					If System.Enum.IsDefined(GetType(BRIDAVEX.Base.DOCATTRIB), val) Then pag.SortBYDOC = CType([Enum].Parse(GetType(BRIDAVEX.Base.DOCATTRIB), val), BRIDAVEX.Base.DOCATTRIB)
				End If

        ' Any order other than Descending counts as ascending.
        pag.SortOrderASC = (e.Order <> SortFlags.Descending)
        ' For non-property columns this stores -1.
        DataSource.SortPropID = id_prop
        pag.onFilterChanged()

        ShowSortCol()
      Catch ex As Exception
      Finally
        If frm IsNot Nothing Then frm.Cursor = Cursors.Default
      End Try
    Else
      MyBase.OnBeforeSort(e)
    End If
  End Sub

	Public Event DocumentSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Implements I_DocumentsView.DocumentSourceChanged
	ReadOnly Property DocumentSource() As BRIDAVEX.Base.I_DocEnumerable Implements I_DocumentsView.DocumentSource
    Get
      Return CType(DataSource.DataSource, BRIDAVEX.Base.I_DocEnumerable)
    End Get
  End Property

	ReadOnly Property DocumentList() As BRIDAVEX.Base.IReadList Implements I_DocumentsView.DocumentList
    Get
      Return docList
    End Get
  End Property

	Event SelectedDocumentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Implements I_DocumentsView.SelectedDocumentChanged
	ReadOnly Property SelectedDocumentID() As Integer Implements I_DocumentsView.SelectedDocumentID
    Get
      Return Me.ID
    End Get
  End Property

	ReadOnly Property SelectedDocumentIDs() As Integer() Implements I_DocumentsView.SelectedDocumentIDs
    Get
      Return Me.SelectedIDs
    End Get
  End Property

	Public Sub SelectDoc(ByVal doc_id As Integer)
    ' Searches the ID column from the first non-fixed row and selects column 1 of the row holding
    ' doc_id.
    MyBase.Select(Me.FindRow(doc_id, Me.Rows.Fixed, Me.Cols(Me.IDColumnName).Index, False), 1)
	End Sub

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property SelectedListIndex() As Integer Implements I_DocumentsView.SelectedListIndex
    Get
      ' With one fixed row, grid row 3 is list index 2, and any row inside the fixed area maps to
      ' -1.
      If Me.Row < Me.Rows.Fixed Then Return -1
      Return Me.Row - Me.Rows.Fixed
    End Get
    Set(ByVal value As Integer)
      If value < 0 Then
        ' A negative index clears the current row.
        Me.Row = -1
      Else
        Me.Row = value + Me.Rows.Fixed
      End If
    End Set
  End Property

  ReadOnly Property DocumentMenu() As DocumentsViewMenu Implements I_DocumentsView.DocumentMenu
    Get
      Return dvmMenu
    End Get
  End Property

	Protected Overrides Sub OnRowIDChanged(ByVal e As System.EventArgs)
    MyBase.OnRowIDChanged(e)
    ' Raised after the base handling so listeners see the updated ID.
    RaiseEvent SelectedDocumentChanged(Me, e)
  End Sub

  Protected Overrides Sub OnDataChanged()
    RaiseEvent DocumentSourceChanged(Me, New EventArgs)
  End Sub

End Class
