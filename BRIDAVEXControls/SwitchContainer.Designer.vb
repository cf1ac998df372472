Partial Class SwitchContainer

	'''<summary>
	''' Required designer variable.
	'''</summary>
	Private components As System.ComponentModel.IContainer

	'''<summary>
	''' Clean up any resources being used.
	'''</summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'''<summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	'''</summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Size = New System.Drawing.Size(248, 272)
	End Sub

End Class
