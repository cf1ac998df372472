<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBSrv
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DsServer1 As dsServer
    Friend WithEvents cmbServer As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lrServer As CADTeam.Common.LangRes
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmbServer = New System.Windows.Forms.ComboBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.lrServer = New CADTeam.Common.LangRes(Me.components)
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.lblUser = New System.Windows.Forms.Label
        CType(Me.lrServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbServer
        '
        Me.cmbServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbServer.Location = New System.Drawing.Point(12, 33)
        Me.lrServer.SetLRSable(Me.cmbServer, CADTeam.Common.LRSOption.[False])
        Me.cmbServer.Name = "cmbServer"
        Me.cmbServer.Size = New System.Drawing.Size(408, 21)
        Me.cmbServer.TabIndex = 0
        '
        'lblServer
        '
        Me.lblServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblServer.Location = New System.Drawing.Point(12, 9)
        Me.lrServer.SetLRSable(Me.lblServer, CADTeam.Common.LRSOption.Nothing)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(100, 23)
        Me.lblServer.TabIndex = 1
        Me.lblServer.Text = "Server"
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(336, 172)
        Me.lrServer.SetLRSable(Me.btnOk, CADTeam.Common.LRSOption.Nothing)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(84, 22)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        '
        'lrServer
        '
        Me.lrServer.ControlClass = "frmDBSrv"
        Me.lrServer.Namespace = "BRIDAVEX.Controls"
        Me.lrServer.Parent = Me
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(12, 119)
        Me.lrServer.SetLRSable(Me.lblPassword, CADTeam.Common.LRSOption.Nothing)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(216, 16)
        Me.lblPassword.TabIndex = 16
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(12, 138)
        Me.lrServer.SetLRSable(Me.txtPassword, CADTeam.Common.LRSOption.[False])
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(408, 21)
        Me.txtPassword.TabIndex = 2
        '
        'txtUser
        '
        Me.txtUser.BackColor = System.Drawing.SystemColors.Window
        Me.txtUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtUser.Location = New System.Drawing.Point(12, 85)
        Me.lrServer.SetLRSable(Me.txtUser, CADTeam.Common.LRSOption.[False])
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(408, 21)
        Me.txtUser.TabIndex = 1
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(9, 66)
        Me.lrServer.SetLRSable(Me.lblUser, CADTeam.Common.LRSOption.Nothing)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(216, 16)
        Me.lblUser.TabIndex = 15
        Me.lblUser.Text = "User name:"
        '
        'frmDBSrv
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(432, 206)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.cmbServer)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.lrServer.SetLRSable(Me, CADTeam.Common.LRSOption.Nothing)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBSrv"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "External Database Server"
        CType(Me.lrServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
