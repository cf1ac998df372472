Partial Class DropDownControl
	Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Protected WithEvents chkDropDown As Base.Controls.ToolTip.CheckBox
    Protected WithEvents btnButton As Base.Controls.ToolTip.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkDropDown = New Base.Controls.ToolTip.CheckBox
        Me.btnButton = New Base.Controls.ToolTip.Button
        Me.SuspendLayout()
        '
        'chkDropDown
        '
        Me.chkDropDown.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDropDown.Location = New System.Drawing.Point(22, 0)
        Me.chkDropDown.Name = "btnDropDown"
        Me.chkDropDown.Size = New System.Drawing.Size(10, 20)
        Me.chkDropDown.TabIndex = 1
        Me.chkDropDown.ToolTipText = Nothing
        '
        'btnButton
        '
        Me.btnButton.Location = New System.Drawing.Point(0, 0)
        Me.btnButton.Name = "btnButton"
        Me.btnButton.Size = New System.Drawing.Size(20, 20)
        Me.btnButton.TabIndex = 0
        Me.btnButton.ToolTipText = Nothing
        '
        'DropDownControl
        '
        Me.Controls.Add(Me.btnButton)
        Me.Controls.Add(Me.chkDropDown)
        Me.Name = "DropDownControl"
        Me.Size = New System.Drawing.Size(32, 20)
        Me.ResumeLayout(False)

    End Sub
End Class
