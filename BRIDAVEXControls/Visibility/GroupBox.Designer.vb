Namespace Visibility

    Partial Class GroupBox
        Inherits System.Windows.Forms.GroupBox

#Region "Disegnatore di codice"

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            '
            'GroupBox
            '
            Me.Name = "GroupBox"
            Me.Size = New System.Drawing.Size(212, 216)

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
