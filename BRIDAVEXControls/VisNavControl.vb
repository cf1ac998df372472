' A user control that shows one level of a VisNavReport's visual node tree as icons in a list
' view. It lets the user enter group nodes, move up a level or jump to the top, and exposes the
' selected node and its category ID. Rebind is the hub: it clears and refills the list, the image
' list and the norms menu for one parent, then calls OnSelectedNodeChanged. That method raises
' SelectedVisualNodeChanged and TopBranchChanged only when the node or branch differs from the
' last remembered one, and the suspendSelection and suspendEvents flags let callers and the Ctrl
' key quiet those notifications.
Option Strict On
Option Explicit On

Imports BRIDAVEX.Base.Ctrl
Imports CADTeam.Common
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document

Public Class VisNavControl : Inherits System.Windows.Forms.UserControl
    Implements I_CategoryViewer

    Protected currVNC As String
    ''' <summary>
    ''' Sorted children of currVNC; index i here is list item i, which both SelectedVisualNode
    ''' accessors rely on.
    ''' </summary>
    Protected currVNCChildNodes() As VisNavSet.VisualNodeRow
    ''' <summary>
    ''' lastSelectedNode and lastSelectedBranch hold the values last reported, so repeated
    ''' notifications raise each event only on a real change.
    ''' </summary>
    Protected lastSelectedNode As VisNavSet.VisualNodeRow
    Protected lastSelectedBranch As String = ""
    ''' <summary>
    ''' Maps each norms menu item to its NormRow for miNorm_Click; emptied and refilled on every
    ''' Rebind.
    ''' </summary>
    Protected htNormRowByMenuItem As New Hashtable
    Protected LR_CHANGE_NORMS As String

#Region " Constructors "

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' rebind text on language change
        lrVisNavControl.SetLRSable(ddcNorms.DropDown, LRSOption.LRC_STRUCTURE)
        CADTeam.Common.Singleton(Of LRS).Instance.Load(lrVisNavControl)

        ' Read once here so Rebind always appends the selected norm names to this base text
        ' instead of to its own earlier result.
        LR_CHANGE_NORMS = ddcNorms.DropDown.ToolTipText

    End Sub

#End Region

#Region " Item-Properties "

    Public Event SelectedVisualNodeChanged As EventHandler

    Public Sub Rebind()
        Me.Rebind(Me.currVNC)
    End Sub

    ''' <summary>
    ''' Selects the node of category IDcat without raising events; a valid ID with no node leaves
    ''' the list with nothing selected.
    ''' </summary>
    Public Sub Synchronize(ByVal IDcat As Integer)

        If Me.SelectedVisualNode Is Nothing Then
            If IDcat <= 0 Then Exit Sub
        Else
            ' SelectedNodeCatID resolves a -2 group to its first child, so a selected group whose
            ' first child is IDcat already counts as in sync.
            If Me.SelectedNodeCatID = IDcat Then
                Exit Sub
            End If
        End If
        Try
            ' With suspendEvents set, OnSelectedNodeChanged still records the new node and branch
            ' but raises nothing; the timer replays the cleared state with these same flags.
            Me.flags.suspendEvents = True
            Me.lvLevel.SelectedItems.Clear()
            Dim rownode As VisNavSet.VisualNodeRow = Me.GetNodeRowByID(IDcat)
            If rownode Is Nothing Then Exit Sub

            SelectedVisualNode = rownode
        Finally
            Me.flags.suspendEvents = False
        End Try

    End Sub

    ''' <summary>
    ''' Declared WithEvents so mDS_ReportDataChanged rebuilds the view whenever the report changes.
    ''' </summary>
    Protected WithEvents mDS As VisNavReport
    <System.ComponentModel.DefaultValue(GetType(BRIDAVEX.Document.VisNavReport), Nothing)> _
    Public Overridable Property DataSource() As VisNavReport
        Get
            Return Me.mDS
        End Get
        Set(ByVal Value As VisNavReport)
            Me.mDS = Value

            'reset columns
            dvNorm.Table = Nothing

            ' Keeps the current level if the new report has that VNC; otherwise Rebind falls back
            ' to the root.
            Me.Rebind()
        End Set
    End Property

#Region " Level Context Menu "

    Protected mLevelContextMenu As ContextMenu
    <System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.ContextMenu), Nothing)> _
   Public Property LevelContextMenu() As ContextMenu
        Get
            Return mLevelContextMenu
        End Get
        Set(ByVal Value As ContextMenu)
            mLevelContextMenu = Value

            ' Reapplied so the menu shows at once if a category node is already selected.
            SetLevelMenu()
        End Set
    End Property

#End Region

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
   System.ComponentModel.Browsable(False)> _
   Public Property SelectedVisualNode() As BRIDAVEX.Document.VisNavSet.VisualNodeRow
        Get
            ' Only the first selected index counts; the item index maps straight into
            ' currVNCChildNodes.
            If Me.lvLevel.SelectedIndices.Count = 0 OrElse Me.lvLevel.SelectedIndices(0) < 0 Then Return Nothing
            Return Me.currVNCChildNodes(Me.lvLevel.SelectedIndices(0))
        End Get
        Set(ByVal Value As BRIDAVEX.Document.VisNavSet.VisualNodeRow)
            If Value Is Nothing Then
                Me.lvLevel.SelectedItems.Clear()
            Else
                ' Nothing clears the selection; the root is never a child in the list, so setting
                ' it does nothing.
                If Me.mDS IsNot Nothing AndAlso _
              Value IsNot Me.mDS.RootVisualNode Then
                    ' rebind on other course shown
                    If Me.currVNC <> Value.VisualNodeRowParent.VNC Then _
                  Rebind(Value.VisualNodeRowParent.VNC)

                    ' BinarySearch needs currVNCChildNodes in NodeComparer order and Value among
                    ' them; the index it returns is the matching list item.
                    Dim item As ListViewItem = Me.lvLevel.Items(Array.BinarySearch(Me.currVNCChildNodes, Value, BRIDAVEX.Document.VisNavReport.NodeComparer))
                    item.Focused = True
                    item.Selected = True
                    Me.lvLevel.EnsureVisible(item.Index, False)
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
   System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SelectedNodeCatID() As Integer
        Get
            ' Positive IDs are categories and are returned as is; a -2 group yields the ID of its
            ' first sorted child (children 17 and 23 give 17); all other cases give 0.
            If Me.SelectedVisualNode Is Nothing Then Return 0
            If Me.SelectedVisualNode.ID_cat > 0 Then Return Me.SelectedVisualNode.ID_cat
            If Me.SelectedVisualNode.ID_cat = -2 Then
                Dim childNodes() As VisNavSet.VisualNodeRow = mDS.GetSortedChildNodes(Me.SelectedVisualNode)
                If childNodes.Length > 0 Then Return childNodes(0).ID_cat
            End If
            Return 0
        End Get
    End Property

#End Region

#Region " Rebind Node "

    Protected Overridable Sub Rebind(ByVal parentVNC As String)

        ' State is reset before the null check, so without a data source the control shows
        ' nothing, its level buttons are off and currVNC is Nothing.
        Me.lvLevel.Clear()
        Me.imView.Images.Clear()
        Me.htNormRowByMenuItem.Clear()
        Me.cmNorms.MenuItems.Clear()
        Me.currVNC = Nothing
        Me.currVNCChildNodes = New VisNavSet.VisualNodeRow() {}
        Me.btnLevelUp.Enabled = False
        Me.btnLevelTop.Enabled = False
        If Me.mDS Is Nothing Then Exit Sub

        Dim rowParent As VisNavSet.VisualNodeRow

        rowParent = Me.mDS.VisualNode.FindByVNCVersion(parentVNC, BRIDAVEX.Base.GUIDVer.EMPTY.Version.ToInteger)
        ' A parentVNC that is Nothing or not in the report shows the top level.
        If rowParent Is Nothing Then rowParent = Me.mDS.RootVisualNode
        Me.currVNC = rowParent.VNC
        Me.currVNCChildNodes = Me.mDS.GetSortedChildNodes(rowParent)
        Me.txNavig.Text = Me.GetNodePath(rowParent)
        ' Both level buttons work only below the root.
        Me.btnLevelUp.Enabled = rowParent IsNot Me.mDS.RootVisualNode
        Me.btnLevelTop.Enabled = rowParent IsNot Me.mDS.RootVisualNode

        For Each rowNode As VisNavSet.VisualNodeRow In Me.currVNCChildNodes
            AddVisualNode(rowNode)
        Next
        ' BeginInit/EndInit apply table, filter and sort together; the filter is the IsValid
        ' column name, so only valid norms appear, ordered by name.
        dvNorm.BeginInit()
        Me.dvNorm.Table = Me.mDS.Norm
        Me.dvNorm.RowFilter = Me.mDS.Norm.IsValidColumn.ColumnName
        Me.dvNorm.Sort = Me.mDS.Norm.NameColumn.ColumnName
        Me.dvNorm.EndInit()
        Dim alSelected As New ArrayList()
        For Each drv As DataRowView In Me.dvNorm
            Dim rnorm As VisNavSet.NormRow = DirectCast((drv.Row), VisNavSet.NormRow)
            ' Menu items follow the view's name order, each checked when its norm is selected.
            Dim mi As MenuItem = cmNorms.MenuItems.Add(rnorm.Name, New EventHandler(AddressOf miNorm_Click))
            mi.Checked = rnorm.IsSelected
            htNormRowByMenuItem.Add(mi, rnorm)
            If rnorm.IsSelected Then alSelected.Add(rnorm.Name)
        Next
        ' E.g. selected norms A and B give the base tooltip, a line break, then "A, B".
        Me.ddcNorms.DropDown.ToolTipText = LR_CHANGE_NORMS + vbCrLf + String.Join(", ", DirectCast(alSelected.ToArray(GetType(String)), String()))

        ' Runs on every rebind, because clearing the list may have dropped the selection.
        OnSelectedNodeChanged(New EventArgs)

    End Sub

#End Region

#Region " Add VisualNode to ListView.Items "

    Protected Overridable Sub AddVisualNode(ByVal rowNode As VisNavSet.VisualNodeRow)
        ' The image is added first, so Count - 1 is its index for the new item.
        imView.Images.Add(GetNodeImage(rowNode))
        lvLevel.Items.Add(GetNodeText(rowNode), imView.Images.Count - 1)
    End Sub

#End Region

#Region " Handling Events "

    Protected Overridable Sub OnNodeActivated(ByVal e As EventArgs)
        If Me.SelectedVisualNode Is Nothing _
OrElse Me.SelectedVisualNode.ID_cat > 0 Then Exit Sub
        ' Only group nodes (ID_cat <= 0) can be entered. Entering a -2 node selects its first
        ' child, if it has one. suspendSelection keeps both the Rebind notification and that
        ' selection from raising events or updating the last-known values.
        Dim isVersionGroup As Boolean = Me.SelectedVisualNode.ID_cat = -2
        Me.flags.suspendSelection = isVersionGroup
        Rebind(Me.SelectedVisualNode.VNC)
        ' Selecting item 0 runs while suspendSelection is still set, so it raises nothing.
        If isVersionGroup AndAlso Me.lvLevel.Items.Count > 0 Then
            Me.lvLevel.Items(0).Selected = True
        End If
        Me.flags.suspendSelection = False
    End Sub

    ''' <summary>
    ''' suspendSelection skips both events and the remembered values; suspendEvents updates the
    ''' remembered values but raises nothing.
    ''' </summary>
    Private Structure StateFlags
        Public suspendSelection, suspendEvents As Boolean
    End Structure
    Private flags As StateFlags

    Protected Overridable Sub OnSelectedNodeChanged(ByVal e As EventArgs)

        ' The context menu and icon highlight update even while notifications are suppressed.
        Me.SetLevelMenu()
        ' Group nodes and an empty selection get no icon highlight.
        Me.lvLevel.HideIconSelection = Me.SelectedNodeCatID <= 0

        If Me.flags.suspendSelection _
        Then Exit Sub

        ' remember, if lvLevel had focus
        Dim hasFocus As Boolean = Me.lvLevel.Focused

        If Not Me.flags.suspendEvents _
        AndAlso Me.lastSelectedNode IsNot Me.SelectedVisualNode Then RaiseEvent SelectedVisualNodeChanged(Me, e)
        Me.lastSelectedNode = Me.SelectedVisualNode

        If Not Me.flags.suspendEvents _
        AndAlso Me.lastSelectedBranch <> Me.SelectedTopBranch Then RaiseEvent TopBranchChanged(Me, e)
        Me.lastSelectedBranch = Me.SelectedTopBranch

        ' reset focus
        If hasFocus Then Me.lvLevel.Focus()

    End Sub

    Protected Overridable Sub SetLevelMenu()
        If Me.SelectedNodeCatID > 0 Then
            Me.lvLevel.ContextMenu = mLevelContextMenu
        Else
            Me.lvLevel.ContextMenu = Nothing
        End If
    End Sub

#End Region

#Region " Helper routines for minor items "

#Region " ImageList "

    ''' <summary>
    ''' Builds a thumbnail sized to imView: a background for -1 nodes, window colour otherwise, then
    ''' the node bitmap stretched to fit or, if there is none, the VNC centred. A -2 node gets a
    ''' sign at top right, and a node with a virtual parent gets its version text at top right.
    ''' Centring example: a 48x48 image and 30x16 text draw at (9, 16).
    ''' </summary>
    Protected Overridable Function GetNodeImage(ByVal rowNode As VisNavSet.VisualNodeRow) As System.Drawing.Image
        If rowNode Is Nothing Then Return Nothing
        Dim sizeImage As Size = Me.imView.ImageSize
        Dim sizeSign As Size = Me.imSigns.ImageSize

        Dim originImage As System.Drawing.Bitmap = VisNavReport.GetNodeBitmap(rowNode)
        Dim bitimage As New Bitmap(sizeImage.Width, sizeImage.Height)
        Dim gr As System.Drawing.Graphics = Graphics.FromImage(bitimage)
        Dim br As New SolidBrush(Me.lvLevel.ForeColor)

        If rowNode.ID_cat = -1 Then
            gr.DrawImage(Me.imBackground.Images(0), 0, 0, imBackground.ImageSize.Width, imBackground.ImageSize.Height)
        Else
            gr.FillRectangle(SystemBrushes.Window, gr.ClipBounds)
        End If

        If originImage Is Nothing Then
            ' draw in nodes without icons
            If rowNode.ID_cat <> -1 Then
                ' Nodes without an icon get a one-pixel border, except -1 nodes, which already
                ' have the background.
                Using pn As New Pen(Me.lvLevel.ForeColor)
                    gr.DrawRectangle(pn, 0, 0, sizeImage.Width - 1, sizeImage.Height - 1)
                End Using
            End If
            Dim fnRaisedCatName As New Font(lvLevel.Font.FontFamily, 10, FontStyle.Bold)
            Dim sizeFactor As SizeF = gr.MeasureString(rowNode.VNC, fnRaisedCatName)
            gr.DrawString(rowNode.VNC, fnRaisedCatName, br, (sizeImage.Width - sizeFactor.Width) / 2, (sizeImage.Height - sizeFactor.Height) / 2)
            fnRaisedCatName.Dispose()
        Else
            gr.DrawImage(originImage, 0, 0, sizeImage.Width, sizeImage.Height)
        End If

        ' add symbols
        If rowNode.ID_cat = -2 Then
            gr.DrawImage(imSigns.Images(0), sizeImage.Width - sizeSign.Width, 0, sizeSign.Width, sizeSign.Height)
        Else
            ' Uses mDS unchecked; Rebind calls this only after its data-source check.
            If Me.mDS.HasVirtualParentNode(rowNode) Then
                Dim strVersion As String = CatVerAlias.GetVersionNodeText(DB.DBCat.GetCatGUID_byID(rowNode.ID_cat), rowNode.Version, True)
                Dim sizVersion As Size = System.Drawing.Size.Ceiling(gr.MeasureString(strVersion, Me.lvLevel.Font))
                gr.DrawString(strVersion, Me.lvLevel.Font, br, sizeImage.Width - sizVersion.Width, 0)
            End If
        End If
        br.Dispose()
        gr.Dispose()
        Return bitimage

    End Function

#End Region

    ''' <summary>
    ''' The language description wins; without one the VNC is shown.
    ''' </summary>
    Protected Overridable Function GetNodeText(ByVal rowNode As VisNavSet.VisualNodeRow) As String
        If rowNode Is Nothing Then Return ""
        If rowNode.IsLangDescNull Then
            Return rowNode.VNC
        Else
            Return rowNode.LangDesc
        End If
    End Function

    ''' <summary>
    ''' Walks up to the root, leaving the root out: root &gt; A &gt; B gives "A\B" from the node
    ''' texts, and the root itself gives "".
    ''' </summary>
    Protected Function GetNodePath(ByVal rowNode As VisNavSet.VisualNodeRow, Optional ByVal textSep As String = "\") As String
        If rowNode Is Nothing Then Return ""
        Dim arrText As New ArrayList
        While Not (rowNode Is Me.mDS.RootVisualNode)
            arrText.Insert(0, GetNodeText(rowNode))
            rowNode = rowNode.VisualNodeRowParent
        End While
        Return Join(arrText.ToArray(), textSep)
    End Function

#End Region

#Region " Handling DataSource "
    ''' <summary>
    ''' Any report change rebuilds the current level from scratch.
    ''' </summary>
    Private Sub mDS_ReportDataChanged(ByVal data As Object) Handles mDS.ReportDataChanged
        Me.Rebind()
    End Sub
    ''' <summary>
    ''' Returns Nothing when the report has no category dictionary or it lacks catID; otherwise
    ''' finds the node by the category's navigation code and version.
    ''' </summary>
    Protected Function GetNodeRowByID(ByVal catID As Integer) As VisNavSet.VisualNodeRow
        Dim CD As CatDict = Me.mDS.DataSource
        If CD Is Nothing OrElse Not CD.Contains(catID) Then Return Nothing
        With CD(catID)
            Return Me.mDS.VisualNode.FindByVNCVersion(.Navigation, .GUIDVer.Version.ToInteger)
        End With
    End Function
#End Region

#Region "Handling Norm"
    ''' <summary>
    ''' Toggles the clicked norm and hands refreshing to the report's Rebind.
    ''' </summary>
    Private Sub miNorm_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim rowNorm As VisNavSet.NormRow = DirectCast(Me.htNormRowByMenuItem(sender), VisNavSet.NormRow)
        rowNorm.IsSelected = Not rowNorm.IsSelected
        Me.mDS.Rebind()
    End Sub
#End Region

#Region " Handling SelectedNodeCatID change "

    Public Event TopBranchChanged As EventHandler Implements I_CategoryViewer.TopBranchChanged
    ''' <summary>
    ''' "" when no category is selected; otherwise that category's Branch from the report's
    ''' dictionary.
    ''' </summary>
    Public ReadOnly Property SelectedTopBranch() As String
        Get
            If Me.SelectedNodeCatID <= 0 Then Return ""
            Return Me.mDS.DataSource(Me.SelectedNodeCatID).Branch
        End Get
    End Property

    Public Function ContainsID(ByVal catID As Integer) As Boolean Implements I_CategoryViewer.ContainsID
        ' Non-positive IDs, which Synchronize treats as no selection, always count as contained.
        If catID <= 0 Then Return True
        Return Me.GetNodeRowByID(catID) IsNot Nothing
    End Function

#End Region

#Region " Empty ListView.SelectedIndices "

    Private tickFlags As StateFlags
    ''' <summary>
    ''' Replays a deferred empty selection with the flags saved at that moment, then restores the
    ''' current flags.
    ''' </summary>
    Private Sub tmEmptySel_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmEmptySel.Tick
        Me.tmEmptySel.Stop()
        Dim tmp As StateFlags = Me.flags
        Me.flags = Me.tickFlags
        Me.OnSelectedNodeChanged(e)
        Me.flags = tmp
    End Sub

#End Region

#Region " ListView.Events "

    Private Sub lvLevel_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles lvLevel.ItemActivate
        Me.OnNodeActivated(e)
    End Sub

    Private Sub lvLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvLevel.SelectedIndexChanged
        ' Moving the selection in a ListView reports an empty selection first; that report is only
        ' deferred, and a following non-empty selection stops the timer, so the passing empty
        ' state raises nothing.
        Dim isEmpty As Boolean = Me.SelectedVisualNode Is Nothing
        If isEmpty Then
            Me.tickFlags = Me.flags
        Else
            Me.OnSelectedNodeChanged(e)
        End If
        Me.tmEmptySel.Enabled = isEmpty
    End Sub

    ''' <summary>
    ''' Clears a Ctrl suppression whose key-up the list never received and reports the current
    ''' selection.
    ''' </summary>
    Private Sub lvLevel_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles lvLevel.LostFocus
        Me.flags.suspendSelection = False
        Me.OnSelectedNodeChanged(e)
    End Sub

    ''' <summary>
    ''' Holding Ctrl suppresses notifications while the selection changes; releasing it reports the
    ''' final state once.
    ''' </summary>
    Private Sub lvLevel_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvLevel.KeyDown
        If e.KeyCode = Keys.ControlKey Then
            Me.flags.suspendSelection = True
        End If
    End Sub

    Private Sub lvLevel_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvLevel.KeyUp
        If e.KeyCode = Keys.ControlKey Then
            Me.flags.suspendSelection = False
            Me.OnSelectedNodeChanged(e)
        End If
    End Sub

    Private Sub lvLevel_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles lvLevel.KeyPress
        ' Backspace moves up one level, like btnLevelUp.
        If e.KeyChar = ControlChars.Back Then Rebind(VisNavHelper.GetNodeParent(Me.currVNC))
    End Sub

#End Region

#Region " btnLevelUp.Click, btnLevelTop "

    Private Sub btnLevelUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLevelUp.Click
        ' A parent VNC unknown to the report falls back to the root inside Rebind.
        Rebind(VisNavHelper.GetNodeParent(Me.currVNC))
    End Sub

    Private Sub btnLevelTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLevelTop.Click
        Rebind(Me.mDS.RootVisualNode.VNC)
    End Sub

#End Region

#Region " LabelEdit Handling "

    ''' <summary>
    ''' Empty hooks that subclasses override to handle label editing.
    ''' </summary>
    Protected Overridable Sub OnBeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvLevel.BeforeLabelEdit

    End Sub

    Protected Overridable Sub OnAfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvLevel.AfterLabelEdit

    End Sub

#End Region

End Class
