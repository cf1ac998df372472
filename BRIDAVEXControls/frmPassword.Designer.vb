<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
  Inherits System.Windows.Forms.Form

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents lblPassword As System.Windows.Forms.Label
  Friend WithEvents lrPassword As CADTeam.Common.LangRes
  Public WithEvents txtPassword As System.Windows.Forms.TextBox

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword))
    Me.txtPassword = New System.Windows.Forms.TextBox()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.lblPassword = New System.Windows.Forms.Label()
    Me.lrPassword = New CADTeam.Common.LangRes(Me.components)
    CType(Me.lrPassword, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'txtPassword
    '
    Me.txtPassword.BackColor = System.Drawing.Color.Azure
    Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.txtPassword.Location = New System.Drawing.Point(12, 32)
    Me.lrPassword.SetLRSable(Me.txtPassword, CADTeam.Common.LRSOption.lrsEnabled2)
    Me.txtPassword.Name = "txtPassword"
    Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.txtPassword.Size = New System.Drawing.Size(244, 21)
    Me.txtPassword.TabIndex = 0
    '
    'btnOK
    '
    Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnOK.Location = New System.Drawing.Point(140, 60)
    Me.lrPassword.SetLRSable(Me.btnOK, CADTeam.Common.LRSOption.lrsEnabled)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(108, 24)
    Me.btnOK.TabIndex = 1
    Me.btnOK.Text = "OK"
    '
    'lblPassword
    '
    Me.lblPassword.Location = New System.Drawing.Point(16, 12)
    Me.lrPassword.SetLRSable(Me.lblPassword, CADTeam.Common.LRSOption.lrsEnabled)
    Me.lblPassword.Name = "lblPassword"
    Me.lblPassword.Size = New System.Drawing.Size(216, 16)
    Me.lblPassword.TabIndex = 2
    Me.lblPassword.Text = "Enter administrator's password:"
    '
    'lrPassword
    '
    Me.lrPassword.ControlClass = "frmPassword"
    Me.lrPassword.Namespace = "BRIDAVEX.Controls"
    Me.lrPassword.Parent = Me
    '
    'frmPassword
    '
    Me.AcceptButton = Me.btnOK
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
    Me.ClientSize = New System.Drawing.Size(266, 95)
    Me.Controls.Add(Me.lblPassword)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.txtPassword)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.lrPassword.SetLRSable(Me, CADTeam.Common.LRSOption.lrsEnabled)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmPassword"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Password"
    CType(Me.lrPassword, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
