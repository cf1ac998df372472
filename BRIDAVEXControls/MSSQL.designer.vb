Partial Class MSSQL
    Inherits BRIDAVEX.Controls.dbSelect

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPath As Label
    Friend WithEvents lblDBLocation As Label
    Friend WithEvents rdbNetwork As RadioButton
    Friend WithEvents rdbLocal As RadioButton

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.rdbLocal = New System.Windows.Forms.RadioButton()
        Me.rdbNetwork = New System.Windows.Forms.RadioButton()
        Me.lblDBLocation = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.btnBrowseServer = New System.Windows.Forms.Button()
        CType(Me.flexDbs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'flexDbs
        '
        Me.flexDbs.Rows.Count = 10
        Me.flexDbs.Rows.DefaultSize = 18
        Me.flexDbs.Rows.Fixed = 1
        Me.flexDbs.Size = New System.Drawing.Size(380, 267)
        Me.flexDbs.TabIndex = 8
        '
        'rdbLocal
        '
        Me.rdbLocal.AutoSize = True
        Me.rdbLocal.Checked = True
        Me.rdbLocal.Location = New System.Drawing.Point(20, 56)
        Me.rdbLocal.Name = "rdbLocal"
        Me.rdbLocal.Size = New System.Drawing.Size(97, 17)
        Me.rdbLocal.TabIndex = 1
        Me.rdbLocal.TabStop = True
        Me.rdbLocal.Text = "Local database"
        Me.rdbLocal.UseVisualStyleBackColor = True
        '
        'rdbNetwork
        '
        Me.rdbNetwork.AutoSize = True
        Me.rdbNetwork.Location = New System.Drawing.Point(20, 76)
        Me.rdbNetwork.Name = "rdbNetwork"
        Me.rdbNetwork.Size = New System.Drawing.Size(155, 17)
        Me.rdbNetwork.TabIndex = 2
        Me.rdbNetwork.Text = "External network database"
        Me.rdbNetwork.UseVisualStyleBackColor = True
        '
        'lblDBLocation
        '
        Me.lblDBLocation.AutoSize = True
        Me.lblDBLocation.Location = New System.Drawing.Point(12, 38)
        Me.lblDBLocation.Name = "lblDBLocation"
        Me.lblDBLocation.Size = New System.Drawing.Size(102, 13)
        Me.lblDBLocation.TabIndex = 11
        Me.lblDBLocation.Text = "Database selection:"
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServer.Location = New System.Drawing.Point(15, 99)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.ReadOnly = True
        Me.txtServer.Size = New System.Drawing.Size(345, 21)
        Me.txtServer.TabIndex = 3
        Me.txtServer.TabStop = False
        '
        'btnBrowseServer
        '
        Me.btnBrowseServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseServer.Location = New System.Drawing.Point(362, 99)
        Me.btnBrowseServer.Name = "btnBrowseServer"
        Me.btnBrowseServer.Size = New System.Drawing.Size(30, 21)
        Me.btnBrowseServer.TabIndex = 4
        Me.btnBrowseServer.Text = ".."
        Me.btnBrowseServer.UseVisualStyleBackColor = True
        '
        'MSSQL
        '
        Me.Controls.Add(Me.btnBrowseServer)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.rdbNetwork)
        Me.Controls.Add(Me.rdbLocal)
        Me.Controls.Add(Me.lblDBLocation)
        Me.Name = "MSSQL"
        Me.Size = New System.Drawing.Size(404, 480)
        Me.Controls.SetChildIndex(Me.flexDbs, 0)
        Me.Controls.SetChildIndex(Me.lblDbs, 0)
        Me.Controls.SetChildIndex(Me.lblDBLocation, 0)
        Me.Controls.SetChildIndex(Me.rdbLocal, 0)
        Me.Controls.SetChildIndex(Me.rdbNetwork, 0)
        Me.Controls.SetChildIndex(Me.txtServer, 0)
        Me.Controls.SetChildIndex(Me.btnBrowseServer, 0)
        CType(Me.flexDbs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtServer As TextBox
    Friend WithEvents btnBrowseServer As Button
End Class
