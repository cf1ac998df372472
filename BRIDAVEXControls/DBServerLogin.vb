''' <summary>
''' Lets Enter in the password box confirm the dialog with OK, but only while the OK button is
''' enabled.
''' </summary>
Public Class DBServerLogin

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter AndAlso btnOK.Enabled Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
