Imports BRIDAVEX.Controls

''' <summary>The database dialogs of the Controls.</summary>
Public Class DBDialogTests

    <Fact>
    Public Sub DBServerLogin_EnterInPassword_ConfirmsOnlyWhileOKEnabled()
        Using f As New DBServerLogin
            f.btnOK.Enabled = False
            Raise(f.txtPassword, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(DialogResult.None, f.DialogResult)
            f.btnOK.Enabled = True
            Raise(f.txtPassword, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

End Class
