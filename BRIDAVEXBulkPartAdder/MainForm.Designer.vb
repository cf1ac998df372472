<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents pnlPage As System.Windows.Forms.Panel
    Friend WithEvents lrMainForm As CADTeam.Common.LangRes

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.pnlPage = New System.Windows.Forms.Panel()
        Me.lrMainForm = New CADTeam.Common.LangRes(Me.components)
        CType(Me.lrMainForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.Controls.Add(Me.lblHelp)
        Me.pnlTop.Controls.Add(Me.lblStep)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(8, 6, 8, 4)
        Me.pnlTop.Size = New System.Drawing.Size(624, 126)
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.Name = "lblHelp"
        '
        'lblStep
        '
        Me.lblStep.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(608, 22)
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnHelp)
        Me.pnlButtons.Controls.Add(Me.btnBack)
        Me.pnlButtons.Controls.Add(Me.btnNext)
        Me.pnlButtons.Controls.Add(Me.btnFinish)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(624, 40)
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(8, 8)
        Me.lrMainForm.SetLRSable(Me.btnHelp, CADTeam.Common.LRSOption.LRS)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 24)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "Help"
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(344, 8)
        Me.lrMainForm.SetLRSable(Me.btnBack, CADTeam.Common.LRSOption.LRS)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(80, 24)
        Me.btnBack.TabIndex = 0
        Me.btnBack.Text = "< Back"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(432, 8)
        Me.lrMainForm.SetLRSable(Me.btnNext, CADTeam.Common.LRSOption.LRS)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(80, 24)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "Next >"
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFinish.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnFinish.Location = New System.Drawing.Point(432, 8)
        Me.lrMainForm.SetLRSable(Me.btnFinish, CADTeam.Common.LRSOption.LRS)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(80, 24)
        Me.btnFinish.TabIndex = 2
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(536, 8)
        Me.lrMainForm.SetLRSable(Me.btnCancel, CADTeam.Common.LRSOption.LRS)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.txtInfo)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlInfo.Size = New System.Drawing.Size(200, 316)
        Me.pnlInfo.Visible = False
        '
        'txtInfo
        '
        Me.txtInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.TabStop = False
        '
        'pnlPage
        '
        Me.pnlPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPage.Name = "pnlPage"
        Me.pnlPage.Padding = New System.Windows.Forms.Padding(8)
        '
        'lrMainForm
        '
        Me.lrMainForm.CallInEndInit = False
        Me.lrMainForm.ControlClass = "MainForm"
        Me.lrMainForm.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrMainForm.Parent = Me
        Me.lrMainForm.SetLRSable(Me, CADTeam.Common.LRSOption.LRS)
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(736, 686)
        Me.Controls.Add(Me.pnlPage)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(752, 725)
        Me.Name = "MainForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bulk Part Adder"
        CType(Me.lrMainForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
