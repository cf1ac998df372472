' Runs the write step for bulk-added parts and shows its progress and log. Setting Report stores
' the report and hooks its data source's VarStart, VarIncrement and VarStop events to the progress
' bar, so Report must be set before Process is called. Process updates the report and then takes
' one of two paths. For existing parts it writes extension data with WriteMulti and ExtWriteXML.
' Otherwise it writes new parts with Write, first copying the family file when the mapping is a
' family of parts. Each outcome is logged to rtbLog and returned as the Boolean result.
Imports BRIDAVEX.BulkPartAdder.MultiInfo
Imports System.IO
Imports System.Windows.Forms
Imports AlleVia.Common
Imports BRIDAVEX.Base

Public Class WriteLog
    Implements I_SingleLangConsumer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Singleton(Of LRS).Instance.Load(Me.lrWriteLog)
        lblAdding.BorderStyle = BorderStyle.None
    End Sub

    Protected WithEvents er As SingleLangEditReport

#Region " I_SingleLangConsumer Members "
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Rep As SingleLangEditReport)
            er = Rep
            Me.RebindReport()
        End Set
    End Property

    ''' <summary>
    ''' Called when the data source starts a run of max steps; the bar restarts at zero, and Refresh
    ''' repaints it before the first step arrives.
    ''' </summary>
    Protected Sub OnVarStart(ByVal max As Integer)
        pbfAdd.Maximum = max
        pbfAdd.Value = 0
        Me.Refresh()
    End Sub

    Protected Sub OnVarIncrement()
        ' DoEvents lets the form repaint and handle messages between steps, so the bar moves
        ' during a long write.
        Application.DoEvents()
        pbfAdd.Value += 1
    End Sub

    Protected Sub OnVarStop()
        ' Fills the bar at the end, even if fewer increments arrived than the announced maximum.
        pbfAdd.Value = pbfAdd.Maximum
    End Sub

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        ' Rebinding again must not hook the progress bar twice.
        RemoveHandler er.DataSource.VarStart, AddressOf OnVarStart
        RemoveHandler er.DataSource.VarStop, AddressOf OnVarStop
        RemoveHandler er.DataSource.VarIncrement, AddressOf OnVarIncrement
        AddHandler er.DataSource.VarStart, AddressOf OnVarStart
        AddHandler er.DataSource.VarStop, AddressOf OnVarStop
        AddHandler er.DataSource.VarIncrement, AddressOf OnVarIncrement

    End Sub

    ''' <summary>
    ''' Always returns True, so this page never blocks the wizard from moving on.
    ''' </summary>
    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        Return True
    End Function
#End Region

    Public Function Process() As Boolean
        Dim lm As New Base.BoxLogMan(rtbLog)
        lm.bCriticalMessageBox = False

        Try

            er.Update()

            ' The folder has to exist before its file system type is checked and the family file
            ' is copied into it.
            Base.FileServer.CreateDirIfNotExist(CustomPartsFolder)
            Dim fd As Document.FileDocument = Nothing
            ' A copy failure ends the run as failed before any part is written (the outer Catch logs
            ' it), as the parts would lack their family file. fd is set only for a family of parts
            ' on a web file system.
            If er.Mapping = InputMappingType.FamilyOfParts Then
                Select Case Base.FileServer.GetFileSystem(CustomPartsFolder)
                    Case Base.FILE_SYSTEM.WEB_FS
                        ' On a web file system the family file goes to the local upload path and
                        ' is read from there. The same document is later passed to Write and used
                        ' for the upload.
                        fd = New Document.FileDocument(Base.ConnectWebFileMan.GetUploadPath(Me.er.TargetFOP))
                        'copy fop from to cache and take it from there
                        Base.FileServer.Copy(er.ParentFOP, fd.FilePath, True)
                        Base.Cad.CadServer.CADMan.rvmGetMainLinks(fd)
                    Case Base.FILE_SYSTEM.LOCAL_FS
                        Base.FileServer.Copy(er.ParentFOP, er.TargetFOP, True)
                End Select
            End If

            If er.Mapping = InputMappingType.ExtendExisting Then
                'write extend data to xml
                '-----------------
                'To prepare for reporting stuff
                If er.TargetFiles Is Nothing Then
                    ' WriteMulti gets an empty table to fill, not Nothing.
                    er.TargetFiles = New Hashtable()
                End If
                If er.DataSource.WriteMulti(er.SourceFiles, er.TargetFiles, lm) Then
                    lm.Log(Singleton(Of LRS).Instance("bpaWriteFinish", "#<bpaWriteFinish>"), MsgBoxStyle.Information, LogMan.LOG_MODE.GUI_FOLLOW_LOG, Nothing)
                    Process = True
                Else
                    lm.Log(Singleton(Of LRS).Instance("bpaWriteFailed", "#<bpaWriteFailed>"), MsgBoxStyle.Critical, LogMan.LOG_MODE.GUI_FOLLOW_LOG, Nothing)
                    Process = False
                End If
                ' Runs after both a successful and a failed WriteMulti, so the extension XML is
                ' written either way.
                er.ExtWriteXML()
            Else 'write normal/new parts
                ' fd stays Nothing unless the mapping is a family of parts on a web file system.
                If er.DataSource.Write(lm, er.Mapping, fd) Then
                    ' This inner Try keeps an upload failure after a successful Write from
                    ' reaching the outer handler. That case is logged as a failed write and
                    ' returns False.
                    Try
                        If er.Mapping = InputMappingType.FamilyOfParts Then
                            If Base.FileServer.GetFileSystem(CustomPartsFolder) = Base.FILE_SYSTEM.WEB_FS Then
                                'copy _links_d_f to server
                                Base.Cad.CadServer.CADMan.rvmSaveMainLinks(fd)
                                ' The local copy at the upload path is sent to the target family
                                ' path on the server.
                                Dim lp As Base.UriPath = New Base.UriPath(Me.er.TargetFOP)
                                Base.FileServer.wfm.UploadFile(New Base.UriPath(Base.ConnectWebFileMan.GetUploadPath(Me.er.TargetFOP)), lp)
                            End If
                        End If
                        lm.Log(Singleton(Of LRS).Instance("bpaWriteFinish", "#<bpaWriteFinish>"), MsgBoxStyle.Information, LogMan.LOG_MODE.GUI_FOLLOW_LOG, Nothing)
                        Process = True
                    Catch ex As Exception
                        lm.Log(ex, LogMan.LOG_MODE.GUI_FOLLOW_LOG)
                        lm.Log(Singleton(Of LRS).Instance("bpaWriteFailed", "#<bpaWriteFailed>"), MsgBoxStyle.Critical, LogMan.LOG_MODE.GUI_FOLLOW_LOG, Nothing)
                        Process = False
                    End Try
                Else 'Not er.Datasource.Write() = OK
                    lm.Log(Singleton(Of LRS).Instance("bpaWriteFailed", "#<bpaWriteFailed>"), MsgBoxStyle.Critical, LogMan.LOG_MODE.GUI_FOLLOW_LOG, Nothing)
                    Process = False
                End If 'Datasource.Write()

            End If

        Catch ex As Exception
            lm.Log(ex, LogMan.LOG_MODE.GUI_FOLLOW_LOG)
            Process = False
        End Try
        ' Reached on every path, because neither Catch rethrows, so the log is always closed and
        ' disposed.
        lm.CloseLog(False)
        lm.Dispose()
        ' Selecting the last character scrolls the rich text box to the end of the log.
        rtbLog.Select(rtbLog.TextLength - 1, 1)
    End Function

End Class 'Class WriteLog
