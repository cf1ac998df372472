Partial Class ExcelOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl foreldreklassen overstyrer Dispose for å rydde opp komponentlisten.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Den er påkrevd av Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents nudFirst As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLast As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFirst As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents lblSheet As System.Windows.Forms.Label
    Friend WithEvents txtSheet As System.Windows.Forms.TextBox
    Friend WithEvents chkPropNames As System.Windows.Forms.CheckBox
    Friend WithEvents lrExcelOptions As CADTeam.Common.LangRes
    Friend WithEvents lblLast As System.Windows.Forms.Label

    'NB: Den følgende prosedyren er påkrevd av Windows Form Designer
    'Det kan endres ved bruk av Windows Form Designer.  
    'Ikke endre det ved bruk av kodeeditoren.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.nudFirst = New System.Windows.Forms.NumericUpDown()
        Me.nudLast = New System.Windows.Forms.NumericUpDown()
        Me.lblFirst = New System.Windows.Forms.Label()
        Me.lblLast = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.lblSheet = New System.Windows.Forms.Label()
        Me.txtSheet = New System.Windows.Forms.TextBox()
        Me.chkPropNames = New System.Windows.Forms.CheckBox()
        Me.lrExcelOptions = New CADTeam.Common.LangRes(Me.components)
        CType(Me.nudFirst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrExcelOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudFirst
        '
        Me.nudFirst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudFirst.Location = New System.Drawing.Point(162, 80)
        Me.lrExcelOptions.SetLRSable(Me.nudFirst, CADTeam.Common.LRSOption.Enabled)
        Me.nudFirst.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudFirst.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudFirst.Name = "nudFirst"
        Me.nudFirst.Size = New System.Drawing.Size(72, 21)
        Me.nudFirst.TabIndex = 0
        Me.nudFirst.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudFirst.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'nudLast
        '
        Me.nudLast.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudLast.Location = New System.Drawing.Point(162, 113)
        Me.lrExcelOptions.SetLRSable(Me.nudLast, CADTeam.Common.LRSOption.Enabled)
        Me.nudLast.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudLast.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLast.Name = "nudLast"
        Me.nudLast.Size = New System.Drawing.Size(72, 21)
        Me.nudLast.TabIndex = 1
        Me.nudLast.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudLast.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblFirst
        '
        Me.lblFirst.Location = New System.Drawing.Point(8, 82)
        Me.lrExcelOptions.SetLRSable(Me.lblFirst, CADTeam.Common.LRSOption.Enabled)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.Size = New System.Drawing.Size(148, 20)
        Me.lblFirst.TabIndex = 2
        Me.lblFirst.Text = "First part row:"
        '
        'lblLast
        '
        Me.lblLast.Location = New System.Drawing.Point(8, 115)
        Me.lrExcelOptions.SetLRSable(Me.lblLast, CADTeam.Common.LRSOption.Enabled)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(148, 20)
        Me.lblLast.TabIndex = 3
        Me.lblLast.Text = "Last part row:"
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFile.Location = New System.Drawing.Point(162, 14)
        Me.lrExcelOptions.SetLRSable(Me.txtFile, CADTeam.Common.LRSOption.Disabled)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(268, 21)
        Me.txtFile.TabIndex = 4
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 16)
        Me.lrExcelOptions.SetLRSable(Me.lblFile, CADTeam.Common.LRSOption.Enabled)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(148, 20)
        Me.lblFile.TabIndex = 5
        Me.lblFile.Text = "Active Excel file:"
        '
        'lblSheet
        '
        Me.lblSheet.Location = New System.Drawing.Point(8, 49)
        Me.lrExcelOptions.SetLRSable(Me.lblSheet, CADTeam.Common.LRSOption.Enabled)
        Me.lblSheet.Name = "lblSheet"
        Me.lblSheet.Size = New System.Drawing.Size(148, 17)
        Me.lblSheet.TabIndex = 7
        Me.lblSheet.Text = "Active sheet:"
        '
        'txtSheet
        '
        Me.txtSheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSheet.Location = New System.Drawing.Point(162, 47)
        Me.lrExcelOptions.SetLRSable(Me.txtSheet, CADTeam.Common.LRSOption.Disabled)
        Me.txtSheet.Name = "txtSheet"
        Me.txtSheet.ReadOnly = True
        Me.txtSheet.Size = New System.Drawing.Size(268, 21)
        Me.txtSheet.TabIndex = 6
        '
        'chkPropNames
        '
        Me.chkPropNames.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPropNames.Checked = True
        Me.chkPropNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPropNames.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPropNames.Location = New System.Drawing.Point(11, 140)
        Me.lrExcelOptions.SetLRSable(Me.chkPropNames, CADTeam.Common.LRSOption.Enabled)
        Me.chkPropNames.Name = "chkPropNames"
        Me.chkPropNames.Size = New System.Drawing.Size(419, 27)
        Me.chkPropNames.TabIndex = 8
        Me.chkPropNames.Text = "Import property names from the row above first row"
        Me.chkPropNames.UseVisualStyleBackColor = True
        '
        'lrExcelOptions
        '
        Me.lrExcelOptions.CallInEndInit = False
        Me.lrExcelOptions.ControlClass = "ExcelOptions"
        Me.lrExcelOptions.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrExcelOptions.Parent = Me
        '
        'ExcelOptions
        '
        Me.Controls.Add(Me.chkPropNames)
        Me.Controls.Add(Me.lblSheet)
        Me.Controls.Add(Me.txtSheet)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.nudLast)
        Me.Controls.Add(Me.nudFirst)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.lblFirst)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrExcelOptions.SetLRSable(Me, CADTeam.Common.LRSOption.Enabled)
        Me.Name = "ExcelOptions"
        Me.Size = New System.Drawing.Size(435, 174)
        CType(Me.nudFirst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrExcelOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
