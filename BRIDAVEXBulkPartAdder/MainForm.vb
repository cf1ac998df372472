Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base

''' <summary>
''' The wizard dialog that BulkPartApp opens. It shows one WizardStep at a time; all steps share one
''' SingleLangEditReport over a MultiInfo. Next writes the page into the report, validates it and shows the
''' step's next step; Back writes the page and shows its previous step. The write step ends with Finish (OK),
''' Cancel with Cancel, and Back on a first step that still has a previous step with Retry (GoBack).
''' </summary>
Public Class MainForm

    ''' <summary>The report all steps share.</summary>
    Friend er As SingleLangEditReport
    Private sht As StepHashTable
    ''' <summary>The step shown.</summary>
    Friend cur As WizardStep

    Public Sub New()
        InitializeComponent()
        Singleton(Of LRS).Instance.Load(lrMainForm)
    End Sub

    ''' <summary>Takes over the icon and font of the calling form, and opens centred on it.</summary>
    Public Sub InitFrom(ByVal parent As Form)
        Icon = parent.Icon
        Font = parent.Font
        StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>Sets up the wizard that adds new parts: it starts at the input method.</summary>
    Public Sub Init()
        NewReport()
        ShowStep(sht(GetType(WizMethodStep)))
    End Sub

    ''' <summary>
    ''' Sets up the wizard that extends the documents id_docs of the category cnode: it starts at the extension
    ''' properties, after offering the extension template saved for the category.
    ''' </summary>
    Public Sub InitExt(ByVal cnode As CatNode, ByVal id_docs() As Integer)
        NewReport()
        er.Mapping = InputMappingType.ExtendExisting
        er.LoadExt(cnode, id_docs, Me)
        Dim s As New WizExtPropStep(True)
        sht.Add(s)
        ShowStep(s)
    End Sub

    Private Sub NewReport()
        er = New SingleLangEditReport(Core.DbLanguage)
        er.DataSource = New MultiInfo
        ' The file and CAD properties are the same for all parts, so they are defined once, before any file is read.
        er.DataSource.LoadFileProps()
        sht = New StepHashTable(er)
    End Sub

    ''' <summary>The part files the wizard wrote; readable after the dialog has closed.</summary>
    Public ReadOnly Property FilesToLoad() As String()
        Get
            If er Is Nothing Then Return New String() {}
            If er.Mapping = InputMappingType.ExtendExisting Then
                If er.TargetFiles Is Nothing Then Return New String() {}
                Return er.TargetFiles.Values.Cast(Of String).ToArray
            End If
            Return er.DataSource.VarDef.Where(Function(v) Len(v.strOutputPath) > 0).Select(Function(v) v.strOutputPath).ToArray
        End Get
    End Property

    ''' <summary>
    ''' Shows s in place of the current step, unless its OnBeforeLoad refuses. A page whose size is not fixed
    ''' fills the page panel.
    ''' </summary>
    Private Function ShowStep(ByVal s As WizardStep) As Boolean
        If Not s.OnBeforeLoad(Me) Then Return False
        If cur IsNot Nothing Then
            RemoveHandler cur.AllowFinishChaged, AddressOf OnAllowFinishChanged
            RemoveHandler cur.AllowPrevChaged, AddressOf OnAllowPrevChanged
            pnlPage.Controls.Remove(cur.Control)
        End If
        cur = s
        AddHandler s.AllowFinishChaged, AddressOf OnAllowFinishChanged
        AddHandler s.AllowPrevChaged, AddressOf OnAllowPrevChanged
        s.Control.Dock = If(s.FixedControl, DockStyle.None, DockStyle.Fill)
        pnlPage.Controls.Add(s.Control)
        s.RebindReport()
        lblStep.Text = s.StepNumber & ". " & s.Name
        lblHelp.Text = s.HelpText
        btnBack.Enabled = Not s.IsFirst OrElse s.GetPrevStep(sht) IsNot Nothing
        ' Finish takes Next's place (a hidden button does not follow the form's size under Mono).
        btnFinish.Location = btnNext.Location
        btnNext.Visible = Not s.IsLast
        btnFinish.Visible = s.IsLast
        btnFinish.Enabled = False
        s.OnAfterLoad()
        Return True
    End Function

    Private Sub OnAllowFinishChanged(ByVal bAllow As Boolean)
        btnFinish.Enabled = bAllow
    End Sub

    ''' <summary>Back and Cancel are off while the write step writes.</summary>
    Private Sub OnAllowPrevChanged(ByVal bAllow As Boolean)
        btnBack.Enabled = bAllow
        btnCancel.Enabled = bAllow
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        Cursor = Cursors.WaitCursor
        Try
            ' The page is written into the report first, as the steps validate what it wrote.
            If cur.UpdateReport(False) AndAlso cur.Validate(BulkPartApp.bpa.lm) Then
                Dim nxt As WizardStep = cur.GetNextStep(sht)
                If nxt IsNot Nothing Then
                    nxt.StepNumber = cur.StepNumber + 1
                    ShowStep(nxt)
                End If
            End If
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        Try
            If Not cur.UpdateReport(True) Then Return
            Dim prv As WizardStep = cur.GetPrevStep(sht)
            If prv Is Nothing Then Return
            ' A first step with a previous one was started by the host, which shows that previous step itself.
            If cur.IsFirst Then DialogResult = DialogResult.Retry Else ShowStep(prv)
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Call New BRIDAVEX.Utilities.Help().ShowHelp(Me, cur.HelpTopic)
    End Sub

    ''' <summary>
    ''' Shows the information panel with the feature properties of the parts; with bToggle a second call hides
    ''' it again.
    ''' </summary>
    Public Sub ShowInfo(ByVal bToggle As Boolean)
        If bToggle AndAlso pnlInfo.Visible Then
            HideInfo()
            Return
        End If
        Dim s As String = er.DataSource.FeatureType.ToString & vbCrLf
        For Each pr As SingleLangEditSet.PropsRow In er.Props
            If pr._nPropClass = PROP_CLASS.PCLS_BASICCHARS OrElse pr._nPropClass = PROP_CLASS.PCLS_COORDSYS_DEF Then s &= vbCrLf & pr.strName & " [" & pr.strUnit & "]"
        Next
        txtInfo.Text = s
        pnlInfo.Visible = True
    End Sub

    Public Sub HideInfo()
        pnlInfo.Visible = False
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        FormSet.SaveSet(Me, "BulkPartAdd")
    End Sub

    ''' <summary>Disposing the report also releases the shared category cache, once no other report holds it.</summary>
    Private Sub MainForm_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If er IsNot Nothing Then er.Dispose()
    End Sub

End Class
