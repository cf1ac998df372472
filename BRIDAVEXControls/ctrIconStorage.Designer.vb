<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrIconStorage
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents imlExtensionIcons As System.Windows.Forms.ImageList
  Friend WithEvents lblExtensionIcons As System.Windows.Forms.Label
  Friend WithEvents imlStatusIcons As System.Windows.Forms.ImageList
  Friend WithEvents lblStatusIcons As System.Windows.Forms.Label

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrIconStorage))
    Me.imlExtensionIcons = New System.Windows.Forms.ImageList(Me.components)
    Me.lblExtensionIcons = New System.Windows.Forms.Label()
    Me.imlStatusIcons = New System.Windows.Forms.ImageList(Me.components)
    Me.lblStatusIcons = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'imlExtensionIcons
    '
    Me.imlExtensionIcons.ImageStream = CType(resources.GetObject("imlExtensionIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imlExtensionIcons.TransparentColor = System.Drawing.Color.Transparent
    Me.imlExtensionIcons.Images.SetKeyName(0, "")
    Me.imlExtensionIcons.Images.SetKeyName(1, "DFT.ico")
    Me.imlExtensionIcons.Images.SetKeyName(2, "ASM.ico")
    Me.imlExtensionIcons.Images.SetKeyName(3, "PAR.ico")
    Me.imlExtensionIcons.Images.SetKeyName(4, "PSM.ico")
    Me.imlExtensionIcons.Images.SetKeyName(5, "PWD.ico")
    Me.imlExtensionIcons.Images.SetKeyName(6, "")
    Me.imlExtensionIcons.Images.SetKeyName(7, "")
    Me.imlExtensionIcons.Images.SetKeyName(8, "")
    Me.imlExtensionIcons.Images.SetKeyName(9, "")
    Me.imlExtensionIcons.Images.SetKeyName(10, "")
    Me.imlExtensionIcons.Images.SetKeyName(11, "")
    Me.imlExtensionIcons.Images.SetKeyName(12, "")
    Me.imlExtensionIcons.Images.SetKeyName(13, "")
    Me.imlExtensionIcons.Images.SetKeyName(14, "")
    Me.imlExtensionIcons.Images.SetKeyName(15, "")
    Me.imlExtensionIcons.Images.SetKeyName(16, "")
    Me.imlExtensionIcons.Images.SetKeyName(17, "")
    Me.imlExtensionIcons.Images.SetKeyName(18, "")
    '
    'lblExtensionIcons
    '
    Me.lblExtensionIcons.Location = New System.Drawing.Point(12, 12)
    Me.lblExtensionIcons.Name = "lblExtensionIcons"
    Me.lblExtensionIcons.Size = New System.Drawing.Size(164, 24)
    Me.lblExtensionIcons.TabIndex = 0
    Me.lblExtensionIcons.Text = "Contains icons of all supported types of documents."
    Me.lblExtensionIcons.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'imlStatusIcons
    '
    Me.imlStatusIcons.ImageStream = CType(resources.GetObject("imlStatusIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imlStatusIcons.TransparentColor = System.Drawing.Color.Transparent
    Me.imlStatusIcons.Images.SetKeyName(0, "")
    Me.imlStatusIcons.Images.SetKeyName(1, "")
    Me.imlStatusIcons.Images.SetKeyName(2, "")
    Me.imlStatusIcons.Images.SetKeyName(3, "")
    Me.imlStatusIcons.Images.SetKeyName(4, "")
    Me.imlStatusIcons.Images.SetKeyName(5, "")
    Me.imlStatusIcons.Images.SetKeyName(6, "")
    Me.imlStatusIcons.Images.SetKeyName(7, "")
    '
    'lblStatusIcons
    '
    Me.lblStatusIcons.Location = New System.Drawing.Point(12, 48)
    Me.lblStatusIcons.Name = "lblStatusIcons"
    Me.lblStatusIcons.Size = New System.Drawing.Size(164, 24)
    Me.lblStatusIcons.TabIndex = 1
    Me.lblStatusIcons.Text = "Contains icons of all SMAP statuses."
    Me.lblStatusIcons.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'ctrIconStorage
    '
    Me.Controls.Add(Me.lblStatusIcons)
    Me.Controls.Add(Me.lblExtensionIcons)
    Me.Name = "ctrIconStorage"
    Me.Size = New System.Drawing.Size(188, 152)
    Me.ResumeLayout(False)

  End Sub

End Class
