Partial Class dbSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
        bIgnoreWorkingConstraint = False
    End Sub
    Friend WithEvents lrDBSelect As CADTeam.Common.LangRes

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents lblDbs As System.Windows.Forms.Label
    Protected WithEvents flexDbs As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tlbMain As System.Windows.Forms.ToolBar
    Friend WithEvents tbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbWorking As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents imlToolbar As System.Windows.Forms.ImageList
    Friend WithEvents tbMigrate As System.Windows.Forms.ToolBarButton
    Friend WithEvents txtDB As System.Windows.Forms.TextBox
    Friend WithEvents lblWorkingDB As System.Windows.Forms.Label
    Friend WithEvents imlGrid As System.Windows.Forms.ImageList
    Friend WithEvents ttpDBSelect As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dbSelect))
        Me.lblDbs = New System.Windows.Forms.Label()
        Me.flexDbs = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tlbMain = New System.Windows.Forms.ToolBar()
        Me.tbNew = New System.Windows.Forms.ToolBarButton()
        Me.tbWorking = New System.Windows.Forms.ToolBarButton()
        Me.tbMigrate = New System.Windows.Forms.ToolBarButton()
        Me.tbDelete = New System.Windows.Forms.ToolBarButton()
        Me.imlToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.txtDB = New System.Windows.Forms.TextBox()
        Me.lblWorkingDB = New System.Windows.Forms.Label()
        Me.imlGrid = New System.Windows.Forms.ImageList(Me.components)
        Me.lrDBSelect = New CADTeam.Common.LangRes(Me.components)
        Me.ttpDBSelect = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.flexDbs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrDBSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDbs
        '
        Me.lblDbs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDbs.Location = New System.Drawing.Point(16, 174)
        Me.lrDBSelect.SetLRSable(Me.lblDbs, CADTeam.Common.LRSOption.UseAlways)
        Me.lblDbs.Name = "lblDbs"
        Me.lblDbs.Size = New System.Drawing.Size(348, 16)
        Me.lblDbs.TabIndex = 5
        Me.lblDbs.Text = "Databases:"
        '
        'flexDbs
        '
        Me.flexDbs.AllowEditing = False
        Me.flexDbs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flexDbs.AutoResize = True
        Me.flexDbs.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.flexDbs.ColumnInfo = "2,0,0,0,0,90,Columns:0{Style:""TextAlign:LeftCenter;"";StyleFixed:""TextAlign:LeftCe" & _
        "nter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Style:""TextAlign:LeftCenter;"";StyleFixed:""TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.flexDbs.ExtendLastCol = True
        Me.flexDbs.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.flexDbs.Location = New System.Drawing.Point(12, 197)
        Me.lrDBSelect.SetLRSable(Me.flexDbs, CADTeam.Common.LRSOption.UseAlways)
        Me.flexDbs.Name = "flexDbs"
        Me.flexDbs.Rows.Count = 10
        Me.flexDbs.Rows.DefaultSize = 18
        Me.flexDbs.Rows.Fixed = 0
        Me.flexDbs.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.flexDbs.Size = New System.Drawing.Size(352, 208)
        Me.flexDbs.StyleInfo = resources.GetString("flexDbs.StyleInfo")
        Me.flexDbs.TabIndex = 6
        '
        'tlbMain
        '
        Me.tlbMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbNew, Me.tbWorking, Me.tbMigrate, Me.tbDelete})
        Me.tlbMain.Divider = False
        Me.tlbMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbMain.DropDownArrows = True
        Me.tlbMain.ImageList = Me.imlToolbar
        Me.tlbMain.Location = New System.Drawing.Point(12, 8)
        Me.lrDBSelect.SetLRSable(Me.tlbMain, CADTeam.Common.LRSOption.UseAlways)
        Me.tlbMain.Name = "tlbMain"
        Me.tlbMain.ShowToolTips = True
        Me.tlbMain.Size = New System.Drawing.Size(352, 26)
        Me.tlbMain.TabIndex = 0
        Me.tlbMain.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.tlbMain.Wrappable = False
        '
        'tbNew
        '
        Me.tbNew.ImageIndex = 0
        Me.lrDBSelect.SetLRSable(Me.tbNew, CADTeam.Common.LRSOption.UseAlways)
        Me.tbNew.Name = "tbNew"
        Me.tbNew.Tag = "new"
        Me.tbNew.Text = "New"
        '
        'tbWorking
        '
        Me.tbWorking.Enabled = False
        Me.tbWorking.ImageIndex = 1
        Me.lrDBSelect.SetLRSable(Me.tbWorking, CADTeam.Common.LRSOption.UseAlways)
        Me.tbWorking.Name = "tbWorking"
        Me.tbWorking.Tag = "work"
        Me.tbWorking.Text = "Set working"
        '
        'tbMigrate
        '
        Me.tbMigrate.Enabled = False
        Me.tbMigrate.ImageIndex = 2
        Me.lrDBSelect.SetLRSable(Me.tbMigrate, CADTeam.Common.LRSOption.UseAlways)
        Me.tbMigrate.Name = "tbMigrate"
        Me.tbMigrate.Tag = "migrate"
        Me.tbMigrate.Text = "Migrate"
        '
        'tbDelete
        '
        Me.tbDelete.Enabled = False
        Me.tbDelete.ImageIndex = 3
        Me.lrDBSelect.SetLRSable(Me.tbDelete, CADTeam.Common.LRSOption.UseAlways)
        Me.tbDelete.Name = "tbDelete"
        Me.tbDelete.Tag = "delete"
        Me.tbDelete.Text = "Delete"
        '
        'imlToolbar
        '
        Me.imlToolbar.ImageStream = CType(resources.GetObject("imlToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrDBSelect.SetLRSable(Me.imlToolbar, CADTeam.Common.LRSOption.UseAlways)
        Me.imlToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imlToolbar.Images.SetKeyName(0, "")
        Me.imlToolbar.Images.SetKeyName(1, "")
        Me.imlToolbar.Images.SetKeyName(2, "16_MigrateDatabase.ico")
        Me.imlToolbar.Images.SetKeyName(3, "")
        '
        'txtDB
        '
        Me.txtDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDB.Location = New System.Drawing.Point(12, 146)
        Me.lrDBSelect.SetLRSable(Me.txtDB, CADTeam.Common.LRSOption.UseInDesigner)
        Me.txtDB.Name = "txtDB"
        Me.txtDB.ReadOnly = True
        Me.txtDB.Size = New System.Drawing.Size(352, 21)
        Me.txtDB.TabIndex = 7
        Me.txtDB.TabStop = False
        '
        'lblWorkingDB
        '
        Me.lblWorkingDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWorkingDB.Location = New System.Drawing.Point(16, 127)
        Me.lrDBSelect.SetLRSable(Me.lblWorkingDB, CADTeam.Common.LRSOption.UseAlways)
        Me.lblWorkingDB.Name = "lblWorkingDB"
        Me.lblWorkingDB.Size = New System.Drawing.Size(348, 16)
        Me.lblWorkingDB.TabIndex = 8
        Me.lblWorkingDB.Text = "Working database:"
        '
        'imlGrid
        '
        Me.imlGrid.ImageStream = CType(resources.GetObject("imlGrid.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrDBSelect.SetLRSable(Me.imlGrid, CADTeam.Common.LRSOption.UseAlways)
        Me.imlGrid.TransparentColor = System.Drawing.Color.Transparent
        Me.imlGrid.Images.SetKeyName(0, "")
        Me.imlGrid.Images.SetKeyName(1, "")
        '
        'lrDBSelect
        '
        Me.lrDBSelect.ControlClass = "dbSelect"
        Me.lrDBSelect.Namespace = "BRIDAVEX.Controls"
        Me.lrDBSelect.Parent = Me
        Me.lrDBSelect.SetLRSable(Me.ttpDBSelect, CADTeam.Common.LRSOption.UseAlways)
        '
        'dbSelect
        '
        Me.Controls.Add(Me.lblWorkingDB)
        Me.Controls.Add(Me.txtDB)
        Me.Controls.Add(Me.tlbMain)
        Me.Controls.Add(Me.lblDbs)
        Me.Controls.Add(Me.flexDbs)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lrDBSelect.SetLRSable(Me, CADTeam.Common.LRSOption.UseAlways)
        Me.Name = "dbSelect"
        Me.Size = New System.Drawing.Size(376, 421)
        Me.ttpDBSelect.SetToolTip(Me, "ttpDBSelect")
        CType(Me.flexDbs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrDBSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
