' A user control for editing the visual navigation node, node image and preview code stored in a
' report's header row. Assigning Report calls RebindReport, which fills the text boxes from the
' header and tries to select the node's parent in ctrVisNav. Choosing a node, or typing a parent,
' proposes an end segment for the node code. UpdateReport writes the combined code, the image and
' the preview code back to the header, checking a changed code through CheckEnd, and then saves
' every user node in repVisNav.
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document
Imports BRIDAVEX.PartEditor
Imports CADTeam.Common
Imports CADTeam.Common.Streams


Public Class VisNavEditor
    Inherits System.Windows.Forms.UserControl
    Implements I_SingleLangConsumer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This runs after InitializeComponent so that lrVisNavEditor already exists when it is
        ' passed to Load.
        Singleton(Of LRS).Instance.Load(Me.lrVisNavEditor)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' RebindReport, UpdateReport and GetExtractPreview read er without a null check, so Report
    ''' must be assigned before they run.
    ''' </summary>
    Protected WithEvents er As SingleLangEditReport
    ''' <summary>
    ''' One node report is kept for the control's lifetime. It is bound to the category data and to
    ''' ctrVisNav only once.
    ''' </summary>
    Dim repVisNav As New EditVisNavReport()

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            er = Value
            ' The data sources are set only on the first assignment, so later reports reuse the
            ' same shared category tree and any nodes the user has added to it. They are set
            ' before RebindReport, which looks the report's node up in them.
            If repVisNav.DataSource Is Nothing Then
                repVisNav.DataSource = SingleLangEditReport.cats
            End If
            If ctrVisNav.DataSource Is Nothing Then
                ctrVisNav.DataSource = repVisNav
            End If
            RebindReport()
        End Set
    End Property

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        ' Only the last category of the branch is shown, through SMAPInfo.GetLastCat.
        txtCatSpec.Text = SMAPInfo.GetLastCat(er.rowHeader.strCatBranch)

        txtVisNavCatParent.Text = VisNavHelper.GetNodeParent(er.rowHeader.strVNC)
        txtVisNavCatEnd.Text = VisNavHelper.GetNodeEnd(er.rowHeader.strVNC)
        ' When the node has no image of its own (Nothing), a preview taken from the source drawing
        ' is offered instead.
        Dim strImagePath As String = VisNavHelper.FindNodeImagePath(er.rowHeader.strVNC, False)
        If strImagePath Is Nothing Then
            txtEndImage.Text = GetExtractPreview()
        Else
            txtEndImage.Text = strImagePath
        End If
        LoadImage()
        txtPreviewCode.Text = er.rowHeader.strPreviewCode
        'select the node in VisualNav control
        Try
            ' If the parent's row is found, it is selected. Otherwise, for a non-empty parent, the
            ' control moves up one more level and rebinds. Any exception here is swallowed, so a
            ' failed selection never stops the rebind.
            Dim strParent As String = VisNavHelper.GetNodeParent(er.rowHeader.strVNC)
            Dim row As VisNavSet.VisualNodeRow = repVisNav.GetNodeRowByVNC(strParent)
            If row Is Nothing Then
                If Len(strParent) > 0 Then
                    ctrVisNav.CurrentLevelVNC = VisNavHelper.GetNodeParent(strParent)
                    ctrVisNav.Rebind()
                End If
            Else
                ctrVisNav.SelectedVisualNode = row
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        ' When both node boxes are empty, VNC is empty and the node and image steps are skipped.
        ' The preview code is still handled.
        If Len(VNC) > 0 Then

            If er.rowHeader.strVNC <> VNC Then
                ' Only a changed code is checked. CheckEnd validates the end text alone, but it
                ' tests for duplicates with the full VNC.
                If Not CheckEnd(txtVisNavCatEnd.Text) Then
                    Return False
                End If
                er.rowHeader.strVNC = VNC
            End If

            ' The image goes to the header's code, which by now is the new one. The image step is
            ' skipped unless the path names an existing file. If ChangeImage fails, False is
            ' returned after the code has already been written.
            If FileServer.FileExists(txtEndImage.Text) Then
                If Not VisNavHelper.ChangeImage(txtEndImage.Text, er.rowHeader.strVNC, False) Then
                    Return False
                End If
            End If
        End If

        ' An empty box leaves the stored preview code as it was, so clearing the box does not
        ' erase it.
        If Len(PreviewCode) > 0 Then
            er.rowHeader.strPreviewCode = PreviewCode
        End If
        ' This runs on every successful update, even when nothing changed.
        repVisNav.SaveAllUserNodes()
        Return True
    End Function

    Private Sub OnChangeImage()

        ' Browsing starts from the current path. An empty result leaves the text and the image
        ' unchanged.
        Dim stImagePath As String = VisNavHelper.BrowseForVisNavImage(txtEndImage.Text, Me.FindForm())

        If Len(stImagePath) > 0 Then
            txtEndImage.Text = stImagePath
            LoadImage()
        End If
    End Sub

    Private Function CheckEnd(ByVal evc As String) As Boolean
        If Not VisNavHelper.IsValidVNC(evc) OrElse Not VisNavHelper.IsUserNode(evc) Then

            MsgBox(Singleton(Of LRS).Instance("peInvalidUserNode", "#<peInvalidUserNode>"), MsgBoxStyle.Exclamation, LogMan.strApp)

            Return False

        End If
        ' If the combined code already exists as a user node, only a Yes answer lets the update go
        ' on.
        If repVisNav.UserNodeExists(VNC) Then
            If MsgBox(Singleton(Of LRS).Instance("peUserNodeAlreadyExist", "#<peUserNodeAlreadyExist>"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, LogMan.strApp) <> MsgBoxResult.Yes Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub btnEndImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndImage.Click
        OnChangeImage()
    End Sub

    Private Sub ctrVisNav_SelectedVisualNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrVisNav.SelectedVisualNodeChanged
        ' Setting this text raises txtVisNavCatParent_TextChanged, which proposes the end segment.
        txtVisNavCatParent.Text = ctrVisNav.SelectedNodeVNC
    End Sub

    Private Sub txtVisNavCatParent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVisNavCatParent.TextChanged
        ' Going back to the header's own parent restores the original end segment. Any other
        ' parent gets a newly generated user-node end.
        If VisNavHelper.GetNodeParent(er.rowHeader.strVNC) = txtVisNavCatParent.Text Then
            txtVisNavCatEnd.Text = VisNavHelper.GetNodeEnd(er.rowHeader.strVNC)
        Else
            txtVisNavCatEnd.Text = VisNavHelper.NewEndUserNode(txtVisNavCatParent.Text)
        End If
    End Sub

    Private Sub DisposeImage()
        If pbxEndCat.Image IsNot Nothing Then
            Try
                ' Disposing before the reference is cleared releases the bitmap's resources.
                ' Errors are ignored.
                pbxEndCat.Image.Dispose()
                pbxEndCat.Image = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LoadImage()
        ' The image shown before is released first.
        DisposeImage()
        ' A missing file, including an empty path, falls back to the template image.
        If FileServer.FileExists(txtEndImage.Text) Then
            'must read the image value
            pbxEndCat.Image = FileServer.ReadBitmap(txtEndImage.Text)
        Else
            pbxEndCat.Image = FileServer.ReadBitmap(VisNavHelper.ImageTemplatePath)
        End If
    End Sub

    Protected Overridable Function GetExtractPreview() As String
        Try
            Dim strSource As String = ""
            ' For ExtendExisting, only the first source document is used: its source path when its
            ' status is SMAPOK, otherwise its own file path. Other mappings use the path of the
            ' variable with id 0.
            If er.Mapping = InputMappingType.ExtendExisting Then
                Dim doc As StdDocument = CType(er.SourceFiles.Values(0), StdDocument)
                If doc.StatusID = STATUS.SMAPOK Then
                    strSource = doc.SourceFP
                Else
                    strSource = doc.FilePath
                End If
            Else
                'File preview
                strSource = er.DataSource.VarDef.FindByidVar(0).strPath
            End If
            Dim bmpTemp As Bitmap = Core.ExtractPreview(strSource, 0, 0)
            ' The file name is fixed, so each extraction overwrites the previous preview file. The
            ' bitmap is disposed once written, and only its path is returned. Any failure returns
            ' the template path.
            Dim strTemp As String = FileServer.BuildPath(FileServer.GetTempDirectory(), "VisNavPreview.png")
            FileServer.WriteBitmap(bmpTemp, strTemp, Imaging.ImageFormat.Png)
            bmpTemp.Dispose()
            Return strTemp
        Catch ex As Exception
            Return VisNavHelper.ImageTemplatePath
        End Try
    End Function

    Private Sub pbxEndCat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxEndCat.DoubleClick
        Try
            ' A double-click replaces any image the user chose with a fresh preview.
            Me.txtEndImage.Text = GetExtractPreview()
            LoadImage()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

#Region "IVisNavUpdateInfoForm Members"

    ''' <summary>
    ''' For example, parent "A.B" and end "C" give "A.B.C". An empty parent gives just "C".
    ''' </summary>
    Public ReadOnly Property VNC() As String

        Get
            Dim stTemp As String = txtVisNavCatParent.Text

            If Len(stTemp) > 0 Then
                stTemp = stTemp & "."
            End If

            Return stTemp & txtVisNavCatEnd.Text
        End Get

    End Property

    Public ReadOnly Property PreviewCode() As String
        Get
            Return txtPreviewCode.Text
        End Get
    End Property

#End Region

    Private Sub VisNavEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The browse button is matched to the text box height when the control loads.
        btnEndImage.Height = txtEndImage.Height
    End Sub

    Private Sub btnPreviewCode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreviewCode.Click
        Try
            Dim fb As New FileServer.BrowseDialog
            fb.Title = Singleton(Of LRS).Instance("peSelectPreview", "#<peSelectPreview>")
            fb.Filter = Singleton(Of LRS).Instance("peDrawings", "#<peDrawings>")
            If fb.ShowDialog(Base.FileServer.BROWSE_STYLE.OpenFileMode, Me.FindForm) = DialogResult.OK Then
                ' The drawing is copied as the preview code plus "_1.dxf" into Previews2 under the
                ' standard folder. For example, code "P100" gives "P100_1.dxf". An existing file
                ' is replaced only after a Yes answer.
                Dim str As String = FileServer.BuildPath(Settings.StandardFolder, "Previews2")
                str = FileServer.BuildPath(str, txtPreviewCode.Text & "_1.dxf")
                If FileServer.FileExists(str) Then
                    If MsgBox(Singleton(Of LRS).Instance("pePreviewOverwrite", "#<pePreviewOverwrite>"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, LogMan.strApp) <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If
                FileServer.Copy(fb.FileName, str, True)
            End If
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

    Private Sub txtPreviewCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPreviewCode.TextChanged
        ' The button is enabled only for a non-empty code, because the target file name is built
        ' from it.
        btnPreviewCode.Enabled = txtPreviewCode.TextLength > 0
    End Sub

    Private Sub txtPreviewCode_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtPreviewCode.Leave
        ' The check is skipped for a read-only box or when no report is set, and empty text is not
        ' validated. An invalid code is logged and the box reverts to the header's stored code.
        If Not txtPreviewCode.ReadOnly AndAlso Me.er IsNot Nothing Then
            Try
                If txtPreviewCode.TextLength > 0 Then
                    FileServer.ValidatePathPart(txtPreviewCode.Text, Language.English, 0, 1, True)
                End If
            Catch ex As Exception
                BulkPartApp.bpa.Log(Singleton(Of LRS).Instance("peInvalidPreviewCode", "#<peInvalidPreviewCode>") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, LogMan.LOG_MODE.ALL)
                txtPreviewCode.Text = Me.er.rowHeader.strPreviewCode
            End Try
        End If
    End Sub
End Class
