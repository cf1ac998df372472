' Extends the visual navigation control so the user can add, rename, delete and re-picture their
' own nodes at the current level. Buttons and menu items all call the overridable OnAddNode,
' OnDeleteNode, OnChangePic and OnRename methods. Each of these edits the data source, rebinds the
' view and then sets or restores the selection. arrAddedNodes is shared state: OnAddNode fills it
' and OnSelectedNodeChanged reads it. Only nodes added through this control can be deleted, while
' renaming and picture changes need only a user node. Exceptions in the actions are logged, not
' raised.
Imports BRIDAVEX.Document.VisNavSet
Imports BRIDAVEX.Base

Public Class EditVisNavControl
    Inherits BRIDAVEX.Controls.VisNavControl

#Region "class strukture"
    ''' <summary>
    ''' Holds the VNCs of nodes added through OnAddNode. Nothing removes entries, so a VNC stays
    ''' here after its node is deleted.
    ''' </summary>
    Protected arrAddedNodes As New ArrayList

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance.Load(Me.lrEditVisNavControl)
        CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance.Load(Me.lrVisNavControl)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "properties"
    ''' <summary>
    ''' Shadows the base DataSource with a narrower type. The base value is converted implicitly, so
    ''' it must really be an EditVisNavReport or the getter throws.
    ''' </summary>
    Protected Shadows ReadOnly Property DataSource() As EditVisNavReport
        Get
            Return MyBase.DataSource
        End Get
    End Property

    Public Property CurrentLevelVNC() As String
        Get
            Return currVNC
        End Get
        Set(ByVal Value As String)
            currVNC = Value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to the current level's VNC when nothing is selected, unlike SelectedNodeVNC. For
    ''' example, with no selection at level "A", this returns "A" and SelectedNodeVNC returns an
    ''' empty string.
    ''' </summary>
    Public Overloads ReadOnly Property SelectedVNC() As String
        Get
            If SelectedVisualNode Is Nothing Then
                Return CurrentLevelVNC
            Else
                Return SelectedVisualNode.VNC
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedNodeVNC() As String
        Get
            If SelectedVisualNode Is Nothing Then
                Return ""
            Else
                Return SelectedVisualNode.VNC
            End If
        End Get
    End Property
#End Region

#Region "event handlers"
    Protected Overridable Sub OnChangePic()
        Try
            Dim f As String
            ' The selected node's existing png path is handed to the browse dialog.
            Dim imgFile As String = VisNavHelper.GetNodeImagePath(SelectedNodeVNC, "png")
            f = VisNavHelper.BrowseForVisNavImage(imgFile, Me.FindForm)
            ' An empty result leaves the image and view untouched.
            If Len(f) = 0 Then Return
            ' Rebind rebuilds the view, so the selection is saved first and restored only when
            ' ChangeImage reports success.
            Dim lastSelectedNode As VisualNodeRow = SelectedVisualNode
            If VisNavHelper.ChangeImage(f, SelectedNodeVNC, True) Then
                Rebind()
                SelectedVisualNode = lastSelectedNode
            End If
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

    Protected Overridable Sub OnDeleteNode()
        Try
            ' The delete controls are enabled only for nodes in arrAddedNodes, so this normally
            ' runs with a node added in this control.
            DataSource.DeleteUserNode(SelectedNodeVNC)
            Rebind()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try

    End Sub

    Protected Overridable Sub OnAddNode()
        Try
            Dim vncform As New AssignVNCForm(DataSource)
            ' The new node is created under the level being shown.
            vncform.ParentVNC = CurrentLevelVNC
            If vncform.ShowDialog(Me) = DialogResult.OK Then
                Dim newNode As VisualNodeRow = DataSource.AddUserNode(vncform.VNC())
                ' The Contains check keeps each VNC in the list only once. It is recorded before
                ' the selection, so the selection finds it deletable.
                If Not (arrAddedNodes.Contains(vncform.VNC)) Then
                    arrAddedNodes.Add(vncform.VNC)
                End If
                Rebind()
                SelectedVisualNode = newNode
                ' The label edit starts straight away, passing through OnBeforeLabelEdit, which
                ' cancels it unless the node is a user node.
                lvLevel.EditLabel()
            End If
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

    Protected Overrides Sub OnBeforeLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs)
        Try
            ' An exception also cancels the edit, so only a VNC confirmed as a user node can be
            ' renamed.
            If Not VisNavHelper.IsUserNode(SelectedNodeVNC) Then
                e.CancelEdit = True
            End If
        Catch ex As Exception
            e.CancelEdit = True
        End Try
        If Not e.CancelEdit Then
            ' While the label is being edited, Del must not fire the delete menu item.
            ' OnAfterLabelEdit puts the shortcut back.
            mnuDeleteNode.Shortcut = Shortcut.None
        End If
    End Sub

    Protected Overrides Sub OnAfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs)
        Try
            ' A null label means the edit was cancelled, so the description keeps its old value.
            If Not (e.Label Is Nothing) Then
                SelectedVisualNode.LangDesc = e.Label
            End If
        Catch ex As Exception
        End Try
        ' Restored even when saving the label failed, so the delete shortcut is never left off.
        mnuDeleteNode.Shortcut = Shortcut.Del
    End Sub

    Protected Overrides Sub OnSelectedNodeChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedNodeChanged(e)
        Try
            ' Deleting needs membership in arrAddedNodes, whereas renaming and picture changes
            ' below need only IsUserNode. So a user node not added here can be renamed but not
            ' deleted.
            btnDeleteNode.Enabled = If(SelectedVisualNode Is Nothing OrElse Not arrAddedNodes.Contains(SelectedVisualNode.VNC), False, True)
            mnuDeleteNode.Enabled = If(SelectedVisualNode Is Nothing OrElse Not arrAddedNodes.Contains(SelectedVisualNode.VNC), False, True)
            mnuRenameNode.Enabled = If(SelectedVisualNode Is Nothing OrElse Not VisNavHelper.IsUserNode(SelectedVisualNode.VNC), False, True)
            btnChangePic.Enabled = If(SelectedVisualNode Is Nothing OrElse Not VisNavHelper.IsUserNode(SelectedVisualNode.VNC), False, True)
            mnuChangePic.Enabled = If(SelectedVisualNode Is Nothing OrElse Not VisNavHelper.IsUserNode(SelectedVisualNode.VNC), False, True)
            ' A click on the selected tile starts a label edit only where it may be renamed: Mono's list view
            ' fails inside that click when OnBeforeLabelEdit cancels the edit, which ends the wizard.
            lvLevel.LabelEdit = mnuRenameNode.Enabled
        Catch ex As Exception
        End Try

    End Sub

    Protected Overridable Sub OnRename()
        Try
            lvLevel.EditLabel()
        Catch ex As Exception
        End Try
    End Sub

    '-------------------------------------------------------------------------------------

    Private Sub btnNewNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewNode.Click
        ' The button and the matching menu item share one handler method, so both behave the same.
        OnAddNode()
    End Sub

    Private Sub btnDeleteNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteNode.Click
        OnDeleteNode()
    End Sub

    Private Sub btnChangePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangePic.Click
        OnChangePic()
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteNode.Click
        OnDeleteNode()
    End Sub

    Private Sub mnuChangePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangePic.Click
        OnChangePic()
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        OnAddNode()
    End Sub
#End Region

    Private Sub mnuRenameNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameNode.Click
        OnRename()
    End Sub

    ''' <summary>
    ''' Left empty, so the base class builds no level menu for this control.
    ''' </summary>
    Protected Overrides Sub SetLevelMenu()
    End Sub

End Class
