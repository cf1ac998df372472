Partial Class VisNavEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            Try
                BRIDAVEX.Base.FileServer.DeleteFile(BRIDAVEX.Base.FileServer.BuildPath(BRIDAVEX.Base.FileServer.GetTempDirectory(), "VisNavPreview.png"), True)
            Catch ex As Exception
            End Try
     
        End If

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grbParentCat As System.Windows.Forms.GroupBox
    Friend WithEvents grbEndCat As System.Windows.Forms.GroupBox
    Friend WithEvents txtVisNavCatParent As System.Windows.Forms.TextBox
    Friend WithEvents lblVisNavCat As System.Windows.Forms.Label
    Friend WithEvents txtVisNavCatEnd As System.Windows.Forms.TextBox
    Friend WithEvents btnEndImage As System.Windows.Forms.Button
    Friend WithEvents lblEndImage As System.Windows.Forms.Label
    Friend WithEvents txtEndImage As System.Windows.Forms.TextBox
    Friend WithEvents lblCatSpec As System.Windows.Forms.Label
    Friend WithEvents txtCatSpec As System.Windows.Forms.TextBox
    Friend WithEvents pbxEndCat As System.Windows.Forms.PictureBox
    Friend WithEvents lblEndDot As System.Windows.Forms.Label
    Friend WithEvents lrVisNavEditor As CADTeam.Common.LangRes
    Friend WithEvents btnPreviewCode As System.Windows.Forms.Button
    Friend WithEvents lblPreviewCode As System.Windows.Forms.Label
    Friend WithEvents txtPreviewCode As System.Windows.Forms.TextBox
    Friend WithEvents ctrVisNav As BRIDAVEX.BulkPartAdder.EditVisNavControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grbParentCat = New System.Windows.Forms.GroupBox()
        Me.ctrVisNav = New BRIDAVEX.BulkPartAdder.EditVisNavControl()
        Me.grbEndCat = New System.Windows.Forms.GroupBox()
        Me.txtVisNavCatParent = New System.Windows.Forms.TextBox()
        Me.lblVisNavCat = New System.Windows.Forms.Label()
        Me.txtVisNavCatEnd = New System.Windows.Forms.TextBox()
        Me.btnEndImage = New System.Windows.Forms.Button()
        Me.lblEndImage = New System.Windows.Forms.Label()
        Me.txtEndImage = New System.Windows.Forms.TextBox()
        Me.lblCatSpec = New System.Windows.Forms.Label()
        Me.txtCatSpec = New System.Windows.Forms.TextBox()
        Me.pbxEndCat = New System.Windows.Forms.PictureBox()
        Me.lblEndDot = New System.Windows.Forms.Label()
        Me.lrVisNavEditor = New CADTeam.Common.LangRes(Me.components)
        Me.btnPreviewCode = New System.Windows.Forms.Button()
        Me.lblPreviewCode = New System.Windows.Forms.Label()
        Me.txtPreviewCode = New System.Windows.Forms.TextBox()
        Me.grbParentCat.SuspendLayout()
        Me.grbEndCat.SuspendLayout()
        CType(Me.pbxEndCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrVisNavEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grbParentCat
        '
        Me.grbParentCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grbParentCat.Controls.Add(Me.ctrVisNav)
        Me.grbParentCat.Location = New System.Drawing.Point(4, 4)
        Me.lrVisNavEditor.SetLRSable(Me.grbParentCat, CADTeam.Common.LRSOption.Translatable)
        Me.grbParentCat.Name = "grbParentCat"
        Me.grbParentCat.Size = New System.Drawing.Size(507, 214)
        Me.grbParentCat.TabIndex = 10
        Me.grbParentCat.TabStop = False
        Me.grbParentCat.Text = "Parent category"
        '
        'ctrVisNav
        '
        Me.ctrVisNav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctrVisNav.CurrentLevelVNC = Nothing
        Me.ctrVisNav.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ctrVisNav.Location = New System.Drawing.Point(8, 16)
        Me.lrVisNavEditor.SetLRSable(Me.ctrVisNav, CADTeam.Common.LRSOption.Translatable)
        Me.ctrVisNav.Name = "ctrVisNav"
        Me.ctrVisNav.Size = New System.Drawing.Size(491, 190)
        Me.ctrVisNav.TabIndex = 0
        '
        'grbEndCat
        '
        Me.grbEndCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbEndCat.Controls.Add(Me.txtVisNavCatParent)
        Me.grbEndCat.Controls.Add(Me.lblVisNavCat)
        Me.grbEndCat.Controls.Add(Me.txtVisNavCatEnd)
        Me.grbEndCat.Controls.Add(Me.btnEndImage)
        Me.grbEndCat.Controls.Add(Me.lblEndImage)
        Me.grbEndCat.Controls.Add(Me.txtEndImage)
        Me.grbEndCat.Controls.Add(Me.lblCatSpec)
        Me.grbEndCat.Controls.Add(Me.txtCatSpec)
        Me.grbEndCat.Controls.Add(Me.pbxEndCat)
        Me.grbEndCat.Controls.Add(Me.lblEndDot)
        Me.grbEndCat.Location = New System.Drawing.Point(4, 224)
        Me.lrVisNavEditor.SetLRSable(Me.grbEndCat, CADTeam.Common.LRSOption.Translatable)
        Me.grbEndCat.Name = "grbEndCat"
        Me.grbEndCat.Size = New System.Drawing.Size(507, 140)
        Me.grbEndCat.TabIndex = 9
        Me.grbEndCat.TabStop = False
        Me.grbEndCat.Text = "End category"
        '
        'txtVisNavCatParent
        '
        Me.txtVisNavCatParent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVisNavCatParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVisNavCatParent.Location = New System.Drawing.Point(320, 20)
        Me.lrVisNavEditor.SetLRSable(Me.txtVisNavCatParent, CADTeam.Common.LRSOption.NotTranslatable)
        Me.txtVisNavCatParent.Name = "txtVisNavCatParent"
        Me.txtVisNavCatParent.ReadOnly = True
        Me.txtVisNavCatParent.Size = New System.Drawing.Size(107, 21)
        Me.txtVisNavCatParent.TabIndex = 25
        Me.txtVisNavCatParent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVisNavCat
        '
        Me.lblVisNavCat.Location = New System.Drawing.Point(148, 24)
        Me.lrVisNavEditor.SetLRSable(Me.lblVisNavCat, CADTeam.Common.LRSOption.Translatable)
        Me.lblVisNavCat.Name = "lblVisNavCat"
        Me.lblVisNavCat.Size = New System.Drawing.Size(168, 16)
        Me.lblVisNavCat.TabIndex = 24
        Me.lblVisNavCat.Text = "Visual navigation code:"
        '
        'txtVisNavCatEnd
        '
        Me.txtVisNavCatEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVisNavCatEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVisNavCatEnd.Location = New System.Drawing.Point(435, 20)
        Me.lrVisNavEditor.SetLRSable(Me.txtVisNavCatEnd, CADTeam.Common.LRSOption.NotTranslatable)
        Me.txtVisNavCatEnd.Name = "txtVisNavCatEnd"
        Me.txtVisNavCatEnd.Size = New System.Drawing.Size(60, 21)
        Me.txtVisNavCatEnd.TabIndex = 23
        '
        'btnEndImage
        '
        Me.btnEndImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEndImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEndImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnEndImage.Location = New System.Drawing.Point(471, 111)
        Me.lrVisNavEditor.SetLRSable(Me.btnEndImage, CADTeam.Common.LRSOption.NotTranslatable)
        Me.btnEndImage.Name = "btnEndImage"
        Me.btnEndImage.Size = New System.Drawing.Size(24, 21)
        Me.btnEndImage.TabIndex = 22
        Me.btnEndImage.Text = ".."
        Me.btnEndImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEndImage
        '
        Me.lblEndImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEndImage.Location = New System.Drawing.Point(148, 95)
        Me.lrVisNavEditor.SetLRSable(Me.lblEndImage, CADTeam.Common.LRSOption.Translatable)
        Me.lblEndImage.Name = "lblEndImage"
        Me.lblEndImage.Size = New System.Drawing.Size(343, 16)
        Me.lblEndImage.TabIndex = 4
        Me.lblEndImage.Text = "Category thumbnail:"
        '
        'txtEndImage
        '
        Me.txtEndImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEndImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEndImage.Location = New System.Drawing.Point(140, 111)
        Me.lrVisNavEditor.SetLRSable(Me.txtEndImage, CADTeam.Common.LRSOption.NotTranslatable)
        Me.txtEndImage.Name = "txtEndImage"
        Me.txtEndImage.ReadOnly = True
        Me.txtEndImage.Size = New System.Drawing.Size(335, 21)
        Me.txtEndImage.TabIndex = 3
        '
        'lblCatSpec
        '
        Me.lblCatSpec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCatSpec.Location = New System.Drawing.Point(148, 51)
        Me.lrVisNavEditor.SetLRSable(Me.lblCatSpec, CADTeam.Common.LRSOption.Translatable)
        Me.lblCatSpec.Name = "lblCatSpec"
        Me.lblCatSpec.Size = New System.Drawing.Size(343, 16)
        Me.lblCatSpec.TabIndex = 2
        Me.lblCatSpec.Text = "Category name:"
        '
        'txtCatSpec
        '
        Me.txtCatSpec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCatSpec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCatSpec.Location = New System.Drawing.Point(140, 67)
        Me.lrVisNavEditor.SetLRSable(Me.txtCatSpec, CADTeam.Common.LRSOption.NotTranslatable)
        Me.txtCatSpec.Name = "txtCatSpec"
        Me.txtCatSpec.ReadOnly = True
        Me.txtCatSpec.Size = New System.Drawing.Size(355, 21)
        Me.txtCatSpec.TabIndex = 1
        '
        'pbxEndCat
        '
        Me.pbxEndCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbxEndCat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxEndCat.Location = New System.Drawing.Point(8, 28)
        Me.lrVisNavEditor.SetLRSable(Me.pbxEndCat, CADTeam.Common.LRSOption.NotTranslatable)
        Me.pbxEndCat.Name = "pbxEndCat"
        Me.pbxEndCat.Size = New System.Drawing.Size(124, 104)
        Me.pbxEndCat.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxEndCat.TabIndex = 0
        Me.pbxEndCat.TabStop = False
        '
        'lblEndDot
        '
        Me.lblEndDot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEndDot.Location = New System.Drawing.Point(427, 24)
        Me.lrVisNavEditor.SetLRSable(Me.lblEndDot, CADTeam.Common.LRSOption.Translatable)
        Me.lblEndDot.Name = "lblEndDot"
        Me.lblEndDot.Size = New System.Drawing.Size(10, 16)
        Me.lblEndDot.TabIndex = 26
        Me.lblEndDot.Text = "."
        '
        'lrVisNavEditor
        '
        Me.lrVisNavEditor.CallInEndInit = False
        Me.lrVisNavEditor.ControlClass = "VisNavEditor"
        Me.lrVisNavEditor.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrVisNavEditor.Parent = Me
        '
        'btnPreviewCode
        '
        Me.btnPreviewCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreviewCode.Enabled = False
        Me.btnPreviewCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreviewCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnPreviewCode.Location = New System.Drawing.Point(475, 372)
        Me.lrVisNavEditor.SetLRSable(Me.btnPreviewCode, CADTeam.Common.LRSOption.NotTranslatable)
        Me.btnPreviewCode.Name = "btnPreviewCode"
        Me.btnPreviewCode.Size = New System.Drawing.Size(24, 21)
        Me.btnPreviewCode.TabIndex = 27
        Me.btnPreviewCode.Text = ".."
        Me.btnPreviewCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreviewCode
        '
        Me.lblPreviewCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPreviewCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPreviewCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPreviewCode.Location = New System.Drawing.Point(9, 375)
        Me.lrVisNavEditor.SetLRSable(Me.lblPreviewCode, CADTeam.Common.LRSOption.Translatable)
        Me.lblPreviewCode.Name = "lblPreviewCode"
        Me.lblPreviewCode.Size = New System.Drawing.Size(133, 16)
        Me.lblPreviewCode.TabIndex = 26
        Me.lblPreviewCode.Text = "Preview code:"
        '
        'txtPreviewCode
        '
        Me.txtPreviewCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPreviewCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPreviewCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPreviewCode.Location = New System.Drawing.Point(144, 372)
        Me.lrVisNavEditor.SetLRSable(Me.txtPreviewCode, CADTeam.Common.LRSOption.NotTranslatable)
        Me.txtPreviewCode.Name = "txtPreviewCode"
        Me.txtPreviewCode.Size = New System.Drawing.Size(335, 21)
        Me.txtPreviewCode.TabIndex = 25
        '
        'VisNavEditor
        '
        Me.Controls.Add(Me.btnPreviewCode)
        Me.Controls.Add(Me.lblPreviewCode)
        Me.Controls.Add(Me.txtPreviewCode)
        Me.Controls.Add(Me.grbParentCat)
        Me.Controls.Add(Me.grbEndCat)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lrVisNavEditor.SetLRSable(Me, CADTeam.Common.LRSOption.Translatable)
        Me.Name = "VisNavEditor"
        Me.Size = New System.Drawing.Size(515, 406)
        Me.grbParentCat.ResumeLayout(False)
        Me.grbEndCat.ResumeLayout(False)
        Me.grbEndCat.PerformLayout()
        CType(Me.pbxEndCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrVisNavEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
