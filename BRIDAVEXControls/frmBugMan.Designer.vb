Partial Class frmBugMan

    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnMore As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtBug As System.Windows.Forms.TextBox
    Friend WithEvents btnLess As System.Windows.Forms.Button
    Friend WithEvents lblBug As System.Windows.Forms.Label
    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBugMan))
        Me.btnMore = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtBug = New System.Windows.Forms.TextBox()
        Me.btnLess = New System.Windows.Forms.Button()
        Me.lblBug = New System.Windows.Forms.Label()
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnMore
        '
        Me.btnMore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMore.Location = New System.Drawing.Point(8, 100)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(120, 28)
        Me.btnMore.TabIndex = 2
        Me.btnMore.Text = "More >>"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(264, 100)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(120, 28)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'txtBug
        '
        Me.txtBug.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBug.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBug.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtBug.Location = New System.Drawing.Point(8, 156)
        Me.txtBug.Multiline = True
        Me.txtBug.Name = "txtBug"
        Me.txtBug.ReadOnly = True
        Me.txtBug.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBug.Size = New System.Drawing.Size(380, 160)
        Me.txtBug.TabIndex = 7
        '
        'btnLess
        '
        Me.btnLess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLess.Location = New System.Drawing.Point(8, 100)
        Me.btnLess.Name = "btnLess"
        Me.btnLess.Size = New System.Drawing.Size(120, 28)
        Me.btnLess.TabIndex = 3
        Me.btnLess.Text = "<< Less"
        '
        'lblBug
        '
        Me.lblBug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBug.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBug.Location = New System.Drawing.Point(8, 36)
        Me.lblBug.Name = "lblBug"
        Me.lblBug.Size = New System.Drawing.Size(376, 56)
        Me.lblBug.TabIndex = 1
        Me.lblBug.Text = resources.GetString("lblBug.Text")
        Me.lblBug.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAppName
        '
        Me.lblAppName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAppName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAppName.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAppName.ForeColor = System.Drawing.Color.Maroon
        Me.lblAppName.Location = New System.Drawing.Point(8, 12)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(376, 20)
        Me.lblAppName.TabIndex = 0
        Me.lblAppName.Text = "Application Name"
        Me.lblAppName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCreate
        '
        Me.btnCreate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreate.Location = New System.Drawing.Point(136, 100)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(120, 28)
        Me.btnCreate.TabIndex = 4
        Me.btnCreate.Text = "Create log file"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Location = New System.Drawing.Point(16, 136)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 16)
        Me.lblMessage.TabIndex = 6
        Me.lblMessage.Text = "The exception message:"
        '
        'frmBugMan
        '
        Me.ClientSize = New System.Drawing.Size(394, 323)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.lblAppName)
        Me.Controls.Add(Me.lblBug)
        Me.Controls.Add(Me.txtBug)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnMore)
        Me.Controls.Add(Me.btnLess)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBugMan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "xxx - Error"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
