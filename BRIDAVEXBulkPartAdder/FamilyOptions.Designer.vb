Partial Class FamilyOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtMaster As System.Windows.Forms.TextBox
    Friend WithEvents btnMaster As BRIDAVEX.Base.Controls.ToolTip.Button
    Friend WithEvents fxgMembers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lrFamilyOptions As AlleVia.Common.LangRes
    Friend WithEvents lblMaster As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediate l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FamilyOptions))
        Me.txtMaster = New System.Windows.Forms.TextBox
        Me.btnMaster = New BRIDAVEX.Base.Controls.ToolTip.Button
        Me.lblMaster = New System.Windows.Forms.Label
        Me.fxgMembers = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lrFamilyOptions = New AlleVia.Common.LangRes(Me.components)
        CType(Me.fxgMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrFamilyOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMaster
        '
        Me.txtMaster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaster.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaster.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaster.Location = New System.Drawing.Point(4, 28)
        Me.lrFamilyOptions.SetLRSable(Me.txtMaster, AlleVia.Common.LRSOption.Text)
        Me.txtMaster.Name = "txtMaster"
        Me.txtMaster.ReadOnly = True
        Me.txtMaster.Size = New System.Drawing.Size(401, 21)
        Me.txtMaster.TabIndex = 0
        '
        'btnMaster
        '
        Me.btnMaster.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaster.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMaster.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnMaster.Location = New System.Drawing.Point(404, 28)
        Me.lrFamilyOptions.SetLRSable(Me.btnMaster, AlleVia.Common.LRSOption.All)
        Me.btnMaster.Name = "btnMaster"
        Me.btnMaster.Size = New System.Drawing.Size(25, 21)
        Me.btnMaster.TabIndex = 1
        Me.btnMaster.Text = ".."
        Me.btnMaster.ToolTipText = Nothing
        '
        'lblMaster
        '
        Me.lblMaster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaster.Location = New System.Drawing.Point(8, 8)
        Me.lrFamilyOptions.SetLRSable(Me.lblMaster, AlleVia.Common.LRSOption.All)
        Me.lblMaster.Name = "lblMaster"
        Me.lblMaster.Size = New System.Drawing.Size(417, 16)
        Me.lblMaster.TabIndex = 2
        Me.lblMaster.Text = "Family Of Parts Master file:"
        '
        'fxgMembers
        '
        Me.fxgMembers.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fxgMembers.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgMembers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fxgMembers.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.fxgMembers.ColumnInfo = "3,0,0,0,0,90,Columns:"
        Me.fxgMembers.ExtendLastCol = True
        Me.fxgMembers.Location = New System.Drawing.Point(4, 60)
        Me.lrFamilyOptions.SetLRSable(Me.fxgMembers, AlleVia.Common.LRSOption.None)
        Me.fxgMembers.Name = "fxgMembers"
        Me.fxgMembers.Rows.Count = 1
        Me.fxgMembers.Rows.DefaultSize = 18
        Me.fxgMembers.Size = New System.Drawing.Size(425, 272)
        Me.fxgMembers.StyleInfo = resources.GetString("fxgMembers.StyleInfo")
        Me.fxgMembers.TabIndex = 3
        '
        'lrFamilyOptions
        '
        Me.lrFamilyOptions.CallInEndInit = False
        Me.lrFamilyOptions.ControlClass = "FamilyOptions"
        Me.lrFamilyOptions.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrFamilyOptions.Parent = Me
        '
        'FamilyOptions
        '
        Me.Controls.Add(Me.fxgMembers)
        Me.Controls.Add(Me.lblMaster)
        Me.Controls.Add(Me.btnMaster)
        Me.Controls.Add(Me.txtMaster)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrFamilyOptions.SetLRSable(Me, AlleVia.Common.LRSOption.All)
        Me.Name = "FamilyOptions"
        Me.Size = New System.Drawing.Size(433, 340)
        CType(Me.fxgMembers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrFamilyOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
