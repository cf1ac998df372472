<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindManagerControl
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindManagerControl))
    Dim ButtonBaseElement1 As BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement = New BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement("Unchecked")
    Dim ButtonBaseElement2 As BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement = New BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement("Checked")
    Dim ButtonBaseElement3 As BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement = New BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement("Unchecked")
    Dim ButtonBaseElement4 As BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement = New BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement("Checked")
    Me.flpnlFind = New System.Windows.Forms.FlowLayoutPanel()
    Me.imActions = New System.Windows.Forms.ImageList(Me.components)
    Me.chkCaseSensitive = New BRIDAVEX.Base.Controls.MultipleState.CheckBox()
    Me.chkWholeWord = New BRIDAVEX.Base.Controls.MultipleState.CheckBox()
    Me.btnFind = New System.Windows.Forms.Button()
    Me.txtFind = New System.Windows.Forms.TextBox()
    Me.lblFind = New System.Windows.Forms.Label()
    Me.ttpFind = New System.Windows.Forms.ToolTip(Me.components)
    Me.lrControl = New AlleVia.Common.LangRes(Me.components)
    CType(Me.chkCaseSensitive, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkWholeWord, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lrControl, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.flpnlFind.SuspendLayout()
    Me.SuspendLayout()
    '
    'imActions
    '
    Me.imActions.ImageStream = CType(resources.GetObject("imActions.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imActions.TransparentColor = System.Drawing.Color.Transparent
    Me.imActions.Images.SetKeyName(0, "16_Find.ico")
    Me.imActions.Images.SetKeyName(1, "16_CaseInsensitive.ico")
    Me.imActions.Images.SetKeyName(2, "16_CaseSensitive.ico")
    Me.imActions.Images.SetKeyName(3, "16_MatchNotWholeWord.ico")
    Me.imActions.Images.SetKeyName(4, "16_MatchWholeWord.ico")
    '
    'chkCaseSensitive
    '
    Me.chkCaseSensitive.Appearance = System.Windows.Forms.Appearance.Button
    Me.chkCaseSensitive.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkCaseSensitive.ImageList = Me.imActions
    Me.chkCaseSensitive.Location = New System.Drawing.Point(224, 1)
    Me.lrControl.SetLRSable(Me.chkCaseSensitive, AlleVia.Common.LRSOption.No)
    ButtonBaseElement1.BackColor = System.Drawing.SystemColors.Control
    ButtonBaseElement1.ImageIndex = 1
    ButtonBaseElement1.ToolTipText = "#Case insensitive"
    ButtonBaseElement2.BackColor = System.Drawing.SystemColors.Control
    ButtonBaseElement2.ImageIndex = 2
    ButtonBaseElement2.ToolTipText = "#Case sensitive"
    Me.chkCaseSensitive.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ButtonBaseElement1, ButtonBaseElement2})
    Me.chkCaseSensitive.Name = "chkCaseSensitive"
    Me.chkCaseSensitive.Size = New System.Drawing.Size(18, 18)
    Me.chkCaseSensitive.TabIndex = 4
    Me.chkCaseSensitive.UseVisualStyleBackColor = False
    '
    'chkWholeWord
    '
    Me.chkWholeWord.Appearance = System.Windows.Forms.Appearance.Button
    Me.chkWholeWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkWholeWord.ImageList = Me.imActions
    Me.chkWholeWord.Location = New System.Drawing.Point(200, 1)
    Me.lrControl.SetLRSable(Me.chkWholeWord, AlleVia.Common.LRSOption.No)
    ButtonBaseElement3.BackColor = System.Drawing.SystemColors.Control
    ButtonBaseElement3.ImageIndex = 3
    ButtonBaseElement3.ToolTipText = "#Match any word"
    ButtonBaseElement4.BackColor = System.Drawing.SystemColors.Control
    ButtonBaseElement4.ImageIndex = 4
    ButtonBaseElement4.ToolTipText = "#Match whole word only"
    Me.chkWholeWord.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ButtonBaseElement3, ButtonBaseElement4})
    Me.chkWholeWord.Name = "chkWholeWord"
    Me.chkWholeWord.Size = New System.Drawing.Size(18, 18)
    Me.chkWholeWord.TabIndex = 3
    Me.chkWholeWord.UseVisualStyleBackColor = False
    '
    'btnFind
    '
    Me.btnFind.Enabled = True
    Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnFind.ImageIndex = 0
    Me.btnFind.ImageList = Me.imActions
    Me.btnFind.Location = New System.Drawing.Point(172, 1)
    Me.btnFind.Name = "btnFind"
    Me.btnFind.Size = New System.Drawing.Size(18, 18)
    Me.btnFind.TabIndex = 2
    Me.ttpFind.SetToolTip(Me.btnFind, "Find")
    Me.btnFind.UseVisualStyleBackColor = True
    '
    'txtFind
    '
    Me.txtFind.Location = New System.Drawing.Point(64, 1)
    Me.txtFind.Multiline = False
    Me.txtFind.Name = "txtFind"
    Me.txtFind.Size = New System.Drawing.Size(108, 22)
    Me.txtFind.TabIndex = 1
    '
    'lblFind
    '
    Me.lblFind.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblFind.Name = "lblFind"
    Me.lblFind.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
    Me.lblFind.Size = New System.Drawing.Size(59, 18)
    Me.lblFind.TabIndex = 0
    Me.lblFind.Text = "Find:"
    Me.lblFind.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lrControl
    '
    Me.lrControl.ControlClass = "FindManagerControl"
    Me.lrControl.Namespace = "BRIDAVEX.Controls"
    Me.lrControl.Parent = Me
    '
    'FindManagerControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.flpnlFind.Controls.Add(Me.chkCaseSensitive)
    Me.flpnlFind.Controls.Add(Me.chkWholeWord)
    Me.flpnlFind.Controls.Add(Me.btnFind)
    Me.flpnlFind.Controls.Add(Me.txtFind)
    Me.flpnlFind.Controls.Add(Me.lblFind)
    Me.flpnlFind.TabIndex = 0
    Me.flpnlFind.FlowDirection = FlowDirection.RightToLeft
    Me.flpnlFind.Dock = DockStyle.Fill
    Me.Controls.Add(Me.flpnlFind)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.lrControl.SetLRSable(Me, AlleVia.Common.LRSOption.No)
    Me.Name = "FindManagerControl"
    Me.Size = New System.Drawing.Size(249, 24)
    CType(Me.chkCaseSensitive, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.chkWholeWord, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lrControl, System.ComponentModel.ISupportInitialize).EndInit()
    flpnlFind.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents imActions As System.Windows.Forms.ImageList
  Friend WithEvents chkCaseSensitive As BRIDAVEX.Base.Controls.MultipleState.CheckBox
  Friend WithEvents chkWholeWord As BRIDAVEX.Base.Controls.MultipleState.CheckBox
  Friend WithEvents btnFind As System.Windows.Forms.Button
  Friend WithEvents txtFind As System.Windows.Forms.TextBox
  Friend WithEvents lblFind As System.Windows.Forms.Label
  Friend WithEvents ttpFind As System.Windows.Forms.ToolTip
  Friend WithEvents lrControl As AlleVia.Common.LangRes
  Friend WithEvents flpnlFind As System.Windows.Forms.FlowLayoutPanel
End Class
