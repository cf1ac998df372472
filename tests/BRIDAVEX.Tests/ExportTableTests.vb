Imports System.Collections.Specialized
Imports System.IO
Imports BRIDAVEX.Controls

''' <summary>The export of a table to a text file and to an HTML page, and the grid of a data set's tables.</summary>
Public Class ExportTableTests

    ''' <summary>
    ''' Holds a tmpID column for the hidden-prefix rule, a DBNull length and a name with angle
    ''' brackets for HTML escaping.
    ''' </summary>
    Private Shared Function Parts() As DataTable
        Dim t As New DataTable("Parts")
        t.Columns.Add("Name")
        t.Columns.Add("tmpID")
        t.Columns.Add("Length", GetType(Integer))
        t.Rows.Add("Bolt", "1", 20)
        t.Rows.Add("Nut <M6>", "2", DBNull.Value)
        Return t
    End Function

    <Fact>
    Public Sub Text_HasAHeaderAndATabSeparatedLineARowWithoutHiddenColumns()
        Dim p As String = Path.GetTempFileName()
        ' The prefix 'TMP' hides 'tmpID', so the prefix match ignores case.
        Dim ex As New ExportTableTXT With {.HideColPrefix = New StringCollection From {"TMP"}}
        ex.ExportData(p, Parts())
        ' The DBNull length leaves an empty field after the tab.
        Assert.Equal(New String() {"Name" & vbTab & "Length", "Bolt" & vbTab & "20", "Nut <M6>" & vbTab}, File.ReadAllLines(p))
    End Sub

    <Fact>
    Public Sub Html_HasHeaderCellsAndTheRowsInTheOrderOfTheView()
        Dim p As String = Path.GetTempFileName()
        ' The view sorts by Name descending, so 'Nut' comes before 'Bolt'. No hide prefix is set,
        ' so the tmpID header appears.
        Call New ExportTableHTML().ExportData(p, New DataView(Parts(), "", "Name DESC", DataViewRowState.CurrentRows))
        Dim html As String = File.ReadAllText(p)
        Assert.Contains("<th> tmpID </th>", html)
        ' The angle brackets of the name are written as HTML entities.
        Assert.True(html.IndexOf("<td>Nut &lt;M6&gt;</td>") < html.IndexOf("<td>Bolt</td>"))
        Assert.EndsWith("</table></body></html>", html.Trim())
    End Sub

    <Fact>
    Public Sub Pivot_GivesAColumnAParentAndLeavesMissingValuesEmpty()
        Dim ds As New DataSet
        Dim props As DataTable = ds.Tables.Add("Props")
        props.Columns.Add("id", GetType(Integer))
        props.Columns.Add("name")
        Dim docs As DataTable = ds.Tables.Add("Docs")
        docs.Columns.Add("id", GetType(Integer))
        docs.Columns.Add("doc")
        Dim vals As DataTable = ds.Tables.Add("Values")
        vals.Columns.Add("doc", GetType(Integer))
        vals.Columns.Add("prop", GetType(Integer))
        vals.Columns.Add("value")
        props.Rows.Add(1, "A") : props.Rows.Add(2, "B") : props.Rows.Add(3, "C")
        docs.Rows.Add(1, "d1")
        vals.Rows.Add(1, 1, "vA") : vals.Rows.Add(1, 3, "vC")
        ' colRel gives one column for each property row and rowRel one line for each document,
        ' with the value cells in between.
        Dim colRel As DataRelation = ds.Relations.Add(props.Columns("id"), vals.Columns("prop"))
        Dim rowRel As DataRelation = ds.Relations.Add(docs.Columns("id"), vals.Columns("doc"))
        Dim p As String = Path.GetTempFileName()
        Call New ExportTableTXT().ExportDynaData(p, vals.Columns("value"), props.Columns("name"), colRel, rowRel, docs.Columns("doc"), vals.Columns("doc"))
        ' Property B has no value for d1, so its cell is empty between two tabs.
        Assert.Equal(New String() {"doc" & vbTab & "A" & vbTab & "B" & vbTab & "C", "d1" & vbTab & "vA" & vbTab & vbTab & "vC"}, File.ReadAllLines(p))
    End Sub

    <Fact>
    Public Sub FlexDataGrid_ShowsTheTableOfEachToolbarButton()
        Using g As New ctrFlexDataGrid
            Dim ds As New DataSet
            ds.Tables.Add(Parts())
            g.BindDataSet = ds
            Dim norms As New DataTable("Norms")
            norms.Columns.Add("Norm")
            ' Binding the same table twice adds only one button, and each new table adds one more.
            g.BindDataTable = norms
            g.BindDataTable = norms
            g.BindDataTable = New DataSet().Tables.Add("Sizes")
            Assert.Equal({"Parts", "Norms", "Sizes"}, g.tlb.Buttons.Cast(Of ToolBarButton)().Select(Function(b) b.Text))
            Assert.Same(ds.Tables("Parts"), g.fxg.DataSource)
            ' Clicking button 1 shows Norms and releases button 0.
            Raise(g.tlb, "OnButtonClick", New ToolBarButtonClickEventArgs(g.tlb.Buttons(1)))
            Assert.Same(norms, g.fxg.DataSource)
            Assert.False(g.tlb.Buttons(0).Pushed)
            ' F5 is expected to bring back the first table, Parts.
            Raise(g.fxg, "OnKeyDown", New KeyEventArgs(Keys.F5))
            Assert.Same(ds.Tables("Parts"), g.fxg.DataSource)
        End Using
    End Sub

End Class

