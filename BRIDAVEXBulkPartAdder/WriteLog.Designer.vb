<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WriteLog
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pbfAdd = New BRIDAVEX.Controls.ctrProgressBarFlat()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.grbLog = New System.Windows.Forms.GroupBox()
        Me.lblAdding = New System.Windows.Forms.Label()
        Me.lrWriteLog = New AlleVia.Common.LangRes(Me.components)
        Me.grbLog.SuspendLayout()
        CType(Me.lrWriteLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbfAdd
        '
        Me.pbfAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbfAdd.CounterColor = BRIDAVEX.Controls.ctrProgressBarFlat.CounterColors.DefaultForeColor
        Me.pbfAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pbfAdd.Location = New System.Drawing.Point(19, 63)
        Me.lrWriteLog.SetLRSable(Me.pbfAdd, AlleVia.Common.LRSOption.All)
        Me.pbfAdd.Maximum = 0
        Me.pbfAdd.Minimum = 0
        Me.pbfAdd.Name = "pbfAdd"
        Me.pbfAdd.ProgressColor = BRIDAVEX.Controls.ctrProgressBarFlat.ProgressColors.WhiteWave
        Me.pbfAdd.ProgressValue = 0
        Me.pbfAdd.ShowBorder = True
        Me.pbfAdd.ShowBorderOfCounter = True
        Me.pbfAdd.ShowCounter = True
        Me.pbfAdd.Size = New System.Drawing.Size(472, 23)
        Me.pbfAdd.TabIndex = 0
        Me.pbfAdd.Value = 0
        '
        'rtbLog
        '
        Me.rtbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbLog.Location = New System.Drawing.Point(6, 20)
        Me.lrWriteLog.SetLRSable(Me.rtbLog, AlleVia.Common.LRSOption.All)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.ReadOnly = True
        Me.rtbLog.Size = New System.Drawing.Size(495, 374)
        Me.rtbLog.TabIndex = 2
        Me.rtbLog.Text = ""
        Me.rtbLog.WordWrap = False
        '
        'grbLog
        '
        Me.grbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbLog.Controls.Add(Me.rtbLog)
        Me.grbLog.Location = New System.Drawing.Point(3, 109)
        Me.lrWriteLog.SetLRSable(Me.grbLog, AlleVia.Common.LRSOption.All)
        Me.grbLog.Name = "grbLog"
        Me.grbLog.Size = New System.Drawing.Size(507, 400)
        Me.grbLog.TabIndex = 3
        Me.grbLog.TabStop = False
        Me.grbLog.Text = "Output log"
        '
        'lblAdding
        '
        Me.lblAdding.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdding.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdding.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAdding.Location = New System.Drawing.Point(19, 22)
        Me.lrWriteLog.SetLRSable(Me.lblAdding, AlleVia.Common.LRSOption.All)
        Me.lblAdding.Name = "lblAdding"
        Me.lblAdding.Size = New System.Drawing.Size(472, 35)
        Me.lblAdding.TabIndex = 4
        Me.lblAdding.Text = "Please wait while your data is being processed. See the log window below for prob" & _
            "lems."
        Me.lblAdding.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lrWriteLog
        '
        Me.lrWriteLog.CallInEndInit = False
        Me.lrWriteLog.ControlClass = "WriteLog"
        Me.lrWriteLog.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrWriteLog.Parent = Me
        '
        'WriteLog
        '
        Me.Controls.Add(Me.lblAdding)
        Me.Controls.Add(Me.grbLog)
        Me.Controls.Add(Me.pbfAdd)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrWriteLog.SetLRSable(Me, AlleVia.Common.LRSOption.All)
        Me.Name = "WriteLog"
        Me.Size = New System.Drawing.Size(513, 512)
        Me.grbLog.ResumeLayout(False)
        CType(Me.lrWriteLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbfAdd As BRIDAVEX.Controls.ctrProgressBarFlat
    Friend WithEvents rtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents grbLog As System.Windows.Forms.GroupBox
    Friend WithEvents lblAdding As System.Windows.Forms.Label
    Friend WithEvents lrWriteLog As AlleVia.Common.LangRes

End Class
