Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Controls
Imports BRIDAVEX.Document
Imports CADTeam.Common

''' <summary>
''' A database of categories on the SQL Server stand-in: screws, nuts, washers and pins on several levels, a screw
''' and a washer in two versions (the washer moved to another branch), with norms, documents, visual navigation
''' codes and node texts.
''' </summary>
Public Module CatTestDB

    ''' <summary>Makes the database current (creating it on first use) and gives its categories.</summary>
    Public Function Use(ByVal fx As SqlServerFixture) As CatDict
        ' The fill callback runs only when the database is created, so every test that shares it
        ' sees the same rows and IDs.
        fx.UseDatabase("Cats", Sub() Fill(fx))
        Dim cats As New CatDict
        ' Loads the categories with their English texts; the tree tests read them through a
        ' TableReportCat.
        cats.DB_Load(Language.English)
        Return cats
    End Function

    ''' <summary>Fills the new database.</summary>
    Private Sub Fill(ByVal fx As SqlServerFixture)
        ' Parameters @p0 to @p4 are bound in order, and specification is always empty. The rows
        ' get IDs 1 to 8 in insert order, and the tests depend on that: 1 and 2 are ISO 4017
        ' versions 10000 and 20000, 3 is DIN 933, 4 is ISO 4762, 5 is ISO 4032, 6 and 7 are the
        ' washer versions, and 8 is the pin.
        Dim sql As String = "INSERT INTO Categories (branch, version, guid, specification, norm, navigation) VALUES (@p0, @p1, @p2, '', @p3, @p4)"
        DBCon.Execute(sql, "Screws\Hex\ISO 4017", 10000, "{G1}", 2, "S.H.A")
        DBCon.Execute(sql, "Screws\Hex\ISO 4017", 20000, "{G1}", 2, "S.H.A")
        DBCon.Execute(sql, "Screws\Hex\DIN 933", 10000, "{G2}", 1, "S.H.B")
        DBCon.Execute(sql, "Screws\Socket\ISO 4762", 10000, "{G3}", 2, "S.K.A")
        DBCon.Execute(sql, "Nuts\Hex\ISO 4032", 10000, "{G4}", 2, "N.A")
        ' The washer keeps GUID {G5} in both versions but changes branch from Flat to Plain; the
        ' tests of the version modes rely on this.
        DBCon.Execute(sql, "Washers\Flat\ISO 7089", 10000, "{G5}", 2, "W.A")
        DBCon.Execute(sql, "Washers\Plain\ISO 7089", 20000, "{G5}", 2, "W.A")
        DBCon.Execute(sql, "Pins\Cylindrical", 10000, "{G6}", 1, "")
        ' Gives category 1 three documents, category 2 one and category 3 two. These are the
        ' DocCount values the tree test checks.
        For Each id As Integer In {1, 1, 1, 2, 3, 3}
            DBCon.Execute("INSERT INTO Documents (id_cat, filepath) VALUES (@p0, 'C:\part.par')", id)
        Next
        ' Each entry is "code=text" and is split at "=" into the navigation code and its node
        ' text.
        For Each node As String In {"S=Screws", "S.H=Hex head", "S.K=Socket head", "N=Nuts", "W=Washers"}
            DBCon.Execute("INSERT INTO VisNavNodes (vnc, id_lang, text) VALUES (@p0, 9, @p1)", node.Split("="c)(0), node.Split("="c)(1))
        Next
        ' The standard folder is set inside the fixture's data folder, so it stays with this
        ' database.
        Settings.StandardFolder = IO.Path.Combine(fx.DataFolder, "Standard")
    End Sub

    ''' <summary>The texts of the tree, one line a node, indented by level.</summary>
    Public Function TreeText(ByVal nodes As TreeNodeCollection, Optional ByVal indent As String = "") As String
        Dim s As String = ""
        For Each n As CatNode In nodes
            ' Each node is written as "text#ID" and followed at once by its children, one space
            ' deeper, so the text reads depth first.
            s &= indent & n.Text & "#" & n.ID & vbLf & TreeText(n.Nodes, indent & " ")
        Next
        Return s
    End Function

End Module

''' <summary>The category tree (CatViewer with a TableReportCat) and the category model behind it.</summary>
<Collection("SqlServer")>
Public Class CategoryTests
    Implements IDisposable

    Private ReadOnly cats As CatDict
    Private ReadOnly f As New Form
    Private ReadOnly cv As New CatViewer With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' The report is the data source of the shared viewer; each test sets cv.DataSource again after
    ''' changing the mode.
    ''' </summary>
    Private ReadOnly rep As New TableReportCat

    Public Sub New(ByVal fx As SqlServerFixture)
        cats = CatTestDB.Use(fx)
        f.Controls.Add(cv)
        f.Show()
        ' The report reads the categories loaded by Use. Assigning it to a viewer builds that
        ' viewer's tree.
        rep.DataSource = cats
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' VersionBranchesMode is Shared, so it is put back to Original after each test; otherwise
        ' later tests would build their trees in the wrong mode.
        CatViewer.VersionBranchesMode = CatViewer.VersionBranchesModeEnum.Original
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Tree_ShowsBranchesVersionNodesAndDocumentCountsInEachMode()
        cv.DocCount = True
        cv.DataSource = rep
        ' Branch nodes carry ID -1 and siblings sort by text. ISO 4017 has two versions, so it
        ' gets one child node for each version, and the node itself shows ID 2, its highest
        ' version.
        Dim screws As String = "Screws#-1" & vbLf & " Hex#-1" & vbLf & "  DIN 933#3" & vbLf & "  ISO 4017#2" & vbLf & "   Version 1#1" & vbLf & "   Version 2#2" & vbLf & " Socket#-1" & vbLf & "  ISO 4762#4" & vbLf
        ' In Original mode the washer appears under both branches: Flat with ID 6 and Plain with
        ' ID 7.
        Assert.Contains(screws & "Washers#-1" & vbLf & " Flat#-1" & vbLf & "  ISO 7089#6" & vbLf & " Plain#-1" & vbLf & "  ISO 7089#7" & vbLf, TreeText(cv.Nodes))
        Assert.Equal(2, cv.NodesHT("Screws\Hex\DIN 933").DocCount)
        ' Version 1 of ISO 4017 is category 1, which has three documents.
        Assert.Equal(3, cv.NodesHT("Screws\Hex\ISO 4017\Version 1").DocCount)
        CatViewer.VersionBranchesMode = CatViewer.VersionBranchesModeEnum.MergeHighest
        cv.DataSource = rep
        ' MergeHighest puts both versions under the branch of the highest version (Plain). The
        ' Flat branch no longer appears at the end.
        Assert.EndsWith("Washers#-1" & vbLf & " Plain#-1" & vbLf & "  ISO 7089#7" & vbLf & "   Version 1#6" & vbLf & "   Version 2#7" & vbLf, TreeText(cv.Nodes))
        CatViewer.VersionBranchesMode = CatViewer.VersionBranchesModeEnum.MergeLowest
        cv.DataSource = rep
        ' MergeLowest puts them under the branch of the lowest version (Flat). The merged node
        ' still shows ID 7.
        Assert.EndsWith("Washers#-1" & vbLf & " Flat#-1" & vbLf & "  ISO 7089#7" & vbLf & "   Version 1#6" & vbLf & "   Version 2#7" & vbLf, TreeText(cv.Nodes))
        CatViewer.VersionBranchesMode = CatViewer.VersionBranchesModeEnum.Join
        cv.DataSource = rep
        ' In Join mode a category shows one node with no version children; here ISO 4017 shows ID
        ' 1.
        Assert.Contains(" Hex#-1" & vbLf & "  DIN 933#3" & vbLf & "  ISO 4017#1" & vbLf & " Socket", TreeText(cv.Nodes))
        Dim joined As CatNode = cv.NodesHT("Washers\Flat\ISO 7089")
        Assert.True(joined.IsSuperNode)
        ' The joined node's SuperID is -6, the negated ID of its Flat version.
        Assert.Equal(-6, joined.SuperID)
        ' The super category built from category 6 lists both versions' IDs.
        Assert.Equal({6, 7}, New SuperCategory(cats(6)).SuperList)
    End Sub

    <Fact>
    Public Sub Tree_SelectionRaisesItsEventsAndSynchronizeFindsTheVersion()
        cv.DataSource = rep
        Dim seen As New List(Of String)
        AddHandler cv.EndCategorySelected, Sub(n) seen.Add("end " & n.CatBranch)
        AddHandler cv.ParentCategorySelected, Sub(n) seen.Add("parent " & n.CatBranch)
        AddHandler DirectCast(cv, I_CategoryViewer).TopBranchChanged, Sub(s, e) seen.Add("top " & cv.SelectedTopBranch)
        ' The path is matched regardless of case. Selecting a branch raises
        ' ParentCategorySelected, then TopBranchChanged.
        cv.SelectNode("screws\hex")
        ' Selecting by category ID and version reaches the version node, so EndCategorySelected is
        ' raised.
        cv.SelectNode(1, 10000)
        ' Synchronize finds the node by branch, GUID and version, here Version 2, and raises the
        ' same pair of events.
        cv.Synchronize("Screws\Hex\ISO 4017", "{G1}", 20000)
        Assert.Equal({"parent Screws\Hex", "top Screws\Hex", "end Screws\Hex\ISO 4017\Version 1", "top Screws\Hex\ISO 4017",
                      "end Screws\Hex\ISO 4017\Version 2", "top Screws\Hex\ISO 4017"}, seen)
        ' CatBranchNoVersion leaves out the version node's part of the path.
        Assert.Equal("Screws\Hex\ISO 4017", cv.SelectedNode.CatBranchNoVersion)
        Assert.True(cv.ContainsID(5))
        Assert.False(cv.ContainsID(99))
    End Sub

    <Fact>
    Public Sub Tree_ExpansionAndChecksAreSavedAndRestored()
        ' Deletes the save file first, so the second viewer can only restore what the first one
        ' saved.
        IO.File.Delete(FileServer.BuildPath(FileServer.GetTempDirectory(), "CategoryTests.xml"))
        Using f1 As New Form, cv1 As New CatViewer With {.SaveFileName = "CategoryTests.xml", .CheckBoxes = True}
            f1.Controls.Add(cv1)
            f1.Show()
            cv1.DataSource = rep
            ' SelectNode returns the node it selected. Selecting it expands Screws\Hex, which the
            ' second viewer must restore.
            cv1.SelectNode("Screws\Hex\DIN 933").Checked = True
            cv1.NodesHT("Nuts\Hex\ISO 4032").Checked = True
            Assert.Equal({3, 5}, cv1.CheckedCatIDs)
            f1.Close()
            ' Closing the form disposes the viewer; that is when the expansion and checks are
            ' written to the save file.
            Assert.True(cv1.IsDisposed)
        End Using
        Using f2 As New Form, cv2 As New CatViewer With {.SaveFileName = "CategoryTests.xml", .CheckBoxes = True}
            f2.Controls.Add(cv2)
            f2.Show()
            cv2.DataSource = rep
            Assert.True(cv2.NodesHT("Screws\Hex").IsExpanded)
            ' Washers was never selected, so it is restored collapsed.
            Assert.False(cv2.NodesHT("Washers").IsExpanded)
            ' Nuts shows as checked after the restore because its only end category, ISO 4032, is
            ' checked.
            Assert.True(cv2.NodesHT("Nuts").Checked)
            Assert.Equal({3, 5}, cv2.CheckedCatIDs.OrderBy(Function(i) i))
            Assert.True(cv2.AnyNodeChecked)
        End Using
    End Sub

    ''' <summary>Edits the label of the version node at <paramref name="path"/> as the user does.</summary>
    Private Function EditAlias(ByVal path As String, ByVal label As String) As String
        cv.SelectNode(path)
        ' Starts a label edit. The edit TextBox that the tree adds to its controls receives the
        ' new text, and EndEdit(False) commits it instead of cancelling it.
        cv.EditSelectedCategory()
        cv.Controls.OfType(Of TextBox)().First().Text = label
        cv.SelectedNode.EndEdit(False)
        Return cv.SelectedNode.Text
    End Function

    <Fact>
    Public Sub Tree_VersionAliasIsKeptOnlyWhenValidAndUnique()
        cv.DataSource = rep
        ' A valid alias becomes the node's label and is stored under version 20000.
        Assert.Equal("Fine", EditAlias("Screws\Hex\ISO 4017\Version 2", "Fine"))
        Assert.Equal("Fine", DBCon.Scalar("SELECT alias FROM CatVerAliases WHERE version = 20000"))
        ' The OK answer is queued before the edit, for the message box the rejected alias will
        ' raise.
        ModalUI.AnswerMessageBox(DialogResult.OK)
        ' "fine" differs from Version 2's alias "Fine" only in case, so it is refused and the
        ' label stays "Version 1".
        Assert.Equal("Version 1", EditAlias("Screws\Hex\ISO 4017\Version 1", "fine"))
        ModalUI.AnswerMessageBox(DialogResult.OK)
        ' "2.5" reads as a version text, so it is refused as an alias.
        Assert.Equal("Version 1", EditAlias("Screws\Hex\ISO 4017\Version 1", "2.5"))
        ' An empty label removes the alias, so the node falls back to "Version 2" and the alias
        ' table becomes empty.
        Assert.Equal("Version 2", EditAlias("Screws\Hex\ISO 4017\Fine", ""))
        Assert.Equal(0, CInt(DBCon.Scalar("SELECT COUNT(*) FROM CatVerAliases")))
    End Sub

    <Fact>
    Public Sub AliasRules_RejectEmptyPathVersionTextsAndOtherVersionsAliases()
        ' The alias is set with a lower-case GUID but read back with "{G1}", so GUIDs match
        ' regardless of case.
        CatVerAlias.SetAlias("Coarse", "{g1}", 10000)
        ' The version can be given as text ("1") or as an integer (20000). With False, a version
        ' that has no alias gives only its number.
        Assert.Equal("Coarse", CatVerAlias.GetVersionNodeText("{G1}", "1", False))
        Assert.Equal("2", CatVerAlias.GetVersionNodeText("{G1}", 20000, False))
        ' The dictionary of a category's aliases is looked up regardless of case.
        Assert.Equal(10000, CatVerAlias.GetCategoryAliases("{G1}")("COARSE"))
        ' Surrounding spaces are ignored, and a version's own alias is valid for that version.
        Assert.True(CatVerAlias.IsValidAlias(" Coarse ", "{G1}", 10000))
        For Each bad As String In {" ", "A\B", "Version X"}
            ' A blank text, a backslash and a text shaped like a version node are each refused.
            Assert.False(CatVerAlias.IsValidAlias(bad, "{G1}", 20000), bad)
        Next
        ' The same alias is allowed in another category.
        Assert.True(CatVerAlias.IsValidAlias("Coarse", "{G2}", 10000))
        CatVerAlias.RemoveAlias("{G1}", 10000)
        CatVerAlias.AcceptChanges()
        ' After the removal is accepted, the text with True is the default "Version 1".
        Assert.Equal("Version 1", CatVerAlias.GetVersionNodeText("{G1}", 10000, True))
    End Sub

    <Fact>
    Public Sub Versions_ReadAndWriteMajorMinorAndFindCategoriesByBranchAndGuid()
        ' The integer is major × 10000 + minor: "2.5" gives 2 × 10000 + 5 = 20005.
        Assert.Equal(20005, New SmapVersion("2.5").ToInteger)
        Assert.Equal("2.5", New SmapVersion(20005).ToString)
        ' A zero minor is left out of the text, and an empty text stays empty.
        Assert.Equal("3", New SmapVersion(30000).ToString)
        Assert.Equal("", New SmapVersion("").ToString)
        Assert.True(New SmapVersion("1.0").Equals(New SmapVersion(10000)))
        ' Refused texts: not a number, three parts, a minor of 10000 or more, and a negative
        ' value.
        For Each bad As String In {"x", "1.2.3", "1.10000", "-1"}
            Assert.Throws(Of FormatException)(Sub() Call New SmapVersion(bad).ToInteger())
        Next
        Assert.Equal({10000, 20000}, DBCat.GetCatVersions("Screws\Hex\ISO 4017"))
        Assert.Equal(2, DBCat.GetCatID_bybranchver("Screws\Hex\ISO 4017", 20000))
        ' A version missing from the branch gives -1.
        Assert.Equal(-1, DBCat.GetCatID_bybranchver("Screws\Hex\ISO 4017", 30000))
        Assert.Equal(7, DBCat.GetCatID_byGUIDver("{G5}", 20000))
        Assert.Equal("{G5}", DBCat.GetCatGUID_byID(6))
    End Sub

End Class
