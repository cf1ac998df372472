Partial Class AccessDBSelect
    Inherits BRIDAVEX.Controls.dbSelect

    'UserControl override dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents bpAcc As BRIDAVEX.Controls.ctrBrowsePath

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.bpAcc = New BRIDAVEX.Controls.ctrBrowsePath()
        Me.lblPath = New System.Windows.Forms.Label()
        CType(Me.flexDbs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'flexDbs
        '
        Me.flexDbs.Name = "flexDbs"
        Me.flexDbs.Rows.Count = 10
        Me.flexDbs.Rows.Fixed = 0
        '
        'lblDbs
        '
        Me.lblDbs.Name = "lblDbs"
        '
        'bpAcc
        '
        Me.bpAcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bpAcc.bStyle = BRIDAVEX.Controls.ctrBrowsePath.browseStyle.bpPath
        Me.bpAcc.Location = New System.Drawing.Point(12, 52)
        Me.bpAcc.Name = "bpAcc"
        Me.bpAcc.Size = New System.Drawing.Size(383, 24)
        Me.bpAcc.TabIndex = 10
        '
        'lblPath
        '
        Me.lblPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPath.Location = New System.Drawing.Point(12, 36)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(372, 12)
        Me.lblPath.TabIndex = 11
        Me.lblPath.Text = "Path"
        '
        'AccessDBSelect
        '
        Me.Controls.Add(Me.bpAcc)
        Me.Controls.Add(Me.lblPath)
        Me.Name = "AccessDBSelect"
        Me.Controls.SetChildIndex(Me.lblPath, 0)
        Me.Controls.SetChildIndex(Me.flexDbs, 0)
        Me.Controls.SetChildIndex(Me.lblDbs, 0)
        Me.Controls.SetChildIndex(Me.bpAcc, 0)
        CType(Me.flexDbs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
