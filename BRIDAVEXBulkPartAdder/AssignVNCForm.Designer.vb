Partial Class AssignVNCForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblVNC As System.Windows.Forms.Label
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtParent As System.Windows.Forms.TextBox
    Friend WithEvents lblDot As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lrAssignVNCForm As Global.CADTeam.Common.LangRes
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblVNC = New System.Windows.Forms.Label
        Me.txtEnd = New System.Windows.Forms.TextBox
        Me.txtParent = New System.Windows.Forms.TextBox
        Me.lblDot = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lrAssignVNCForm = New CADTeam.Common.LangRes(Me.components)
        CType(Me.lrAssignVNCForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVNC
        '
        Me.lblVNC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVNC.Location = New System.Drawing.Point(8, 8)
        Me.lrAssignVNCForm.SetLRSable(Me.lblVNC, CADTeam.Common.LRSOption.Resize)
        Me.lblVNC.Name = "lblVNC"
        Me.lblVNC.Size = New System.Drawing.Size(265, 16)
        Me.lblVNC.TabIndex = 0
        Me.lblVNC.Text = "Visual Navigation Code:"
        '
        'txtEnd
        '
        Me.txtEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEnd.Location = New System.Drawing.Point(200, 32)
        Me.lrAssignVNCForm.SetLRSable(Me.txtEnd, CADTeam.Common.LRSOption.Moveable)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(72, 21)
        Me.txtEnd.TabIndex = 1
        '
        'txtParent
        '
        Me.txtParent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtParent.Location = New System.Drawing.Point(8, 32)
        Me.lrAssignVNCForm.SetLRSable(Me.txtParent, CADTeam.Common.LRSOption.Moveable)
        Me.txtParent.Name = "txtParent"
        Me.txtParent.ReadOnly = True
        Me.txtParent.Size = New System.Drawing.Size(184, 21)
        Me.txtParent.TabIndex = 2
        '
        'lblDot
        '
        Me.lblDot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDot.Location = New System.Drawing.Point(192, 36)
        Me.lrAssignVNCForm.SetLRSable(Me.lblDot, CADTeam.Common.LRSOption.Resize)
        Me.lblDot.Name = "lblDot"
        Me.lblDot.Size = New System.Drawing.Size(12, 16)
        Me.lblDot.TabIndex = 3
        Me.lblDot.Text = "."
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnOK.Location = New System.Drawing.Point(144, 64)
        Me.lrAssignVNCForm.SetLRSable(Me.btnOK, CADTeam.Common.LRSOption.Resize)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(128, 28)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(8, 64)
        Me.lrAssignVNCForm.SetLRSable(Me.btnCancel, CADTeam.Common.LRSOption.Resize)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 28)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'AssignVNCForm
        '
        Me.lrAssignVNCForm.ControlClass = "AssignVNCForm"
        Me.lrAssignVNCForm.Namespace = "BRIDAVEX.BulkPartAdder"
        Me.lrAssignVNCForm.Parent = Me
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 94)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtParent)
        Me.Controls.Add(Me.txtEnd)
        Me.Controls.Add(Me.lblVNC)
        Me.Controls.Add(Me.lblDot)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.lrAssignVNCForm.SetLRSable(Me, CADTeam.Common.LRSOption.Resize)
        Me.MaximumSize = New System.Drawing.Size(1000, 128)
        Me.MinimumSize = New System.Drawing.Size(292, 128)
        Me.Name = "AssignVNCForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Assign new Visual Navigation Code"
        CType(Me.lrAssignVNCForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
