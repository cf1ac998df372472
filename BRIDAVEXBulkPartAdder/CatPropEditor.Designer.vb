Partial Class CatPropEditor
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

    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tlbCatProp As C1.Win.C1Command.C1ToolBar
    Friend WithEvents cmhCatProp As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents cmdNewCat As C1.Win.C1Command.C1Command
    Friend WithEvents pnlCatProp As System.Windows.Forms.Panel
    Friend WithEvents grbCat As System.Windows.Forms.GroupBox
    Friend WithEvents grbProperties As System.Windows.Forms.GroupBox
    Friend WithEvents cmbNorm As System.Windows.Forms.ComboBox
    Friend WithEvents lblNorm As System.Windows.Forms.Label
    Friend WithEvents lblSpecification As System.Windows.Forms.Label
    Friend WithEvents txtSpecification As System.Windows.Forms.TextBox
    Friend WithEvents fxgProps As EditPropGrid
    Friend WithEvents ctrCatEdit As CatTreeEditor
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDeleteCat As C1.Win.C1Command.C1Command
    Friend WithEvents cmdRenameCat As C1.Win.C1Command.C1Command
    Friend WithEvents cmdAddChar As C1.Win.C1Command.C1Command
    Friend WithEvents cmdAddCustom As C1.Win.C1Command.C1Command
    Friend WithEvents cmdDeleteProp As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents splCatProp As System.Windows.Forms.Splitter
    Friend WithEvents cxmCatEdit As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents cxmPropEdit As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink13 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents lrCatPropEditor As CADTeam.Common.LangRes
    Friend WithEvents C1CommandLink14 As C1.Win.C1Command.C1CommandLink

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CatPropEditor))
		Me.tlbCatProp = New C1.Win.C1Command.C1ToolBar
		Me.cmhCatProp = New C1.Win.C1Command.C1CommandHolder
		Me.cmdNewCat = New C1.Win.C1Command.C1Command
		Me.cmdDeleteCat = New C1.Win.C1Command.C1Command
		Me.cmdRenameCat = New C1.Win.C1Command.C1Command
		Me.cmdAddChar = New C1.Win.C1Command.C1Command
		Me.cmdAddCustom = New C1.Win.C1Command.C1Command
		Me.cmdDeleteProp = New C1.Win.C1Command.C1Command
		Me.cxmCatEdit = New C1.Win.C1Command.C1ContextMenu
		Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink
		Me.cxmPropEdit = New C1.Win.C1Command.C1ContextMenu
		Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink14 = New C1.Win.C1Command.C1CommandLink
		Me.fxgProps = New EditPropGrid
		Me.ctrCatEdit = New CatTreeEditor
		Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
		Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
		Me.pnlCatProp = New System.Windows.Forms.Panel
		Me.grbProperties = New System.Windows.Forms.GroupBox
		Me.splCatProp = New System.Windows.Forms.Splitter
		Me.grbCat = New System.Windows.Forms.GroupBox
		Me.txtVersion = New System.Windows.Forms.ComboBox
		Me.lblVersion = New System.Windows.Forms.Label
		Me.cmbNorm = New System.Windows.Forms.ComboBox
		Me.lblNorm = New System.Windows.Forms.Label
		Me.lblSpecification = New System.Windows.Forms.Label
		Me.txtSpecification = New System.Windows.Forms.TextBox
		Me.lrCatPropEditor = New CADTeam.Common.LangRes(Me.components)
		CType(Me.cmhCatProp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fxgProps, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlCatProp.SuspendLayout()
		Me.grbProperties.SuspendLayout()
		Me.grbCat.SuspendLayout()
		CType(Me.lrCatPropEditor, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tlbCatProp
		'
		Me.tlbCatProp.AccessibleName = "Tool Bar"
		Me.tlbCatProp.AutoSize = False
		Me.tlbCatProp.ButtonAlign = System.Drawing.StringAlignment.Near
		Me.tlbCatProp.ButtonWidth = 32
		Me.tlbCatProp.CommandHolder = Me.cmhCatProp
		Me.tlbCatProp.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink4, Me.C1CommandLink6, Me.C1CommandLink7})
		Me.tlbCatProp.Dock = System.Windows.Forms.DockStyle.Top
		Me.tlbCatProp.Location = New System.Drawing.Point(0, 0)
		Me.lrCatPropEditor.SetLRSable(Me.tlbCatProp, CADTeam.Common.LRSOption.lrsText)
		Me.tlbCatProp.MinButtonSize = 32
		Me.tlbCatProp.Movable = False
		Me.tlbCatProp.Name = "tlbCatProp"
		Me.tlbCatProp.Size = New System.Drawing.Size(720, 32)
		Me.tlbCatProp.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
		'
		'cmhCatProp
		'
		Me.cmhCatProp.Commands.Add(Me.cmdNewCat)
		Me.cmhCatProp.Commands.Add(Me.cmdDeleteCat)
		Me.cmhCatProp.Commands.Add(Me.cmdRenameCat)
		Me.cmhCatProp.Commands.Add(Me.cmdAddChar)
		Me.cmhCatProp.Commands.Add(Me.cmdAddCustom)
		Me.cmhCatProp.Commands.Add(Me.cmdDeleteProp)
		Me.cmhCatProp.Commands.Add(Me.cxmCatEdit)
		Me.cmhCatProp.Commands.Add(Me.cxmPropEdit)
		Me.lrCatPropEditor.SetLRSable(Me.cmhCatProp, CADTeam.Common.LRSOption.lrsText)
		Me.cmhCatProp.Owner = Me
		'
		'cmdNewCat
		'
		Me.cmdNewCat.Icon = CType(resources.GetObject("cmdNewCat.Icon"), System.Drawing.Icon)
		Me.lrCatPropEditor.SetLRSable(Me.cmdNewCat, CADTeam.Common.LRSOption.lrsText)
		Me.cmdNewCat.Name = "cmdNewCat"
		Me.cmdNewCat.Text = "New category"
		'
		'cmdDeleteCat
		'
		Me.cmdDeleteCat.Enabled = False
		Me.cmdDeleteCat.Icon = CType(resources.GetObject("cmdDeleteCat.Icon"), System.Drawing.Icon)
		Me.lrCatPropEditor.SetLRSable(Me.cmdDeleteCat, CADTeam.Common.LRSOption.lrsText)
		Me.cmdDeleteCat.Name = "cmdDeleteCat"
		Me.cmdDeleteCat.Text = "Delete category"
		'
		'cmdRenameCat
		'
		Me.cmdRenameCat.Enabled = False
		Me.cmdRenameCat.Icon = CType(resources.GetObject("cmdRenameCat.Icon"), System.Drawing.Icon)
		Me.lrCatPropEditor.SetLRSable(Me.cmdRenameCat, CADTeam.Common.LRSOption.lrsText)
		Me.cmdRenameCat.Name = "cmdRenameCat"
		Me.cmdRenameCat.Text = "Rename category"
		'
		'cmdAddChar
		'
		Me.cmdAddChar.Icon = CType(resources.GetObject("cmdAddChar.Icon"), System.Drawing.Icon)
		Me.lrCatPropEditor.SetLRSable(Me.cmdAddChar, CADTeam.Common.LRSOption.lrsText)
		Me.cmdAddChar.Name = "cmdAddChar"
		Me.cmdAddChar.Text = "Add characteristic"
		'
		'cmdAddCustom
		'
		Me.cmdAddCustom.Icon = CType(resources.GetObject("cmdAddCustom.Icon"), System.Drawing.Icon)
		Me.lrCatPropEditor.SetLRSable(Me.cmdAddCustom, CADTeam.Common.LRSOption.lrsText)
		Me.cmdAddCustom.Name = "cmdAddCustom"
		Me.cmdAddCustom.Text = "Add custom property"
		'
		'cmdDeleteProp
		'
		Me.cmdDeleteProp.Enabled = False
		Me.cmdDeleteProp.Icon = CType(resources.GetObject("cmdDeleteProp.Icon"), System.Drawing.Icon)
		Me.lrCatPropEditor.SetLRSable(Me.cmdDeleteProp, CADTeam.Common.LRSOption.lrsText)
		Me.cmdDeleteProp.Name = "cmdDeleteProp"
		Me.cmdDeleteProp.Text = "Delete property"
		'
		'cxmCatEdit
		'
		Me.cxmCatEdit.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink8, Me.C1CommandLink9, Me.C1CommandLink10})
		Me.cxmCatEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.lrCatPropEditor.SetLRSable(Me.cxmCatEdit, CADTeam.Common.LRSOption.lrsText)
		Me.cxmCatEdit.Name = "cxmCatEdit"
		Me.cxmCatEdit.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
		'
		'C1CommandLink8
		'
		Me.C1CommandLink8.Command = Me.cmdNewCat
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink8, CADTeam.Common.LRSOption.lrsText)
		'
		'C1CommandLink9
		'
		Me.C1CommandLink9.Command = Me.cmdRenameCat
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink9, CADTeam.Common.LRSOption.lrsText)
		'
		'C1CommandLink10
		'
		Me.C1CommandLink10.Command = Me.cmdDeleteCat
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink10, CADTeam.Common.LRSOption.lrsText)
		'
		'cxmPropEdit
		'
		Me.cxmPropEdit.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink11, Me.C1CommandLink13, Me.C1CommandLink14})
		Me.lrCatPropEditor.SetLRSable(Me.cxmPropEdit, CADTeam.Common.LRSOption.lrsText)
		Me.cxmPropEdit.Name = "cxmPropEdit"
		Me.cxmPropEdit.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
		'
		'C1CommandLink11
		'
		Me.C1CommandLink11.Command = Me.cmdAddChar
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink11, CADTeam.Common.LRSOption.lrsText)
		'
		'C1CommandLink13
		'
		Me.C1CommandLink13.Command = Me.cmdAddCustom
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink13, CADTeam.Common.LRSOption.lrsText)
		'
		'C1CommandLink14
		'
		Me.C1CommandLink14.Command = Me.cmdDeleteProp
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink14, CADTeam.Common.LRSOption.lrsText)
		'
		'fxgProps
		'
		Me.fxgProps.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
		Me.fxgProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
							Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fxgProps.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
		Me.cmhCatProp.SetC1ContextMenu(Me.fxgProps, Me.cxmPropEdit)
		Me.fxgProps.ColumnInfo = "5,0,0,0,0,90,Columns:0{Width:50;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:51;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:48;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:48;}" & Global.Microsoft.VisualBasic.ChrW(9)
		Me.fxgProps.ExtendLastCol = True
		Me.fxgProps.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.fxgProps.Location = New System.Drawing.Point(8, 24)
		Me.lrCatPropEditor.SetLRSable(Me.fxgProps, CADTeam.Common.LRSOption.lrsText)
		Me.fxgProps.Name = "fxgProps"
		Me.fxgProps.Rows.Count = 1
		Me.fxgProps.Rows.DefaultSize = 18
		Me.fxgProps.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
		Me.fxgProps.Size = New System.Drawing.Size(472, 380)
		Me.fxgProps.StyleInfo = resources.GetString("fxgProps.StyleInfo")
		Me.fxgProps.TabIndex = 0
		'
		'ctrCatEdit
		'
		Me.ctrCatEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
							Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ctrCatEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.cmhCatProp.SetC1ContextMenu(Me.ctrCatEdit, Me.cxmCatEdit)
		Me.ctrCatEdit.Location = New System.Drawing.Point(8, 24)
		Me.lrCatPropEditor.SetLRSable(Me.ctrCatEdit, CADTeam.Common.LRSOption.lrsText)
		Me.ctrCatEdit.Name = "ctrCatEdit"
		Me.ctrCatEdit.SaveFileName = Nothing
		Me.ctrCatEdit.Size = New System.Drawing.Size(204, 352)
		Me.ctrCatEdit.TabIndex = 0
		'
		'C1CommandLink1
		'
		Me.C1CommandLink1.Command = Me.cmdNewCat
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink1, CADTeam.Common.LRSOption.lrsText)
		'
		'C1CommandLink2
		'
		Me.C1CommandLink2.Command = Me.cmdRenameCat
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink2, CADTeam.Common.LRSOption.lrsText)
		Me.C1CommandLink2.SortOrder = 1
		'
		'C1CommandLink3
		'
		Me.C1CommandLink3.Command = Me.cmdDeleteCat
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink3, CADTeam.Common.LRSOption.lrsText)
		Me.C1CommandLink3.SortOrder = 2
		'
		'C1CommandLink4
		'
		Me.C1CommandLink4.Command = Me.cmdAddChar
		Me.C1CommandLink4.Delimiter = True
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink4, CADTeam.Common.LRSOption.lrsText)
		Me.C1CommandLink4.SortOrder = 3
		'
		'C1CommandLink6
		'
		Me.C1CommandLink6.Command = Me.cmdAddCustom
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink6, CADTeam.Common.LRSOption.lrsText)
		Me.C1CommandLink6.SortOrder = 4
		'
		'C1CommandLink7
		'
		Me.C1CommandLink7.Command = Me.cmdDeleteProp
		Me.lrCatPropEditor.SetLRSable(Me.C1CommandLink7, CADTeam.Common.LRSOption.lrsText)
		Me.C1CommandLink7.SortOrder = 5
		'
		'pnlCatProp
		'
		Me.pnlCatProp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
							Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlCatProp.Controls.Add(Me.grbProperties)
		Me.pnlCatProp.Controls.Add(Me.splCatProp)
		Me.pnlCatProp.Controls.Add(Me.grbCat)
		Me.pnlCatProp.Location = New System.Drawing.Point(4, 36)
		Me.lrCatPropEditor.SetLRSable(Me.pnlCatProp, CADTeam.Common.LRSOption.lrsText)
		Me.pnlCatProp.Name = "pnlCatProp"
		Me.pnlCatProp.Size = New System.Drawing.Size(712, 412)
		Me.pnlCatProp.TabIndex = 1
		'
		'grbProperties
		'
		Me.grbProperties.Controls.Add(Me.fxgProps)
		Me.grbProperties.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grbProperties.Location = New System.Drawing.Point(223, 0)
		Me.lrCatPropEditor.SetLRSable(Me.grbProperties, CADTeam.Common.LRSOption.lrsText)
		Me.grbProperties.Name = "grbProperties"
		Me.grbProperties.Size = New System.Drawing.Size(489, 412)
		Me.grbProperties.TabIndex = 2
		Me.grbProperties.TabStop = False
		Me.grbProperties.Text = "Properties"
		'
		'splCatProp
		'
		Me.splCatProp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.splCatProp.Location = New System.Drawing.Point(220, 0)
		Me.lrCatPropEditor.SetLRSable(Me.splCatProp, CADTeam.Common.LRSOption.lrsText)
		Me.splCatProp.MinExtra = 200
		Me.splCatProp.MinSize = 150
		Me.splCatProp.Name = "splCatProp"
		Me.splCatProp.Size = New System.Drawing.Size(3, 412)
		Me.splCatProp.TabIndex = 1
		Me.splCatProp.TabStop = False
		'
		'grbCat
		'
		Me.grbCat.Controls.Add(Me.txtVersion)
		Me.grbCat.Controls.Add(Me.lblVersion)
		Me.grbCat.Controls.Add(Me.ctrCatEdit)
		Me.grbCat.Dock = System.Windows.Forms.DockStyle.Left
		Me.grbCat.Location = New System.Drawing.Point(0, 0)
		Me.lrCatPropEditor.SetLRSable(Me.grbCat, CADTeam.Common.LRSOption.lrsText)
		Me.grbCat.Name = "grbCat"
		Me.grbCat.Size = New System.Drawing.Size(220, 412)
		Me.grbCat.TabIndex = 0
		Me.grbCat.TabStop = False
		Me.grbCat.Text = "Category"
		'
		'txtVersion
		'
		Me.txtVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtVersion.Location = New System.Drawing.Point(92, 384)
		Me.lrCatPropEditor.SetLRSable(Me.txtVersion, CADTeam.Common.LRSOption.lrsTooltip)
		Me.txtVersion.Name = "txtVersion"
		Me.txtVersion.Size = New System.Drawing.Size(120, 21)
		Me.txtVersion.TabIndex = 2
		'
		'lblVersion
		'
		Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblVersion.Location = New System.Drawing.Point(12, 388)
		Me.lrCatPropEditor.SetLRSable(Me.lblVersion, CADTeam.Common.LRSOption.lrsText)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(76, 16)
		Me.lblVersion.TabIndex = 1
		Me.lblVersion.Text = "Version:"
		'
		'cmbNorm
		'
		Me.cmbNorm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmbNorm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbNorm.Location = New System.Drawing.Point(564, 472)
		Me.lrCatPropEditor.SetLRSable(Me.cmbNorm, CADTeam.Common.LRSOption.lrsTooltip)
		Me.cmbNorm.Name = "cmbNorm"
		Me.cmbNorm.Size = New System.Drawing.Size(148, 21)
		Me.cmbNorm.TabIndex = 15
		'
		'lblNorm
		'
		Me.lblNorm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblNorm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.lblNorm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.lblNorm.Location = New System.Drawing.Point(564, 456)
		Me.lrCatPropEditor.SetLRSable(Me.lblNorm, CADTeam.Common.LRSOption.lrsText)
		Me.lblNorm.Name = "lblNorm"
		Me.lblNorm.Size = New System.Drawing.Size(148, 16)
		Me.lblNorm.TabIndex = 14
		Me.lblNorm.Text = "Norm:"
		'
		'lblSpecification
		'
		Me.lblSpecification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSpecification.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.lblSpecification.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.lblSpecification.Location = New System.Drawing.Point(8, 456)
		Me.lrCatPropEditor.SetLRSable(Me.lblSpecification, CADTeam.Common.LRSOption.lrsText)
		Me.lblSpecification.Name = "lblSpecification"
		Me.lblSpecification.Size = New System.Drawing.Size(548, 16)
		Me.lblSpecification.TabIndex = 13
		Me.lblSpecification.Text = "Specification:"
		'
		'txtSpecification
		'
		Me.txtSpecification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtSpecification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtSpecification.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.txtSpecification.Location = New System.Drawing.Point(8, 472)
		Me.lrCatPropEditor.SetLRSable(Me.txtSpecification, CADTeam.Common.LRSOption.lrsTooltip)
		Me.txtSpecification.Name = "txtSpecification"
		Me.txtSpecification.Size = New System.Drawing.Size(548, 21)
		Me.txtSpecification.TabIndex = 12
		'
		'lrCatPropEditor
		'
		Me.lrCatPropEditor.CallInEndInit = False
		Me.lrCatPropEditor.ControlClass = "CatPropEditor"
		Me.lrCatPropEditor.Namespace = "BRIDAVEX.BulkPartAdder"
		Me.lrCatPropEditor.Parent = Me
		'
		'CatPropEditor
		'
		Me.Controls.Add(Me.cmbNorm)
		Me.Controls.Add(Me.lblNorm)
		Me.Controls.Add(Me.lblSpecification)
		Me.Controls.Add(Me.txtSpecification)
		Me.Controls.Add(Me.pnlCatProp)
		Me.Controls.Add(Me.tlbCatProp)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.lrCatPropEditor.SetLRSable(Me, CADTeam.Common.LRSOption.lrsText)
		Me.Name = "CatPropEditor"
		Me.Size = New System.Drawing.Size(720, 504)
		CType(Me.cmhCatProp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fxgProps, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlCatProp.ResumeLayout(False)
		Me.grbProperties.ResumeLayout(False)
		Me.grbCat.ResumeLayout(False)
		Me.grbCat.PerformLayout()
		CType(Me.lrCatPropEditor, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
