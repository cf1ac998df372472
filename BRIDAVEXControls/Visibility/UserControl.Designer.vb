Namespace Visibility

    Partial Class UserControl
        Inherits System.Windows.Forms.UserControl

#Region "Disegnatore di codice"

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            '
            'UserControl
            '
            Me.Name = "UserControl"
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
