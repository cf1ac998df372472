<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenceWizard
  Inherits System.Windows.Forms.Form

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub
  Friend WithEvents btnApply As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnSelectFiles As System.Windows.Forms.Button
  Friend WithEvents flxFiles As C1.Win.C1FlexGrid.C1FlexGrid
  Friend WithEvents ctmFiles As System.Windows.Forms.ContextMenu
  Friend WithEvents mnuDeleteRow As System.Windows.Forms.MenuItem
  Friend WithEvents lrLicenceWizard As CADTeam.Common.LangRes
  Friend WithEvents lblNote As System.Windows.Forms.Label

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenceWizard))
    Me.btnApply = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.flxFiles = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.ctmFiles = New System.Windows.Forms.ContextMenu()
    Me.mnuDeleteRow = New System.Windows.Forms.MenuItem()
    Me.btnSelectFiles = New System.Windows.Forms.Button()
    Me.lblNote = New System.Windows.Forms.Label()
    Me.lrLicenceWizard = New CADTeam.Common.LangRes(Me.components)
    CType(Me.flxFiles, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lrLicenceWizard, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnApply
    '
    Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnApply.Location = New System.Drawing.Point(408, 188)
    Me.lrLicenceWizard.SetLRSable(Me.btnApply, CADTeam.Common.LRSOption.lrsEnabled)
    Me.btnApply.Name = "btnApply"
    Me.btnApply.Size = New System.Drawing.Size(128, 28)
    Me.btnApply.TabIndex = 2
    Me.btnApply.Text = "Apply"
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnCancel.Location = New System.Drawing.Point(124, 188)
    Me.lrLicenceWizard.SetLRSable(Me.btnCancel, CADTeam.Common.LRSOption.lrsEnabled)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(128, 28)
    Me.btnCancel.TabIndex = 0
    Me.btnCancel.Text = "Cancel"
    '
    'flxFiles
    '
    Me.flxFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.flxFiles.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
    Me.flxFiles.ColumnInfo = "1,0,0,0,0,90,Columns:0{Name:""Filename"";AllowResizing:False;AllowEditing:False;Data" & _
        "Type:System.String;TextAlign:LeftCenter;ImageAlign:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9)
    Me.flxFiles.ContextMenu = Me.ctmFiles
    Me.flxFiles.ExtendLastCol = True
    Me.flxFiles.Location = New System.Drawing.Point(4, 44)
    Me.lrLicenceWizard.SetLRSable(Me.flxFiles, CADTeam.Common.LRSOption.lrsEnabled)
    Me.flxFiles.Name = "flxFiles"
    Me.flxFiles.Rows.DefaultSize = 18
    Me.flxFiles.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
    Me.flxFiles.Size = New System.Drawing.Size(544, 136)
    Me.flxFiles.StyleInfo = resources.GetString("flxFiles.StyleInfo")
    Me.flxFiles.TabIndex = 4
    '
    'ctmFiles
    '
    Me.lrLicenceWizard.SetLRSable(Me.ctmFiles, CADTeam.Common.LRSOption.lrsEnabled)
    Me.ctmFiles.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDeleteRow})
    '
    'mnuDeleteRow
    '
    Me.mnuDeleteRow.Index = 0
    Me.lrLicenceWizard.SetLRSable(Me.mnuDeleteRow, CADTeam.Common.LRSOption.lrsEnabled)
    Me.mnuDeleteRow.Shortcut = System.Windows.Forms.Shortcut.Del
    Me.mnuDeleteRow.Text = "DeleteRow"
    '
    'btnSelectFiles
    '
    Me.btnSelectFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnSelectFiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnSelectFiles.Location = New System.Drawing.Point(266, 188)
    Me.lrLicenceWizard.SetLRSable(Me.btnSelectFiles, CADTeam.Common.LRSOption.lrsEnabled)
    Me.btnSelectFiles.Name = "btnSelectFiles"
    Me.btnSelectFiles.Size = New System.Drawing.Size(128, 28)
    Me.btnSelectFiles.TabIndex = 1
    Me.btnSelectFiles.Text = "Select files"
    '
    'lblNote
    '
    Me.lblNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblNote.Location = New System.Drawing.Point(8, 8)
    Me.lrLicenceWizard.SetLRSable(Me.lblNote, CADTeam.Common.LRSOption.lrsEnabled)
    Me.lblNote.Name = "lblNote"
    Me.lblNote.Size = New System.Drawing.Size(540, 28)
    Me.lblNote.TabIndex = 3
    Me.lblNote.Text = "Select license file(s) for adding your licenses and click Apply for start/restart" & _
        " SMAPServices."
    '
    'lrLicenceWizard
    '
    Me.lrLicenceWizard.ControlClass = "frmLicenceWizard"
    Me.lrLicenceWizard.Namespace = "BRIDAVEX.Controls"
    Me.lrLicenceWizard.Parent = Me
    '
    'frmLicenceWizard
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
    Me.ClientSize = New System.Drawing.Size(552, 225)
    Me.Controls.Add(Me.lblNote)
    Me.Controls.Add(Me.btnSelectFiles)
    Me.Controls.Add(Me.flxFiles)
    Me.Controls.Add(Me.btnApply)
    Me.Controls.Add(Me.btnCancel)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.lrLicenceWizard.SetLRSable(Me, CADTeam.Common.LRSOption.lrsEnabled)
    Me.MinimumSize = New System.Drawing.Size(560, 252)
    Me.Name = "frmLicenceWizard"
    Me.Text = "License Wizard"
    CType(Me.flxFiles, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lrLicenceWizard, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
