' Dialog for naming a user node beneath a parent VNC, kept as a parent box plus an end segment.
' Setting ParentVNC pre-fills the end segment from the report, and OK or Enter validates it before
' closing with OK. Window settings are restored on Load and saved on Closing under "PartEditor".
Imports System.ComponentModel
Imports BRIDAVEX.Base

Public Class AssignVNCForm
    Protected repVisNav As EditVisNavReport

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal rep As EditVisNavReport)
        InitializeComponent()
        repVisNav = rep
    End Sub

#Region " Format Property "

    Public Property ParentVNC() As String
        Get
            Return txtParent.Text
        End Get
        Set(ByVal Value As String)
            ' Needs repVisNav, so the form must be built with the report constructor before this
            ' is set.
            txtParent.Text = Value
            txtEnd.Text = repVisNav.NewUserNode(Value, True)
        End Set
    End Property

    Public ReadOnly Property VNC() As String
        Get
            ' With parent "A.B" and end "C" this gives "A.B.C"; an empty parent gives just "C".
            Dim Result As String = txtParent.Text
            If Len(Result) > 0 Then Result &= "."
            Result &= txtEnd.Text
            Return Result
        End Get
    End Property

#End Region

    Private Function CheckEnd(ByVal evc As String) As Boolean
        If Not VisNavHelper.IsValidVNC(evc) OrElse Not VisNavHelper.IsUserNode(evc) Then
            MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("peInvalidUserNode", "#<peInvalidUserNode>"), MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        End If

        ' The duplicate check uses the full joined VNC, and Cancel rejects it.
        If repVisNav.HasUserNode(VNC) Then
            If MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("peUserNodeAlreadyExist", "#<peUserNodeAlreadyExist>"), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, LogMan.strApp) <> MsgBoxResult.Ok Then
                Return False
            End If
        End If

        Return True
    End Function

    Protected Sub OnClose()
        ' On a failed check the form stays open and DialogResult is left unchanged.
        If Not CheckEnd(txtEnd.Text) Then Exit Sub
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        OnClose()
    End Sub


    Private Sub frmAssignVNC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormSet.GetSet(Me, "PartEditor")
    End Sub

    Private Sub frmAssignVNC_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        FormSet.SaveSet(Me, "PartEditor")
    End Sub

    Private Sub txtEnd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEnd.KeyDown
        If e.KeyCode = Keys.Enter Then OnClose()
    End Sub
End Class
