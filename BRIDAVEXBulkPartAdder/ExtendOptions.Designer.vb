Partial Class ExtendOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ctrPartList As BRIDAVEX.Controls.DocumentListView
    Friend WithEvents splSep As System.Windows.Forms.Splitter
    Friend WithEvents ctrCatTree As BRIDAVEX.Controls.CatViewer
    Friend WithEvents lrExtendOptions As CADTeam.Common.LangRes

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExtendOptions))
        Me.lrExtendOptions = New CADTeam.Common.LangRes(Me.components)
        Me.ctrCatTree = New BRIDAVEX.Controls.CatViewer
        Me.splSep = New System.Windows.Forms.Splitter
        Me.ctrPartList = New BRIDAVEX.Controls.DocumentListView
        CType(Me.lrExtendOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrPartList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lrExtendOptions
        '
        Me.lrExtendOptions.CallInEndInit = False
        Me.lrExtendOptions.ControlClass = "ExtendOptions"
        Me.lrExtendOptions.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrExtendOptions.Parent = Me
        '
        'ctrCatTree
        '
        Me.ctrCatTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.ctrCatTree.Location = New System.Drawing.Point(0, 0)
        Me.lrExtendOptions.SetLRSable(Me.ctrCatTree, CADTeam.Common.LRSOption.Visible)
        Me.ctrCatTree.Name = "ctrCatTree"
        Me.ctrCatTree.SaveFileName = Nothing
        Me.ctrCatTree.Size = New System.Drawing.Size(200, 340)
        Me.ctrCatTree.TabIndex = 0
        '
        'splSep
        '
        Me.splSep.Location = New System.Drawing.Point(200, 0)
        Me.lrExtendOptions.SetLRSable(Me.splSep, CADTeam.Common.LRSOption.Visible)
        Me.splSep.Name = "splSep"
        Me.splSep.Size = New System.Drawing.Size(5, 340)
        Me.splSep.TabIndex = 1
        Me.splSep.TabStop = False
        '
        'ctrPartList
        '
        Me.ctrPartList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.ctrPartList.AllowEditing = False
        Me.ctrPartList.AutoCompleteText = BRIDAVEX.Controls.ReportGrid.AutoCompleteEnum.None
        Me.ctrPartList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.ctrPartList.ColumnInfo = "10,0,0,0,0,90,Columns:0{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:1" & _
            "13;}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "6{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "7{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & "8{Width:113;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.ctrPartList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrPartList.ExtendLastCol = True
        Me.ctrPartList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.ctrPartList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ctrPartList.HideColumns = CType(resources.GetObject("ctrPartList.HideColumns"), System.Collections.Specialized.StringCollection)
        Me.ctrPartList.IDColumnName = "id_doc"
        Me.ctrPartList.Location = New System.Drawing.Point(205, 0)
        Me.lrExtendOptions.SetLRSable(Me.ctrPartList, CADTeam.Common.LRSOption.Visible)
        Me.ctrPartList.Name = "ctrPartList"
        Me.ctrPartList.PropertyStorage = Nothing
        Me.ctrPartList.Rows.DefaultSize = 18
        Me.ctrPartList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.ctrPartList.Size = New System.Drawing.Size(228, 340)
        Me.ctrPartList.StyleInfo = resources.GetString("ctrPartList.StyleInfo")
        Me.ctrPartList.TabIndex = 2
        '
        'ExtendOptions
        '
        Me.Controls.Add(Me.ctrPartList)
        Me.Controls.Add(Me.splSep)
        Me.Controls.Add(Me.ctrCatTree)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrExtendOptions.SetLRSable(Me, CADTeam.Common.LRSOption.All)
        Me.Name = "ExtendOptions"
        Me.Size = New System.Drawing.Size(433, 340)
        CType(Me.lrExtendOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrPartList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
