<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            pViewer.Dispose()
        Catch ex As Exception
        Finally
            pViewer = Nothing
        End Try
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rdb2DPreview As System.Windows.Forms.RadioButton
    Friend WithEvents rdb3DPreview As System.Windows.Forms.RadioButton
    Friend WithEvents lrDocViewer As CADTeam.Common.LangRes
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rdb2DPreview = New System.Windows.Forms.RadioButton()
        Me.rdb3DPreview = New System.Windows.Forms.RadioButton()
        Me.pnlViewer = New System.Windows.Forms.Panel()
        Me.lrDocViewer = New CADTeam.Common.LangRes(Me.components)
        CType(Me.lrDocViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdb2DPreview
        '
        Me.rdb2DPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdb2DPreview.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdb2DPreview.Checked = True
        Me.rdb2DPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdb2DPreview.Location = New System.Drawing.Point(104, 0)
        Me.lrDocViewer.SetLRSable(Me.rdb2DPreview, CADTeam.Common.LRSOption.Caption)
        Me.rdb2DPreview.Name = "rdb2DPreview"
        Me.rdb2DPreview.Size = New System.Drawing.Size(96, 24)
        Me.rdb2DPreview.TabIndex = 4
        Me.rdb2DPreview.TabStop = True
        Me.rdb2DPreview.Text = "2D preview"
        Me.rdb2DPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rdb3DPreview
        '
        Me.rdb3DPreview.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdb3DPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdb3DPreview.Location = New System.Drawing.Point(0, 0)
        Me.lrDocViewer.SetLRSable(Me.rdb3DPreview, CADTeam.Common.LRSOption.Caption)
        Me.rdb3DPreview.Name = "rdb3DPreview"
        Me.rdb3DPreview.Size = New System.Drawing.Size(96, 24)
        Me.rdb3DPreview.TabIndex = 3
        Me.rdb3DPreview.TabStop = True
        Me.rdb3DPreview.Text = "3D preview"
        Me.rdb3DPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlViewer
        '
        Me.pnlViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlViewer.Location = New System.Drawing.Point(0, 32)
        Me.lrDocViewer.SetLRSable(Me.pnlViewer, CADTeam.Common.LRSOption.Caption)
        Me.pnlViewer.Name = "pnlViewer"
        Me.pnlViewer.Size = New System.Drawing.Size(200, 156)
        Me.pnlViewer.TabIndex = 5
        '
        'lrDocViewer
        '
        Me.lrDocViewer.CallInEndInit = False
        Me.lrDocViewer.ControlClass = "DocViewer"
        Me.lrDocViewer.Namespace = "BRIDAVEX.Controls"
        Me.lrDocViewer.Parent = Me
        '
        'DocViewer
        '
        Me.Controls.Add(Me.rdb2DPreview)
        Me.Controls.Add(Me.rdb3DPreview)
        Me.Controls.Add(Me.pnlViewer)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrDocViewer.SetLRSable(Me, CADTeam.Common.LRSOption.Caption)
        Me.Name = "DocViewer"
        Me.Size = New System.Drawing.Size(200, 188)
        CType(Me.lrDocViewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlViewer As System.Windows.Forms.Panel
End Class
