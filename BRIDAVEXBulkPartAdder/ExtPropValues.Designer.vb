Partial Class ExtPropValues
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents spcPropsVals As System.Windows.Forms.SplitContainer
    Friend WithEvents fxgProps As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fxgValues As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblProps As System.Windows.Forms.Label
    Friend WithEvents lblValues As System.Windows.Forms.Label
    Friend WithEvents nudCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lrExtendOptions As CADTeam.Common.LangRes
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExtPropValues))
        Me.lrExtendOptions = New CADTeam.Common.LangRes(Me.components)
        Me.spcPropsVals = New System.Windows.Forms.SplitContainer()
        Me.lblProps = New System.Windows.Forms.Label()
        Me.fxgProps = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblValues = New System.Windows.Forms.Label()
        Me.fxgValues = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.nudCount = New System.Windows.Forms.NumericUpDown()
        CType(Me.lrExtendOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcPropsVals.Panel1.SuspendLayout()
        Me.spcPropsVals.Panel2.SuspendLayout()
        Me.spcPropsVals.SuspendLayout()
        CType(Me.fxgProps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fxgValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lrExtendOptions
        '
        Me.lrExtendOptions.CallInEndInit = False
        Me.lrExtendOptions.ControlClass = "ExtendOptions"
        Me.lrExtendOptions.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrExtendOptions.Parent = Me
        '
        'spcPropsVals
        '
        Me.spcPropsVals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcPropsVals.Location = New System.Drawing.Point(0, 0)
        Me.lrExtendOptions.SetLRSable(Me.spcPropsVals, CADTeam.Common.LRSOption.Localize)
        Me.spcPropsVals.Name = "spcPropsVals"
        '
        'spcPropsVals.Panel1
        '
        Me.spcPropsVals.Panel1.Controls.Add(Me.nudCount)
        Me.spcPropsVals.Panel1.Controls.Add(Me.lblProps)
        Me.spcPropsVals.Panel1.Controls.Add(Me.fxgProps)
        Me.lrExtendOptions.SetLRSable(Me.spcPropsVals.Panel1, CADTeam.Common.LRSOption.Localize)
        Me.spcPropsVals.Panel1MinSize = 250
        '
        'spcPropsVals.Panel2
        '
        Me.spcPropsVals.Panel2.Controls.Add(Me.lblValues)
        Me.spcPropsVals.Panel2.Controls.Add(Me.fxgValues)
        Me.lrExtendOptions.SetLRSable(Me.spcPropsVals.Panel2, CADTeam.Common.LRSOption.Localize)
        Me.spcPropsVals.Panel2MinSize = 100
        Me.spcPropsVals.Size = New System.Drawing.Size(470, 347)
        Me.spcPropsVals.SplitterDistance = 274
        Me.spcPropsVals.TabIndex = 0
        '
        'lblProps
        '
        Me.lblProps.AutoSize = True
        Me.lblProps.Location = New System.Drawing.Point(10, 12)
        Me.lrExtendOptions.SetLRSable(Me.lblProps, CADTeam.Common.LRSOption.Localize)
        Me.lblProps.Name = "lblProps"
        Me.lblProps.Size = New System.Drawing.Size(127, 13)
        Me.lblProps.TabIndex = 1
        Me.lblProps.Text = "Extending characteristics"
        '
        'fxgProps
        '
        Me.fxgProps.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fxgProps.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fxgProps.AutoResize = False
        Me.fxgProps.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fxgProps.ColumnInfo = "2,0,0,0,0,90,Columns:"
        Me.fxgProps.ExtendLastCol = True
        Me.fxgProps.Location = New System.Drawing.Point(3, 32)
        Me.lrExtendOptions.SetLRSable(Me.fxgProps, CADTeam.Common.LRSOption.None)
        Me.fxgProps.Name = "fxgProps"
        Me.fxgProps.Rows.Count = 1
        Me.fxgProps.Rows.DefaultSize = 18
        Me.fxgProps.Size = New System.Drawing.Size(268, 312)
        Me.fxgProps.StyleInfo = resources.GetString("fxgProps.StyleInfo")
        Me.fxgProps.TabIndex = 0
        '
        'lblValues
        '
        Me.lblValues.AutoSize = True
        Me.lblValues.Location = New System.Drawing.Point(13, 12)
        Me.lrExtendOptions.SetLRSable(Me.lblValues, CADTeam.Common.LRSOption.Localize)
        Me.lblValues.Name = "lblValues"
        Me.lblValues.Size = New System.Drawing.Size(142, 13)
        Me.lblValues.TabIndex = 2
        Me.lblValues.Text = "Predefined values (optional)"
        '
        'fxgValues
        '
        Me.fxgValues.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fxgValues.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fxgValues.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fxgValues.AutoClipboard = True
        Me.fxgValues.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fxgValues.ColumnInfo = "1,0,0,0,0,90,Columns:"
        Me.fxgValues.ExtendLastCol = True
        Me.fxgValues.Location = New System.Drawing.Point(3, 32)
        Me.lrExtendOptions.SetLRSable(Me.fxgValues, CADTeam.Common.LRSOption.None)
        Me.fxgValues.Name = "fxgValues"
        Me.fxgValues.Rows.Count = 1
        Me.fxgValues.Rows.DefaultSize = 18
        Me.fxgValues.Size = New System.Drawing.Size(186, 312)
        Me.fxgValues.StyleInfo = resources.GetString("fxgValues.StyleInfo")
        Me.fxgValues.TabIndex = 1
        '
        'nudCount
        '
        Me.nudCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudCount.Location = New System.Drawing.Point(188, 6)
        Me.lrExtendOptions.SetLRSable(Me.nudCount, CADTeam.Common.LRSOption.Localize)
        Me.nudCount.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCount.Name = "nudCount"
        Me.nudCount.Size = New System.Drawing.Size(68, 21)
        Me.nudCount.TabIndex = 2
        Me.nudCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCount.Visible = False
        '
        'ExtPropValues
        '
        Me.Controls.Add(Me.spcPropsVals)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrExtendOptions.SetLRSable(Me, CADTeam.Common.LRSOption.Localize)
        Me.Name = "ExtPropValues"
        Me.Size = New System.Drawing.Size(470, 347)
        CType(Me.lrExtendOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcPropsVals.Panel1.ResumeLayout(False)
        Me.spcPropsVals.Panel1.PerformLayout()
        Me.spcPropsVals.Panel2.ResumeLayout(False)
        Me.spcPropsVals.Panel2.PerformLayout()
        Me.spcPropsVals.ResumeLayout(False)
        CType(Me.fxgProps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fxgValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
