<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtPartNames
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

    Friend WithEvents lblCommon As System.Windows.Forms.Label
    Friend WithEvents txtCommon As System.Windows.Forms.TextBox
    Friend WithEvents chkGenFilenames As System.Windows.Forms.CheckBox
    Friend WithEvents fxgNames As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lrExtPartNames As CADTeam.Common.LangRes

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblCommon = New System.Windows.Forms.Label()
        Me.txtCommon = New System.Windows.Forms.TextBox()
        Me.chkGenFilenames = New System.Windows.Forms.CheckBox()
        Me.fxgNames = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lrExtPartNames = New CADTeam.Common.LangRes(Me.components)
        CType(Me.fxgNames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrExtPartNames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCommon
        '
        Me.lblCommon.AutoSize = True
        Me.lblCommon.Location = New System.Drawing.Point(3, 8)
        Me.lrExtPartNames.SetLRSable(Me.lblCommon, CADTeam.Common.LRSOption.LRS)
        Me.lblCommon.Name = "lblCommon"
        Me.lblCommon.Text = "Pattern of the part names"
        '
        'txtCommon
        '
        Me.txtCommon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommon.Location = New System.Drawing.Point(3, 26)
        Me.txtCommon.Name = "txtCommon"
        Me.txtCommon.Size = New System.Drawing.Size(464, 20)
        Me.txtCommon.TabIndex = 0
        '
        'chkGenFilenames
        '
        Me.chkGenFilenames.Location = New System.Drawing.Point(3, 52)
        Me.lrExtPartNames.SetLRSable(Me.chkGenFilenames, CADTeam.Common.LRSOption.LRS)
        Me.chkGenFilenames.Name = "chkGenFilenames"
        Me.chkGenFilenames.Size = New System.Drawing.Size(464, 20)
        Me.chkGenFilenames.TabIndex = 1
        Me.chkGenFilenames.Text = "Make the file names from the part names"
        '
        'fxgNames
        '
        Me.fxgNames.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fxgNames.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fxgNames.ColumnInfo = "3,0,0,0,0,90,Columns:"
        Me.fxgNames.ExtendLastCol = True
        Me.fxgNames.Location = New System.Drawing.Point(3, 78)
        Me.fxgNames.Name = "fxgNames"
        Me.fxgNames.Rows.Count = 1
        Me.fxgNames.Rows.DefaultSize = 18
        Me.fxgNames.Size = New System.Drawing.Size(464, 266)
        Me.fxgNames.TabIndex = 2
        '
        'lrExtPartNames
        '
        Me.lrExtPartNames.CallInEndInit = False
        Me.lrExtPartNames.ControlClass = "ExtPartNames"
        Me.lrExtPartNames.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrExtPartNames.Parent = Me
        '
        'ExtPartNames
        '
        Me.Controls.Add(Me.fxgNames)
        Me.Controls.Add(Me.chkGenFilenames)
        Me.Controls.Add(Me.txtCommon)
        Me.Controls.Add(Me.lblCommon)
        Me.Name = "ExtPartNames"
        Me.Size = New System.Drawing.Size(470, 347)
        CType(Me.fxgNames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrExtPartNames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
