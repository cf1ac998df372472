<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrCADFilter
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkType1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkType2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkType3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkType4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkType5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkType6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkType7 As System.Windows.Forms.CheckBox
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lrCADFilter As CADTeam.Common.LangRes
    Friend WithEvents chkType8 As System.Windows.Forms.CheckBox

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkType1 = New System.Windows.Forms.CheckBox
        Me.chkType2 = New System.Windows.Forms.CheckBox
        Me.chkType3 = New System.Windows.Forms.CheckBox
        Me.chkType4 = New System.Windows.Forms.CheckBox
        Me.chkType5 = New System.Windows.Forms.CheckBox
        Me.chkType6 = New System.Windows.Forms.CheckBox
        Me.chkType7 = New System.Windows.Forms.CheckBox
        Me.chkType8 = New System.Windows.Forms.CheckBox
        Me.lrCADFilter = New CADTeam.Common.LangRes(Me.components)
        CType(Me.lrCADFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAll
        '
        Me.chkAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chkAll.Location = New System.Drawing.Point(4, 8)
        Me.lrCADFilter.SetLRSable(Me.chkAll, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(44, 12)
        Me.chkAll.TabIndex = 0
        Me.chkAll.Text = "All"
        '
        'chkType1
        '
        Me.chkType1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType1.Location = New System.Drawing.Point(52, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType1, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType1.Name = "chkType1"
        Me.chkType1.Size = New System.Drawing.Size(44, 12)
        Me.chkType1.TabIndex = 1
        Me.chkType1.Text = "Ext1"
        '
        'chkType2
        '
        Me.chkType2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType2.Location = New System.Drawing.Point(100, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType2, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType2.Name = "chkType2"
        Me.chkType2.Size = New System.Drawing.Size(44, 12)
        Me.chkType2.TabIndex = 2
        Me.chkType2.Text = "Ext2"
        '
        'chkType3
        '
        Me.chkType3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType3.Location = New System.Drawing.Point(148, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType3, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType3.Name = "chkType3"
        Me.chkType3.Size = New System.Drawing.Size(44, 12)
        Me.chkType3.TabIndex = 3
        Me.chkType3.Text = "Ext3"
        '
        'chkType4
        '
        Me.chkType4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType4.Location = New System.Drawing.Point(196, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType4, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType4.Name = "chkType4"
        Me.chkType4.Size = New System.Drawing.Size(44, 12)
        Me.chkType4.TabIndex = 4
        Me.chkType4.Text = "Ext4"
        '
        'chkType5
        '
        Me.chkType5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType5.Location = New System.Drawing.Point(244, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType5, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType5.Name = "chkType5"
        Me.chkType5.Size = New System.Drawing.Size(44, 12)
        Me.chkType5.TabIndex = 5
        Me.chkType5.Text = "Ext5"
        '
        'chkType6
        '
        Me.chkType6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType6.Location = New System.Drawing.Point(292, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType6, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType6.Name = "chkType6"
        Me.chkType6.Size = New System.Drawing.Size(44, 12)
        Me.chkType6.TabIndex = 6
        Me.chkType6.Text = "Ext6"
        '
        'chkType7
        '
        Me.chkType7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType7.Location = New System.Drawing.Point(340, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType7, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType7.Name = "chkType7"
        Me.chkType7.Size = New System.Drawing.Size(44, 12)
        Me.chkType7.TabIndex = 7
        Me.chkType7.Text = "Ext7"
        '
        'chkType8
        '
        Me.chkType8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkType8.Location = New System.Drawing.Point(388, 8)
        Me.lrCADFilter.SetLRSable(Me.chkType8, CADTeam.Common.LRSOption.Enabled_Only)
        Me.chkType8.Name = "chkType8"
        Me.chkType8.Size = New System.Drawing.Size(44, 12)
        Me.chkType8.TabIndex = 8
        Me.chkType8.Text = "Ext8"
        '
        'lrCADFilter
        '
        Me.lrCADFilter.ControlClass = "ctrCADFilter"
        Me.lrCADFilter.Namespace = "BRIDAVEX.Controls"
        Me.lrCADFilter.Parent = Me
        '
        'ctrCADFilter
        '
        Me.Controls.Add(Me.chkType8)
        Me.Controls.Add(Me.chkType7)
        Me.Controls.Add(Me.chkType6)
        Me.Controls.Add(Me.chkType5)
        Me.Controls.Add(Me.chkType4)
        Me.Controls.Add(Me.chkType3)
        Me.Controls.Add(Me.chkType2)
        Me.Controls.Add(Me.chkType1)
        Me.Controls.Add(Me.chkAll)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lrCADFilter.SetLRSable(Me, CADTeam.Common.LRSOption.Enabled_Only)
        Me.Name = "ctrCADFilter"
        Me.Size = New System.Drawing.Size(436, 28)
        CType(Me.lrCADFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
