Partial Class VisNavControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Protected Friend WithEvents paNavig As System.Windows.Forms.Panel
    Protected Friend WithEvents lvLevel As WinWrap.ListView
    Protected WithEvents imView As System.Windows.Forms.ImageList
    Protected Friend WithEvents btnLevelUp As Base.Controls.ToolTip.Button
    Protected Friend WithEvents imSigns As System.Windows.Forms.ImageList
    Protected Friend WithEvents btnLevelTop As Base.Controls.ToolTip.Button
    Protected Friend WithEvents imBackground As System.Windows.Forms.ImageList
    Protected Friend WithEvents paVisual As System.Windows.Forms.Panel
    Protected Friend WithEvents txNavig As System.Windows.Forms.TextBox
    Private WithEvents tmEmptySel As System.Windows.Forms.Timer
    Protected WithEvents dvNorm As System.Data.DataView
    Protected Friend WithEvents ddcNorms As DropDownControl
    Protected WithEvents lrVisNavControl As CADTeam.Common.LangRes
    Protected Friend WithEvents cmNorms As System.Windows.Forms.ContextMenu

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VisNavControl))
        Me.paNavig = New System.Windows.Forms.Panel()
        Me.ddcNorms = New BRIDAVEX.Controls.DropDownControl()
        Me.cmNorms = New System.Windows.Forms.ContextMenu()
        Me.imSigns = New System.Windows.Forms.ImageList(Me.components)
        Me.btnLevelTop = New Base.Controls.ToolTip.Button()
        Me.txNavig = New System.Windows.Forms.TextBox()
        Me.btnLevelUp = New Base.Controls.ToolTip.Button()
        Me.paVisual = New System.Windows.Forms.Panel()
        Me.lvLevel = New BRIDAVEX.Controls.WinWrap.ListView()
        Me.imView = New System.Windows.Forms.ImageList(Me.components)
        Me.tmEmptySel = New System.Windows.Forms.Timer(Me.components)
        Me.imBackground = New System.Windows.Forms.ImageList(Me.components)
        Me.dvNorm = New System.Data.DataView()
        Me.lrVisNavControl = New CADTeam.Common.LangRes(Me.components)
        Me.paNavig.SuspendLayout()
        CType(Me.ddcNorms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paVisual.SuspendLayout()
        CType(Me.dvNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrVisNavControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'paNavig
        '
        Me.paNavig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.paNavig.Controls.Add(Me.ddcNorms)
        Me.paNavig.Controls.Add(Me.btnLevelTop)
        Me.paNavig.Controls.Add(Me.txNavig)
        Me.paNavig.Controls.Add(Me.btnLevelUp)
        Me.paNavig.Dock = System.Windows.Forms.DockStyle.Top
        Me.paNavig.Location = New System.Drawing.Point(0, 0)
        Me.lrVisNavControl.SetLRSable(Me.paNavig, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.paNavig.Name = "paNavig"
        Me.paNavig.Size = New System.Drawing.Size(254, 28)
        Me.paNavig.TabIndex = 1
        '
        'ddcNorms
        '
        Me.ddcNorms.Button.Location = New System.Drawing.Point(0, 0)
        Me.ddcNorms.Button.Name = "btnButton"
        Me.ddcNorms.Button.Size = New System.Drawing.Size(20, 20)
        Me.ddcNorms.Button.TabIndex = 0
        Me.ddcNorms.Button.ToolTipText = Nothing
        Me.ddcNorms.Button.Visible = False
        Me.ddcNorms.ContextMenu = Me.cmNorms
        Me.ddcNorms.Controls.Add(Me.ddcNorms.Button)
        Me.ddcNorms.Controls.Add(Me.ddcNorms.DropDown)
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
        Me.ddcNorms.DropDown.ToolTipText = "#Change current norm selection:"
        Me.ddcNorms.DropDownBehavior = BRIDAVEX.Controls.DropDownControl.DropDownBehaviorEnum.DISABLE_ON_EMPTY_LIST
        Me.ddcNorms.Location = New System.Drawing.Point(4, 3)
        Me.lrVisNavControl.SetLRSable(Me.ddcNorms, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.ddcNorms.Name = "ddcNorms"
        Me.ddcNorms.Size = New System.Drawing.Size(20, 20)
        Me.ddcNorms.TabIndex = 3
        Me.ddcNorms.ToolTipText = Nothing
        '
        'cmNorms
        '
        Me.lrVisNavControl.SetLRSable(Me.cmNorms, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        '
        'imSigns
        '
        Me.imSigns.ImageStream = CType(resources.GetObject("imSigns.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrVisNavControl.SetLRSable(Me.imSigns, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.imSigns.TransparentColor = System.Drawing.Color.Transparent
        Me.imSigns.Images.SetKeyName(0, "")
        Me.imSigns.Images.SetKeyName(1, "")
        Me.imSigns.Images.SetKeyName(2, "")
        Me.imSigns.Images.SetKeyName(3, "")
        '
        'btnLevelTop
        '
        Me.btnLevelTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLevelTop.Enabled = False
        Me.btnLevelTop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLevelTop.ImageIndex = 2
        Me.btnLevelTop.ImageList = Me.imSigns
        Me.btnLevelTop.Location = New System.Drawing.Point(228, 3)
        Me.lrVisNavControl.SetLRSable(Me.btnLevelTop, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.btnLevelTop.Name = "btnLevelTop"
        Me.btnLevelTop.Size = New System.Drawing.Size(20, 20)
        Me.btnLevelTop.TabIndex = 1
        Me.btnLevelTop.ToolTipText = "#Top Level"
        '
        'txNavig
        '
        Me.txNavig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txNavig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txNavig.Location = New System.Drawing.Point(28, 3)
        Me.lrVisNavControl.SetLRSable(Me.txNavig, CADTeam.Common.LRSOption.LRC_DESIGN)
        Me.txNavig.Name = "txNavig"
        Me.txNavig.ReadOnly = True
        Me.txNavig.Size = New System.Drawing.Size(172, 21)
        Me.txNavig.TabIndex = 2
        Me.txNavig.Text = ""
        '
        'btnLevelUp
        '
        Me.btnLevelUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLevelUp.Enabled = False
        Me.btnLevelUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLevelUp.ImageIndex = 1
        Me.btnLevelUp.ImageList = Me.imSigns
        Me.btnLevelUp.Location = New System.Drawing.Point(204, 3)
        Me.lrVisNavControl.SetLRSable(Me.btnLevelUp, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.btnLevelUp.Name = "btnLevelUp"
        Me.btnLevelUp.Size = New System.Drawing.Size(20, 20)
        Me.btnLevelUp.TabIndex = 0
        Me.btnLevelUp.ToolTipText = "#Level Up"
        '
        'paVisual
        '
        Me.paVisual.Controls.Add(Me.lvLevel)
        Me.paVisual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paVisual.DockPadding.Top = 4
        Me.paVisual.Location = New System.Drawing.Point(0, 28)
        Me.lrVisNavControl.SetLRSable(Me.paVisual, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.paVisual.Name = "paVisual"
        Me.paVisual.Size = New System.Drawing.Size(254, 316)
        Me.paVisual.TabIndex = 0
        '
        'lvLevel
        '
        Me.lvLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvLevel.HideSelection = False
        Me.lvLevel.IconSpace = New System.Drawing.Size(110, 104)
        Me.lvLevel.LargeImageList = Me.imView
        Me.lvLevel.Location = New System.Drawing.Point(0, 4)
        Me.lrVisNavControl.SetLRSable(Me.lvLevel, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.lvLevel.MultiSelect = False
        Me.lvLevel.Name = "lvLevel"
        Me.lvLevel.Size = New System.Drawing.Size(254, 312)
        Me.lvLevel.TabIndex = 0
        Me.lvLevel.UseCompatibleStateImageBehavior = False
        '
        'imView
        '
        Me.imView.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imView.ImageSize = New System.Drawing.Size(90, 64)
        Me.lrVisNavControl.SetLRSable(Me.imView, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.imView.TransparentColor = System.Drawing.Color.Transparent
        '
        'tmEmptySel
        '
        Me.lrVisNavControl.SetLRSable(Me.tmEmptySel, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        '
        'imBackground
        '
        Me.imBackground.ImageStream = CType(resources.GetObject("imBackground.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrVisNavControl.SetLRSable(Me.imBackground, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.imBackground.TransparentColor = System.Drawing.Color.Transparent
        Me.imBackground.Images.SetKeyName(0, "")
        '
        'dvNorm
        '
        Me.lrVisNavControl.SetLRSable(Me.dvNorm, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        '
        'lrVisNavControl
        '
        Me.lrVisNavControl.CallInEndInit = False
        Me.lrVisNavControl.ControlClass = "VisNavControl"
        Me.lrVisNavControl.Namespace = "BRIDAVEX.Controls"
        Me.lrVisNavControl.Parent = Me
        '
        'VisNavControl
        '
        Me.Controls.Add(Me.paVisual)
        Me.Controls.Add(Me.paNavig)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrVisNavControl.SetLRSable(Me, CADTeam.Common.LRSOption.LRC_STRUCTURE)
        Me.Name = "VisNavControl"
        Me.Size = New System.Drawing.Size(254, 344)
        Me.paNavig.ResumeLayout(False)
        CType(Me.ddcNorms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paVisual.ResumeLayout(False)
        CType(Me.dvNorm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrVisNavControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
