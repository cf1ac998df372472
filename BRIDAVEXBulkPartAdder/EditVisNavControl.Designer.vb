<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditVisNavControl
    Inherits BRIDAVEX.Controls.VisNavControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnNewNode As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents btnDeleteNode As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents btnChangePic As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents cmEdit As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuChangePic As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteNode As System.Windows.Forms.MenuItem
    Friend WithEvents lrEditVisNavControl As CADTeam.Common.LangRes

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditVisNavControl))
        Me.btnNewNode = New BRIDAVEX.Base.Controls.ToolTip.Button()
        Me.btnDeleteNode = New BRIDAVEX.Base.Controls.ToolTip.Button()
        Me.btnChangePic = New BRIDAVEX.Base.Controls.ToolTip.Button()
        Me.cmEdit = New System.Windows.Forms.ContextMenu()
        Me.mnuAdd = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteNode = New System.Windows.Forms.MenuItem()
        Me.mnuRenameNode = New System.Windows.Forms.MenuItem()
        Me.mnuChangePic = New System.Windows.Forms.MenuItem()
        Me.lrEditVisNavControl = New CADTeam.Common.LangRes(Me.components)
        CType(Me.dvNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paNavig.SuspendLayout()
        CType(Me.ddcNorms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paVisual.SuspendLayout()
        CType(Me.lrEditVisNavControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imSigns
        '
        Me.imSigns.ImageStream = CType(resources.GetObject("imSigns.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrEditVisNavControl.SetLRSable(Me.imSigns, CADTeam.Common.LRSOption.LRS)
        Me.imSigns.Images.SetKeyName(0, "")
        Me.imSigns.Images.SetKeyName(1, "")
        Me.imSigns.Images.SetKeyName(2, "")
        Me.imSigns.Images.SetKeyName(3, "")
        '
        'imBackground
        '
        Me.imBackground.ImageStream = CType(resources.GetObject("imBackground.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrEditVisNavControl.SetLRSable(Me.imBackground, CADTeam.Common.LRSOption.LRS)
        Me.imBackground.Images.SetKeyName(0, "")
        '
        'btnLevelUp
        '
        Me.btnLevelUp.Location = New System.Drawing.Point(240, 3)
        Me.lrEditVisNavControl.SetLRSable(Me.btnLevelUp, CADTeam.Common.LRSOption.LRS)
        '
        'paNavig
        '
        Me.paNavig.Controls.Add(Me.btnChangePic)
        Me.paNavig.Controls.Add(Me.btnDeleteNode)
        Me.paNavig.Controls.Add(Me.btnNewNode)
        Me.lrEditVisNavControl.SetLRSable(Me.paNavig, CADTeam.Common.LRSOption.LRS)
        Me.paNavig.Size = New System.Drawing.Size(368, 28)
        Me.paNavig.Controls.SetChildIndex(Me.txNavig, 0)
        Me.paNavig.Controls.SetChildIndex(Me.ddcNorms, 0)
        Me.paNavig.Controls.SetChildIndex(Me.btnLevelUp, 0)
        Me.paNavig.Controls.SetChildIndex(Me.btnLevelTop, 0)
        Me.paNavig.Controls.SetChildIndex(Me.btnNewNode, 0)
        Me.paNavig.Controls.SetChildIndex(Me.btnDeleteNode, 0)
        Me.paNavig.Controls.SetChildIndex(Me.btnChangePic, 0)
        '
        'imView
        '
        Me.lrEditVisNavControl.SetLRSable(Me.imView, CADTeam.Common.LRSOption.LRS)
        '
        'txNavig
        '
        Me.txNavig.Location = New System.Drawing.Point(4, 3)
        Me.lrEditVisNavControl.SetLRSable(Me.txNavig, CADTeam.Common.LRSOption.ItemState)
        Me.txNavig.Size = New System.Drawing.Size(232, 21)
        '
        'dvNorm
        '
        Me.lrEditVisNavControl.SetLRSable(Me.dvNorm, CADTeam.Common.LRSOption.LRS)
        '
        'ddcNorms.Button
        '
        Me.ddcNorms.Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ddcNorms.Button.Location = New System.Drawing.Point(0, 0)
        Me.ddcNorms.Button.Name = "btnButton"
        Me.ddcNorms.Button.Size = New System.Drawing.Size(20, 20)
        Me.ddcNorms.Button.TabIndex = 0
        Me.ddcNorms.Button.ToolTipText = Nothing
        Me.ddcNorms.Button.Visible = False
        '
        'ddcNorms.DropDown
        '
        Me.ddcNorms.DropDown.Appearance = System.Windows.Forms.Appearance.Button
        Me.ddcNorms.DropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ddcNorms.DropDown.Enabled = False
        Me.ddcNorms.DropDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ddcNorms.DropDown.ImageIndex = 3
        Me.ddcNorms.DropDown.ImageList = Me.imSigns
        Me.ddcNorms.DropDown.Location = New System.Drawing.Point(0, 0)
        Me.ddcNorms.DropDown.Name = "btnDropDown"
        Me.ddcNorms.DropDown.Size = New System.Drawing.Size(20, 20)
        Me.ddcNorms.DropDown.TabIndex = 1
        Me.ddcNorms.DropDown.ToolTipText = "Change current norm selection:"
        Me.ddcNorms.Location = New System.Drawing.Point(28, 4)
        Me.lrEditVisNavControl.SetLRSable(Me.ddcNorms, CADTeam.Common.LRSOption.LRS)
        Me.ddcNorms.Visible = False
        '
        'btnLevelTop
        '
        Me.btnLevelTop.Location = New System.Drawing.Point(264, 3)
        Me.lrEditVisNavControl.SetLRSable(Me.btnLevelTop, CADTeam.Common.LRSOption.LRS)
        '
        'paVisual
        '
        Me.lrEditVisNavControl.SetLRSable(Me.paVisual, CADTeam.Common.LRSOption.LRS)
        Me.paVisual.Size = New System.Drawing.Size(368, 308)
        '
        'lvLevel
        '
        Me.lvLevel.ContextMenu = Me.cmEdit
        Me.lvLevel.LabelEdit = True
        Me.lrEditVisNavControl.SetLRSable(Me.lvLevel, CADTeam.Common.LRSOption.LRS)
        Me.lvLevel.Size = New System.Drawing.Size(368, 304)
        '
        'cmNorms
        '
        Me.lrEditVisNavControl.SetLRSable(Me.cmNorms, CADTeam.Common.LRSOption.LRS)
        '
        'btnNewNode
        '
        Me.btnNewNode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewNode.Image = CType(resources.GetObject("btnNewNode.Image"), System.Drawing.Image)
        Me.btnNewNode.Location = New System.Drawing.Point(292, 3)
        Me.lrEditVisNavControl.SetLRSable(Me.btnNewNode, CADTeam.Common.LRSOption.LRS)
        Me.btnNewNode.Name = "btnNewNode"
        Me.btnNewNode.Size = New System.Drawing.Size(20, 20)
        Me.btnNewNode.TabIndex = 4
        Me.btnNewNode.ToolTipText = "New category"
        '
        'btnDeleteNode
        '
        Me.btnDeleteNode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteNode.Enabled = False
        Me.btnDeleteNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteNode.Image = CType(resources.GetObject("btnDeleteNode.Image"), System.Drawing.Image)
        Me.btnDeleteNode.Location = New System.Drawing.Point(316, 3)
        Me.lrEditVisNavControl.SetLRSable(Me.btnDeleteNode, CADTeam.Common.LRSOption.LRS)
        Me.btnDeleteNode.Name = "btnDeleteNode"
        Me.btnDeleteNode.Size = New System.Drawing.Size(20, 20)
        Me.btnDeleteNode.TabIndex = 5
        Me.btnDeleteNode.ToolTipText = "Delete category"
        '
        'btnChangePic
        '
        Me.btnChangePic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangePic.Enabled = False
        Me.btnChangePic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChangePic.Image = CType(resources.GetObject("btnChangePic.Image"), System.Drawing.Image)
        Me.btnChangePic.Location = New System.Drawing.Point(340, 3)
        Me.lrEditVisNavControl.SetLRSable(Me.btnChangePic, CADTeam.Common.LRSOption.LRS)
        Me.btnChangePic.Name = "btnChangePic"
        Me.btnChangePic.Size = New System.Drawing.Size(20, 20)
        Me.btnChangePic.TabIndex = 6
        Me.btnChangePic.ToolTipText = "Change picture ..."
        '
        'cmEdit
        '
        Me.cmEdit.Name = "cmEdit"
        Me.lrEditVisNavControl.SetLRSable(Me.cmEdit, CADTeam.Common.LRSOption.LRS)
        Me.cmEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.mnuDeleteNode, Me.mnuRenameNode, Me.mnuChangePic})
        '
        'mnuAdd
        '
        Me.mnuAdd.Index = 0
        Me.lrEditVisNavControl.SetLRSable(Me.mnuAdd, CADTeam.Common.LRSOption.LRS)
        Me.mnuAdd.Shortcut = System.Windows.Forms.Shortcut.Ins
        Me.mnuAdd.Text = "Add node"
        '
        'mnuDeleteNode
        '
        Me.mnuDeleteNode.Enabled = False
        Me.mnuDeleteNode.Index = 1
        Me.lrEditVisNavControl.SetLRSable(Me.mnuDeleteNode, CADTeam.Common.LRSOption.LRS)
        Me.mnuDeleteNode.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mnuDeleteNode.Text = "Delete node"
        '
        'mnuRenameNode
        '
        Me.mnuRenameNode.Enabled = False
        Me.mnuRenameNode.Index = 2
        Me.lrEditVisNavControl.SetLRSable(Me.mnuRenameNode, CADTeam.Common.LRSOption.LRS)
        Me.mnuRenameNode.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.mnuRenameNode.Text = "Rename node"
        '
        'mnuChangePic
        '
        Me.mnuChangePic.Enabled = False
        Me.mnuChangePic.Index = 3
        Me.lrEditVisNavControl.SetLRSable(Me.mnuChangePic, CADTeam.Common.LRSOption.LRS)
        Me.mnuChangePic.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnuChangePic.Text = "Change picture..."
        '
        'lrEditVisNavControl
        '
        Me.lrEditVisNavControl.CallInEndInit = False
        Me.lrEditVisNavControl.ControlClass = "EditVisNavControl"
        Me.lrEditVisNavControl.Namespace = "BRIDAVEX.PartEditor"
        Me.lrEditVisNavControl.Parent = Me
        Me.lrEditVisNavControl.SetLRSable(Me, CADTeam.Common.LRSOption.LRS)
        '
        'EditVisNavControl
        '
        Me.Name = "EditVisNavControl"
        Me.Size = New System.Drawing.Size(368, 336)
        CType(Me.dvNorm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paNavig.ResumeLayout(False)
        CType(Me.ddcNorms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paVisual.ResumeLayout(False)
        CType(Me.lrEditVisNavControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuRenameNode As System.Windows.Forms.MenuItem
End Class
