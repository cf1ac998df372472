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

    ''' <summary>
    ''' Joins the captions of the visible, non-fixed columns with commas.
    ''' </summary>
    Private Shared Function Captions(ByVal g As C1FlexGrid) As String
        Return String.Join(",", g.Cols.Cast(Of Column).Where(Function(c) c.Visible AndAlso c.Index >= g.Cols.Fixed).Select(Function(c) c.Caption))
    End Function

    ''' <summary>
    ''' Report columns are named by the property id as text.
    ''' </summary>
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
            ' The property columns follow the screw category's CatProps positions after the part
            ' name and file.
            Assert.Equal("Part name,File,Diameter,Length,Thread,Material,Density,Supplier", Captions(dlv))
            Assert.Equal(3, dlv.Rows.Count - dlv.Rows.Fixed)
            ' GetCustomCellStyle is non-public and is reached through reflection. Length gets a
            ' right-aligned style, and thread gets none.
            Dim style As MethodInfo = GetType(DocumentListView).GetMethod("GetCustomCellStyle", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Equal(TextAlignEnum.RightCenter, CType(style.Invoke(dlv, {1, Column(dlv, LENGTH), False}), CellStyle).TextAlign)
            Assert.Null(style.Invoke(dlv, {1, Column(dlv, THREAD), False}))

            ' Raising OnBeforeSort sorts as text, so descending gives '30', '20', '100'.
            TestUI.Raise(dlv, "OnBeforeSort", New SortColEventArgs(Column(dlv, LENGTH), SortFlags.Descending))
            Assert.Equal({"30", "20", "100"}, Enumerable.Range(1, 3).Select(Function(r) CStr(dlv(r, Column(dlv, LENGTH)))))

            dlv.SelectionMode = SelectionModeEnum.ListBox
            ' In ListBox mode, selecting rows 1 and 2 of one column gives those rows' ids in
            ' SelectedIDs.
            dlv.Select(dlv.GetCellRange(1, 2, 2, 2))
            Assert.Equal({CInt(dlv(1, "id_doc")), CInt(dlv(2, "id_doc"))}, dlv.SelectedIDs)

            ' Dragging the length column onto the diameter column puts length first in the shared
            ' PropertyStorage, which Choose then reflects.
            TestUI.Raise(dlv, "OnBeforeDragColumn", New DragRowColEventArgs(Column(dlv, LENGTH), Column(dlv, DIAMETER)))
            Assert.Equal({LENGTH, DIAMETER, THREAD}, dlv.PropertyStorage.Choose({DIAMETER, LENGTH, THREAD}))
            ' Without a pager, the export data is the report's own table instance.
            Assert.Same(tr.Data, dlv.GetExportData())
        End Using
    End Sub

    <Fact>
    Public Sub DocumentList_WithPager_SortsOnTheServerAndExportsAllPages()
        Dim pag As New Pager With {.PageSize = 2}
        Dim tr As TableReport = CategoryReport(SCREWS, pag)
        Using dlv As New DocumentListView With {.UsePager = True}
            dlv.DataSource = tr
            ' With the pager, only the first two of the three screws are loaded.
            Assert.Equal(2, dlv.Rows.Count - dlv.Rows.Fixed)
            ' The sort goes to the pager's SortByID_Prop and the page is reloaded, so the rows
            ' show the first two lengths of the descending text order.
            TestUI.Raise(dlv, "OnBeforeSort", New SortColEventArgs(Column(dlv, LENGTH), SortFlags.Descending))
            Assert.Equal(LENGTH, pag.SortByID_Prop.ID_Prop)
            Assert.Equal({"30", "20"}, Enumerable.Range(1, 2).Select(Function(r) CStr(dlv(r, Column(dlv, LENGTH)))))
            ' The export gathers all three screws in the same sorted order, not just the loaded
            ' page.
            Dim all As DataTable = dlv.GetExportData()
            Assert.Equal({"30", "20", "100"}, all.DefaultView.Cast(Of DataRowView).Select(Function(v) CStr(v(CStr(LENGTH)))))
        End Using
    End Sub

    ''' <summary>A report over the screws and nuts, as the host of the property editor makes it.</summary>
    Private Shared Function ScrewsAndNuts() As ReportDocumentsCategories
        ' Two terms, one for each category, so the report holds the three screws and the two nuts.
        Dim docs As New MultiDocArray
        Dim rdc As New ReportDocumentsCategories With {.DataSource = docs}
        For Each c As Integer In {SCREWS, NUTS}
            Dim t As New DocDNFTerm
            t.AddDocClause(DOCATTRIB.ID_CAT, Comparation.EQ, c)
            docs.Filter.DocFilter.Add(t)
        Next
        docs.Filter.UpdateFilterContent()
        Return rdc
    End Function

    <Fact>
    Public Sub PropertyEditor_FindsFillsReplacesInsertsSetsDensityAndAppliesTheChanges()
        Dim rdc As ReportDocumentsCategories = ScrewsAndNuts()
        Using frm As New DocumentPropertyEditor
            frm.DataSource = rdc
            ' Reversing the id list puts the last document, 'iso 4032 m8', in row 1, followed by
            ' ISO 4032 M6, M10x100, M8x30 and M6x20.
            frm.SortDocsByList(rdc.Data.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("id_doc"))).Reverse().ToList())
            frm.Show()
            Application.DoEvents()
            Dim g As DocumentListView = frm.dlvList, erc As EditReportControl = frm.ercControls
            Assert.Equal("iso 4032 m8", g(1, "DOC_PARTNAME"))
            Assert.Contains("Supplier", Captions(g))
            Assert.False(g.Cols("DOC_PARTNAME").AllowEditing)
            Dim sup As Integer = Column(g, SUPPLIER), thr As Integer = Column(g, THREAD)

            ' Writing 'Fasteners' into rows 1 to 3 of the Supplier column leaves row 4, M8x30,
            ' which has no supplier, empty; DBNull is read as ''.
            g.Select(g.GetCellRange(1, sup, 3, sup))
            erc.txWhat.Text = "Fasteners"
            erc.btnCommit.PerformClick()
            Assert.Equal({"Fasteners", "Fasteners", "Fasteners", ""}, Enumerable.Range(1, 4).Select(Function(r) CStr(If(TypeOf g(r, sup) Is DBNull, "", g(r, sup)))))

            ' 'fast' matches the 'Fast' in 'Fasteners' despite the case, giving 'Quickeners' in
            ' rows 1 and 2, while row 3 is untouched.
            erc.rbReplace_XP.PerformClick()
            erc.txFind.Text = "fast"
            erc.txWhat.Text = "Quick"
            g.Select(g.GetCellRange(1, sup, 2, sup))
            erc.btnCommit.PerformClick()
            Assert.Equal({"Quickeners", "Quickeners", "Fasteners"}, Enumerable.Range(1, 3).Select(Function(r) CStr(g(r, sup))))

            ' The prefix turns 'M8' and 'M6' into 'ISO M8' and 'ISO M6', and row 3 keeps 'M10'.
            erc.rbInsertPrefix_XP.PerformClick()
            erc.txWhat.Text = "ISO "
            g.Select(g.GetCellRange(1, thr, 2, thr))
            erc.btnCommit.PerformClick()
            Assert.Equal({"ISO M8", "ISO M6", "M10"}, Enumerable.Range(1, 3).Select(Function(r) CStr(g(r, thr))))

            ' 'm6' matches six cells; with this data these are the part name, file and thread of
            ' the two M6 documents.
            erc.rbFind_XP.PerformClick()
            erc.txFind.Text = "m6"
            erc.btnCommit.PerformClick()
            Assert.Equal(6, erc.FoundCells.Count)
            ' Found cells are keyed by document id and column name, not by grid position.
            Assert.True(erc.FoundCells.ContainsKey(New ReportGrid.CellID(CInt(g(2, "id_doc")), CStr(THREAD))))

            Dim mat As Integer = Column(g, MATERIAL)
            ' The material list starts with an empty entry, then Aluminium and Brass.
            Assert.StartsWith("|Aluminium|Brass", g.Cols(mat).ComboList)
            ' Choosing Aluminium and raising OnAfterEdit fills in that material's density.
            g(2, mat) = "Aluminium"
            TestUI.Raise(g, "OnAfterEdit", New RowColEventArgs(2, mat))
            Assert.Equal("2700 kg/m^3", g(2, Column(g, DENSITY)))

            ' Commit closes with OK. Exactly one changed row carries both the new density and the
            ' 'ISO M6' thread: the nut M6 in row 2.
            frm.btnCommit.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Single(rdc.Data.GetChanges().Select("[" & DENSITY & "] = '2700 kg/m^3' AND [" & THREAD & "] = 'ISO M6'"))
        End Using
    End Sub

    <Fact>
    Public Sub ValueEditor_ValidatesTheUnitAndOffersTheHistory()
        ' Deleting the history file means pass 1 starts with no history, and pass 2 reads what
        ' pass 1 saved.
        IO.File.Delete(FileServer.BuildPath(FileServer.GetTempDirectory(), "DocTestHistory.xml"))
        For Each pass As Integer In {1, 2}
            Using frm As New Form, g As New EditPropertyGrid With {.Dock = DockStyle.Fill}
                frm.Controls.Add(g)
                g.Cols.Count = 2
                g.Cols(0).Name = "Name"
                g.Cols(1).Name = "Value"
                g.AddItem("Diameter" & vbTab & "6")
                g.ValueColumn = "Value"
                g.HistoryFileName = "DocTestHistory.xml"
                ' The handler supplies a name and a distance unit class so the grid can check the
                ' typed value.
                AddHandler g.NeedPropInfo, Sub(sender, e)
                                               e.PropertyKey.Name = "Diameter"
                                               e.PropertyKey.UnitClass = CADTeam.Common.Streams.UNIT_CLASS.UCLS_CADDISTANCE
                                               e.PropertyKey.Unit = CType(1, CADTeam.Common.Streams.UNIT)
                                           End Sub
                frm.Show()
                g.Select(1, 1)
                If pass = 1 Then
                    Assert.Equal("", g.ComboList)
                    ' 'six' fails the check, so moving to column 0 is refused and the cursor stays
                    ' in column 1.
                    g.Editor.Text = "six"
                    g.Select(1, 0)
                    Assert.Equal(1, g.Col)
                    ' '12.5' passes and is stored as the number 12.5.
                    g.Editor.Text = "12.5"
                    g.Select(1, 0)
                    Assert.Equal(12.5, g(1, 1))
                    g.SaveHistory()
                Else
                    ' Pass 2 offers the saved 12.5 after an empty entry, and the editor becomes a
                    ' ComboBox.
                    Assert.Equal("|12.5", g.ComboList)
                    Assert.IsType(Of ComboBox)(g.Editor)
                End If
            End Using
        Next
    End Sub

    <Fact>
    Public Sub PropsToView_HidesAPropertyOfTheList_AndPropertyComboColoursByClass()
        Dim tr As TableReport = CategoryReport(SCREWS)
        tr.PropertyStorage = New PropertyStorage
        Using dlv As New DocumentListView With {.DataSource = tr}, ptv As New PropsToView
            ptv.PropertyStorage = tr.PropertyStorage
            Dim plv As PropertyListView = ptv.plvPropsToView
            Assert.Equal("Property,Visible", Captions(plv))
            Dim requests As Integer
            ' A right click on the list raises exactly one EditRequest on the property storage.
            AddHandler tr.PropertyStorage.EditRequest, Sub(sender, e) requests += 1
            TestUI.Raise(plv, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 30, 0))
            Assert.Equal(1, requests)
            ' Unchecking Supplier in the shared PropertyStorage and confirming with OK removes
            ' that column from the document list.
            plv(plv.FindRow(SUPPLIER, 1, plv.Cols("id_prop").Index, False), "Visible") = False
            ptv.Show()
            ptv.btnOK.PerformClick()
            Assert.Equal(DialogResult.OK, ptv.DialogResult)
            Assert.DoesNotContain("Supplier", Captions(dlv))
        End Using
        Using frm As New Form, cb As New PropertyCombo, bmp As New Bitmap(100, 20), gr As Graphics = Graphics.FromImage(bmp)
            frm.Controls.Add(cb)
            cb.DataSource = New ReportQuerySet().Prop
            ' Supplier is the property whose class is 400 in DocTestDB.
            Dim i As Integer = Enumerable.Range(0, cb.Items.Count).First(Function(n) cb.GetDataRow(n).SMAP_Type = 400)
            Assert.Equal("Supplier", cb.GetItemText(cb.Items(i)))
            ' Drawing the item paints a pixel near its right end in the colour of the custom
            ' property class.
            TestUI.Raise(cb, "OnDrawItem", New DrawItemEventArgs(gr, cb.Font, New Rectangle(0, 0, 100, 20), i, DrawItemState.None, Color.Black, Color.White))
            Assert.Equal(Core.GetPropColor(CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM).ToArgb(), bmp.GetPixel(90, 10).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub FindManager_RaisesItsFindEventsWithItsOptions_AndFindsByPartName()
        Using fm As New FindManagerControl
            Dim seen As New List(Of String)
            AddHandler fm.FindFirst, Sub(sender, e)
                                         seen.Add("first " & e.query & " " & e.wholeWord & " " & e.caseSens)
                                         e.resultsFound = FindManagerControl.FindDocumentsInDB(e.query, e.wholeWord, e.caseSens).Count
                                     End Sub
            AddHandler fm.FindNext, Sub(sender, e) seen.Add("next")
            ' The first click raises FindFirst, and a second click with the same text raises
            ' FindNext. Toggling whole word makes the next click a FindFirst again, now with whole
            ' word True.
            fm.txtFind.Text = "m8"
            TestUI.Raise(fm.btnFind, "OnClick", EventArgs.Empty)
            TestUI.Raise(fm.btnFind, "OnClick", EventArgs.Empty)
            TestUI.Raise(fm.chkWholeWord, "OnClick", EventArgs.Empty)
            TestUI.Raise(fm.btnFind, "OnClick", EventArgs.Empty)
            Assert.Equal({"first m8 False False", "next", "first m8 True False"}, seen)
            Assert.Equal(4, fm.chkWholeWord.ImageIndex)
        End Using
        ' A plain search ignores case and matches inside names. As a whole word, 'm8' misses
        ' 'M8x30'. Case-sensitive 'M8' as a whole word finds nothing. '4.17' does not match
        ' '4017', so '.' is taken literally.
        Assert.Equal({"ISO 4017 M8x30", "iso 4032 m8"}, FindManagerControl.FindDocumentsInDB("m8", False, False).Keys.Select(Function(d) d.PartName))
        Assert.Equal({"iso 4032 m8"}, FindManagerControl.FindDocumentsInDB("m8", True, False).Keys.Select(Function(d) d.PartName))
        Assert.Empty(FindManagerControl.FindDocumentsInDB("M8", True, True))
        Assert.Empty(FindManagerControl.FindDocumentsInDB("4.17", False, False))
        Dim d1 As KeyValuePair(Of DBDocument, Long) = FindManagerControl.FindDocumentsInDB("M6x20", False, True).Single()
        ' The value is the category id times CAT_VER_SHIFT plus the category version 10000 set in
        ' DocTestDB.
        Assert.Equal(SCREWS * FindManagerControl.CAT_VER_SHIFT + 10000, d1.Value)
        ' A host's branch delegate orders the documents found by the branches of their categories.
        FindManagerControl.GetCatBranch = Function(id) If(id = SCREWS, "Z", "A")
        Try
            Assert.Equal({"iso 4032 m8", "ISO 4017 M8x30"}, FindManagerControl.FindDocumentsInDB("m8", False, False).Keys.Select(Function(d) d.PartName))
        Finally
            FindManagerControl.GetCatBranch = Nothing
        End Try
    End Sub

End Class
