<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartValEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartValEdit))
        Me.fxgPartVal = New BRIDAVEX.BulkPartAdder.EditPartGrid()
        Me.cmsPartGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRemovePartRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkAllProps = New System.Windows.Forms.CheckBox()
        Me.lrPartValEdit = New CADTeam.Common.LangRes(Me.components)
        Me.chkSyncProps = New System.Windows.Forms.CheckBox()
        Me.btnShowHelp = New BRIDAVEX.Base.Controls.ToolTip.Button()
        CType(Me.fxgPartVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPartGrid.SuspendLayout()
        CType(Me.lrPartValEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fxgPartVal
        '
        Me.fxgPartVal.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fxgPartVal.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgPartVal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fxgPartVal.AutoClipboard = True
        Me.fxgPartVal.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fxgPartVal.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:122;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:124;Style:""""" & _
            ";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fxgPartVal.ContextMenuStrip = Me.cmsPartGrid
        Me.fxgPartVal.ExtendLastCol = True
        Me.fxgPartVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.fxgPartVal.Location = New System.Drawing.Point(3, 3)
        Me.lrPartValEdit.SetLRSable(Me.fxgPartVal, CADTeam.Common.LRSOption.LRSableFull)
        Me.fxgPartVal.Name = "fxgPartVal"
        Me.fxgPartVal.Rows.Count = 1
        Me.fxgPartVal.Rows.DefaultSize = 18
        Me.fxgPartVal.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fxgPartVal.ShowAllProps = False
        Me.fxgPartVal.Size = New System.Drawing.Size(449, 249)
        Me.fxgPartVal.StyleInfo = resources.GetString("fxgPartVal.StyleInfo")
        Me.fxgPartVal.TabIndex = 0
        '
        'cmsPartGrid
        '
        Me.cmsPartGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemovePartRow})
        Me.lrPartValEdit.SetLRSable(Me.cmsPartGrid, CADTeam.Common.LRSOption.LRSableFull)
        Me.cmsPartGrid.Name = "cmsPartGrid"
        Me.cmsPartGrid.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cmsPartGrid.Size = New System.Drawing.Size(165, 26)
        '
        'mnuRemovePartRow
        '
        Me.mnuRemovePartRow.Image = CType(resources.GetObject("mnuRemovePartRow.Image"), System.Drawing.Image)
        Me.lrPartValEdit.SetLRSable(Me.mnuRemovePartRow, CADTeam.Common.LRSOption.LRSableFull)
        Me.mnuRemovePartRow.Name = "mnuRemovePartRow"
        Me.mnuRemovePartRow.Size = New System.Drawing.Size(164, 22)
        Me.mnuRemovePartRow.Text = "Remove part row"
        '
        'chkAllProps
        '
        Me.chkAllProps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAllProps.AutoSize = True
        Me.chkAllProps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAllProps.Location = New System.Drawing.Point(15, 280)
        Me.lrPartValEdit.SetLRSable(Me.chkAllProps, CADTeam.Common.LRSOption.LRSableFull)
        Me.chkAllProps.Name = "chkAllProps"
        Me.chkAllProps.Size = New System.Drawing.Size(150, 17)
        Me.chkAllProps.TabIndex = 1
        Me.chkAllProps.Text = "Show additional properties"
        Me.chkAllProps.UseVisualStyleBackColor = True
        '
        'lrPartValEdit
        '
        Me.lrPartValEdit.CallInEndInit = False
        Me.lrPartValEdit.ControlClass = "PartValEdit"
        Me.lrPartValEdit.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrPartValEdit.Parent = Me
        '
        'chkSyncProps
        '
        Me.chkSyncProps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSyncProps.AutoSize = True
        Me.chkSyncProps.Checked = True
        Me.chkSyncProps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSyncProps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSyncProps.Location = New System.Drawing.Point(15, 258)
        Me.lrPartValEdit.SetLRSable(Me.chkSyncProps, CADTeam.Common.LRSOption.LRSableFull)
        Me.chkSyncProps.Name = "chkSyncProps"
        Me.chkSyncProps.Size = New System.Drawing.Size(245, 17)
        Me.chkSyncProps.TabIndex = 2
        Me.chkSyncProps.Text = "Synchronize file properties with characteristics"
        Me.chkSyncProps.UseVisualStyleBackColor = True
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowHelp.Image = Global.BRIDAVEX.BulkPartAdder.My.Resources.Resources.Info_162
        Me.btnShowHelp.Location = New System.Drawing.Point(428, 258)
        Me.lrPartValEdit.SetLRSable(Me.btnShowHelp, CADTeam.Common.LRSOption.LRSableFull)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnShowHelp.TabIndex = 20
        Me.btnShowHelp.UseVisualStyleBackColor = True
        '
        'PartValEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.chkSyncProps)
        Me.Controls.Add(Me.chkAllProps)
        Me.Controls.Add(Me.fxgPartVal)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrPartValEdit.SetLRSable(Me, CADTeam.Common.LRSOption.LRSableFull)
        Me.Name = "PartValEdit"
        Me.Size = New System.Drawing.Size(455, 300)
        CType(Me.fxgPartVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPartGrid.ResumeLayout(False)
        CType(Me.lrPartValEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fxgPartVal As EditPartGrid
    Friend WithEvents chkAllProps As System.Windows.Forms.CheckBox
    Friend WithEvents cmsPartGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRemovePartRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lrPartValEdit As CADTeam.Common.LangRes
    Friend WithEvents chkSyncProps As System.Windows.Forms.CheckBox
    Friend WithEvents btnShowHelp As BRIDAVEX.Base.Controls.ToolTip.Button

End Class
