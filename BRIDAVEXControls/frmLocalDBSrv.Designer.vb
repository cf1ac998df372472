<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalDBSrv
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
    Friend WithEvents DsServer1 As dsServer
    Friend WithEvents cmbInstance As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lrServer As CADTeam.Common.LangRes
    Friend WithEvents lblInstance As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmbInstance = New System.Windows.Forms.ComboBox()
        Me.lblInstance = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lrServer = New CADTeam.Common.LangRes(Me.components)
        CType(Me.lrServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbInstance
        '
        Me.cmbInstance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInstance.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbInstance.Location = New System.Drawing.Point(12, 33)
        Me.lrServer.SetLRSable(Me.cmbInstance, CType(2, CADTeam.Common.LRSOption))
        Me.cmbInstance.Name = "cmbInstance"
        Me.cmbInstance.Size = New System.Drawing.Size(408, 21)
        Me.cmbInstance.TabIndex = 0
        '
        'lblInstance
        '
        Me.lblInstance.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInstance.Location = New System.Drawing.Point(12, 9)
        Me.lrServer.SetLRSable(Me.lblInstance, CType(1, CADTeam.Common.LRSOption))
        Me.lblInstance.Name = "lblInstance"
        Me.lblInstance.Size = New System.Drawing.Size(100, 23)
        Me.lblInstance.TabIndex = 1
        Me.lblInstance.Text = "Instance"
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(336, 71)
        Me.lrServer.SetLRSable(Me.btnOk, CType(1, CADTeam.Common.LRSOption))
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(84, 22)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        '
        'lrServer
        '
        Me.lrServer.ControlClass = "frmLocalDBSrv"
        Me.lrServer.Namespace = "BRIDAVEX.Controls"
        Me.lrServer.Parent = Me
        '
        'frmLocalDBSrv
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(432, 106)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblInstance)
        Me.Controls.Add(Me.cmbInstance)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.lrServer.SetLRSable(Me, CType(1, CADTeam.Common.LRSOption))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLocalDBSrv"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Local Database Server"
        CType(Me.lrServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
