<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputMethod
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

    Friend WithEvents rdbFamily As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSheet As System.Windows.Forms.RadioButton
    Friend WithEvents lrInputMethod As CADTeam.Common.LangRes
    Friend WithEvents rdbExisting As System.Windows.Forms.RadioButton
    Friend WithEvents rdbManual As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rdbFamily = New System.Windows.Forms.RadioButton()
        Me.rdbSheet = New System.Windows.Forms.RadioButton()
        Me.rdbManual = New System.Windows.Forms.RadioButton()
        Me.lrInputMethod = New CADTeam.Common.LangRes(Me.components)
        Me.rdbExisting = New System.Windows.Forms.RadioButton()
        CType(Me.lrInputMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdbFamily
        '
        Me.rdbFamily.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbFamily.Checked = True
        Me.rdbFamily.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbFamily.Location = New System.Drawing.Point(16, 12)
        Me.lrInputMethod.SetLRSable(Me.rdbFamily, CADTeam.Common.LRSOption.Ignore)
        Me.rdbFamily.Name = "rdbFamily"
        Me.rdbFamily.Size = New System.Drawing.Size(412, 24)
        Me.rdbFamily.TabIndex = 1
        Me.rdbFamily.TabStop = True
        Me.rdbFamily.Text = "Add from Family Part Master"
        '
        'rdbSheet
        '
        Me.rdbSheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbSheet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbSheet.Location = New System.Drawing.Point(16, 43)
        Me.lrInputMethod.SetLRSable(Me.rdbSheet, CADTeam.Common.LRSOption.Ignore)
        Me.rdbSheet.Name = "rdbSheet"
        Me.rdbSheet.Size = New System.Drawing.Size(412, 24)
        Me.rdbSheet.TabIndex = 2
        Me.rdbSheet.Text = "Add from active Microsoft Excel worksheet"
        '
        'rdbManual
        '
        Me.rdbManual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbManual.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbManual.Location = New System.Drawing.Point(16, 74)
        Me.lrInputMethod.SetLRSable(Me.rdbManual, CADTeam.Common.LRSOption.Ignore)
        Me.rdbManual.Name = "rdbManual"
        Me.rdbManual.Size = New System.Drawing.Size(412, 24)
        Me.rdbManual.TabIndex = 3
        Me.rdbManual.Text = "Add from manual data entry"
        '
        'lrInputMethod
        '
        Me.lrInputMethod.CallInEndInit = False
        Me.lrInputMethod.ControlClass = "InputMethod"
        Me.lrInputMethod.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrInputMethod.Parent = Me
        '
        'rdbExisting
        '
        Me.rdbExisting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbExisting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbExisting.Location = New System.Drawing.Point(16, 105)
        Me.lrInputMethod.SetLRSable(Me.rdbExisting, CADTeam.Common.LRSOption.Ignore)
        Me.rdbExisting.Name = "rdbExisting"
        Me.rdbExisting.Size = New System.Drawing.Size(412, 24)
        Me.rdbExisting.TabIndex = 4
        Me.rdbExisting.Text = "Add from existing parts by extending characteristics and properties"
        '
        'InputMethod
        '
        Me.Controls.Add(Me.rdbExisting)
        Me.Controls.Add(Me.rdbManual)
        Me.Controls.Add(Me.rdbSheet)
        Me.Controls.Add(Me.rdbFamily)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrInputMethod.SetLRSable(Me, CADTeam.Common.LRSOption.Ignore)
        Me.Name = "InputMethod"
        Me.Size = New System.Drawing.Size(448, 148)
        CType(Me.lrInputMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
