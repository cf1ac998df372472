''' <summary>
''' Context menu strip that builds its contents through InitializeComponent when constructed.
''' </summary>
Public Class DocumentsViewMenu
	Inherits System.Windows.Forms.ContextMenuStrip

	Public Sub New()
		MyBase.New()
		Me.InitializeComponent()
	End Sub

End Class
