<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditReportControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditReportControl))
        Dim ControlElement1 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement2 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement3 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement4 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement5 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement6 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement7 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement8 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement9 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement10 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement11 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement12 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement13 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement14 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement15 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ButtonBaseElement1 As BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement = New BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement("Unchecked")
        Dim ButtonBaseElement2 As BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement = New BRIDAVEX.Base.Controls.MultipleState.ButtonBaseElement("Checked")
        Dim ControlElement16 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement17 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement18 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Dim ControlElement19 As BRIDAVEX.Base.Controls.MultipleState.ControlElement = New BRIDAVEX.Base.Controls.MultipleState.ControlElement()
        Me.paButtons = New System.Windows.Forms.Panel()
        Me.btnSync_XP = New BRIDAVEX.Base.Controls.ToolTip.Button()
        Me.rbInsertSuffix_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.imActions = New System.Windows.Forms.ImageList(Me.components)
        Me.rbInsertPrefix_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbFind_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbFill_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbReplace_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbInsertAfter_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbInsertBefore_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbInsertAt_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbDelete_XP = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.paCommit = New System.Windows.Forms.Panel()
        Me.btnCommit = New BRIDAVEX.Base.Controls.MultipleState.Button()
        Me.tlpAction = New System.Windows.Forms.TableLayoutPanel()
        Me.swcWhatLength = New BRIDAVEX.Controls.SwitchContainer()
        Me.ccLength = New BRIDAVEX.Controls.Visibility.ContainerControl()
        Me.nudLength = New System.Windows.Forms.NumericUpDown()
        Me.lblLength = New BRIDAVEX.Base.Controls.MultipleState.Label()
        Me.ccWhat = New BRIDAVEX.Controls.Visibility.ContainerControl()
        Me.txWhat = New System.Windows.Forms.TextBox()
        Me.lblWhat = New BRIDAVEX.Base.Controls.MultipleState.Label()
        Me.swcFindIndex = New BRIDAVEX.Controls.SwitchContainer()
        Me.ccIndex = New BRIDAVEX.Controls.Visibility.ContainerControl()
        Me.nudIndex = New System.Windows.Forms.NumericUpDown()
        Me.rbIndexEnd = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.rbIndexPos = New BRIDAVEX.Base.Controls.ToolTip.RadioButton()
        Me.lblIndex = New BRIDAVEX.Base.Controls.MultipleState.Label()
        Me.ccFind = New BRIDAVEX.Controls.Visibility.ContainerControl()
        Me.txFind = New System.Windows.Forms.TextBox()
        Me.ccCase = New BRIDAVEX.Controls.Visibility.ContainerControl()
        Me.chkCase_XP = New BRIDAVEX.Base.Controls.MultipleState.CheckBox()
        Me.lblFind = New BRIDAVEX.Base.Controls.MultipleState.Label()
        Me.lrEditReportControl = New CADTeam.Common.LangRes(Me.components)
        Me.paButtons.SuspendLayout()
        Me.paCommit.SuspendLayout()
        CType(Me.btnCommit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpAction.SuspendLayout()
        CType(Me.swcWhatLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.swcWhatLength.SuspendLayout()
        Me.ccLength.SuspendLayout()
        CType(Me.nudLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ccWhat.SuspendLayout()
        CType(Me.lblWhat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.swcFindIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.swcFindIndex.SuspendLayout()
        Me.ccIndex.SuspendLayout()
        CType(Me.nudIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ccFind.SuspendLayout()
        Me.ccCase.SuspendLayout()
        CType(Me.chkCase_XP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrEditReportControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'paButtons
        '
        Me.paButtons.Controls.Add(Me.btnSync_XP)
        Me.paButtons.Controls.Add(Me.rbInsertSuffix_XP)
        Me.paButtons.Controls.Add(Me.rbInsertPrefix_XP)
        Me.paButtons.Controls.Add(Me.rbFind_XP)
        Me.paButtons.Controls.Add(Me.rbFill_XP)
        Me.paButtons.Controls.Add(Me.rbReplace_XP)
        Me.paButtons.Controls.Add(Me.rbInsertAfter_XP)
        Me.paButtons.Controls.Add(Me.rbInsertBefore_XP)
        Me.paButtons.Controls.Add(Me.rbInsertAt_XP)
        Me.paButtons.Controls.Add(Me.rbDelete_XP)
        Me.paButtons.Dock = System.Windows.Forms.DockStyle.Left
        Me.paButtons.Location = New System.Drawing.Point(0, 0)
        Me.lrEditReportControl.SetLRSable(Me.paButtons, CADTeam.Common.LRSOption.Cascade)
        Me.paButtons.Name = "paButtons"
        Me.paButtons.Padding = New System.Windows.Forms.Padding(4)
        Me.paButtons.Size = New System.Drawing.Size(217, 33)
        Me.paButtons.TabIndex = 0
        '
        'btnSync_XP
        '
        Me.btnSync_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSync_XP.ImageKey = "16_SynchronizeProperties.ico"
        Me.btnSync_XP.ImageList = Me.imActions
        Me.btnSync_XP.Location = New System.Drawing.Point(7, 6)
        Me.lrEditReportControl.SetLRSable(Me.btnSync_XP, CADTeam.Common.LRSOption.Cascade)
        Me.btnSync_XP.Name = "btnSync_XP"
        Me.btnSync_XP.Size = New System.Drawing.Size(20, 20)
        Me.btnSync_XP.TabIndex = 0
        Me.btnSync_XP.ToolTipText = "#Synchronize properties with characteristics"
        Me.btnSync_XP.UseVisualStyleBackColor = True
        '
        'rbInsertSuffix_XP
        '
        Me.rbInsertSuffix_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbInsertSuffix_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbInsertSuffix_XP.ImageKey = "InsertSuffix.ico"
        Me.rbInsertSuffix_XP.ImageList = Me.imActions
        Me.rbInsertSuffix_XP.Location = New System.Drawing.Point(131, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbInsertSuffix_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbInsertSuffix_XP.Name = "rbInsertSuffix_XP"
        Me.rbInsertSuffix_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbInsertSuffix_XP.TabIndex = 4
        Me.rbInsertSuffix_XP.ToolTipText = "#Insert suffix."
        Me.rbInsertSuffix_XP.UseVisualStyleBackColor = True
        '
        'imActions
        '
        Me.imActions.ImageStream = CType(resources.GetObject("imActions.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrEditReportControl.SetLRSable(Me.imActions, CADTeam.Common.LRSOption.Cascade)
        Me.imActions.TransparentColor = System.Drawing.Color.Transparent
        Me.imActions.Images.SetKeyName(0, "Fill_in.ico")
        Me.imActions.Images.SetKeyName(1, "Replace.ico")
        Me.imActions.Images.SetKeyName(2, "InsertPrefix.ico")
        Me.imActions.Images.SetKeyName(3, "InsertSuffix.ico")
        Me.imActions.Images.SetKeyName(4, "InsertAtPosition.ico")
        Me.imActions.Images.SetKeyName(5, "Find.ico")
        Me.imActions.Images.SetKeyName(6, "CaseInsensitive.ico")
        Me.imActions.Images.SetKeyName(7, "CaseSensitive.ico")
        Me.imActions.Images.SetKeyName(8, "16_SynchronizeProperties.ico")
        '
        'rbInsertPrefix_XP
        '
        Me.rbInsertPrefix_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbInsertPrefix_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbInsertPrefix_XP.ImageKey = "InsertPrefix.ico"
        Me.rbInsertPrefix_XP.ImageList = Me.imActions
        Me.rbInsertPrefix_XP.Location = New System.Drawing.Point(105, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbInsertPrefix_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbInsertPrefix_XP.Name = "rbInsertPrefix_XP"
        Me.rbInsertPrefix_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbInsertPrefix_XP.TabIndex = 3
        Me.rbInsertPrefix_XP.ToolTipText = "#Insert prefix."
        Me.rbInsertPrefix_XP.UseVisualStyleBackColor = True
        '
        'rbFind_XP
        '
        Me.rbFind_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbFind_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbFind_XP.ImageKey = "Find.ico"
        Me.rbFind_XP.ImageList = Me.imActions
        Me.rbFind_XP.Location = New System.Drawing.Point(192, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbFind_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbFind_XP.Name = "rbFind_XP"
        Me.rbFind_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbFind_XP.TabIndex = 6
        Me.rbFind_XP.ToolTipText = "#Find the specified text."
        Me.rbFind_XP.UseVisualStyleBackColor = True
        '
        'rbFill_XP
        '
        Me.rbFill_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbFill_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbFill_XP.ImageKey = "Fill_in.ico"
        Me.rbFill_XP.ImageList = Me.imActions
        Me.rbFill_XP.Location = New System.Drawing.Point(43, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbFill_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbFill_XP.Name = "rbFill_XP"
        Me.rbFill_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbFill_XP.TabIndex = 1
        Me.rbFill_XP.ToolTipText = "#Fill-in the specified text."
        Me.rbFill_XP.UseVisualStyleBackColor = True
        '
        'rbReplace_XP
        '
        Me.rbReplace_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbReplace_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbReplace_XP.ImageKey = "Replace.ico"
        Me.rbReplace_XP.ImageList = Me.imActions
        Me.rbReplace_XP.Location = New System.Drawing.Point(69, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbReplace_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbReplace_XP.Name = "rbReplace_XP"
        Me.rbReplace_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbReplace_XP.TabIndex = 2
        Me.rbReplace_XP.ToolTipText = "#Replace the specified finding with text."
        Me.rbReplace_XP.UseVisualStyleBackColor = True
        '
        'rbInsertAfter_XP
        '
        Me.rbInsertAfter_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbInsertAfter_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbInsertAfter_XP.Location = New System.Drawing.Point(43, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbInsertAfter_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbInsertAfter_XP.Name = "rbInsertAfter_XP"
        Me.rbInsertAfter_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbInsertAfter_XP.TabIndex = 4
        Me.rbInsertAfter_XP.Text = "#Insert after"
        Me.rbInsertAfter_XP.ToolTipText = "#Insert text after the specified finding."
        Me.rbInsertAfter_XP.UseVisualStyleBackColor = True
        Me.rbInsertAfter_XP.Visible = False
        '
        'rbInsertBefore_XP
        '
        Me.rbInsertBefore_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbInsertBefore_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbInsertBefore_XP.Location = New System.Drawing.Point(43, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbInsertBefore_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbInsertBefore_XP.Name = "rbInsertBefore_XP"
        Me.rbInsertBefore_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbInsertBefore_XP.TabIndex = 3
        Me.rbInsertBefore_XP.Text = "#Insert before"
        Me.rbInsertBefore_XP.ToolTipText = "#Insert text before the specified finding."
        Me.rbInsertBefore_XP.UseVisualStyleBackColor = True
        Me.rbInsertBefore_XP.Visible = False
        '
        'rbInsertAt_XP
        '
        Me.rbInsertAt_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbInsertAt_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbInsertAt_XP.ImageKey = "InsertAtPosition.ico"
        Me.rbInsertAt_XP.ImageList = Me.imActions
        Me.rbInsertAt_XP.Location = New System.Drawing.Point(157, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbInsertAt_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbInsertAt_XP.Name = "rbInsertAt_XP"
        Me.rbInsertAt_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbInsertAt_XP.TabIndex = 5
        Me.rbInsertAt_XP.ToolTipText = "#Insert text at the specified position."
        Me.rbInsertAt_XP.UseVisualStyleBackColor = True
        '
        'rbDelete_XP
        '
        Me.rbDelete_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbDelete_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelete_XP.Location = New System.Drawing.Point(43, 6)
        Me.lrEditReportControl.SetLRSable(Me.rbDelete_XP, CADTeam.Common.LRSOption.Cascade)
        Me.rbDelete_XP.Name = "rbDelete_XP"
        Me.rbDelete_XP.Size = New System.Drawing.Size(20, 20)
        Me.rbDelete_XP.TabIndex = 1
        Me.rbDelete_XP.Text = "#Delete"
        Me.rbDelete_XP.ToolTipText = "#Delete text at specified position and length."
        Me.rbDelete_XP.UseVisualStyleBackColor = True
        Me.rbDelete_XP.Visible = False
        '
        'paCommit
        '
        Me.paCommit.Controls.Add(Me.btnCommit)
        Me.paCommit.Dock = System.Windows.Forms.DockStyle.Right
        Me.paCommit.Location = New System.Drawing.Point(533, 0)
        Me.lrEditReportControl.SetLRSable(Me.paCommit, CADTeam.Common.LRSOption.Cascade)
        Me.paCommit.Name = "paCommit"
        Me.paCommit.Padding = New System.Windows.Forms.Padding(4)
        Me.paCommit.Size = New System.Drawing.Size(72, 33)
        Me.paCommit.TabIndex = 2
        '
        'btnCommit
        '
        Me.btnCommit.CycleOnClick = False
        Me.btnCommit.Enabled = False
        Me.btnCommit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCommit.Location = New System.Drawing.Point(3, 6)
        Me.lrEditReportControl.SetLRSable(Me.btnCommit, CADTeam.Common.LRSOption.Cascade)
        ControlElement1.BackColor = System.Drawing.SystemColors.Control
        ControlElement1.Name = "leCommitFind"
        ControlElement1.Text = "#Find"
        ControlElement1.ToolTipText = "#Commit the find operation."
        Me.btnCommit.multipleState.stateElement = ControlElement1
        ControlElement2.BackColor = System.Drawing.SystemColors.Control
        ControlElement2.Name = "leCommitFill"
        ControlElement2.Text = "#Fill"
        ControlElement2.ToolTipText = "#Commit the fill operation."
        ControlElement3.BackColor = System.Drawing.SystemColors.Control
        ControlElement3.Name = "leCommitReplace"
        ControlElement3.Text = "#Replace"
        ControlElement3.ToolTipText = "#Commit the replace operation."
        ControlElement4.BackColor = System.Drawing.SystemColors.Control
        ControlElement4.Name = "leCommitInsert"
        ControlElement4.Text = "#Insert"
        ControlElement4.ToolTipText = "#Commit the insert operation."
        ControlElement5.BackColor = System.Drawing.SystemColors.Control
        ControlElement5.Name = "leCommitDelete"
        ControlElement5.Text = "#Delete"
        ControlElement5.ToolTipText = "#Commit the delete operation."
        Me.btnCommit.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ControlElement1, ControlElement2, ControlElement3, ControlElement4, ControlElement5})
        Me.btnCommit.Name = "btnCommit"
        Me.btnCommit.Size = New System.Drawing.Size(62, 21)
        Me.btnCommit.TabIndex = 0
        Me.btnCommit.UseVisualStyleBackColor = False
        '
        'tlpAction
        '
        Me.tlpAction.ColumnCount = 2
        Me.tlpAction.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAction.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAction.Controls.Add(Me.swcWhatLength, 1, 0)
        Me.tlpAction.Controls.Add(Me.swcFindIndex, 0, 0)
        Me.tlpAction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tlpAction.Location = New System.Drawing.Point(217, 0)
        Me.lrEditReportControl.SetLRSable(Me.tlpAction, CADTeam.Common.LRSOption.Cascade)
        Me.tlpAction.Name = "tlpAction"
        Me.tlpAction.RowCount = 1
        Me.tlpAction.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAction.Size = New System.Drawing.Size(316, 33)
        Me.tlpAction.TabIndex = 1
        '
        'swcWhatLength
        '
        Me.swcWhatLength.Controls.Add(Me.ccLength)
        Me.swcWhatLength.Controls.Add(Me.ccWhat)
        Me.swcWhatLength.Dock = System.Windows.Forms.DockStyle.Fill
        Me.swcWhatLength.Enabled = False
        Me.swcWhatLength.Location = New System.Drawing.Point(161, 3)
        Me.lrEditReportControl.SetLRSable(Me.swcWhatLength, CADTeam.Common.LRSOption.Cascade)
        Me.swcWhatLength.MinSize = New System.Drawing.Size(25, 25)
        Me.swcWhatLength.Name = "swcWhatLength"
        Me.swcWhatLength.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.swcWhatLength.SelectedControl = Me.ccWhat
        Me.swcWhatLength.Size = New System.Drawing.Size(152, 27)
        Me.swcWhatLength.Switch = Nothing
        Me.swcWhatLength.TabIndex = 1
        '
        'ccLength
        '
        Me.ccLength.Controls.Add(Me.nudLength)
        Me.ccLength.Controls.Add(Me.lblLength)
        Me.ccLength.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ccLength.Location = New System.Drawing.Point(2, 0)
        Me.lrEditReportControl.SetLRSable(Me.ccLength, CADTeam.Common.LRSOption.Cascade)
        Me.ccLength.MinSize = New System.Drawing.Size(25, 25)
        Me.ccLength.Name = "ccLength"
        Me.ccLength.Size = New System.Drawing.Size(150, 27)
        Me.ccLength.TabIndex = 1
        '
        'nudLength
        '
        Me.nudLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudLength.Location = New System.Drawing.Point(68, 3)
        Me.lrEditReportControl.SetLRSable(Me.nudLength, CADTeam.Common.LRSOption.Cascade)
        Me.nudLength.Name = "nudLength"
        Me.nudLength.Size = New System.Drawing.Size(79, 21)
        Me.nudLength.TabIndex = 2
        '
        'lblLength
        '
        Me.lblLength.CycleOnClick = False
        Me.lblLength.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLength.Location = New System.Drawing.Point(-3, 5)
        Me.lrEditReportControl.SetLRSable(Me.lblLength, CADTeam.Common.LRSOption.Cascade)
        ControlElement6.BackColor = System.Drawing.SystemColors.Control
        ControlElement6.Name = "leLengthDelete"
        ControlElement6.Text = "#Length:"
        ControlElement6.ToolTipText = "#Length of text to delete from the specified position. Use negative value for rig" &
    "ht to left direction."
        Me.lblLength.multipleState.stateElement = ControlElement6
        Me.lblLength.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ControlElement6})
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblLength.Size = New System.Drawing.Size(70, 18)
        Me.lblLength.TabIndex = 1
        Me.lblLength.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ccWhat
        '
        Me.ccWhat.Controls.Add(Me.txWhat)
        Me.ccWhat.Controls.Add(Me.lblWhat)
        Me.ccWhat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ccWhat.Location = New System.Drawing.Point(2, 0)
        Me.lrEditReportControl.SetLRSable(Me.ccWhat, CADTeam.Common.LRSOption.Cascade)
        Me.ccWhat.MinSize = New System.Drawing.Size(25, 25)
        Me.ccWhat.Name = "ccWhat"
        Me.ccWhat.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.ccWhat.Size = New System.Drawing.Size(150, 27)
        Me.ccWhat.TabIndex = 0
        '
        'txWhat
        '
        Me.txWhat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txWhat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txWhat.Location = New System.Drawing.Point(31, 3)
        Me.lrEditReportControl.SetLRSable(Me.txWhat, CADTeam.Common.LRSOption.Layout)
        Me.txWhat.Name = "txWhat"
        Me.txWhat.Size = New System.Drawing.Size(119, 21)
        Me.txWhat.TabIndex = 3
        '
        'lblWhat
        '
        Me.lblWhat.AutoSize = True
        Me.lblWhat.CycleOnClick = False
        Me.lblWhat.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblWhat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblWhat.Location = New System.Drawing.Point(0, 3)
        Me.lrEditReportControl.SetLRSable(Me.lblWhat, CADTeam.Common.LRSOption.Cascade)
        ControlElement7.BackColor = System.Drawing.SystemColors.Control
        ControlElement7.Name = "leWhatFill"
        ControlElement7.Text = "#Fill:"
        ControlElement7.ToolTipText = "#Text to fill in."
        Me.lblWhat.multipleState.stateElement = ControlElement7
        ControlElement8.BackColor = System.Drawing.SystemColors.Control
        ControlElement8.Name = "leWhatReplace"
        ControlElement8.Text = "#Replace:"
        ControlElement8.ToolTipText = "#Text to replace the finding(s)."
        ControlElement9.BackColor = System.Drawing.SystemColors.Control
        ControlElement9.Name = "leWhatInsAfter"
        ControlElement9.Text = "#Insert:"
        ControlElement9.ToolTipText = "#Text to insert after the finding(s)."
        ControlElement10.BackColor = System.Drawing.SystemColors.Control
        ControlElement10.Name = "leWhatInsBefore"
        ControlElement10.Text = "#Insert:"
        ControlElement10.ToolTipText = "#Text to insert before the finding(s)."
        ControlElement11.BackColor = System.Drawing.SystemColors.Control
        ControlElement11.Name = "leWhatInsertAt"
        ControlElement11.Text = "#Insert:"
        ControlElement11.ToolTipText = "#Text to insert at the specified position."
        ControlElement12.BackColor = System.Drawing.SystemColors.Control
        ControlElement12.Name = "leWhatInsPrefix"
        ControlElement12.Text = "#Insert:"
        ControlElement12.ToolTipText = "#Prefix to insert."
        ControlElement13.BackColor = System.Drawing.SystemColors.Control
        ControlElement13.Name = "leWhatInsSuffix"
        ControlElement13.Text = "#Insert:"
        ControlElement13.ToolTipText = "#Suffix to insert."
        Me.lblWhat.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ControlElement7, ControlElement8, ControlElement9, ControlElement10, ControlElement11, ControlElement12, ControlElement13})
        Me.lblWhat.Name = "lblWhat"
        Me.lblWhat.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblWhat.Size = New System.Drawing.Size(31, 17)
        Me.lblWhat.TabIndex = 2
        Me.lblWhat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'swcFindIndex
        '
        Me.swcFindIndex.Controls.Add(Me.ccIndex)
        Me.swcFindIndex.Controls.Add(Me.ccFind)
        Me.swcFindIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.swcFindIndex.Enabled = False
        Me.swcFindIndex.Location = New System.Drawing.Point(3, 3)
        Me.lrEditReportControl.SetLRSable(Me.swcFindIndex, CADTeam.Common.LRSOption.Cascade)
        Me.swcFindIndex.MinSize = New System.Drawing.Size(25, 25)
        Me.swcFindIndex.Name = "swcFindIndex"
        Me.swcFindIndex.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.swcFindIndex.SelectedControl = Me.ccFind
        Me.swcFindIndex.Size = New System.Drawing.Size(152, 27)
        Me.swcFindIndex.Switch = Nothing
        Me.swcFindIndex.TabIndex = 0
        '
        'ccIndex
        '
        Me.ccIndex.Controls.Add(Me.nudIndex)
        Me.ccIndex.Controls.Add(Me.rbIndexEnd)
        Me.ccIndex.Controls.Add(Me.rbIndexPos)
        Me.ccIndex.Controls.Add(Me.lblIndex)
        Me.ccIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ccIndex.Location = New System.Drawing.Point(0, 0)
        Me.lrEditReportControl.SetLRSable(Me.ccIndex, CADTeam.Common.LRSOption.Cascade)
        Me.ccIndex.MinSize = New System.Drawing.Size(25, 25)
        Me.ccIndex.Name = "ccIndex"
        Me.ccIndex.Size = New System.Drawing.Size(150, 27)
        Me.ccIndex.TabIndex = 1
        '
        'nudIndex
        '
        Me.nudIndex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudIndex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudIndex.Location = New System.Drawing.Point(78, 3)
        Me.lrEditReportControl.SetLRSable(Me.nudIndex, CADTeam.Common.LRSOption.Cascade)
        Me.nudIndex.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIndex.Name = "nudIndex"
        Me.nudIndex.Size = New System.Drawing.Size(72, 21)
        Me.nudIndex.TabIndex = 4
        Me.nudIndex.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbIndexEnd
        '
        Me.rbIndexEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbIndexEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbIndexEnd.Location = New System.Drawing.Point(78, -3)
        Me.lrEditReportControl.SetLRSable(Me.rbIndexEnd, CADTeam.Common.LRSOption.Cascade)
        Me.rbIndexEnd.Name = "rbIndexEnd"
        Me.rbIndexEnd.Size = New System.Drawing.Size(72, 20)
        Me.rbIndexEnd.TabIndex = 6
        Me.rbIndexEnd.Text = "#End"
        Me.rbIndexEnd.ToolTipText = "#Position at the end of text."
        Me.rbIndexEnd.UseVisualStyleBackColor = True
        Me.rbIndexEnd.Visible = False
        '
        'rbIndexPos
        '
        Me.rbIndexPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbIndexPos.Checked = True
        Me.rbIndexPos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbIndexPos.Location = New System.Drawing.Point(78, -3)
        Me.lrEditReportControl.SetLRSable(Me.rbIndexPos, CADTeam.Common.LRSOption.Cascade)
        Me.rbIndexPos.Name = "rbIndexPos"
        Me.rbIndexPos.Size = New System.Drawing.Size(72, 20)
        Me.rbIndexPos.TabIndex = 5
        Me.rbIndexPos.TabStop = True
        Me.rbIndexPos.Text = "#Position"
        Me.rbIndexPos.ToolTipText = "#Specified position in text."
        Me.rbIndexPos.UseVisualStyleBackColor = True
        Me.rbIndexPos.Visible = False
        '
        'lblIndex
        '
        Me.lblIndex.CycleOnClick = False
        Me.lblIndex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblIndex.Location = New System.Drawing.Point(-3, 5)
        Me.lrEditReportControl.SetLRSable(Me.lblIndex, CADTeam.Common.LRSOption.Cascade)
        ControlElement14.BackColor = System.Drawing.SystemColors.Control
        ControlElement14.Name = "leIndexInsert"
        ControlElement14.Text = "#Insert at:"
        ControlElement14.ToolTipText = "#Position to insert the specified text."
        Me.lblIndex.multipleState.stateElement = ControlElement14
        ControlElement15.BackColor = System.Drawing.SystemColors.Control
        ControlElement15.Name = "leIndexDelete"
        ControlElement15.Text = "#Delete at:"
        ControlElement15.ToolTipText = "#Start position to delete text."
        Me.lblIndex.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ControlElement14, ControlElement15})
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblIndex.Size = New System.Drawing.Size(80, 18)
        Me.lblIndex.TabIndex = 3
        Me.lblIndex.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ccFind
        '
        Me.ccFind.Controls.Add(Me.txFind)
        Me.ccFind.Controls.Add(Me.ccCase)
        Me.ccFind.Controls.Add(Me.lblFind)
        Me.ccFind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ccFind.Location = New System.Drawing.Point(0, 0)
        Me.lrEditReportControl.SetLRSable(Me.ccFind, CADTeam.Common.LRSOption.Cascade)
        Me.ccFind.MinSize = New System.Drawing.Size(25, 25)
        Me.ccFind.Name = "ccFind"
        Me.ccFind.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.ccFind.Size = New System.Drawing.Size(150, 27)
        Me.ccFind.TabIndex = 0
        '
        'txFind
        '
        Me.txFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txFind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txFind.Location = New System.Drawing.Point(39, 3)
        Me.lrEditReportControl.SetLRSable(Me.txFind, CADTeam.Common.LRSOption.Layout)
        Me.txFind.Name = "txFind"
        Me.txFind.Size = New System.Drawing.Size(85, 21)
        Me.txFind.TabIndex = 1
        '
        'ccCase
        '
        Me.ccCase.Controls.Add(Me.chkCase_XP)
        Me.ccCase.Dock = System.Windows.Forms.DockStyle.Right
        Me.ccCase.Location = New System.Drawing.Point(124, 3)
        Me.lrEditReportControl.SetLRSable(Me.ccCase, CADTeam.Common.LRSOption.Cascade)
        Me.ccCase.MinSize = New System.Drawing.Size(25, 25)
        Me.ccCase.Name = "ccCase"
        Me.ccCase.Size = New System.Drawing.Size(26, 24)
        Me.ccCase.TabIndex = 2
        '
        'chkCase_XP
        '
        Me.chkCase_XP.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCase_XP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCase_XP.ImageList = Me.imActions
        Me.chkCase_XP.Location = New System.Drawing.Point(6, 0)
        Me.lrEditReportControl.SetLRSable(Me.chkCase_XP, CADTeam.Common.LRSOption.Cascade)
        ButtonBaseElement1.BackColor = System.Drawing.SystemColors.Control
        ButtonBaseElement1.ImageIndex = 6
        ButtonBaseElement1.ToolTipText = "#Case insensitive"
        ButtonBaseElement2.BackColor = System.Drawing.SystemColors.Control
        ButtonBaseElement2.ImageIndex = 7
        ButtonBaseElement2.ToolTipText = "#Case sensitive"
        Me.chkCase_XP.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ButtonBaseElement1, ButtonBaseElement2})
        Me.chkCase_XP.Name = "chkCase_XP"
        Me.chkCase_XP.Size = New System.Drawing.Size(20, 20)
        Me.chkCase_XP.TabIndex = 0
        Me.chkCase_XP.UseVisualStyleBackColor = False
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.CycleOnClick = False
        Me.lblFind.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblFind.Location = New System.Drawing.Point(0, 3)
        Me.lrEditReportControl.SetLRSable(Me.lblFind, CADTeam.Common.LRSOption.Cascade)
        ControlElement16.BackColor = System.Drawing.SystemColors.Control
        ControlElement16.Name = "leFindFind"
        ControlElement16.Text = "#Find:"
        ControlElement16.ToolTipText = "#Text to find."
        Me.lblFind.multipleState.stateElement = ControlElement16
        ControlElement17.BackColor = System.Drawing.SystemColors.Control
        ControlElement17.Name = "leFindReplace"
        ControlElement17.Text = "#Find:"
        ControlElement17.ToolTipText = "#Text to replace."
        ControlElement18.BackColor = System.Drawing.SystemColors.Control
        ControlElement18.Name = "leFindInsAfter"
        ControlElement18.Text = "#Find:"
        ControlElement18.ToolTipText = "#Text to insert after."
        ControlElement19.BackColor = System.Drawing.SystemColors.Control
        ControlElement19.Name = "leFindInsBefore"
        ControlElement19.Text = "#Find:"
        ControlElement19.ToolTipText = "#Text to insert before."
        Me.lblFind.multipleState.states.AddRange(New BRIDAVEX.Base.Controls.MultipleState.ControlElement() {ControlElement16, ControlElement17, ControlElement18, ControlElement19})
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblFind.Size = New System.Drawing.Size(39, 17)
        Me.lblFind.TabIndex = 0
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lrEditReportControl
        '
        Me.lrEditReportControl.ControlClass = "EditReportControl"
        Me.lrEditReportControl.Namespace = "BRIDAVEX.Controls"
        Me.lrEditReportControl.Parent = Me
        '
        'EditReportControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpAction)
        Me.Controls.Add(Me.paCommit)
        Me.Controls.Add(Me.paButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrEditReportControl.SetLRSable(Me, CADTeam.Common.LRSOption.Cascade)
        Me.Name = "EditReportControl"
        Me.Size = New System.Drawing.Size(605, 33)
        Me.paButtons.ResumeLayout(False)
        Me.paCommit.ResumeLayout(False)
        CType(Me.btnCommit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpAction.ResumeLayout(False)
        CType(Me.swcWhatLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.swcWhatLength.ResumeLayout(False)
        Me.ccLength.ResumeLayout(False)
        CType(Me.nudLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ccWhat.ResumeLayout(False)
        Me.ccWhat.PerformLayout()
        CType(Me.lblWhat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.swcFindIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.swcFindIndex.ResumeLayout(False)
        Me.ccIndex.ResumeLayout(False)
        CType(Me.nudIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ccFind.ResumeLayout(False)
        Me.ccFind.PerformLayout()
        Me.ccCase.ResumeLayout(False)
        CType(Me.chkCase_XP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrEditReportControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents paButtons As System.Windows.Forms.Panel
    Protected Friend WithEvents rbDelete_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Protected Friend WithEvents rbInsertBefore_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Protected Friend WithEvents rbInsertAt_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Protected Friend WithEvents rbReplace_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Protected Friend WithEvents rbInsertAfter_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Friend WithEvents paCommit As System.Windows.Forms.Panel
    Friend WithEvents tlpAction As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents swcWhatLength As SwitchContainer
    Friend WithEvents swcFindIndex As SwitchContainer
    Protected Friend WithEvents rbFill_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Friend WithEvents ccFind As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents lblFind As BRIDAVEX.Base.Controls.MultipleState.Label
    Friend WithEvents txFind As System.Windows.Forms.TextBox
    Friend WithEvents ccWhat As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents txWhat As System.Windows.Forms.TextBox
    Friend WithEvents lblWhat As BRIDAVEX.Base.Controls.MultipleState.Label
    Friend WithEvents btnCommit As BRIDAVEX.Base.Controls.MultipleState.Button
    Friend WithEvents ccIndex As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents lblIndex As BRIDAVEX.Base.Controls.MultipleState.Label
    Friend WithEvents nudIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbIndexPos As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Friend WithEvents rbIndexEnd As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Friend WithEvents ccLength As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents lblLength As BRIDAVEX.Base.Controls.MultipleState.Label
    Friend WithEvents nudLength As System.Windows.Forms.NumericUpDown
    Protected Friend WithEvents rbFind_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Protected Friend WithEvents rbInsertPrefix_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Protected Friend WithEvents rbInsertSuffix_XP As BRIDAVEX.Base.Controls.ToolTip.RadioButton
    Friend WithEvents imActions As System.Windows.Forms.ImageList
    Friend WithEvents ccCase As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents chkCase_XP As BRIDAVEX.Base.Controls.MultipleState.CheckBox
    Friend WithEvents lrEditReportControl As CADTeam.Common.LangRes
    Friend WithEvents btnSync_XP As BRIDAVEX.Base.Controls.ToolTip.Button
End Class
