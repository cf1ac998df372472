<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentPropertyEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentPropertyEditor))
        Me.ercControls = New BRIDAVEX.Controls.EditReportControl
        Me.dlvList = New BRIDAVEX.Controls.DocumentListView
        Me.ccButtons = New BRIDAVEX.Controls.Visibility.ContainerControl
        Me.btnHelp = New BRIDAVEX.Base.Controls.ToolTip.Button
        Me.btnUndo = New BRIDAVEX.Base.Controls.ToolTip.Button
        Me.btnCancel = New BRIDAVEX.Base.Controls.ToolTip.Button
        Me.btnCommit = New BRIDAVEX.Base.Controls.ToolTip.Button
        Me.ccList = New BRIDAVEX.Controls.Visibility.ContainerControl
        Me.lrDocumentPropertyEditor = New CADTeam.Common.LangRes(Me.components)
        CType(Me.dlvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ccButtons.SuspendLayout()
        Me.ccList.SuspendLayout()
        CType(Me.lrDocumentPropertyEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ercControls
        '
        Me.ercControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.ercControls.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ercControls.Location = New System.Drawing.Point(0, 0)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.ercControls, CType(1, CADTeam.Common.LRSOption))
        Me.ercControls.Name = "ercControls"
        Me.ercControls.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.ercControls.Size = New System.Drawing.Size(542, 37)
        Me.ercControls.TabIndex = 0
        Me.ercControls.TargetGrid = Me.dlvList
        '
        'dlvList
        '
        Me.dlvList.AutoClipboard = True
        Me.dlvList.AutoCompleteText = BRIDAVEX.Controls.ReportGrid.AutoCompleteEnum.COLUMN
        Me.dlvList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.dlvList.ColumnInfo = resources.GetString("dlvList.ColumnInfo")
        Me.dlvList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dlvList.ExtendLastCol = True
        Me.dlvList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.dlvList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dlvList.HandleSort = False
        Me.dlvList.HideColumns = CType(resources.GetObject("dlvList.HideColumns"), System.Collections.Specialized.StringCollection)
        Me.dlvList.IDColumnName = "id_doc"
        Me.dlvList.Location = New System.Drawing.Point(4, 0)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.dlvList, CType(1, CADTeam.Common.LRSOption))
        Me.dlvList.MarkStatusByColor = True
        Me.dlvList.Name = "dlvList"
        Me.dlvList.PropertyStorage = Nothing
        Me.dlvList.Rows.DefaultSize = 18
        Me.dlvList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.CellRange
        Me.dlvList.Size = New System.Drawing.Size(534, 263)
        Me.dlvList.StyleInfo = resources.GetString("dlvList.StyleInfo")
        Me.dlvList.TabIndex = 0
        '
        'ccButtons
        '
        Me.ccButtons.Controls.Add(Me.btnHelp)
        Me.ccButtons.Controls.Add(Me.btnUndo)
        Me.ccButtons.Controls.Add(Me.btnCancel)
        Me.ccButtons.Controls.Add(Me.btnCommit)
        Me.ccButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ccButtons.Location = New System.Drawing.Point(0, 300)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.ccButtons, CType(1, CADTeam.Common.LRSOption))
        Me.ccButtons.MinSize = New System.Drawing.Size(25, 25)
        Me.ccButtons.Name = "ccButtons"
        Me.ccButtons.Size = New System.Drawing.Size(542, 45)
        Me.ccButtons.TabIndex = 2
        Me.ccButtons.Text = "ContainerControl1"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Location = New System.Drawing.Point(408, 10)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.btnHelp, CType(0, CADTeam.Common.LRSOption))
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(128, 28)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "#Help"
        Me.btnHelp.ToolTipText = Nothing
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnUndo
        '
        Me.btnUndo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUndo.Location = New System.Drawing.Point(6, 10)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.btnUndo, CType(1, CADTeam.Common.LRSOption))
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(128, 28)
        Me.btnUndo.TabIndex = 2
        Me.btnUndo.Text = "#Undo"
        Me.btnUndo.ToolTipText = Nothing
        Me.btnUndo.UseVisualStyleBackColor = True
        Me.btnUndo.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(140, 10)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.btnCancel, CType(1, CADTeam.Common.LRSOption))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 28)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "#Cancel"
        Me.btnCancel.ToolTipText = Nothing
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnCommit
        '
        Me.btnCommit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCommit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCommit.Location = New System.Drawing.Point(274, 10)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.btnCommit, CType(1, CADTeam.Common.LRSOption))
        Me.btnCommit.Name = "btnCommit"
        Me.btnCommit.Size = New System.Drawing.Size(128, 28)
        Me.btnCommit.TabIndex = 0
        Me.btnCommit.Text = "#Apply"
        Me.btnCommit.ToolTipText = Nothing
        Me.btnCommit.UseVisualStyleBackColor = True
        '
        'ccList
        '
        Me.ccList.Controls.Add(Me.dlvList)
        Me.ccList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ccList.Location = New System.Drawing.Point(0, 37)
        Me.lrDocumentPropertyEditor.SetLRSable(Me.ccList, CType(1, CADTeam.Common.LRSOption))
        Me.ccList.MinSize = New System.Drawing.Size(25, 25)
        Me.ccList.Name = "ccList"
        Me.ccList.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ccList.Size = New System.Drawing.Size(542, 263)
        Me.ccList.TabIndex = 1
        Me.ccList.Text = "ContainerControl1"
        '
        'lrDocumentPropertyEditor
        '
        Me.lrDocumentPropertyEditor.ControlClass = "DocumentPropertyEditor"
        Me.lrDocumentPropertyEditor.Namespace = "BRIDAVEX.Controls"
        Me.lrDocumentPropertyEditor.Parent = Me
        '
        'DocumentPropertyEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 345)
        Me.Controls.Add(Me.ccList)
        Me.Controls.Add(Me.ccButtons)
        Me.Controls.Add(Me.ercControls)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrDocumentPropertyEditor.SetLRSable(Me, CType(1, CADTeam.Common.LRSOption))
        Me.MinimumSize = New System.Drawing.Size(558, 230)
        Me.Name = "DocumentPropertyEditor"
        Me.Text = "#Document Property Editor"
        CType(Me.dlvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ccButtons.ResumeLayout(False)
        Me.ccList.ResumeLayout(False)
        CType(Me.lrDocumentPropertyEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ercControls As BRIDAVEX.Controls.EditReportControl
    Friend WithEvents ccButtons As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents ccList As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents dlvList As BRIDAVEX.Controls.DocumentListView
    Friend WithEvents btnCommit As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents btnUndo As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents btnCancel As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents lrDocumentPropertyEditor As CADTeam.Common.LangRes
    Friend WithEvents btnHelp As BRIDAVEX.Base.Controls.ToolTip.Button
End Class
