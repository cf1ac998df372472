' Asks for a database server, user name and password, and accepts them only once the connection
' check succeeds. Server names are kept between runs in a dataset file in the temp directory. The
' private constructor loads that file into the combo box, and the Closing handler adds the typed
' and listed names back before rewriting the file. The OK button stays disabled while the server
' text is empty.
Imports BRIDAVEX.Base.DB.Executive
Imports CADTeam.Common

Public Class frmDBSrv
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' File name only; it is joined to the temp directory for both reading and writing the list.
    ''' </summary>
    Private Const pathtoxml As String = "_serverlist.dat"

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal parentForm As Form)
        ' The private constructor does all the loading; this overload only copies the parent's
        ' icon.
        Me.New()
        Icon = parentForm.Icon
    End Sub
    Private Sub New()
        MyBase.New()
        DsServer1 = New dsServer
        InitializeComponent()
        ' A missing or unreadable file, or an empty list (setting SelectedIndex to 0 then throws),
        ' is ignored and leaves the combo box as it stands.
        Try
            DsServer1.ReadXml(BRIDAVEX.Base.FileServer.BuildPath(BRIDAVEX.Base.FileServer.GetTempDirectory(), pathtoxml))
            For i As Integer = 0 To DsServer1.Server.Count - 1
                cmbServer.Items.Add(DsServer1.Server(i).location)
            Next
            cmbServer.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub

#End Region
    Private Sub frmDBSrv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Setting DialogResult closes the form, so a failed check (Retry) cancels the close here to
        ' keep the dialog open.
        If DialogResult = Windows.Forms.DialogResult.Retry Then
            e.Cancel = True
        End If
        Try
            ' Each add is wrapped on its own, so one failed name does not stop the others or the
            ' write, which runs even when the close is cancelled.
            DsServer1.Server.AddServerRow(cmbServer.Text)
        Catch ex As Exception
        End Try
        For i As Integer = 0 To cmbServer.Items.Count - 1
            Try
                DsServer1.Server.AddServerRow(cmbServer.Items(i))
            Catch ex As Exception
            End Try
        Next
        DsServer1.WriteXml(BRIDAVEX.Base.FileServer.BuildPath(BRIDAVEX.Base.FileServer.GetTempDirectory(), pathtoxml))
    End Sub

    Private Sub cmbServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServer.TextChanged
        btnOk.Enabled = cmbServer.Text.Length > 0
    End Sub

    Private Sub frmDBSrv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnOk.Enabled = cmbServer.Text.Length > 0
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' On failure, Retry makes the Closing handler cancel the close.
        If Not msSqlDBCreator.isServerOn(cmbServer.Text, txtUser.Text, txtPassword.Text) Then
            MessageBox.Show(Singleton(Of LRS).Instance("DBCannotConnect", "#<DBCannotConnect>"), Singleton(Of LRS).Instance("DBCannotConnectCaption", "#<DBCannotConnectCaption>"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = Windows.Forms.DialogResult.Retry
        Else
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter AndAlso btnOk.Enabled Then
            ' Enter acts as OK only when OK is enabled; the click handler never reads its
            ' arguments.
            btnOk_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lblUser_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblUser.Click

    End Sub
End Class
