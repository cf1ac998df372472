' Extends a category viewer so users can add, rename and delete their own categories in the tree.
' New nodes get a numbered default name that is unique among their siblings, are tagged as user
' nodes and go straight into label editing. OnAfterLabelEdit then validates the typed name and
' replaces the node. The selection handlers raise the Allow*Changed events so a host can enable
' commands by what is selected. OnMouseUp and OnSelectedNodeChanged share bNodeSelected so that a
' click on empty space clears the selection.
Imports BRIDAVEX.Base
Imports AlleVia.Common

Public Class CatTreeEditor
    Inherits BRIDAVEX.Controls.CatViewer

#Region "Construction ---------------------------------------------------------"
    ''' <summary>
    ''' The counter never resets, so numbers keep rising across calls. For example, at 0 with a
    ''' sibling already named prefix + " 1", the loop skips to 2, and the next call starts at 3.
    ''' </summary>
    Private nNewNodes As Integer = 0  'number of nodes added
    Public Sub New()  'this is important for properly Layout-ing of the window
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region


#Region "Categories Management ---------------------------------------------------------"
    Public Overloads Sub AddCategoryToSelected()
        Dim cnode As CatNode = Me.SelectedNode
        Dim sNewName As String
        Dim bAddingFound As Boolean
        Try
            Do
                nNewNodes += 1
                sNewName = Singleton(Of LRS).Instance("strNewCategory", "#<strNewCategory>") + " " + CStr(nNewNodes)

                bAddingFound = False
                Dim children As TreeNodeCollection
                ' With no selection, the new category goes to the root level.
                If (cnode Is Nothing) Then children = Me.Nodes Else children = cnode.Nodes
                For Each chnode As CatNode In children
                    ' This comparison ignores case, the same way the rename check does.
                    If chnode.Text.ToUpper = sNewName.ToUpper Then
                        bAddingFound = True
                        Exit For
                    End If
                Next
            Loop While (bAddingFound)

            Dim ncn As New CatNode(sNewName, "", -1, Streams.Guids.EMPTY_GUID, NORM_ID.NORM_NONE, CATALOG_ID.STANDARD, 0)
            ' IsUserNode treats any non-Nothing Tag as a user node, so this tag is what enables
            ' editing commands for the node.
            ncn.Tag = "my"

            ncn.ForeColor = Color.Green
            If cnode Is Nothing Then
                Me.Nodes.Add(ncn)
            Else
                ' EndEdit(False) commits a pending rename, which runs OnAfterLabelEdit before the
                ' child is added; the child goes to the renamed node, which it selects.
                If cnode.IsEditing Then
                    cnode.EndEdit(False)
                    cnode = Me.SelectedNode
                End If
                cnode.Nodes.Add(ncn)
                cnode.Specification = ""
            End If

            Me.Refresh()
            ' Selecting the new node first lets EditSelectedCategory open it for renaming.
            Me.SelectedNode = ncn
            EditSelectedCategory()
        Catch ex As Exception
        End Try
    End Sub

    Public Overloads Sub DeleteSelectedCategory()
        Dim tn As TreeNode = Me.SelectedNode
        If (tn Is Nothing) Then
            Exit Sub
        End If

        Try
            ' TreeNodeCollection.Remove detaches the node from its own parent, so nested nodes are
            ' removed too, together with their whole subtree.
            Me.Nodes.Remove(tn)
        Catch ex As Exception
        End Try
    End Sub
    Public Overloads Sub EditSelectedCategory()
        Dim tn As TreeNode = Me.SelectedNode
        If (tn Is Nothing) Then
            Exit Sub
        End If

        Try
            ' Label editing is switched on only for this edit; OnAfterLabelEdit switches it off
            ' again.
            Me.LabelEdit = True
            If Me.LabelEdit Then tn.BeginEdit()
        Catch ex As Exception
        End Try
    End Sub

    Public Event AllowAddChanged(ByVal allow As Boolean)
    Public Event AllowDeleteChanged(ByVal allow As Boolean)
    Public Event AllowEditChanged(ByVal allow As Boolean)

    Public Function IsUserNode(ByVal cnode As CatNode) As Boolean
        Return cnode.Tag IsNot Nothing
    End Function
#End Region

#Region "Processing events"
    Public Event StdCategorySelected(ByVal cnode As CatNode)
    Public Event UserCategorySelected(ByVal cnode As CatNode)

    Private Sub OnEndCategorySelected(ByVal cnode As CatNode) _
        Handles MyBase.EndCategorySelected
        ' User nodes enable all three commands, while standard nodes disable all three, including
        ' add.
        If (IsUserNode(cnode)) Then
            RaiseEvent AllowAddChanged(True)
            RaiseEvent AllowDeleteChanged(True)
            RaiseEvent AllowEditChanged(True)
            RaiseEvent UserCategorySelected(cnode)
        Else
            RaiseEvent AllowAddChanged(False)
            RaiseEvent AllowDeleteChanged(False)
            RaiseEvent AllowEditChanged(False)
            RaiseEvent StdCategorySelected(cnode)
        End If
    End Sub

    ''' <summary>
    ''' With nothing selected, only adding is allowed, and it adds at the root level.
    ''' </summary>
    Private Sub OnNoNodeSelected() Handles MyBase.NoNodeSelected
        RaiseEvent AllowAddChanged(True)
        RaiseEvent AllowDeleteChanged(False)
        RaiseEvent AllowEditChanged(False)
    End Sub

    Private Sub OnParentCategorySelected(ByVal cnode As CatNode) _
        Handles MyBase.ParentCategorySelected
        RaiseEvent AllowAddChanged(True)
        RaiseEvent AllowDeleteChanged(False)
        RaiseEvent AllowEditChanged(False)
    End Sub

    Private bNodeSelected As Boolean = True
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)

        ' GetNodeAt returns Nothing when the click misses every node.
        Dim cnodeSel As CatNode = CType(Me.GetNodeAt(e.X, e.Y), CatNode)
        Try
            ' If either node is Nothing, the color copy throws and is skipped, but the selection
            ' below still updates.
            If cnodeSel IsNot Me.SelectedNode Then
                Me.SelectedNode.BackColor = cnodeSel.BackColor  'this is to rewrite background color...
                Me.SelectedNode.ForeColor = cnodeSel.ForeColor  'this is to rewrite background color...
            End If
        Catch ex As Exception
        End Try
        ' While the last click hit no node, OnSelectedNodeChanged undoes any selection change, so
        ' the tree stays unselected.
        bNodeSelected = (cnodeSel IsNot Nothing)
        Me.SelectedNode = cnodeSel
    End Sub

    Protected Overrides Sub OnSelectedNodeChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedNodeChanged(e)

        If Not bNodeSelected Then
            Me.SelectedNode = Nothing
        End If
    End Sub
#End Region

#Region "Renaming -------------------------------------------------------------"
    ''' <summary>
    ''' A rename replaces the edited node with a new user node at the end of the sibling list, and
    ''' its child categories move to the new node. The duplicate check also matches the node
    ''' itself, so a change of case alone is rejected.
    ''' </summary>
    Protected Overrides Sub OnAfterLabelEdit(ByVal e As NodeLabelEditEventArgs)
        Try
            Dim children As TreeNodeCollection
            If (e.Node.Parent Is Nothing) Then
                children = Me.Nodes
            Else
                children = e.Node.Parent.Nodes()
            End If

            'Validating...
            Dim bOK As Boolean = True
            ' Names that are empty, whitespace-only or contain the category separator are
            ' rejected.
            If Len(Trim(e.Label)) < 1 Then
                bOK = False
            ElseIf e.Label.IndexOf(Streams.SMAPInfo.CATEGORY_SEPARATOR) >= 0 Then
                bOK = False
            End If

            ' The duplicate check covers every sibling, including the edited node.
            For Each tn As TreeNode In children
                If tn.Text.ToUpper = e.Label.ToUpper Then
                    bOK = False : Exit For
                End If
            Next

            If Not bOK Then
                MsgBox(Singleton(Of LRS).Instance("peInvalidCategoryName", "#<peInvalidCategoryName>") _
                    & vbCrLf & vbCrLf + "'" + e.Label + "'", MsgBoxStyle.Exclamation, LogMan.strApp)
                ' Cancelling the edit keeps the old text, and the node stays unreplaced.
                e.CancelEdit = True
                LabelEdit = False
                Exit Sub
            End If

            'Re-setting...
            children.Remove(e.Node)

            ' The replacement takes the default ids, not those of the old node.
            Dim cn As New CatNode(e.Label, "", -1, Streams.Guids.EMPTY_GUID, NORM_ID.NORM_NONE, CATALOG_ID.STANDARD, 0)
            ' ToArray takes a snapshot of the children, because removing them while enumerating
            ' the live collection would change what is being iterated.
            For Each child As TreeNode In e.Node.Nodes.Cast(Of TreeNode).ToArray()
                child.Remove()
                cn.Nodes.Add(child)
            Next
            children.Add(cn)
            cn.Tag = "my"
            Me.Refresh()
            Me.SelectedNode = cn

        Catch ex As Exception
        End Try

        ' Label editing is turned off after both success and failure, so users cannot start edits
        ' by clicking.
        LabelEdit = False
    End Sub

    Private Sub CatTreeEditor_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Resizing commits any open edit, which runs OnAfterLabelEdit before the layout changes.
        If Me.SelectedNode IsNot Nothing Then If (Me.SelectedNode.IsEditing) Then Me.SelectedNode.EndEdit(False)
    End Sub
#End Region

End Class
