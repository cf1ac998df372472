Partial Class LoggingOptions
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'Control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents grbLogOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkIncludeTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppend As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogFolder As System.Windows.Forms.Button
    Friend WithEvents txtLogFolder As System.Windows.Forms.TextBox
    Friend WithEvents rdbLogToTable As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLogToFolder As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLogToWindow As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNoLog As System.Windows.Forms.RadioButton
    Friend WithEvents lrLoggingOptions As AlleVia.Common.LangRes
    Friend WithEvents chkSilentMode As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.grbLogOptions = New System.Windows.Forms.GroupBox
        Me.chkSilentMode = New System.Windows.Forms.CheckBox
        Me.chkIncludeTime = New System.Windows.Forms.CheckBox
        Me.chkAppend = New System.Windows.Forms.CheckBox
        Me.btnLogFolder = New System.Windows.Forms.Button
        Me.txtLogFolder = New System.Windows.Forms.TextBox
        Me.rdbLogToTable = New System.Windows.Forms.RadioButton
        Me.rdbLogToFolder = New System.Windows.Forms.RadioButton
        Me.rdbLogToWindow = New System.Windows.Forms.RadioButton
        Me.rdbNoLog = New System.Windows.Forms.RadioButton
        Me.lrLoggingOptions = New AlleVia.Common.LangRes(Me.components)
        Me.grbLogOptions.SuspendLayout()
        CType(Me.lrLoggingOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grbLogOptions
        '
        Me.grbLogOptions.Controls.Add(Me.chkSilentMode)
        Me.grbLogOptions.Controls.Add(Me.chkIncludeTime)
        Me.grbLogOptions.Controls.Add(Me.chkAppend)
        Me.grbLogOptions.Controls.Add(Me.btnLogFolder)
        Me.grbLogOptions.Controls.Add(Me.txtLogFolder)
        Me.grbLogOptions.Controls.Add(Me.rdbLogToTable)
        Me.grbLogOptions.Controls.Add(Me.rdbLogToFolder)
        Me.grbLogOptions.Controls.Add(Me.rdbLogToWindow)
        Me.grbLogOptions.Controls.Add(Me.rdbNoLog)
        Me.grbLogOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbLogOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbLogOptions.Location = New System.Drawing.Point(0, 0)
        Me.lrLoggingOptions.SetLRSable(Me.grbLogOptions, AlleVia.Common.LRSOption.Once)
        Me.grbLogOptions.Name = "grbLogOptions"
        Me.grbLogOptions.Size = New System.Drawing.Size(388, 196)
        Me.grbLogOptions.TabIndex = 3
        Me.grbLogOptions.TabStop = False
        Me.grbLogOptions.Text = "Logging"
        '
        'chkSilentMode
        '
        Me.chkSilentMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSilentMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSilentMode.Location = New System.Drawing.Point(16, 168)
        Me.lrLoggingOptions.SetLRSable(Me.chkSilentMode, AlleVia.Common.LRSOption.Once)
        Me.chkSilentMode.Name = "chkSilentMode"
        Me.chkSilentMode.Size = New System.Drawing.Size(364, 16)
        Me.chkSilentMode.TabIndex = 8
        Me.chkSilentMode.Text = "Silent mode"
        '
        'chkIncludeTime
        '
        Me.chkIncludeTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIncludeTime.Checked = True
        Me.chkIncludeTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeTime.Enabled = False
        Me.chkIncludeTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIncludeTime.Location = New System.Drawing.Point(16, 148)
        Me.lrLoggingOptions.SetLRSable(Me.chkIncludeTime, AlleVia.Common.LRSOption.Once)
        Me.chkIncludeTime.Name = "chkIncludeTime"
        Me.chkIncludeTime.Size = New System.Drawing.Size(361, 16)
        Me.chkIncludeTime.TabIndex = 7
        Me.chkIncludeTime.Text = "Include current time in filename"
        '
        'chkAppend
        '
        Me.chkAppend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAppend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAppend.Location = New System.Drawing.Point(16, 128)
        Me.lrLoggingOptions.SetLRSable(Me.chkAppend, AlleVia.Common.LRSOption.Once)
        Me.chkAppend.Name = "chkAppend"
        Me.chkAppend.Size = New System.Drawing.Size(361, 16)
        Me.chkAppend.TabIndex = 6
        Me.chkAppend.Text = "Append new logging"
        '
        'btnLogFolder
        '
        Me.btnLogFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogFolder.Enabled = False
        Me.btnLogFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLogFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnLogFolder.Location = New System.Drawing.Point(354, 96)
        Me.lrLoggingOptions.SetLRSable(Me.btnLogFolder, AlleVia.Common.LRSOption.Once)
        Me.btnLogFolder.Name = "btnLogFolder"
        Me.btnLogFolder.Size = New System.Drawing.Size(23, 21)
        Me.btnLogFolder.TabIndex = 5
        Me.btnLogFolder.Text = ".."
        Me.btnLogFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLogFolder
        '
        Me.txtLogFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLogFolder.Enabled = False
        Me.txtLogFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLogFolder.Location = New System.Drawing.Point(164, 96)
        Me.lrLoggingOptions.SetLRSable(Me.txtLogFolder, AlleVia.Common.LRSOption.Many)
        Me.txtLogFolder.Name = "txtLogFolder"
        Me.txtLogFolder.Size = New System.Drawing.Size(191, 21)
        Me.txtLogFolder.TabIndex = 4
        '
        'rdbLogToTable
        '
        Me.rdbLogToTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbLogToTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbLogToTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rdbLogToTable.Location = New System.Drawing.Point(16, 72)
        Me.lrLoggingOptions.SetLRSable(Me.rdbLogToTable, AlleVia.Common.LRSOption.Once)
        Me.rdbLogToTable.Name = "rdbLogToTable"
        Me.rdbLogToTable.Size = New System.Drawing.Size(361, 16)
        Me.rdbLogToTable.TabIndex = 2
        Me.rdbLogToTable.Text = "Log to window and file in table folder"
        '
        'rdbLogToFolder
        '
        Me.rdbLogToFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbLogToFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rdbLogToFolder.Location = New System.Drawing.Point(16, 96)
        Me.lrLoggingOptions.SetLRSable(Me.rdbLogToFolder, AlleVia.Common.LRSOption.Once)
        Me.rdbLogToFolder.Name = "rdbLogToFolder"
        Me.rdbLogToFolder.Size = New System.Drawing.Size(140, 20)
        Me.rdbLogToFolder.TabIndex = 3
        Me.rdbLogToFolder.Text = "Log to specific folder:"
        '
        'rdbLogToWindow
        '
        Me.rdbLogToWindow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbLogToWindow.Checked = True
        Me.rdbLogToWindow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbLogToWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rdbLogToWindow.Location = New System.Drawing.Point(16, 48)
        Me.lrLoggingOptions.SetLRSable(Me.rdbLogToWindow, AlleVia.Common.LRSOption.Once)
        Me.rdbLogToWindow.Name = "rdbLogToWindow"
        Me.rdbLogToWindow.Size = New System.Drawing.Size(361, 16)
        Me.rdbLogToWindow.TabIndex = 1
        Me.rdbLogToWindow.TabStop = True
        Me.rdbLogToWindow.Text = "Log to window only"
        '
        'rdbNoLog
        '
        Me.rdbNoLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbNoLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbNoLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rdbNoLog.Location = New System.Drawing.Point(16, 24)
        Me.lrLoggingOptions.SetLRSable(Me.rdbNoLog, AlleVia.Common.LRSOption.Once)
        Me.rdbNoLog.Name = "rdbNoLog"
        Me.rdbNoLog.Size = New System.Drawing.Size(361, 16)
        Me.rdbNoLog.TabIndex = 0
        Me.rdbNoLog.Text = "No logging"
        '
        'lrLoggingOptions
        '
        Me.lrLoggingOptions.CallInEndInit = False
        Me.lrLoggingOptions.ControlClass = "LoggingOptions"
        Me.lrLoggingOptions.Namespace = "BRIDAVEX.Controls"
        Me.lrLoggingOptions.Parent = Me
        '
        'LoggingOptions
        '
        Me.Controls.Add(Me.grbLogOptions)
        Me.lrLoggingOptions.SetLRSable(Me, AlleVia.Common.LRSOption.Once)
        Me.Name = "LoggingOptions"
        Me.Size = New System.Drawing.Size(388, 196)
        Me.grbLogOptions.ResumeLayout(False)
        Me.grbLogOptions.PerformLayout()
        CType(Me.lrLoggingOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
