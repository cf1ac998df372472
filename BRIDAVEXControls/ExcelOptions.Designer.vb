Partial Class ExcelOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents grbExcel As System.Windows.Forms.GroupBox
    Public WithEvents chkKillExcel As System.Windows.Forms.CheckBox
    Public WithEvents rdbExcelHidden As System.Windows.Forms.RadioButton
    Public WithEvents rdbExcelOperating As System.Windows.Forms.RadioButton
    Friend WithEvents lrExcelOptions As CADTeam.Common.LangRes
    Public WithEvents rdbExcelVisible As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grbExcel = New System.Windows.Forms.GroupBox()
        Me.chkKillExcel = New System.Windows.Forms.CheckBox()
        Me.rdbExcelHidden = New System.Windows.Forms.RadioButton()
        Me.rdbExcelOperating = New System.Windows.Forms.RadioButton()
        Me.rdbExcelVisible = New System.Windows.Forms.RadioButton()
        Me.lrExcelOptions = New CADTeam.Common.LangRes(Me.components)
        Me.grbExcel.SuspendLayout()
        CType(Me.lrExcelOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grbExcel
        '
        Me.grbExcel.Controls.Add(Me.chkKillExcel)
        Me.grbExcel.Controls.Add(Me.rdbExcelHidden)
        Me.grbExcel.Controls.Add(Me.rdbExcelOperating)
        Me.grbExcel.Controls.Add(Me.rdbExcelVisible)
        Me.grbExcel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbExcel.Location = New System.Drawing.Point(0, 0)
        Me.lrExcelOptions.SetLRSable(Me.grbExcel, CADTeam.Common.LRSOption.All)
        Me.grbExcel.Name = "grbExcel"
        Me.grbExcel.Size = New System.Drawing.Size(308, 136)
        Me.grbExcel.TabIndex = 1
        Me.grbExcel.TabStop = False
        Me.grbExcel.Text = "Excel"
        '
        'chkKillExcel
        '
        Me.chkKillExcel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKillExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkKillExcel.Location = New System.Drawing.Point(16, 104)
        Me.lrExcelOptions.SetLRSable(Me.chkKillExcel, CADTeam.Common.LRSOption.All)
        Me.chkKillExcel.Name = "chkKillExcel"
        Me.chkKillExcel.Size = New System.Drawing.Size(284, 16)
        Me.chkKillExcel.TabIndex = 3
        Me.chkKillExcel.Text = "Kill Excel on exit"
        '
        'rdbExcelHidden
        '
        Me.rdbExcelHidden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbExcelHidden.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbExcelHidden.Location = New System.Drawing.Point(16, 76)
        Me.lrExcelOptions.SetLRSable(Me.rdbExcelHidden, CADTeam.Common.LRSOption.All)
        Me.rdbExcelHidden.Name = "rdbExcelHidden"
        Me.rdbExcelHidden.Size = New System.Drawing.Size(284, 16)
        Me.rdbExcelHidden.TabIndex = 2
        Me.rdbExcelHidden.Text = "Excel always hidden"
        '
        'rdbExcelOperating
        '
        Me.rdbExcelOperating.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbExcelOperating.Checked = True
        Me.rdbExcelOperating.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbExcelOperating.Location = New System.Drawing.Point(16, 52)
        Me.lrExcelOptions.SetLRSable(Me.rdbExcelOperating, CADTeam.Common.LRSOption.All)
        Me.rdbExcelOperating.Name = "rdbExcelOperating"
        Me.rdbExcelOperating.Size = New System.Drawing.Size(284, 16)
        Me.rdbExcelOperating.TabIndex = 1
        Me.rdbExcelOperating.TabStop = True
        Me.rdbExcelOperating.Text = "Hide Excel during operation"
        '
        'rdbExcelVisible
        '
        Me.rdbExcelVisible.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbExcelVisible.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbExcelVisible.Location = New System.Drawing.Point(16, 28)
        Me.lrExcelOptions.SetLRSable(Me.rdbExcelVisible, CADTeam.Common.LRSOption.All)
        Me.rdbExcelVisible.Name = "rdbExcelVisible"
        Me.rdbExcelVisible.Size = New System.Drawing.Size(284, 16)
        Me.rdbExcelVisible.TabIndex = 0
        Me.rdbExcelVisible.Text = "Excel always visible"
        '
        'lrExcelOptions
        '
        Me.lrExcelOptions.CallInEndInit = False
        Me.lrExcelOptions.ControlClass = "ExcelOptions"
        Me.lrExcelOptions.Namespace = "BRIDAVEX.Controls"
        Me.lrExcelOptions.Parent = Me
        '
        'ExcelOptions
        '
        Me.Controls.Add(Me.grbExcel)
        Me.lrExcelOptions.SetLRSable(Me, CADTeam.Common.LRSOption.All)
        Me.Name = "ExcelOptions"
        Me.Size = New System.Drawing.Size(308, 136)
        Me.grbExcel.ResumeLayout(False)
        CType(Me.lrExcelOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
