Namespace Visibility

    Partial Class VisNavControl
        Inherits BRIDAVEX.Controls.VisNavControl

#Region "Disegnatore di codice"

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
        End Sub
        Private components As System.ComponentModel.IContainer
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
#End Region

    End Class

End Namespace
