Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base
Imports BRIDAVEX.Controls
Imports BRIDAVEX.Document
Imports DocTestDB

''' <summary>The rules the document jobs rest on: filter and pager, sorting, edit operations, and the model calls of the wizard.</summary>
<Collection("SqlServer")>
Public Class DocumentRulesTests

    ''' <summary>
    ''' Each test instance makes the Docs database current; the fixture creates and fills it only on
    ''' first use.
    ''' </summary>
    Public Sub New(ByVal fx As SqlServerFixture)
        DocTestDB.Use(fx)
    End Sub

    ''' <summary>
    ''' The items are DictionaryEntry pairs with a DBDocument value; the part names are joined with
    ''' '|' in enumeration order.
    ''' </summary>
    Private Shared Function Names(ByVal docs As IEnumerable) As String
        Return String.Join("|", docs.Cast(Of DictionaryEntry).Select(Function(de) CType(de.Value, DBDocument).PartName))
    End Function

    <Fact>
    Public Sub Filter_TermsAreAlternativesOfClauses_AndThePagerSlicesTheSortedDocuments()
        Dim docs As New MultiDocArray
        ' A filter without terms matches no document.
        docs.Filter.UpdateFilterContent()
        Assert.Equal(0, docs.Count)
        ' Clauses in one term must all hold, and the terms are alternatives. The result is screws
        ' whose name contains M1 (only M10x100) or any washer, ordered by part name.
        Dim t As New DocDNFTerm
        t.AddDocClause(DOCATTRIB.ID_CAT, Comparation.EQ, SCREWS)
        t.AddDocClause(DOCATTRIB.PARTNAME, Comparation.like, "%M1%")
        docs.Filter.DocFilter.Add(t)
        Dim t2 As New DocDNFTerm
        t2.AddDocClause(DOCATTRIB.ID_CAT, Comparation.EQ, WASHERS)
        docs.Filter.DocFilter.Add(t2)
        docs.Filter.Order = DOCATTRIB.PARTNAME
        docs.Filter.UpdateFilterContent()
        Assert.Equal("ISO 4017 M10x100|ISO 7089 6", Names(docs))

        ' The pattern '%' matches all six documents, so a page size of 2 gives three pages.
        ' Descending part-name order ignores case: ISO 7089 6, iso 4032 m8, ISO 4032 M6, ISO 4017
        ' M8x30, ISO 4017 M6x20, ISO 4017 M10x100. M6x20 comes before M10x100 because the names
        ' compare as text.
        Dim pag As New Pager With {.PageSize = 2, .SortBYDOC = DOCATTRIB.PARTNAME, .SortOrderASC = False}
        Dim all As New DocDNFTerm
        all.AddDocClause(DOCATTRIB.PARTNAME, Comparation.like, "%")
        pag.Filter.DocFilter.Add(all)
        pag.Filter.UpdateFilterContent()
        Assert.Equal(3, pag.PageCount)
        Assert.Equal("ISO 7089 6|iso 4032 m8", Names(pag))
        ' Page 2 yields the third slice, so Page counts from zero. The test calls onFilterChanged
        ' after the change to reload the slice.
        pag.Page = 2
        pag.onFilterChanged()
        Assert.Equal("ISO 4017 M6x20|ISO 4017 M10x100", Names(pag))
        ' The last document on that page is M10x100, and its first property value is its diameter,
        ' '10'.
        Assert.Equal("10", CType(pag.Cast(Of DictionaryEntry).Last().Value, DBDocument).Properties.Cast(Of PropValTwin).First().strVal)
    End Sub

    <Fact>
    Public Sub Sorting_UnsortKeepsTheShownOrder_AndSortByListPutsUnlistedLast()
        Dim tr As TableReport = CategoryReport(SCREWS)
        Using g As New DocumentListView With {.DataSource = tr}
            Dim ids As Integer() = Enumerable.Range(1, 3).Select(Function(r) CInt(g(r, "id_doc"))).ToArray()
            ' Lengths sort as text, so ascending gives '100', '20', '30'. The first row, M10x100,
            ' is then edited to '999', and the shown order no longer matches a fresh sort.
            g.Sort(CStr(LENGTH), SortFlags.Ascending)
            g(1, CStr(LENGTH)) = "999"
            Dim shown As String() = Enumerable.Range(1, 3).Select(Function(r) CStr(g(r, CStr(LENGTH)))).ToArray()
            Assert.Equal(CStr(LENGTH), g.SortedColName)
            ' Unsort clears the sort column name but leaves the rows where they are shown. The
            ' edit stays a Modified row in the report's table.
            g.Unsort()
            Assert.Equal("", g.SortedColName)
            Assert.Equal(shown, Enumerable.Range(1, 3).Select(Function(r) CStr(g(r, CStr(LENGTH)))))
            Assert.Equal(DataRowState.Modified, tr.Data.Select("[" & LENGTH & "] = '999'").Single().RowState)
            ' SortByList moves the listed id to the top. The unlisted rows follow, here in the
            ' order recorded before sorting.
            g.SortByList({ids(2)})
            Assert.Equal({ids(2), ids(0), ids(1)}, Enumerable.Range(1, 3).Select(Function(r) CInt(g(r, "id_doc"))))
            ' UndoAllChanges leaves the table with no pending changes.
            g.UndoAllChanges()
            Assert.Null(tr.Data.GetChanges())
        End Using
    End Sub

    <Fact>
    Public Sub EditOperations_DeleteInsertAtAndReplaceKeepToTheText()
        Dim tr As TableReport = CategoryReport(NUTS)
        Using frm As New Form, g As New DocumentListView With {.Dock = DockStyle.Fill, .SelectionMode = SelectionModeEnum.CellRange}, erc As New EditReportControl With {.Dock = DockStyle.Top}
            g.Cols.Fixed = 0
            g.HideColumns.AddRange({"id_doc", "NUM_"})
            erc.TargetGrid = g
            frm.Controls.Add(g)
            frm.Controls.Add(erc)
            g.DataSource = tr
            frm.Show()
            ' Lets queued window messages run so the form is shown and bound before cells are
            ' selected.
            Application.DoEvents()
            Dim thr As Integer = g.Cols(CStr(THREAD)).Index
            ' Row 1 is the nut ISO 4032 M6, whose thread is 'M6'.
            g.Select(g.GetCellRange(1, thr, 1, thr))
            ' On 'M6', a delete at index 2 with length -2 is expected to leave '6', removing the
            ' 'M' before that position.
            erc.rbDelete_XP.PerformClick()
            erc.nudIndex.Value = 2
            erc.nudLength.Value = -2
            erc.btnCommit.PerformClick()
            Assert.Equal("6", g(1, thr))
            ' Inserting 'M' at index 1 into '6' gives 'M6', so the insert index counts from one.
            erc.rbInsertAt_XP.PerformClick()
            erc.txWhat.Text = "M"
            erc.nudIndex.Value = 1
            erc.btnCommit.PerformClick()
            Assert.Equal("M6", g(1, thr))
            ' With case checked, the lower-case 'm' matches neither 'M6' nor 'M8', so both stay
            ' unchanged.
            erc.rbReplace_XP.PerformClick()
            Assert.Equal("Replace", erc.btnCommit.Text)
            erc.chkCase_XP.Checked = True
            erc.txFind.Text = "m"
            erc.txWhat.Text = "X"
            g.Select(g.GetCellRange(1, thr, 2, thr))
            erc.btnCommit.PerformClick()
            Assert.Equal({"M6", "M8"}, {g(1, thr), g(2, thr)})
            Dim sup As Integer = g.Cols(CStr(MATERIAL)).Index
            ' With an empty find text, row 1 keeps 'Brass' and row 2, which has no material,
            ' becomes 'Steel': here only empty cells are filled.
            erc.txFind.Text = ""
            erc.txWhat.Text = "Steel"
            g.Select(g.GetCellRange(1, sup, 2, sup))
            erc.btnCommit.PerformClick()
            Assert.Equal({"Brass", "Steel"}, {g(1, sup), g(2, sup)})
        End Using
    End Sub

    <Fact>
    Public Sub WizardCalls_DocumentsPropertiesAndShortcuts()
        ' The lookup matches the underscored file name without its extension and ignores case.
        ' 'ISO_4017_M6' is only a prefix of a file name, so it gives '#'.
        Assert.Equal(DB.DBCon.Scalar("SELECT filepath FROM Documents WHERE partname = @p0", "ISO 4017 M6x20"), DB.DBDoc.GetDocFilepathByFilename("iso_4017_m6x20"))
        Assert.Equal("#", DB.DBDoc.GetDocFilepathByFilename("ISO_4017_M6"))

        ' Only the default characteristics are found; Supplier, which is not among them, gives -1.
        Assert.Equal(LENGTH, DefCharSet.GetPropID("Länge", CADTeam.Common.Language.German))
        Assert.Equal(-1, DefCharSet.GetPropID("Supplier", CADTeam.Common.Language.English))
        ' The %D% and %L% placeholders, the shortcuts of diameter and length, are removed, and the
        ' rest of the text stays.
        Assert.Equal("[PN] x", DefCharSet.RemoveShortcuts("[PN] %D%x%L%"))
        Dim chars As New PropsDict
        DefCharSet.ReadAllDefChars(chars)
        ' Only diameter, length and thread come back, the properties of classes 10 and 40 in
        ' DocTestDB.
        Assert.Equal({DIAMETER, LENGTH, THREAD}, chars.Keys.Cast(Of Integer))
        ' Switching the language of the read entry gives the German name, while the cached
        ' property keeps its English name.
        chars(DIAMETER).Lang = CADTeam.Common.Language.German
        Assert.Equal("Durchmesser", chars(DIAMETER).Name)
        Assert.Equal("Diameter", DBCache.Properties(DIAMETER).Name)

        ' Find matches the property class and the GUID that DocTestDB gave length.
        Dim p As New PropDef With {.SmapType = CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC, .GUIDProp = "{P" & LENGTH & "}"}
        Assert.Equal(LENGTH, DBCache.Properties.Find(p))
        DB.DBProp.AddPropLangNames(p)
        p.Lang = CADTeam.Common.Language.German
        Assert.Equal("Länge", p.Name)
        ' The nut category's properties come in their CatProps positions.
        Assert.Equal({DIAMETER, THREAD, MATERIAL, DENSITY}, New Category(NUTS).Props.Cast(Of PropDef).Select(Function(x) x.ID))
    End Sub

End Class
