' Shows a category table as a tree of branch paths and keeps its expansion, check and selection
' state across reloads. LoadDS rebuilds the nodes from the TableReportCat data source and records
' each path prefix in m_PC (NodesHT), placing categories with several versions according to the
' shared VersionBranchesMode. BeginUpdate saves expanded and checked paths into dsEx, EndUpdate
' reapplies them, and SaveFileName lets that state persist in a temp-directory XML file loaded on
' creation and written when the parent form closes. Selecting raises CatNodeSelected and then
' EndCategorySelected or ParentCategorySelected, while Synchronize selects by branch, GUID and
' version and defers the selection while the control is hidden. Checking cascades to children and
' parents and keeps chkCatIDs holding the IDs of checked leaves, and version node labels can be
' edited to set aliases through CatVerAlias. Option Compare Text makes the = and <> string
' comparisons in this file case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Document
Imports CADTeam.Common
Imports CADTeam.Common.Streams

Public Class CatViewer
    Inherits System.Windows.Forms.TreeView
    Implements I_CategoryViewer

    'A category node that refer to a category with multiple versions can have different behaviours
    'depending on the selected mode. The behaviours are:
    'Original: which mean that it is treated as a normal category the same as single version categories.
    'MergeLowest: The node will be connected to the lowest version's branch
    'MergeHighest: same as of MergeLowest except it will be connected to the highest version's branch
    'Join: Which mean it will display an intermediate node denoting the category instead of its highest or lowest version
    '      The node will be connected to the version node which in turn will be connected to the versioned category
    Enum VersionBranchesModeEnum
        ''' <summary>
        ''' Each version keeps its own place in the tree: rows keep their own branches and every
        ''' version gets a version child node.
        ''' </summary>
        Original
        MergeHighest
        ''' <summary>
        ''' The enum order matters: LoadDS tests the mode with &gt;, &gt;= and &lt;, so MergeLowest
        ''' and Join (SingleBranch) take the lowest version while the other modes take the highest.
        ''' </summary>
        MergeLowest
        Join
        ''' <summary>One node stands for all versions of a category (its ID the lowest version's).</summary>
        SingleBranch = Join
    End Enum

#Region " Events "

#Region " CatNodeSelected "
    Delegate Sub CatNodeSelectedEventHandler(ByVal cnode As CatNode)
    ''' <summary>
    ''' Raised on every selection, before EndCategorySelected or ParentCategorySelected.
    ''' </summary>
    Public Event CatNodeSelected As CatNodeSelectedEventHandler
#End Region

#Region " EndCategorySelected "
    Delegate Sub EndCategorySelectedEventHandler(ByVal cnode As CatNode)
    ''' <summary>
    ''' Raised when the selected node has no children or carries a category ID, so a versioned
    ''' category with version children still counts as an end category.
    ''' </summary>
    Public Event EndCategorySelected As EndCategorySelectedEventHandler
#End Region

#Region " ParentCategorySelected "
    Delegate Sub ParentCategorySelectedEventHandler(ByVal cnode As CatNode)
    ''' <summary>
    ''' Raised for folder nodes that have children and no positive ID.
    ''' </summary>
    Public Event ParentCategorySelected As ParentCategorySelectedEventHandler
#End Region

#Region " NoNodeSelected "
    Delegate Sub NoNodeSelectedEventHandler()
    ''' <summary>
    ''' Raised when the mouse goes down on an empty area; the current selection is left unchanged.
    ''' </summary>
    Public Event NoNodeSelected As NoNodeSelectedEventHandler
#End Region

#End Region

#Region " Dispose "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Without this the data source would keep a reference to the disposed control; the Try
            ' absorbs the exception when no data source was ever assigned.
            RemoveHandler m_DS.ReportDataChanged, AddressOf On_ReportDataChanged
        Catch ex As Exception
        End Try
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region " OnMouseDown"

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim n As TreeNode = GetNodeAt(e.X, e.Y)
        If n Is Nothing Then
            RaiseEvent NoNodeSelected()
        Else
            ' Selects on any mouse button, including the right one, so context actions work on the
            ' node under the pointer.
            SelectedNode = CType(n, CatNode)
        End If
    End Sub
#End Region

#Region " OnAfterSelect "
    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        Dim cn As CatNode = SelectedNode
        If cn IsNot Nothing Then
            RaiseEvent CatNodeSelected(cn)

            ' Or evaluates both sides, and either condition alone makes the node an end category.
            If (cn.Nodes.Count = 0) Or (cn.ID > 0) Then

                RaiseEvent EndCategorySelected(cn)
            Else
                RaiseEvent ParentCategorySelected(cn)
            End If
        End If
        ' oldNode is updated in OnSelectedNodeChanged, so the change event fires once per actual
        ' change of node.
        If cn IsNot oldNode Then
            OnSelectedNodeChanged(New EventArgs)
        End If
    End Sub
#End Region

#Region " SelectedNode "
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
        Public Shadows Property SelectedNode() As CatNode
        Get
            ' Every node in this tree is assumed to be a CatNode; another TreeNode type would make
            ' this cast fail.
            Return CType(MyBase.SelectedNode, CatNode)
        End Get
        Set(ByVal Value As CatNode)
            ' Assigning MyBase.SelectedNode raises OnAfterSelect, whose handlers may set the
            ' selection again; the flag blocks that reentry.
            If Not m_Selecting Then
                Try
                    m_Selecting = True
                    Dim CurrNode As TreeNode = MyBase.SelectedNode
                    MyBase.SelectedNode = Value
                    ' Clearing the selection raises no AfterSelect, so the change notification is
                    ' sent here by hand.
                    If (CurrNode IsNot Nothing) And (Value Is Nothing) Then
                        OnSelectedNodeChanged(New EventArgs)
                    End If
                Catch ex As Exception
                Finally
                    m_Selecting = False
                End Try
            End If
        End Set
    End Property
#End Region

#Region " BeginUpdate "
    Public Shadows Sub BeginUpdate()
        ' Expansion must be captured before the nodes are cleared and rebuilt, because afterwards
        ' the collapsed new tree would be saved instead.
        SaveExpansion()
        MyBase.BeginUpdate()
    End Sub

#End Region

#Region " EndUpdate "
    Public Shadows Sub EndUpdate()
        MyBase.EndUpdate()
        ' Reapplies the saved expanded and checked paths to the rebuilt nodes after redrawing
        ' resumes.
        LoadExpansion()
    End Sub
#End Region

#Region " Parent Form "

    Protected WithEvents myForm As System.Windows.Forms.Form

    Private Sub myForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles myForm.Closing
        ' Persists the state, then blocks SaveExpansion and SaveExpansionToFile until
        ' LoadExpansion runs again.
        SaveExpansionToFile()
        isExpansionLoaded = False
    End Sub

#End Region

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Assigning the WithEvents field hooks the parent form's Closing event.
        myForm = Me.FindForm
        Dim n As TreeNode = Me.Nodes.Add(StrDup(666, "6"c))
        Me.Nodes.Remove(n)
        ' The first creation reads state from the file; a later re-creation reapplies the state
        ' already held in dsEx.
        If isCreated Then
            LoadExpansion()
        Else
            LoadExpansionFromFile()
        End If
        isCreated = True
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Applies the node that Synchronize stored while the control was hidden.
        If Visible AndAlso isPendingNode Then
            isPendingNode = False
            SelectedNode = pendingNode
        End If
    End Sub

#Region " Implements "
    ''' <summary>
    ''' Implements the interface's TopBranchChanged; it is raised only through
    ''' OnSelectedNodeChanged.
    ''' </summary>
    Private Event SelectedNodeChanged As EventHandler Implements I_CategoryViewer.TopBranchChanged

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable ReadOnly Property SelectedTopBranch() As String
        Get
            If SelectedNode Is Nothing Then Return ""
            Dim strB As String = SelectedNode.FullPath
            ' When the parent carries a category ID the selection is a version node, so the
            ' category's branch is returned instead of the version's path.
            If SelectedNode.ParentHasID Then
                Return SMAPInfo.GetParentCatBranch(strB)
            Else
                Return strB
            End If
        End Get
    End Property

#End Region

    Public Overridable Function ContainsID(ByVal catID As Integer) As Boolean Implements I_CategoryViewer.ContainsID
        ' Zero and negative IDs count as contained without any lookup.
        If catID <= 0 Then Return True

        Dim row As dsCatReo.CatRow = GetCatRowByID(catID)
        If row Is Nothing Then Return False

        ' Resolves the ID to its row's branch, then checks whether a node is registered under that
        ' branch in NodesHT.
        Return Not (Me.GetSyncNode(row.Branch) Is Nothing)
    End Function

#Region " OnSelectedNodeChanged "

    Protected Overridable Sub OnSelectedNodeChanged(ByVal e As EventArgs)
        ' oldNode is set before raising, so handlers and the next OnAfterSelect compare against
        ' the new selection.
        oldNode = SelectedNode
        RaiseEvent SelectedNodeChanged(Me, e)
    End Sub
#End Region

    Protected Function GetCatRowByID(ByVal catID As Integer) As dsCatReo.CatRow
        If m_DS Is Nothing Then Return Nothing

        Dim catDT As dsCatReo.CatDataTable = CType(m_DS.Data, dsCatReo.CatDataTable)
        ' Primary-key lookup on the typed table; it returns Nothing when no row has that ID.
        Return catDT.FindByid_cat(catID)
    End Function

#Region " Variables "
    ''' <summary>
    ''' Holds the Expands and Checks tables, keyed by node Key, between reloads and for the XML
    ''' file.
    ''' </summary>
    Private dsEx As New dsCatViewer
    Protected oldNode As CatNode
    Private m_Selecting As Boolean = False
    Protected isCreated As Boolean = False
    ''' <summary>
    ''' Set by Synchronize when the control is hidden; OnVisibleChanged consumes it together with
    ''' pendingNode.
    ''' </summary>
    Protected isPendingNode As Boolean
    Protected pendingNode As CatNode
#End Region

#Region " Save / Load Expansion "

    Private m_SaveFN As String
    Protected ignoreChildifnotExp As Boolean = False
    Protected isExpansionLoaded As Boolean = False

    ''' <summary>
    ''' File name inside the temp directory; when empty, nothing is read from or written to a file.
    ''' </summary>
    Public Property SaveFileName() As String
        Get
            Return m_SaveFN
        End Get
        Set(ByVal Value As String)
            m_SaveFN = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property SaveIgnoreChildIfNotExp() As Boolean
        Get
            Return ignoreChildifnotExp
        End Get
        Set(ByVal Value As Boolean)
            ignoreChildifnotExp = Value
        End Set
    End Property

    Public Sub SaveExpansion()
        ' Only saves after a load has been applied, so a newly built collapsed tree cannot
        ' overwrite the stored state.
        If isExpansionLoaded Then
            dsEx.Expands.Clear()
            dsEx.Checks.Clear()
            Try
                ' If the locale or the walk throws, the tables stay cleared or partly filled and
                ' the error is swallowed.
                dsEx.Locale = New System.Globalization.CultureInfo(LRS.LangToLCID(Singleton(Of LRS).Instance.Language))
                For Each N As CatNode In Me.Nodes
                    recurSave(N)
                Next N
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub recurSave(ByVal N As CatNode)
        ' Only leaf checks are stored; parent checks are derived again by SetParents when the
        ' leaves are rechecked on load.
        If N.Checked AndAlso N.Nodes.Count = 0 Then
            dsEx.Checks.AddChecksRow(N.Key)
        End If
        If N.Nodes.Count = 0 Then
            Exit Sub
        End If

        If N.IsExpanded Then
            ' Expanded paths are stored once each; the lookup by Path prevents a duplicate row.
            If dsEx.Expands.FindByPath(N.Key) Is Nothing Then
                dsEx.Expands.AddExpandsRow(N.Key)
            End If
        Else
            If ignoreChildifnotExp Then Exit Sub
        End If

        For Each TV As CatNode In N.Nodes
            recurSave(TV)
        Next

    End Sub
    Public Sub LoadExpansion()
        ' Setting Checked on a stored leaf fires OnAfterCheck, which updates its parents and
        ' chkCatIDs; nodes absent from dsEx are neither collapsed nor unchecked.
        For Each N As CatNode In Me.Nodes
            recurLoad(N)
        Next
        isExpansionLoaded = True
        ' Recomputes AnyNodeChecked after the batch of rechecks and raises AnyCheckedChanged if it
        ' flipped.
        SetAnyChecked()
    End Sub
    Private Sub recurLoad(ByVal N As CatNode)
        If dsEx.Checks.FindByPath(N.Key) IsNot Nothing Then
            N.Checked = True
        End If
        If N.Nodes.Count = 0 Then
            Exit Sub
        End If

        ' Only nodes with children are expanded; a stored path that no longer exists is simply
        ' never matched.
        If dsEx.Expands.FindByPath(N.Key) IsNot Nothing Then
            N.Expand()
        End If

        For Each TV As CatNode In N.Nodes
            recurLoad(TV)
        Next
    End Sub
    Public Sub SaveExpansionToFile()
        If SaveFileName = "" Or (Not isExpansionLoaded) Then Exit Sub

        SaveExpansion()
        Try
            ' Writes dsEx without its schema; write errors are ignored.
            FileServer.WriteXML(dsEx, FileServer.BuildPath(FileServer.GetTempDirectory, SaveFileName), XmlWriteMode.IgnoreSchema)
        Catch ex As Exception
        End Try

    End Sub
    Public Sub LoadExpansionFromFile()
        If SaveFileName = "" Then Exit Sub
        Try
            ' A missing or unreadable file is ignored, and whatever dsEx already holds is applied.
            Call FileServer.ReadXML(dsEx, FileServer.BuildPath(FileServer.GetTempDirectory, SaveFileName), XmlReadMode.Auto)
        Catch ex As Exception
        End Try
        LoadExpansion()
    End Sub
#End Region

#Region " Check status "
    Public Event AnyCheckedChanged As EventHandler
    Public ReadOnly Property AnyNodeChecked() As Boolean
        Get
            Return isAnyChecked
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CheckedCatIDs() As CatListID
        Get
            Return chkCatIDs
        End Get
    End Property
    ''' <summary>
    ''' IDs of checked leaf nodes; SetChildren adds and removes entries, so it follows the checked
    ''' state of leaves.
    ''' </summary>
    Protected chkCatIDs As New CatListID
    Protected isAnyChecked As Boolean

    Protected Sub SetChildren(ByVal node As TreeNode, ByVal checked As Boolean)
        Dim id As Integer
        Dim contained As Boolean
        ' A leaf updates the ID list directly; a folder recurses, so checking a folder with leaves
        ' 5 and 7 adds both IDs, and folder leaves created by AddNewNode contribute ID -1.
        If node.GetNodeCount(False) = 0 Then
            id = CType(node, CatNode).ID
            contained = chkCatIDs.Contains(id)
            If checked And Not contained Then
                chkCatIDs.Add(id)
            ElseIf Not checked And contained Then
                chkCatIDs.Remove(id)
            End If
        Else
            For Each child As TreeNode In node.Nodes
                SetChildren(child, checked)
                ' Setting Checked raises OnAfterCheck again, but its isChecking flag stops further
                ' cascading.
                child.Checked = checked
            Next
        End If
    End Sub

    Protected Sub SetParents(ByVal node As TreeNode)
        node = node.Parent
        If node IsNot Nothing Then
            Dim i As Integer
            ' A parent is checked when at least one child is: with 3 unchecked children the loop
            ' ends with i = 3 and gives False, while a checked second child exits with i = 1 and
            ' gives True.
            Dim count As Integer = node.GetNodeCount(False)
            For i = 0 To count - 1
                If node.Nodes(i).Checked Then Exit For
            Next
            node.Checked = i < count
            SetParents(node)
        End If
    End Sub

    Protected Function IsAnyCatChecked() As Boolean
        Dim i As Integer
        ' Only root nodes are inspected, which works because SetParents propagates every check up
        ' to the root.
        Dim count As Integer = GetNodeCount(False)
        For i = 0 To count - 1
            If Nodes(i).Checked Then Exit For
        Next
        Return i < count
    End Function

    Protected Overrides Sub OnAfterCheck(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.OnAfterCheck(e)
        ' The Static flag lives per control instance and keeps the Checked assignments in
        ' SetParents and SetChildren from cascading recursively.
        Static isChecking As Boolean
        If Not isChecking Then
            isChecking = True
            SetParents(e.Node)
            SetChildren(e.Node, e.Node.Checked)
            isChecking = False
            ' Runs after the flag is cleared, so AnyNodeChecked is recomputed once per user check
            ' rather than once per cascaded node.
            SetAnyChecked()
        End If
    End Sub

    Protected Sub SetAnyChecked()
        Dim wasAnyChecked As Boolean = isAnyChecked
        isAnyChecked = IsAnyCatChecked()
        ' AnyCheckedChanged is raised only on a transition between none and some checked.
        If wasAnyChecked <> isAnyChecked Then
            OnAnyCheckedChanged(New EventArgs)
        End If
    End Sub

    Protected Overridable Sub OnAnyCheckedChanged(ByVal e As EventArgs)
        RaiseEvent AnyCheckedChanged(Me, e)
    End Sub
#End Region

#Region " Select ClCat from Branch Addendum "
    Private Overloads Function FindSubNode(ByVal strCatPath As String, ByVal nodes As TreeNodeCollection) As CatNode
        ' recursively find the node in the tree
        For i As Integer = 0 To nodes.Count - 1

            ' Depth-first search comparing full paths with trailing slashes removed; under Option
            ' Compare Text the match ignores case, and the first match in tree order wins.
            If FileServer.TrimSlashRight(nodes(i).FullPath) = FileServer.TrimSlashRight(strCatPath) Then

                Return CType(nodes(i), CatNode)
            Else
                Dim node As CatNode = Me.FindSubNode(strCatPath, nodes(i).Nodes)
                If node IsNot Nothing Then Return node
            End If
        Next i
        Return Nothing
    End Function

    Private Overloads Function FindSubNode(ByVal cat_id As Integer, ByVal ver As Integer, ByVal nodes As TreeNodeCollection) As CatNode
        ' recursively find the node in the tree
        For i As Integer = 0 To nodes.Count - 1
            Dim d As CatNode = CType(nodes(i), CatNode)
            ' Matches both the category ID and the version number, returning the first such node
            ' in depth-first order.
            If d.ID = cat_id AndAlso d.nPartVersion = ver Then

                Return d
            Else
                d = Me.FindSubNode(cat_id, ver, nodes(i).Nodes)

                If d IsNot Nothing Then Return d
            End If
        Next i
        Return Nothing
    End Function
#End Region

#Region " Add New Node "
    ' add new node to tree if it does not exist
    Public Function AddNewNode(ByVal strCatPath As String) As CatNode
        ' add new node
        Dim prevNode As CatNode = Nothing
        ' Each part becomes one tree level: for "A", the separator, then "B", an existing root "A"
        ' is reused and "B" is created under it, and the deepest node is returned.
        Dim strCats() As String = strCatPath.Split(SMAPInfo.CATEGORY_SEPARATOR)

        If strCats.Length < 1 Then Return Nothing

        Dim parentNode As TreeNodeCollection = Me.Nodes

        For i As Integer = 0 To strCats.Length - 1
            ' find
            prevNode = Nothing
            ' An existing child is reused when its text equals the part, compared without case.
            For Each node As CatNode In parentNode
                If node.Text = strCats(i) Then
                    prevNode = node
                    Exit For
                End If
            Next

            If prevNode Is Nothing Then
                ' new category
                prevNode = New CatNode(strCats(i), "", -1, Guids.EMPTY_GUID, NORM_ID.NORM_NONE, CATALOG_ID.STANDARD, 0)
                prevNode.Tag = "my"
                parentNode.Add(prevNode)
            End If
            parentNode = prevNode.Nodes
        Next
        ' return
        Return prevNode
    End Function
#End Region

#Region " Select Node "
    Public Function HasNode(ByVal strCatPath As String) As Boolean
        Return Me.FindSubNode(strCatPath, Me.Nodes) IsNot Nothing

    End Function


    Public Function SelectNode(ByVal strCatPath As String, Optional ByVal bAddIfMissing As Boolean = False) As CatNode
        ' An empty path returns Nothing and leaves the selection as it is.
        If Len(strCatPath) < 1 Then Return Nothing

        SelectedNode = FindSubNode(strCatPath, Me.Nodes)
        If SelectedNode Is Nothing And bAddIfMissing Then
            ' Only when the path is not found and adding was requested is the missing chain
            ' created and selected.
            SelectedNode = AddNewNode(strCatPath)
        End If
        If Not SelectedNode Is Nothing Then
            ' Expands the ancestors and scrolls so the selected node is shown.
            SelectedNode.EnsureVisible()
        End If
        Return SelectedNode
    End Function


    Public Function SelectNode(ByVal cat_id As Integer, ByVal ver As Integer) As CatNode
        If cat_id < 1 Then Return Nothing
        ' When the requested node is already selected it is returned without reassigning, so no
        ' selection events fire.
        If Not SelectedNode Is Nothing AndAlso SelectedNode.ID = cat_id AndAlso SelectedNode.nPartVersion = ver Then
            Return SelectedNode
        Else
            SelectedNode = FindSubNode(cat_id, ver, Me.Nodes)
        End If
        If Not SelectedNode Is Nothing Then
            SelectedNode.EnsureVisible()
        End If
        Return SelectedNode
    End Function

    Public Sub Synchronize(ByVal branch As String, Optional ByVal guidCat As String = Nothing, Optional ByVal version As Integer = -1)
        ' A newer synchronization cancels a node still waiting from an earlier call made while
        ' hidden.
        Me.isPendingNode = False
        ' For known GUIDs the branch where LoadDS placed that category replaces the given branch,
        ' which matters when versions were merged onto one branch.
        If guidCat IsNot Nothing AndAlso catBranches.ContainsKey(guidCat) Then
            branch = catBranches(guidCat)
        End If

        Dim versionBranch As String
        If version >= 0 And guidCat IsNot Nothing Then
            ' The version node's path is the category branch plus the version node text, matching
            ' the key LoadDS registered in m_PC.
            versionBranch = SMAPInfo.BuildCatBranch(branch, CatVerAlias.GetVersionNodeText(guidCat, version, True))
        Else
            versionBranch = branch
        End If
        ' Nothing changes when the selection already sits on the category or on the requested
        ' version node.
        If Me.SelectedNode IsNot Nothing AndAlso (Me.SelectedNode.CatBranch = branch Or Me.SelectedNode.CatBranch = versionBranch) Then
            Exit Sub
        End If
        Dim N As CatNode = Me.GetSyncNode(branch)

        ' A category node with an ID and child nodes holds version nodes, so the matching version
        ' child is chosen when a version is given.
        If (N IsNot Nothing) AndAlso (N.ID > 0) AndAlso (N.Nodes.Count > 0) AndAlso version >= 0 Then
            N = Me.GetSyncNode(SMAPInfo.BuildCatBranch(N.CatBranch, CatVerAlias.GetVersionNodeText(guidCat, version, True)))
        End If

        If CatNode.IsEqualByID(SelectedNode, N) Then Exit Sub
        ' While hidden, the node (possibly Nothing) is stored and applied in OnVisibleChanged; a
        ' Nothing node then clears the selection.
        If Me.Visible Then
            Me.SelectedNode = N
        Else
            Me.isPendingNode = True
            Me.pendingNode = N
        End If
    End Sub

    Protected Overridable Function GetSyncNode(ByVal branch As String) As CatNode
        ' Looks up only paths registered in NodesHT by LoadDS; subclasses can override the lookup.
        If (Not branch Is Nothing) AndAlso branch <> "" AndAlso Me.NodesHT.Contains(branch) Then
            Return Me.NodesHT(branch)
        End If
        Return Nothing
    End Function

#End Region

#Region " Data Source "

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As TableReportCat
        Get
            Return m_DS
        End Get
        Set(ByVal Value As TableReportCat)
            Try
                ' Detaches from the previous source; the Try absorbs the failure when there was
                ' none.
                RemoveHandler m_DS.ReportDataChanged, AddressOf On_ReportDataChanged
            Catch ex As Exception
            End Try
            m_DS = Value
            AddHandler m_DS.ReportDataChanged, AddressOf On_ReportDataChanged
            LoadDS()
            isExpansionLoaded = False
            ' The rebuilt tree gets the in-memory expansion state reapplied, and LoadExpansion
            ' sets isExpansionLoaded back to True.
            LoadExpansion()
        End Set
    End Property

    <DefaultValue(0)> _
    Public Shared Property VersionBranchesMode As VersionBranchesModeEnum = VersionBranchesModeEnum.Original

    Private Sub m_DS_BeginLoadData() Handles m_DS.BeginLoadData
        ' The data source's batch load is wrapped so expansion is saved before the nodes change
        ' and restored afterwards.
        BeginUpdate()
    End Sub
    Private Sub m_DS_EndLoadData() Handles m_DS.EndLoadData
        EndUpdate()
    End Sub

    Private Sub On_ReportDataChanged(ByVal Data As Object)
        ' Saves expansion, rebuilds, reapplies the state, then restores expansion again in
        ' EndUpdate.
        BeginUpdate()
        LoadDS()
        isExpansionLoaded = False
        LoadExpansion()
        EndUpdate()
    End Sub

    Protected WithEvents m_DS As TableReportCat
    ''' <summary>
    ''' Maps a category GUID to the branch where its node was placed; it is empty in Original mode
    ''' because no GUID groups are built then.
    ''' </summary>
    Private catBranches As New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
    Protected Overridable Sub LoadDS()
        Dim node As CatNode = Nothing
        Dim sName As String = ""
        If SelectedNode IsNot Nothing Then
            ' The selected key is remembered and restored after the rebuild if that path still
            ' exists.
            sName = SelectedNode.Key
            SelectedNode = Nothing
        End If
        Nodes.Clear()
        ' The path table must mirror the tree, so it is cleared together with the nodes.
        m_PC.Clear()
        Dim catTable As dsCatReo.CatDataTable = CType(m_DS.Data, dsCatReo.CatDataTable)

        Dim guidGroups As IGrouping(Of String, dsCatReo.CatRow)() = {}
        Dim minMaxVersions As KeyValuePair(Of dsCatReo.CatRow, MultiVerInfo)() = {}
        Dim getMinMaxVersion As Func(Of MultiVerInfo, dsCatReo.CatRow) =
            Function(info)
                ' MergeLowest and Join (SingleBranch) take the lowest version's row; Original and
                ' MergeHighest take the highest.
                If VersionBranchesMode >= VersionBranchesModeEnum.MergeLowest Then
                    Return info.MinVersion
                Else
                    Return info.MaxVersion
                End If
            End Function

        ' Rows are grouped by GUID only in the merge and join modes.
        If VersionBranchesMode > VersionBranchesModeEnum.Original Then
            guidGroups = catTable.GroupBy(Function(row) row.aGUID, StringComparer.InvariantCultureIgnoreCase).ToArray

            ' Each GUID with several rows is ordered so rows on the chosen version's branch come
            ' first, repeated GUID and version pairs are dropped, and a single distinct version is
            ' discarded: GUID g with version 1 on "A" and 2 on "B" under MergeHighest pairs both
            ' rows with max v2 and min v1.
            minMaxVersions = guidGroups.Where(Function(group) group.Skip(1).Any) _
                .Select(Function(group) Tuple.Create(group.AsEnumerable, GetMultiVerInfo(group))) _
                .SelectMany(Function(multiVerGroup) EmptyIfSingle(multiVerGroup.Item1.OrderByDescending(Function(catRow) catRow.Branch = getMinMaxVersion(multiVerGroup.Item2).Branch).Distinct(mGUIDVerComparer)).Select(Function(catRow) New KeyValuePair(Of dsCatReo.CatRow, MultiVerInfo)(catRow, multiVerGroup.Item2))) _
                .ToArray

        End If

        ' Rows already handled by GUID are excluded, and the rest are grouped by branch without
        ' regard to case.
        Dim branchGroups As IEnumerable(Of IEnumerable(Of dsCatReo.CatRow)) = catTable.Except(minMaxVersions.Select(Function(pair) pair.Key)).GroupBy(Function(row) row.Branch, StringComparer.CurrentCultureIgnoreCase)

        ' Rows sharing a branch also count as versions of one category; because of the exclusion
        ' above, no row gets two dictionary entries.
        Dim multiVerInfos As Dictionary(Of dsCatReo.CatRow, MultiVerInfo) = minMaxVersions.Concat(branchGroups.Where(Function(group) group.Skip(1).Any).SelectMany(Function(group) GetMultiVerInfos(group))).ToDictionary(Function(kvp) kvp.Key, Function(kvp) kvp.Value)

        Dim isMultiVersion As Func(Of dsCatReo.CatRow, Boolean) = Function(catRow) multiVerInfos.ContainsKey(catRow)
        ' A multi-version category shows the data of its lowest row in Join mode and of its
        ' highest row otherwise.
        Dim isDisplayedVersion As Func(Of dsCatReo.CatRow, Boolean) =
            Function(catRow)
                If VersionBranchesMode = VersionBranchesModeEnum.Join Then
                    Return Not isMultiVersion(catRow) OrElse multiVerInfos(catRow).MinVersion Is catRow
                Else
                    Return Not isMultiVersion(catRow) OrElse multiVerInfos(catRow).MaxVersion Is catRow
                End If
            End Function
        Dim getBranch As Func(Of dsCatReo.CatRow, String) =
            Function(catRow)
                If isMultiVersion(catRow) Then
                    ' All versions of a multi-version category are placed under the branch of the
                    ' chosen min or max row.
                    Return getMinMaxVersion(multiVerInfos(catRow)).Branch
                Else
                    Return catRow.Branch
                End If
            End Function

        ' Keyed by GUID, each value is the placed branch of the group's first row, which
        ' Synchronize uses to find merged categories.
        Me.catBranches = guidGroups.ToDictionary(Function(group) group.Key,
                                                 Function(group) getBranch(group.First),
                                                 StringComparer.InvariantCultureIgnoreCase)

        'NODES
        Dim dr As dsCatReo.CatRow
        ' Iterates the default view, so its sort order decides the order in which nodes are
        ' created.
        For i As Integer = 0 To m_DS.Data.DefaultView.Count - 1
            dr = CType(m_DS.Data.DefaultView(i).Row, dsCatReo.CatRow)
            ' Each path prefix is a key in m_PC, so shared folders are built once. For
            ' example, "A\B\C" uses keys "A", "A\B" and "A\B\C". After the loop, node is the one
            ' for the full branch.
            Dim branchParts() As String = Split(getBranch(dr), "\")
            If branchParts.Length > 0 Then
                Dim pathKey As String = branchParts(0)
                For j As Integer = 0 To branchParts.Length - 1
                    If m_PC.Contains(pathKey) Then
                        node = m_PC(pathKey)
                    Else
                        node = New CatNode(branchParts(j), "", -1, "", NORM_ID.NORM_NONE, CATALOG_ID.STANDARD, 0)
                        m_PC.Add(pathKey, node)
                        If j = 0 Then
                            Nodes.Add(node)
                        Else
                            ' The parent is found by the path prefix one level up, which was
                            ' created in the previous pass of this loop or in an earlier row.
                            m_PC(StrFromArr(j - 1, branchParts)).Nodes.Add(node)
                        End If
                    End If
                    If j < branchParts.Length - 1 Then
                        pathKey = pathKey + "\" + branchParts(j + 1)
                    End If
                Next

            End If

            If isMultiVersion(dr) Then

                ' The category node is kept so version nodes can be added under it, while node
                ' moves on to the version node.
                Dim categoryNode As CatNode = node

                If isDisplayedVersion(dr) Then
                    ' Only the displayed version writes its data onto the shared category node.
                    node.Specification = dr.Spec
                    node.ID = dr.id_cat
                    node.catGUID = dr.aGUID
                    node.Norm = CType(dr.norm, NORM_ID)
                    node.Catalog = CType(dr.catalog, CATALOG_ID)
                    node.nPartVersion = dr.SortVersion
                    If Me.m_DocCOunt Then
                        node.DocCount = DBCat.GetDocCountByIDCat(node.ID)
                    End If
                End If

                'the following code does the adding of the version nodes
                If VersionBranchesMode < VersionBranchesModeEnum.Join Then

                    ' Outside Join mode every version gets its own child node, registered under
                    ' branch plus "\" plus its text so Synchronize can find it.
                    node = New CatNode(CatVerAlias.GetVersionNodeText(dr.aGUID, dr.SortVersion, True), "", -1, "", NORM_ID.NORM_NONE, CATALOG_ID.STANDARD, 0)
                    node.IsVersionNode = True
                    categoryNode.Nodes.Add(node)

                    m_PC.Add(getBranch(dr) + "\" + node.Text, node)
                    ' The version row matches itself, so the check below fills the version node
                    ' with this row's data.
                    dr.subcat = dr.id_cat
                Else
                    ' In Join mode the row matches only when its ID equals the category node's
                    ' current ID, so the other versions leave the node's data unchanged.
                    dr.subcat = node.ID
                    node.IsSuperNode = True
                End If

            Else
                ' Single-version rows always fill their own node.
                dr.subcat = dr.id_cat
            End If

            ' Decides whether this row's data is written onto the current node, either a plain
            ' category or a version node.
            If dr.id_cat = dr.subcat Then
                node.Specification = dr.Spec
                node.ID = dr.id_cat
                node.catGUID = dr.aGUID
                node.Norm = CType(dr.norm, NORM_ID)
                node.Catalog = CType(dr.catalog, CATALOG_ID)
                node.nPartVersion = dr.SortVersion
                If Me.m_DocCOunt Then
                    node.DocCount = DBCat.GetDocCountByIDCat(node.ID)
                End If
            End If
        Next
        If NodesHT.Contains(sName) Then
            SelectedNode = NodesHT(sName)
        End If

    End Sub

    ''' <summary>
    ''' Holds the highest and lowest SortVersion rows of one group.
    ''' </summary>
    Private Class MultiVerInfo
        Public ReadOnly Property MaxVersion As dsCatReo.CatRow
        Public ReadOnly Property MinVersion As dsCatReo.CatRow
        Public Sub New(maxVersion As dsCatReo.CatRow, minVersion As dsCatReo.CatRow)
            MyBase.New()
            Me.MaxVersion = maxVersion
            Me.MinVersion = minVersion
        End Sub
    End Class

    Private Shared mGUIDVerComparer As New GUIDVerComparer()
    ''' <summary>
    ''' Treats rows as equal when their GUIDs match without case and their SortVersion values are
    ''' equal.
    ''' </summary>
    Private Class GUIDVerComparer
        Implements IEqualityComparer(Of dsCatReo.CatRow)

        Public Overloads Function Equals(x As dsCatReo.CatRow, y As dsCatReo.CatRow) As Boolean Implements IEqualityComparer(Of dsCatReo.CatRow).Equals
            If x Is Nothing OrElse y Is Nothing Then
                Return x Is Nothing AndAlso y Is Nothing
            Else
                Return String.Equals(x.aGUID, y.aGUID, StringComparison.InvariantCultureIgnoreCase) AndAlso x.SortVersion = y.SortVersion
            End If
        End Function

        Public Overloads Function GetHashCode(obj As dsCatReo.CatRow) As Integer Implements IEqualityComparer(Of dsCatReo.CatRow).GetHashCode
            ' Upper-casing before hashing keeps the hash consistent with the case-insensitive GUID
            ' comparison in Equals.
            Return obj.aGUID.ToUpperInvariant.GetHashCode Xor obj.SortVersion.GetHashCode
        End Function
    End Class

    Private Shared Function GetMultiVerInfos(catRows As IEnumerable(Of dsCatReo.CatRow)) As IEnumerable(Of KeyValuePair(Of dsCatReo.CatRow, MultiVerInfo))
        ' Materialised once so the same MultiVerInfo instance is paired with every row of the
        ' group.
        Dim rows As dsCatReo.CatRow() = catRows.ToArray
        Dim multiVerInfo = GetMultiVerInfo(rows)
        Return rows.Select(Function(row) New KeyValuePair(Of dsCatReo.CatRow, MultiVerInfo)(row, multiVerInfo))
    End Function

    Private Shared Function GetMultiVerInfo(catRows As IEnumerable(Of dsCatReo.CatRow)) As MultiVerInfo
        Dim maxVer As dsCatReo.CatRow = Nothing
        Dim minVer As dsCatReo.CatRow = Nothing

        For Each newCatRow In catRows
            ' Strict comparisons keep the first row seen when several rows share the top or bottom
            ' version.
            If (maxVer Is Nothing OrElse maxVer.SortVersion < newCatRow.SortVersion) Then maxVer = newCatRow
            If (minVer Is Nothing OrElse minVer.SortVersion > newCatRow.SortVersion) Then minVer = newCatRow
        Next
        Return New MultiVerInfo(maxVer, minVer)
    End Function

    Protected Sub RemoveWizVersions()
        m_DS.Data.BeginInit()
        Dim dr As dsCatReo.CatRow
        ' Walks from the last index to the first so removing a row does not shift the indices
        ' still to visit.
        For i As Integer = m_DS.Data.Rows.Count - 1 To 0 Step -1
            dr = CType(m_DS.Data.DefaultView(i).Row, dsCatReo.CatRow)
            If Settings.DisplayVersionMode = Settings.eDisplayVersionMode.DSP Then
                ' With "<" rows at or above the configured version are removed; with any other
                ' sign rows below it are removed.
                If Settings.VersionSign = "<" Then
                    If dr.SortVersion >= New SmapVersion(Settings.VersionToDisplay).ToInteger() Then
                        m_DS.Data.Rows.Remove(dr)
                    End If
                Else
                    If dr.SortVersion < New SmapVersion(Settings.VersionToDisplay).ToInteger() Then
                        m_DS.Data.Rows.Remove(dr)
                    End If
                End If
            End If
        Next
        m_DS.Data.EndInit()
    End Sub

    ''' <summary>
    ''' When True, LoadDS makes one database query per filled node to get its document count.
    ''' </summary>
    Protected m_DocCOunt As Boolean

    <DefaultValue(False)> _
    Public Property DocCount() As Boolean
        Get
            Return m_DocCOunt
        End Get
        Set(ByVal Value As Boolean)
            m_DocCOunt = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps backslash-joined branch prefixes and version node paths to their nodes; NodesHT exposes
    ''' it to GetSyncNode and callers.
    ''' </summary>
    Protected m_PC As New CatHT

    Protected Function StrFromArr(ByVal index As Integer, ByVal arr() As String) As String
        ' Joins elements 0 through index with backslashes: index 1 on {"A","B","C"} gives "A\B";
        ' the function name serves as the accumulator, which starts as Nothing and acts as an
        ' empty string.
        For i As Integer = 0 To index
            StrFromArr += arr(i)
            If i < index Then
                StrFromArr += "\"
            End If
        Next
    End Function

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property NodesHT() As CatHT
        Get
            Return m_PC
        End Get
    End Property

#End Region

    Private Shared Function EmptyIfSingle(Of T)(source As IEnumerable(Of T)) As IEnumerable(Of T)
        ' Skip(1).Any detects a second element without counting the whole sequence.
        If source.Skip(1).Any Then
            Return source
        Else
            Return Enumerable.Empty(Of T)
        End If
    End Function

#Region "Editing Categories Alias"
    ''' <summary>
    ''' Text before an edit, restored when the edit is cancelled or rejected.
    ''' </summary>
    Private prevAlias As String

    Public Sub EditSelectedCategory()
        Dim cn As CatNode = Me.SelectedNode
        ' Only nodes with a positive version number can receive an alias.
        If cn Is Nothing OrElse cn.nPartVersion <= 0 Then Return

        Try
            ' LabelEdit is turned on only for this edit; OnAfterLabelEdit turns it off again in
            ' its Finally.
            LabelEdit = True
            If LabelEdit Then

                Me.prevAlias = cn.Text
                ' Default version text is blanked so the user types a new alias instead of editing
                ' the generated text.
                If cn.Text.StartsWith(CatVerAlias.LR_VERSION) Then
                    cn.Text = ""
                End If
                cn.BeginEdit()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Protected Overrides Sub OnBeforeLabelEdit(e As System.Windows.Forms.NodeLabelEditEventArgs)
        MyBase.OnBeforeLabelEdit(e)



    End Sub

    Protected Overrides Sub OnAfterLabelEdit(e As System.Windows.Forms.NodeLabelEditEventArgs)
        MyBase.OnAfterLabelEdit(e)
        Try
            Dim TC As TreeNodeCollection
            ' The sibling collection is used for the duplicate-name check below.
            If e.Node.Parent Is Nothing Then
                TC = Me.Nodes
            Else
                TC = e.Node.Parent.Nodes
            End If

            Dim ok As Boolean = True
            Dim n As CatNode = CType(e.Node, CatNode)

            ' Nodes whose text starts with the new-category string are skipped and handled
            ' elsewhere.
            If n.Text.StartsWith(Singleton(Of LRS).Instance("strNewCategory", "#<strNewCategory>")) Then
                Exit Sub
            ElseIf e.Label Is Nothing And Not (Me.prevAlias Is Nothing) Then
                e.Node.Text = Me.prevAlias
                Exit Sub
            ElseIf Len(Trim(e.Label)) < 1 Then
                e.CancelEdit = True
                CatVerAlias.RemoveAlias(n.catGUID, n.nPartVersion)
                CatVerAlias.AcceptChanges()
                e.Node.Text = CatVerAlias.GetVersionNodeText(n.catGUID, n.nPartVersion, True)
                Exit Sub
            Else
                For Each TV As TreeNode In TC
                    ' A sibling with the same text, ignoring case, rejects the alias.
                    If TV.Text.ToUpper = e.Label.ToUpper Then
                        ok = False
                        Exit For
                    End If
                Next
            End If
            ' A unique and valid alias is stored and accepted; the tree then applies the label
            ' because the edit is not cancelled.
            If ok AndAlso CatVerAlias.IsValidAlias(e.Label, n.catGUID, n.nPartVersion) Then
                CatVerAlias.SetAlias(e.Label, n.catGUID, n.nPartVersion)
                CatVerAlias.AcceptChanges()
            Else
                ' Otherwise the user is told, the edit is cancelled and the previous text is put
                ' back.
                MsgBox(Singleton(Of LRS).Instance("strInvalidCategoryVarsionAlias", "#<strInvalidCategoryVarsionAlias>") & vbCrLf & vbCrLf & "'" & e.Label & "'", MsgBoxStyle.Exclamation, LogMan.strApp)
                e.CancelEdit = True
                e.Node.Text = Me.prevAlias
            End If
        Catch ex As Exception
        Finally
            ' Label editing is switched off on every path, including early exits and exceptions.
            Me.LabelEdit = False
        End Try

    End Sub
#End Region

End Class
