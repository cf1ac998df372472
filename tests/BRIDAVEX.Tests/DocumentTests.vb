Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base
Imports BRIDAVEX.Controls
Imports BRIDAVEX.Document
Imports DocTestDB

''' <summary>The document controls, each from its entry, on the documents of DocTestDB.</summary>
<Collection("SqlServer")>
Public Class DocumentTests

    Private ReadOnly fx As SqlServerFixture

    Public Sub New(ByVal fx As SqlServerFixture)
        Me.fx = fx
        DocTestDB.Use(fx)
    End Sub

    Private Shared Function Captions(ByVal g As C1FlexGrid) As String
        Return String.Join(",", g.Cols.Cast(Of Column).Where(Function(c) c.Visible AndAlso c.Index >= g.Cols.Fixed).Select(Function(c) c.Caption))
    End Function

    Private Shared Function Column(ByVal g As C1FlexGrid, ByVal propId As Integer) As Integer
        Return g.Cols(CStr(propId)).Index
    End Function

    <Fact>
    Public Sub DocumentList_ShowsSortsSelectsReordersAndExports()
        Dim tr As TableReport = CategoryReport(SCREWS)
        Using dlv As New DocumentListView
            dlv.HideColumns.AddRange({"id_doc", "NUM_"})
            dlv.PropertyStorage = New PropertyStorage
            tr.PropertyStorage = dlv.PropertyStorage
            dlv.DataSource = tr
            Assert.Equal("Part name,File,Diameter,Length,Thread,Material,Density,Supplier", Captions(dlv))
            Assert.Equal(3, dlv.Rows.Count - dlv.Rows.Fixed)
            Dim style As MethodInfo = GetType(DocumentListView).GetMethod("GetCustomCellStyle", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Equal(TextAlignEnum.RightCenter, CType(style.Invoke(dlv, {1, Column(dlv, LENGTH), False}), CellStyle).TextAlign)
            Assert.Null(style.Invoke(dlv, {1, Column(dlv, THREAD), False}))

            TestUI.Raise(dlv, "OnBeforeSort", New SortColEventArgs(Column(dlv, LENGTH), SortFlags.Descending))
            Assert.Equal({"30", "20", "100"}, Enumerable.Range(1, 3).Select(Function(r) CStr(dlv(r, Column(dlv, LENGTH)))))

            dlv.SelectionMode = SelectionModeEnum.ListBox
            dlv.Select(dlv.GetCellRange(1, 2, 2, 2))
            Assert.Equal({CInt(dlv(1, "id_doc")), CInt(dlv(2, "id_doc"))}, dlv.SelectedIDs)

            TestUI.Raise(dlv, "OnBeforeDragColumn", New DragRowColEventArgs(Column(dlv, LENGTH), Column(dlv, DIAMETER)))
            Assert.Equal({LENGTH, DIAMETER, THREAD}, dlv.PropertyStorage.Choose({DIAMETER, LENGTH, THREAD}))
            Assert.Same(tr.Data, dlv.GetExportData())
        End Using
    End Sub

    <Fact>
    Public Sub DocumentList_WithPager_SortsOnTheServerAndExportsAllPages()
        Dim pag As New Pager With {.PageSize = 2}
        Dim tr As TableReport = CategoryReport(SCREWS, pag)
        Using dlv As New DocumentListView With {.UsePager = True}
            dlv.DataSource = tr
            Assert.Equal(2, dlv.Rows.Count - dlv.Rows.Fixed)
            TestUI.Raise(dlv, "OnBeforeSort", New SortColEventArgs(Column(dlv, LENGTH), SortFlags.Descending))
            Assert.Equal(LENGTH, pag.SortByID_Prop.ID_Prop)
            Assert.Equal({"30", "20"}, Enumerable.Range(1, 2).Select(Function(r) CStr(dlv(r, Column(dlv, LENGTH)))))
            Dim all As DataTable = dlv.GetExportData()
            Assert.Equal({"30", "20", "100"}, all.DefaultView.Cast(Of DataRowView).Select(Function(v) CStr(v(CStr(LENGTH)))))
        End Using
    End Sub

End Class
