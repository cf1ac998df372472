Partial Class ManualOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbxFiles As System.Windows.Forms.ListBox
    Friend WithEvents lblFiles As System.Windows.Forms.Label
    Friend WithEvents btnMultiSelect As System.Windows.Forms.Button
    Friend WithEvents btnPath As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents lrManualOptions As CADTeam.Common.LangRes
    Friend WithEvents btnRemove As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbxFiles = New System.Windows.Forms.ListBox()
        Me.lblFiles = New System.Windows.Forms.Label()
        Me.btnMultiSelect = New System.Windows.Forms.Button()
        Me.btnPath = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnRemoveAll = New System.Windows.Forms.Button()
        Me.lrManualOptions = New CADTeam.Common.LangRes(Me.components)
        CType(Me.lrManualOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbxFiles
        '
        Me.lbxFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbxFiles.IntegralHeight = False
        Me.lbxFiles.Location = New System.Drawing.Point(4, 32)
        Me.lrManualOptions.SetLRSable(Me.lbxFiles, CADTeam.Common.LRSOption.Yes)
        Me.lbxFiles.Name = "lbxFiles"
        Me.lbxFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbxFiles.Size = New System.Drawing.Size(572, 138)
        Me.lbxFiles.Sorted = True
        Me.lbxFiles.TabIndex = 0
        '
        'lblFiles
        '
        Me.lblFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFiles.Location = New System.Drawing.Point(8, 8)
        Me.lrManualOptions.SetLRSable(Me.lblFiles, CADTeam.Common.LRSOption.Yes)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(564, 20)
        Me.lblFiles.TabIndex = 1
        Me.lblFiles.Text = "Files to add:"
        '
        'btnMultiSelect
        '
        Me.btnMultiSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMultiSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMultiSelect.Location = New System.Drawing.Point(456, 178)
        Me.lrManualOptions.SetLRSable(Me.btnMultiSelect, CADTeam.Common.LRSOption.Yes)
        Me.btnMultiSelect.Name = "btnMultiSelect"
        Me.btnMultiSelect.Size = New System.Drawing.Size(120, 28)
        Me.btnMultiSelect.TabIndex = 2
        Me.btnMultiSelect.Text = "Add Files..."
        '
        'btnPath
        '
        Me.btnPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPath.Location = New System.Drawing.Point(330, 178)
        Me.lrManualOptions.SetLRSable(Me.btnPath, CADTeam.Common.LRSOption.Yes)
        Me.btnPath.Name = "btnPath"
        Me.btnPath.Size = New System.Drawing.Size(120, 28)
        Me.btnPath.TabIndex = 3
        Me.btnPath.Text = "Add Path..."
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Enabled = False
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Location = New System.Drawing.Point(204, 178)
        Me.lrManualOptions.SetLRSable(Me.btnRemove, CADTeam.Common.LRSOption.Yes)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(120, 28)
        Me.btnRemove.TabIndex = 4
        Me.btnRemove.Text = "Remove selected"
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAll.Enabled = False
        Me.btnRemoveAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveAll.Location = New System.Drawing.Point(78, 178)
        Me.lrManualOptions.SetLRSable(Me.btnRemoveAll, CADTeam.Common.LRSOption.Yes)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(120, 28)
        Me.btnRemoveAll.TabIndex = 4
        Me.btnRemoveAll.Text = "Remove all"
        '
        'lrManualOptions
        '
        Me.lrManualOptions.CallInEndInit = False
        Me.lrManualOptions.ControlClass = "ManualOptions"
        Me.lrManualOptions.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrManualOptions.Parent = Me
        '
        'ManualOptions
        '
        Me.Controls.Add(Me.btnRemoveAll)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnPath)
        Me.Controls.Add(Me.btnMultiSelect)
        Me.Controls.Add(Me.lblFiles)
        Me.Controls.Add(Me.lbxFiles)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrManualOptions.SetLRSable(Me, CADTeam.Common.LRSOption.Yes)
        Me.Name = "ManualOptions"
        Me.Size = New System.Drawing.Size(580, 214)
        CType(Me.lrManualOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
