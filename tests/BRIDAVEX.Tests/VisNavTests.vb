Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Controls
Imports BRIDAVEX.Document
Imports CADTeam.Common

''' <summary>The visual navigation (VisNavControl with a VisNavReport), its node rules and the Visibility wrappers.</summary>
<Collection("SqlServer")>
Public Class VisNavTests

    ''' <summary>
    ''' The category dictionary is filled once in the database of the shared SqlServer fixture.
    ''' </summary>
    Private ReadOnly cats As CatDict

    Public Sub New(ByVal fx As SqlServerFixture)
        cats = CatTestDB.Use(fx)
    End Sub

    ''' <summary>
    ''' Shows the navigation path and then the current tiles, as "path: tile, tile".
    ''' </summary>
    Private Shared Function Tiles(ByVal vn As VisNavControl) As String
        Return vn.txNavig.Text & ": " & String.Join(", ", vn.lvLevel.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

    ''' <summary>
    ''' Selects the tile with the given text and raises OnItemActivate, which opens it as a user
    ''' would.
    ''' </summary>
    Private Shared Sub Enter(ByVal vn As VisNavControl, ByVal text As String)
        vn.lvLevel.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text).Selected = True
        Raise(vn.lvLevel, "OnItemActivate", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub Navigation_EntersGroupsGoesUpFiltersByNormAndSynchronizes()
        Using f As New Form, vn As New VisNavControl With {.Dock = DockStyle.Fill}
            f.Controls.Add(vn)
            f.Show()
            Dim seen As New List(Of String)
            ' Each change of selection records its VNC, or "-" when nothing is selected, and each
            ' top-branch change records that branch.
            AddHandler vn.SelectedVisualNodeChanged, Sub(s, e) seen.Add(If(vn.SelectedVisualNode Is Nothing, "-", vn.SelectedVisualNode.VNC))
            AddHandler DirectCast(vn, I_CategoryViewer).TopBranchChanged, Sub(s, e) seen.Add("top " & vn.SelectedTopBranch)
            Dim rep As New VisNavReport
            rep.DataSource = cats
            vn.DataSource = rep
            Assert.Equal(": Nuts, Screws, Washers", Tiles(vn))
            Enter(vn, "Screws")
            Enter(vn, "Hex head")
            Assert.Equal("Screws\Hex head: ISO 4017, DIN 933", Tiles(vn))
            Enter(vn, "ISO 4017")
            ' Opening "ISO 4017" selects S.H.A, a group of versions, so two tiles with the same
            ' name appear; the top branch is the category branch, which differs from the shown
            ' path.
            Assert.Equal({"S", "S.H", "S.H.A", "top Screws\Hex\ISO 4017"}, seen.Where(Function(s) s <> "-"))
            Assert.Equal("Screws\Hex head\ISO 4017: ISO 4017, ISO 4017", Tiles(vn))
            Assert.Equal(1, vn.SelectedNodeCatID)
            Raise(vn.btnLevelUp, "OnClick", EventArgs.Empty)
            Assert.Equal("Screws\Hex head: ISO 4017, DIN 933", Tiles(vn))
            Raise(vn.btnLevelTop, "OnClick", EventArgs.Empty)
            vn.cmNorms.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "ISO").PerformClick()
            ' The ISO norm filter leaves only the groups holding ISO parts: Screws at the top, and
            ' Hex head below it.
            Assert.Equal(": Screws", Tiles(vn))
            Enter(vn, "Screws")
            Assert.Equal("Screws: Hex head", Tiles(vn))
            vn.cmNorms.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "ISO").PerformClick()
            ' Synchronize goes to the node of category 2, the 20000 version under S.H.A, and
            ' rebuilds its path.
            vn.Synchronize(2)
            Assert.Equal("Screws\Hex head\ISO 4017: ISO 4017, ISO 4017", Tiles(vn))
            Assert.Equal(20000, vn.SelectedVisualNode.Version)
            Assert.Equal("Screws\Hex\ISO 4017", vn.SelectedTopBranch)
            Assert.True(vn.ContainsID(5))
            Assert.False(vn.ContainsID(8))
            ' A group of versions left without any enters as an empty level; without a data source no level button is left on.
            rep.VisualNode.AddVisualNodeRow("S.H.C", 0, -2, "Empty", rep.VisualNode.FindByVNCVersion("S.H", 0), rep.AddNormRow(0))
            Raise(vn.btnLevelUp, "OnClick", EventArgs.Empty)
            Enter(vn, "Empty")
            Assert.Equal("Screws\Hex head\Empty: ", Tiles(vn))
            ' With no data source, the top-level button is disabled.
            vn.DataSource = Nothing
            Assert.False(vn.btnLevelTop.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Report_BuildsGroupParentsAndGathersVersionsUnderOneNode()
        Dim rep As New VisNavReport
        rep.DataSource = cats
        Dim hex As VisNavSet.VisualNodeRow = rep.VisualNode.FindByVNCVersion("S.H", 0)
        Assert.Equal("Hex head", hex.LangDesc)
        ' Hex head's grandparent is the root: S.H sits under S, which sits under the root.
        Assert.Same(rep.RootVisualNode, hex.VisualNodeRowParent.VisualNodeRowParent)
        Dim versions As VisNavSet.VisualNodeRow = rep.VisualNode.FindByVNCVersion("S.H.A", 0)
        ' The versions group has ID_cat -2, and its children come sorted by version: 10000, then
        ' 20000.
        Assert.Equal(-2, versions.ID_cat)
        Assert.Same(hex, versions.VisualNodeRowParent)
        Assert.Equal({10000, 20000}, rep.GetSortedChildNodes(versions).Select(Function(r) r.Version))
        ' A version under the S.H.A group has a virtual parent; the S.H.B node at 10000 does not.
        Assert.True(rep.HasVirtualParentNode(rep.VisualNode.FindByVNCVersion("S.H.A", 10000)))
        Assert.False(rep.HasVirtualParentNode(rep.VisualNode.FindByVNCVersion("S.H.B", 10000)))
        Assert.Null(rep.VisualNode.FindByVNCVersion("", 10000))
        Dim a As VisNavSet.VisualNodeRow = rep.VisualNode.AddVisualNodeRow("S.10", 0, -1, Nothing, hex, rep.AddNormRow(0))
        Dim b As VisNavSet.VisualNodeRow = rep.VisualNode.AddVisualNodeRow("S.9", 0, -1, Nothing, hex, rep.AddNormRow(0))
        ' Node codes compare their numeric ends as numbers, so S.9 sorts before S.10, and the
        ' letter-ended S.H sorts after S.10.
        Assert.True(VisNavReport.NodeComparer.Compare(b, a) < 0)
        Assert.True(VisNavReport.NodeComparer.Compare(hex, a) > 0)
    End Sub

    <Fact>
    Public Sub NodeRules_CodesUserNodesNewEndsAndStagedTexts()
        ' A code with an empty segment, or an empty code, is invalid; user nodes end in a number.
        Assert.True(VisNavHelper.IsValidVNC("S.H.A1"))
        Assert.False(VisNavHelper.IsValidVNC("S..A"))
        Assert.False(VisNavHelper.IsValidVNC(""))
        Assert.True(VisNavHelper.IsUserNode("S.H.12"))
        Assert.False(VisNavHelper.IsUserNode("S.H.A"))
        Assert.Equal("S.H", VisNavHelper.GetNodeParent("S.H.A"))
        Assert.Equal("", VisNavHelper.GetNodeParent("S"))
        Assert.Equal("A", VisNavHelper.GetNodeEnd("S.H.A"))
        Assert.True(VisNavHelper.NodeExists("S.H"))
        ' NewEndUserNode gives the next free number: 1, then 2 once S.H.1 is saved.
        Assert.Equal("1", VisNavHelper.NewEndUserNode("S.H"))
        VisNavHelper.SaveUserNode("S.H.1", Language.English, "Mine")
        Assert.Equal("2", VisNavHelper.NewEndUserNode("S.H"))
        ' A text saved only in English gives an empty text in German.
        Assert.Equal("", VisNavHelper.GetNodeText("S.H.1", Language.German))
        ' Saved and deleted nodes are only staged until AcceptChanges writes them to the
        ' VisNavNodes table; after the delete, 1 is free again.
        VisNavHelper.AcceptChanges()
        Assert.Equal("Mine", DBCon.Scalar("SELECT text FROM VisNavNodes WHERE vnc = 'S.H.1'"))
        VisNavHelper.DeleteUserNode("S.H.1")
        VisNavHelper.AcceptChanges()
        Assert.Equal("1", VisNavHelper.NewEndUserNode("S.H"))
    End Sub

    <Fact>
    Public Sub NodeImages_AreStoredAtOnceOrAtAcceptChanges()
        Dim img As String = IO.Path.Combine(IO.Path.GetTempPath(), "VisNavTests.png")
        Using bmp As New Bitmap(30, 20)
            bmp.Save(img, Imaging.ImageFormat.Png)
        End Using
        ' ChangeImage refuses a missing file; with the flag off, the new image is staged, so its
        ' source path is found and the stored copy does not exist yet.
        Assert.False(VisNavHelper.ChangeImage(img & ".missing", "N.7", True))
        Assert.True(VisNavHelper.ChangeImage(img, "N.7", False))
        Assert.Equal(img, VisNavHelper.FindNodeImagePath("N.7", False))
        Assert.False(IO.File.Exists(VisNavHelper.GetNodeImagePath("N.7", "png")))
        ' AcceptChanges stores the image under the node's image path, from which GetNodeBitmap
        ' loads it at 30×20.
        VisNavHelper.AcceptChanges()
        Assert.Equal(VisNavHelper.GetNodeImagePath("N.7", "png"), VisNavHelper.FindNodeImagePath("N.7", False))
        Assert.Equal(New Size(30, 20), VisNavReport.GetNodeBitmap(New VisNavReport().VisualNode.AddVisualNodeRow("N.7", 0, -1, Nothing, Nothing, Nothing)).Size)
        VisNavHelper.DeleteUserNode("N.7")
        VisNavHelper.AcceptChanges()
        ' Once the node is deleted, asking with the flag on falls back to the template image.
        Assert.Equal(VisNavHelper.ImageTemplatePath, VisNavHelper.FindNodeImagePath("N.7", True))
    End Sub

    <Fact>
    Public Sub VisibilityWrappers_AskBeforeDockAndVisibleChange()
        Dim rep As New TableReportCat
        rep.DataSource = cats
        Using f As New Form, cv As New Visibility.CatViewer, vn As New Visibility.VisNavControl, bm As New Visibility.CatBookmarks, uc As New Visibility.UserControl, tc As New Visibility.TabControl
            f.Controls.AddRange({cv, vn, bm, uc, tc})
            f.Show()
            cv.DataSource = rep
            Assert.Equal(4, cv.Nodes.Count)
            For Each c As I_VisibilityManageable In {cv, vn, bm, uc, tc}
                Dim changing As Integer = 0
                ' Each wrapper raises DockChanging first, and cancelling Fill leaves the dock as
                ' None; Left goes through.
                AddHandler c.DockChanging, Sub(s, e) e.Cancel = (e.Dock = DockStyle.Fill)
                AddHandler c.VisibleChanging, Sub(s, e) changing += 1
                c.Dock = DockStyle.Fill
                Assert.Equal(DockStyle.None, c.Dock)
                c.Dock = DockStyle.Left
                Assert.Equal(DockStyle.Left, c.Dock)
                c.Visible = False
                c.Visible = False
                ' VisibleChanging is raised once for two identical assignments, so it fires only
                ' on a real change.
                Assert.Equal(1, changing)
            Next
        End Using
    End Sub

End Class
