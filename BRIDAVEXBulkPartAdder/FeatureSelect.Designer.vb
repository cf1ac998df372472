<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FeatureSelect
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

    Friend WithEvents rdbCommon As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFastener As System.Windows.Forms.RadioButton
    Friend WithEvents cboBCClass As System.Windows.Forms.ComboBox
    Friend WithEvents rdbPiping As System.Windows.Forms.RadioButton
    Friend WithEvents lblCSPairs As System.Windows.Forms.Label
    Friend WithEvents nudCSPairs As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdbFrame As System.Windows.Forms.RadioButton
    Friend WithEvents lrFeatureSelect As CADTeam.Common.LangRes

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rdbCommon = New System.Windows.Forms.RadioButton()
        Me.rdbFastener = New System.Windows.Forms.RadioButton()
        Me.cboBCClass = New System.Windows.Forms.ComboBox()
        Me.rdbPiping = New System.Windows.Forms.RadioButton()
        Me.lblCSPairs = New System.Windows.Forms.Label()
        Me.nudCSPairs = New System.Windows.Forms.NumericUpDown()
        Me.rdbFrame = New System.Windows.Forms.RadioButton()
        Me.lrFeatureSelect = New CADTeam.Common.LangRes(Me.components)
        CType(Me.nudCSPairs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrFeatureSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdbCommon
        '
        Me.rdbCommon.Checked = True
        Me.rdbCommon.Location = New System.Drawing.Point(16, 12)
        Me.lrFeatureSelect.SetLRSable(Me.rdbCommon, CADTeam.Common.LRSOption.LRS)
        Me.rdbCommon.Name = "rdbCommon"
        Me.rdbCommon.Size = New System.Drawing.Size(412, 24)
        Me.rdbCommon.TabIndex = 0
        Me.rdbCommon.TabStop = True
        Me.rdbCommon.Text = "Common parts"
        '
        'rdbFastener
        '
        Me.rdbFastener.Location = New System.Drawing.Point(16, 43)
        Me.lrFeatureSelect.SetLRSable(Me.rdbFastener, CADTeam.Common.LRSOption.LRS)
        Me.rdbFastener.Name = "rdbFastener"
        Me.rdbFastener.Size = New System.Drawing.Size(220, 24)
        Me.rdbFastener.TabIndex = 1
        Me.rdbFastener.Text = "Fastener system parts"
        '
        'cboBCClass
        '
        Me.cboBCClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBCClass.Enabled = False
        Me.cboBCClass.Location = New System.Drawing.Point(244, 44)
        Me.cboBCClass.Name = "cboBCClass"
        Me.cboBCClass.Size = New System.Drawing.Size(184, 21)
        Me.cboBCClass.TabIndex = 2
        '
        'rdbPiping
        '
        Me.rdbPiping.Location = New System.Drawing.Point(16, 74)
        Me.lrFeatureSelect.SetLRSable(Me.rdbPiping, CADTeam.Common.LRSOption.LRS)
        Me.rdbPiping.Name = "rdbPiping"
        Me.rdbPiping.Size = New System.Drawing.Size(220, 24)
        Me.rdbPiping.TabIndex = 3
        Me.rdbPiping.Text = "Piping parts"
        '
        'lblCSPairs
        '
        Me.lblCSPairs.Location = New System.Drawing.Point(244, 78)
        Me.lrFeatureSelect.SetLRSable(Me.lblCSPairs, CADTeam.Common.LRSOption.LRS)
        Me.lblCSPairs.Name = "lblCSPairs"
        Me.lblCSPairs.Size = New System.Drawing.Size(150, 20)
        Me.lblCSPairs.Text = "Coordinate system pairs"
        '
        'nudCSPairs
        '
        Me.nudCSPairs.Enabled = False
        Me.nudCSPairs.Location = New System.Drawing.Point(396, 75)
        Me.nudCSPairs.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudCSPairs.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCSPairs.Name = "nudCSPairs"
        Me.nudCSPairs.Size = New System.Drawing.Size(40, 20)
        Me.nudCSPairs.TabIndex = 4
        Me.nudCSPairs.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rdbFrame
        '
        Me.rdbFrame.Location = New System.Drawing.Point(16, 105)
        Me.lrFeatureSelect.SetLRSable(Me.rdbFrame, CADTeam.Common.LRSOption.LRS)
        Me.rdbFrame.Name = "rdbFrame"
        Me.rdbFrame.Size = New System.Drawing.Size(412, 24)
        Me.rdbFrame.TabIndex = 5
        Me.rdbFrame.Text = "Frame profiles"
        '
        'lrFeatureSelect
        '
        Me.lrFeatureSelect.CallInEndInit = False
        Me.lrFeatureSelect.ControlClass = "FeatureSelect"
        Me.lrFeatureSelect.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrFeatureSelect.Parent = Me
        '
        'FeatureSelect
        '
        Me.Controls.Add(Me.rdbFrame)
        Me.Controls.Add(Me.nudCSPairs)
        Me.Controls.Add(Me.lblCSPairs)
        Me.Controls.Add(Me.rdbPiping)
        Me.Controls.Add(Me.cboBCClass)
        Me.Controls.Add(Me.rdbFastener)
        Me.Controls.Add(Me.rdbCommon)
        Me.Name = "FeatureSelect"
        Me.Size = New System.Drawing.Size(448, 148)
        CType(Me.nudCSPairs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrFeatureSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
