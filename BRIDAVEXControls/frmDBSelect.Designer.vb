<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ttpDB As System.Windows.Forms.ToolTip
    Friend WithEvents lrDB As CADTeam.Common.LangRes

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB))
        Me.lrDB = New CADTeam.Common.LangRes(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.ttpDB = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.lrDB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lrDB
        '
        Me.lrDB.CallInEndInit = False
        Me.lrDB.ControlClass = "frmDB"
        Me.lrDB.Namespace = "BRIDAVEX.DBAdmin"
        Me.lrDB.Parent = Me
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Location = New System.Drawing.Point(236, 322)
        Me.lrDB.SetLRSable(Me.btnHelp, CType(1, CADTeam.Common.LRSOption))
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(128, 28)
        Me.btnHelp.TabIndex = 6
        Me.btnHelp.Text = "Help"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.Location = New System.Drawing.Point(102, 322)
        Me.lrDB.SetLRSable(Me.btnOk, CType(1, CADTeam.Common.LRSOption))
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(128, 28)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "Ok"
        '
        'ttpDB
        '
        Me.lrDB.SetLRSable(Me.ttpDB, CType(1, CADTeam.Common.LRSOption))
        '
        'frmDB
        '
        Me.ClientSize = New System.Drawing.Size(384, 362)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOk)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.lrDB.SetLRSable(Me, CType(1, CADTeam.Common.LRSOption))
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 280)
        Me.Name = "frmDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Database selection"
        CType(Me.lrDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
