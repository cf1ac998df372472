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

    <Fact>
    Public Sub FrmDBSrv_KeepsOpenForUnreachableServer_ClosesForReachableOne_RemembersBoth()
        Using owner As New Form, f As New frmDBSrv(owner)
            Dim openAfterRetry As Boolean
            ModalUI.WhenShown(Function(x) x Is f,
                              Sub(x)
                                  f.cmbServer.Text = "localhost,1"
                                  ModalUI.AnswerMessageBox(DialogResult.OK)
                                  Raise(f.btnOk, "OnClick", EventArgs.Empty)
                                  openAfterRetry = f.Visible
                                  f.cmbServer.Text = S
                                  Raise(f.btnOk, "OnClick", EventArgs.Empty)
                              End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.True(openAfterRetry)
            Assert.Equal("Cannot connect to the database server.", ModalUI.Answered.Last())
        End Using
        Using owner As New Form, f As New frmDBSrv(owner)
            Assert.Contains(S, f.cmbServer.Items.Cast(Of String))
            Assert.Contains("localhost,1", f.cmbServer.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub FrmLocalDBSrv_ShowsInstancesWithComputerName_GivesChosenServer()
        Dim instances As New List(Of Tuple(Of String, String, String)) From {Tuple.Create("localhost,1433", "A", "16.0"), Tuple.Create("localhost\B", "B", "16.0")}
        Using f As New frmLocalDBSrv(instances)
            Assert.Equal({Environment.MachineName & ",1433", Environment.MachineName & "\B"}, f.cmbInstance.Items.Cast(Of String))
            f.cmbInstance.SelectedIndex = 1
            Raise(f.btnOk, "OnClick", EventArgs.Empty)
            Assert.Equal("localhost\B", f.localServer)
        End Using
    End Sub

End Class
