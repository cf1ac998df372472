Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Executive
Imports BRIDAVEX.Controls

''' <summary>The database pickers and their dialogs, run against the SQL Server stand-in.</summary>
<Collection("SqlServer")>
Public Class DBSelectTests

    Private ReadOnly S As String

    Public Sub New(ByVal fx As SqlServerFixture)
        S = fx.Server
    End Sub

    <Fact>
    Public Sub NewDB_RefusesEmptyNameBadCharactersAndCurrentPrefix()
        Using f As New NewDB
            f.txtDBName.Text = ""
            Assert.False(f.btnOK.Enabled)
            For Each bad As String In {"a-b", "Xse221_Parts"}
                f.txtDBName.Text = bad
                ModalUI.AnswerMessageBox(DialogResult.OK)
                Raise(f.btnOK, "OnClick", EventArgs.Empty)
                Assert.False(f.IsOK)
            Next
            Assert.Equal({"The name holds characters that are not allowed.", "The name must not start with xse221_."}, ModalUI.Answered.Skip(ModalUI.Answered.Count - 2))
            f.txtDBName.Text = "my parts"
            Raise(f.btnOK, "OnClick", EventArgs.Empty)
            Assert.True(f.IsOK)
            Assert.Equal("my_parts", f.txtDBName.Text)
        End Using
    End Sub

End Class
