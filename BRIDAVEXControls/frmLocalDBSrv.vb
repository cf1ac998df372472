''' <summary>
''' Shows local server instances in a combo box, decorated for display, with the first one
''' preselected when the list isn't empty. Clicking OK stores the selection in localServer,
''' undecorated. Only Item1 of each tuple is read.
''' </summary>
Public Class frmLocalDBSrv

    Public localServer As String = ""

    Public Sub New(ByRef lst As List(Of Tuple(Of String, String, String)))
        MyBase.New()

        DsServer1 = New dsServer
        InitializeComponent()
        For i As Integer = 0 To lst.Count - 1
            cmbInstance.Items.Add(Base.DB.Administrative.GetDecoratedLocalInstanceString(lst(i).Item1))
        Next
        If cmbInstance.Items.Count > 0 Then
            cmbInstance.SelectedIndex = 0
        End If

    End Sub

    Private Sub frmLocalDBSrv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' localServer keeps its empty default unless OK is clicked with an instance selected.
        If cmbInstance.SelectedItem IsNot Nothing Then localServer = Base.DB.Administrative.GetUndecoratedLocalInstanceString(cmbInstance.SelectedItem.ToString())
        ' A caller using ShowDialog sees OK and can then read localServer.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
