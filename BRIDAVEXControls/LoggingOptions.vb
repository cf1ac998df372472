' Presents logging choices as radio buttons and check boxes, tracks the chosen log mode and hands
' the resulting settings to a FileLogMan. Each radio button handler writes m_LogMode and enables
' or disables the dependent controls; the setter raises LogModeChanged only when the mode really
' changes. StartLogging turns the current selection into a folder, a file name and flags, then
' starts the log. GetSet restores control states and SaveSet stores them through Base.FormSet.
Imports BRIDAVEX.Base

''' -----------------------------------------------------------------------------
''' <summary>
''' LoggingOptions
''' </summary>
''' -----------------------------------------------------------------------------
Public Class LoggingOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            ' Any exception from loading into lrLoggingOptions is swallowed, so the control still
            ' constructs with its designer texts.
            AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Load(Me.lrLoggingOptions)
        Catch ex As Exception
        End Try
    End Sub

#Region " Members "

#Region " Event "
    Public Event LogModeChanged(ByVal lm As BRIDAVEX.Base.LogMan.LOG_MODE)
#End Region

#Region " LogMode "
    Private _LogMode As BRIDAVEX.Base.LogMan.LOG_MODE

    Protected Property m_LogMode() As BRIDAVEX.Base.LogMan.LOG_MODE
        Get
            Return _LogMode
        End Get
        Set(ByVal Value As BRIDAVEX.Base.LogMan.LOG_MODE)
            ' Both table and folder map to SpecificLog, so switching between them fires no event.
            If Value <> _LogMode Then
                _LogMode = Value
                RaiseEvent LogModeChanged(_LogMode)
            End If
        End Set
    End Property
#End Region

#Region " Properties "
    ''' <summary>
    ''' Outside code can only read the mode; only the radio buttons change it.
    ''' </summary>
    Public ReadOnly Property LogMode() As BRIDAVEX.Base.LogMan.LOG_MODE
        Get
            Return _LogMode
        End Get
    End Property
#End Region

#End Region

#Region " Functions "

#Region " Events "

    ''' <summary>
    ''' Unchecking rdbNoLog also runs this handler with Checked false, which re-enables chkAppend.
    ''' </summary>
    Private Sub rdbNoLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbNoLog.CheckedChanged
        If rdbNoLog.Checked Then
            m_LogMode = BRIDAVEX.Base.LogMan.LOG_MODE.NoLog
            chkAppend.Enabled = False
        Else
            chkAppend.Enabled = True
        End If
    End Sub

    Private Sub rdbLogToWindow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLogToWindow.CheckedChanged
        If rdbLogToWindow.Checked Then
            m_LogMode = BRIDAVEX.Base.LogMan.LOG_MODE.ScreenLog
        End If
    End Sub

    Private Sub rdbLogToTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLogToTable.CheckedChanged
        If rdbLogToTable.Checked Then
            m_LogMode = BRIDAVEX.Base.LogMan.LOG_MODE.SpecificLog
            chkIncludeTime.Enabled = True
        Else
            chkIncludeTime.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Also enables chkIncludeTime, which the table handler disables when it loses its check.
    ''' </summary>
    Private Sub rdbLogToFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLogToFolder.CheckedChanged
        Dim bIsEnabled As Boolean = Me.rdbLogToFolder.Checked
        Me.txtLogFolder.Enabled = bIsEnabled
        Me.btnLogFolder.Enabled = bIsEnabled
        chkIncludeTime.Enabled = bIsEnabled
        If bIsEnabled Then
            m_LogMode = BRIDAVEX.Base.LogMan.LOG_MODE.SpecificLog
            ' An empty folder opens the browse dialog straight away.
            If txtLogFolder.Text = "" Then
                btnLogFolder_Click(Nothing, Nothing)
            End If
            ' Still empty after browsing means no folder was chosen, so the selection falls back
            ' to table logging, which keeps SpecificLog.
            If txtLogFolder.Text = "" Then
                rdbLogToFolder.Checked = False
                rdbLogToTable.Checked = True
            End If
        End If
    End Sub

    Private Sub btnLogFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogFolder.Click
        ' Overwrites the folder text with the result, including an empty one.
        txtLogFolder.Text = BRIDAVEX.Base.Core.BrowseDir(Me.Handle, rdbLogToFolder.Text, txtLogFolder.Text, False)
    End Sub

#End Region

#Region " Properties Set "
    ''' <summary>
    ''' The getter returns the default False; only the setter is used.
    ''' </summary>
    Private Property rdbNoLog_Enabled() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            rdbNoLog.Enabled = Value
            ' A disabled option must not stay selected, so the selection moves to table logging.
            If Not rdbNoLog.Enabled And rdbNoLog.Checked Then
                rdbNoLog.Checked = False
                rdbLogToTable.Checked = True
            End If
        End Set
    End Property

    Private Property rdbLogToWindow_Enabled() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            rdbLogToWindow.Enabled = Value
            If Not rdbLogToWindow.Enabled And rdbLogToWindow.Checked Then
                rdbLogToWindow.Checked = False
                rdbLogToTable.Checked = True
            End If
        End Set
    End Property
#End Region

#Region " InitializeComponents "
#End Region

#Region " Methods "

#End Region

#Region " Methods Set "
    ''' <summary>
    ''' The file name always comes from strFolder; only the target folder depends on the folder
    ''' option.
    ''' </summary>
    Public Sub StartLogging(ByVal lm As Base.FileLogMan, ByVal strFolder As String, ByVal strOutput As String)
        Dim strFolderForLogging As String = ""
        Dim strFileName As String = ""
        If rdbLogToFolder.Checked Then
            strFolderForLogging = txtLogFolder.Text
            strFileName = Base.FileServer.GetFileName(strFolder)
        Else
            ' Without folder mode, logs go beside the output, the parent folder of strOutput.
            strFolderForLogging = Base.FileServer.GetParentFolderName(strOutput)
            strFileName = Base.FileServer.GetFileName(strFolder)
        End If
        ' The mode must be on lm before GenerateName and StartLog use it.
        lm.LogMode = m_LogMode
        ' An empty folder from either branch falls back to the executable's folder.
        If strFolderForLogging = "" Then strFolderForLogging = Base.FileServer.GetParentFolderName(System.Windows.Forms.Application.ExecutablePath)
        lm.GenerateName(strFolderForLogging, strFileName, chkIncludeTime.Checked)
        lm.StartLog(chkAppend.Checked, True)
        lm.bCriticalMessageBox = Not chkSilentMode.Checked
    End Sub

    Private Sub chkSilentMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSilentMode.CheckedChanged
        ' Confirmation is asked only when turning silent mode on. Answering No unchecks the box,
        ' which runs this handler again with Checked false and re-enables both options.
        If chkSilentMode.Checked AndAlso MsgBox(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strConfirmSilentMode", "#<strConfirmSilentMode>"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, Base.LogMan.strApp) <> MsgBoxResult.Yes Then
            chkSilentMode.Checked = False
        Else
            ' Silent mode leaves only table or folder logging selectable.
            rdbNoLog_Enabled = Not chkSilentMode.Checked
            rdbLogToWindow_Enabled = Not chkSilentMode.Checked
        End If
    End Sub
#End Region

#Region " Methods Get "
    ''' <summary>
    ''' txtLogFolder is restored before rdbLogToFolder, so if the folder handler fires it sees the
    ''' saved path instead of opening the browse dialog.
    ''' </summary>
    Public Sub GetSet()
        Base.FormSet.GetSet(txtLogFolder)
        Base.FormSet.GetSet(chkAppend)
        Base.FormSet.GetSet(chkIncludeTime)
        Base.FormSet.GetSet(chkSilentMode)
        Base.FormSet.GetSet(rdbLogToFolder)
        Base.FormSet.GetSet(rdbLogToTable)
        Base.FormSet.GetSet(rdbLogToWindow)
        Base.FormSet.GetSet(rdbNoLog)

        ' Keeps the browse button level with the text box after restoring.
        btnLogFolder.Height = txtLogFolder.Height
    End Sub
#End Region

#Region " Methods Save "
    ''' <summary>
    ''' Saves the same controls in the same order that GetSet restores them.
    ''' </summary>
    Public Sub SaveSet()
        Base.FormSet.SaveSet(txtLogFolder)
        Base.FormSet.SaveSet(chkAppend)
        Base.FormSet.SaveSet(chkIncludeTime)
        Base.FormSet.SaveSet(chkSilentMode)
        Base.FormSet.SaveSet(rdbLogToFolder)
        Base.FormSet.SaveSet(rdbLogToTable)
        Base.FormSet.SaveSet(rdbLogToWindow)
        Base.FormSet.SaveSet(rdbNoLog)
    End Sub
#End Region

#End Region
End Class
