' Implements table export as a template. The public methods walk the data and call the abstract
' steps in a fixed order: startExport, then StartLineHeader, the header cells and endLine, then
' startLine, the cells and endLine for each row, and finally endExport. endExport runs in Finally,
' so output is closed even if writing throws. A column whose name starts with any HideColPrefix
' entry, ignoring case, is skipped in both the header and the body, which keeps them aligned.
' ExportDynaData pivots a child table: output rows come from one parent table and output columns
' from another.
Imports System.Data
Imports BRIDAVEX.Base
Public MustInherit Class ExportTableModel
    Protected mEncoding As System.Text.Encoding
    ''' <summary>
    ''' Nothing means that no column is hidden.
    ''' </summary>
    Protected mHideColPrefix As System.Collections.Specialized.StringCollection
    Protected MustOverride Sub startExport(ByVal filePath As String)
    Protected MustOverride Sub startLine()
    Protected MustOverride Sub StartLineHeader()
    Protected MustOverride Sub writeCell(ByVal text As String)
    Protected MustOverride Sub endLine()
    Protected MustOverride Sub endExport()
    Public Sub ExportData(ByVal filePath As String, ByVal table As DataTable)
        ' A table of Nothing produces no file at all.
        If table Is Nothing Then Exit Sub
        ' This is called outside the Try, so if opening fails, endExport is not called.
        startExport(filePath)
        Try

            Dim i As Integer
            Dim j As Integer
            Dim ColCount As Integer = table.Columns.Count
            ' Header cells show each column's Caption, but hiding tests its ColumnName.
            StartLineHeader()
            For i = 0 To ColCount - 1
                If Me.IsHidden(table.Columns(i).ColumnName) = False Then
                    writeCell(table.Columns(i).Caption)
                End If
            Next
            endLine()
            ' Every row of table.Rows is written in stored order.
            For i = 0 To table.Rows.Count - 1
                startLine()
                For j = 0 To ColCount - 1
                    If Me.IsHidden(table.Columns(j).ColumnName) = False Then
                        writeCell(GetString(table.Rows(i).Item(j)))
                    End If
                Next
                endLine()
            Next

        Finally
            endExport()
        End Try
    End Sub
    Public Sub ExportData(ByVal filePath As String, ByVal view As DataView)
        ' Also returns without creating a file when the view has no table.
        If view Is Nothing OrElse view.Table Is Nothing Then Exit Sub
        startExport(filePath)
        Try

            Dim i As Integer
            Dim j As Integer
            Dim table As DataTable = view.Table
            Dim ColCount As Integer = table.Columns.Count
            StartLineHeader()
            For i = 0 To ColCount - 1
                If Me.IsHidden(table.Columns(i).ColumnName) = False Then
                    writeCell(table.Columns(i).Caption)
                End If
            Next
            endLine()
            ' Rows come from the view, so its filter and sort decide which rows appear and in what
            ' order. The columns still come from the whole table.
            For i = 0 To view.Count - 1
                startLine()
                For j = 0 To ColCount - 1
                    If Me.IsHidden(table.Columns(j).ColumnName) = False Then
                        writeCell(GetString(view(i).Row(j)))
                    End If
                Next
                endLine()
            Next

        Finally
            endExport()
        End Try
    End Sub

    ''' <summary>
    ''' Writes one output row per row of rowRelation's parent and one output column per row of
    ''' colRelation's parent. Each cell holds valueColumn from the child row linked to both. For
    ''' example, row parents A and B, column parents X and Y, and one child (A, X, 5) give the rows
    ''' "A, 5, empty" and "B, empty, empty".
    ''' </summary>
    Public Sub ExportDynaData(ByVal filePath As String, _
    ByVal valueColumn As DataColumn, ByVal colNameColumn As DataColumn, _
    ByVal colRelation As DataRelation, ByVal rowRelation As DataRelation, _
    ByVal ParamArray fixRowColumn As DataColumn())

        ' Both relations must have valueColumn's table as their child, and colNameColumn must
        ' belong to the column-parent table. Otherwise the method returns without creating a file.
        If valueColumn Is Nothing _
            OrElse colNameColumn Is Nothing _
            OrElse colRelation Is Nothing _
            OrElse rowRelation Is Nothing _
            OrElse colRelation.ChildTable IsNot valueColumn.Table _
            OrElse rowRelation.ChildTable IsNot valueColumn.Table _
            OrElse colRelation.ParentTable IsNot colNameColumn.Table Then

            Exit Sub
        End If

        ' finder is built once from colRelation. For each output row it receives that row's child
        ' rows, and Find then returns the child row for a column parent, or Nothing.
        Dim finder As New ChildFinder(colRelation)
        startExport(filePath)
        Try

            Dim i As Integer
            Dim j As Integer
            Dim ColCount As Integer = colRelation.ParentTable.Rows.Count
            StartLineHeader()
            ' An empty fixRowColumn gives an upper bound of -1, so no fixed cells are written. A
            ' fixed column from any other table is skipped here and in every row alike.
            For i = 0 To fixRowColumn.GetUpperBound(0)
                If fixRowColumn(i).Table Is rowRelation.ParentTable Then
                    writeCell(fixRowColumn(i).Caption)
                End If
            Next
            Dim colName As String
            For i = 0 To ColCount - 1
                ' Headings are the values in colNameColumn, and IsHidden tests these values rather
                ' than DataColumn names.
                colName = CStr(colRelation.ParentTable.Rows(i).Item(colNameColumn))
                If Me.IsHidden(colName) = False Then
                    writeCell(colName)
                End If
            Next
            endLine()
            For i = 0 To rowRelation.ParentTable.Rows.Count - 1
                Dim rowParent As DataRow = rowRelation.ParentTable.Rows(i)
                startLine()
                For j = 0 To fixRowColumn.GetUpperBound(0)
                    If fixRowColumn(j).Table Is rowRelation.ParentTable Then
                        writeCell(GetString(rowParent.Item(fixRowColumn(j))))
                    End If
                Next


                finder.ChildRows = rowParent.GetChildRows(rowRelation)
                For j = 0 To ColCount - 1
                    ' for each Col

                    Dim colParent As DataRow = colRelation.ParentTable.Rows(j)
                    ' This is the same test as the header uses, so a hidden heading also drops its
                    ' cells.
                    If Me.IsHidden(CStr(colParent(colNameColumn))) = False Then
                        ' When no matching child row exists, an empty cell is written, which keeps
                        ' the later columns aligned.
                        Dim strValue As String = ""
                        Dim rowChild As DataRow = finder.Find(colParent)
                        If rowChild IsNot Nothing Then
                            strValue = GetString(rowChild(valueColumn))
                        End If
                        writeCell(strValue)
                    End If
                Next

                endLine()
            Next

        Finally
            endExport()
        End Try
    End Sub
    ''' <summary>
    ''' This only affects writers that read mEncoding. ExportTableTXT reads it when opening its
    ''' file.
    ''' </summary>
    Public Property Encoding() As System.Text.Encoding
        Get
            Return mEncoding
        End Get
        Set(ByVal Value As System.Text.Encoding)
            mEncoding = Value
        End Set
    End Property
    ''' <summary>
    ''' DBNull becomes "". Any other value goes through VB string conversion, so an Integer 5
    ''' becomes "5".
    ''' </summary>
    Protected Shared Function GetString(ByVal value As Object) As String
        If value Is DBNull.Value Then Return ""
        Return CType(value, String)
    End Function

    Public Property HideColPrefix() As System.Collections.Specialized.StringCollection
        Get
            Return mHideColPrefix
        End Get
        Set(ByVal Value As System.Collections.Specialized.StringCollection)
            mHideColPrefix = Value
        End Set
    End Property
    ''' <summary>
    ''' The prefix match ignores case. For example, the prefix "tmp" hides "TMP_ID" and "tmpName"
    ''' but not "IDtmp".
    ''' </summary>
    Protected Function IsHidden(ByVal colName As String) As Boolean
        If mHideColPrefix IsNot Nothing Then
            For Each s As String In mHideColPrefix
                If UCase(colName).StartsWith(UCase(s)) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Protected so that only derived writers can create an instance.
    ''' </summary>
    Protected Sub New()
        ' nothing
    End Sub
End Class
