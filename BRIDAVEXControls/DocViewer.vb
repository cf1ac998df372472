' A user control that hosts a CAD preview viewer taken from CadServer.CADMan.GetViewer(0), filling
' pnlViewer, with a pair of radio buttons choosing between 2D bitmap preview and 3D preview.
' SetDocPreview loads a document's DisplayPath and remembers it, so switching the radio button
' redraws the same document. The 3D choice passes through GetSet at construction and SaveSet on
' disposal.
Imports CADTeam.Common
Imports BRIDAVEX.Document
Imports BRIDAVEX.Base.Core
Imports BRIDAVEX.Base.Cad
Imports BRIDAVEX.Base.FormSet

Public Class DocViewer
    Inherits System.Windows.Forms.UserControl

    Private pViewer As Preview
    ''' <summary>
    ''' Stays False until the first Paint, so button layout and redraw-on-toggle never run before
    ''' the control is drawn.
    ''' </summary>
    Private bIsPainted As Boolean = False


    Public Sub New()
        InitializeComponent()

        Call GetSet(rdb3DPreview)

        ' Keeps the two buttons opposite, whatever state GetSet left on rdb3DPreview.
        rdb2DPreview.Checked = Not (rdb3DPreview.Checked)
        pViewer = CadServer.CADMan.GetViewer(0)
        pViewer.Dock = DockStyle.Fill
        pViewer.BGColor = PartColor
        pnlViewer.Controls.Add(pViewer)
        Singleton(Of LRS).Instance.Load(Me.lrDocViewer)
    End Sub

    Public ReadOnly Property Is2DPreviewChecked() As Boolean
        Get
            Return rdb2DPreview.Checked
        End Get
    End Property

    Public ReadOnly Property Is3DPreviewChecked() As Boolean
        Get
            Return rdb3DPreview.Checked
        End Get
    End Property

    Private pCurrentDoc As FileDocument
    Public Sub SetDocPreview(pFileDoc As FileDocument)
        Try
            pViewer.BMPPreviewEnabled = rdb2DPreview.Checked
            pViewer.Filepath = pFileDoc.DisplayPath

            pViewer.Fit()
            ' Set only after Fit succeeds; any error, such as a Nothing pFileDoc, is caught
            ' silently and leaves the previous document.
            pCurrentDoc = pFileDoc

        Catch ex As Exception

        End Try
    End Sub

    Public Sub ClearPreview()
        pViewer.BMPPreviewEnabled = rdb2DPreview.Checked
        pViewer.Filepath = ""
        pViewer.Fit()
        pCurrentDoc = Nothing
    End Sub

    Private Sub SetRadioButtonsWidth()
        ' For Width 300, each button is 148 wide and the 2D button starts at 152, leaving a
        ' 4-pixel gap.
        rdb3DPreview.Width = Me.Width \ 2 - 2
        rdb2DPreview.Left = rdb3DPreview.Width + 4
        rdb2DPreview.Width = rdb3DPreview.Width
    End Sub

    Private Sub DocViewer_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Not bIsPainted Then
            SetRadioButtonsWidth()
            bIsPainted = True
        End If
    End Sub

    Private Sub DocViewer_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        If bIsPainted Then SetRadioButtonsWidth()
    End Sub

    Private Sub DocViewer_Disposed(sender As Object, e As System.EventArgs) Handles MyBase.Disposed
        Call SaveSet(rdb3DPreview)
    End Sub

    Private Sub rdb3DPreview_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb3DPreview.CheckedChanged
        ' Redraws the remembered document so BMPPreviewEnabled follows the new choice.
        If bIsPainted Then SetDocPreview(pCurrentDoc)
    End Sub

End Class
