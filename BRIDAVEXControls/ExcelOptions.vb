' Lets the user choose one of three visibility modes with radio buttons and also exposes a
' checkbox flag. Each radio that becomes checked stores its mode in m_VisibleMode, raises
' ExcelVisChangedEvent so the host can react, and then reactivates the parent form. SaveSet and
' GetSet store and restore the states of the four controls through FormSet.
Imports BRIDAVEX.Excel
Partial Public Class ExcelOptions
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナーで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、フォーム ｺﾝﾎﾟｰﾈﾝﾄ ﾃﾞｻﾞｲﾅで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

        Try
            ' Passes lrExcelOptions to the shared instance's Load. Any exception is swallowed, so
            ' the control is still built if loading fails.
            CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance.Load(lrExcelOptions)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The values are fixed at 1, 2 and 3, and ExcelVisChangedEvent carries one of them.
    ''' </summary>
    Public Enum VIS_MODE As Integer
        VISIBLE = 1
        OPERATING = 2
        HIDDEN = 3
    End Enum

#End Region

    Public Event ExcelVisChangedEvent(ByVal vis As VIS_MODE)
    ''' <summary>
    ''' This starts at 0, which matches no VIS_MODE member, until a radio becomes checked.
    ''' </summary>
    Private m_VisibleMode As VIS_MODE
    Public ReadOnly Property VisibleMode() As VIS_MODE
        Get
            Return m_VisibleMode
        End Get
    End Property
    Private Sub rdbExcelVisible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbExcelVisible.CheckedChanged
        ' CheckedChanged fires both for the radio being cleared and for the one being set. Only
        ' the set one acts, so each switch raises the event once.
        If rdbExcelVisible.Checked Then
            m_VisibleMode = VIS_MODE.VISIBLE
            RaiseEvent ExcelVisChangedEvent(VIS_MODE.VISIBLE)
            ' Focus returns to the hosting form after the event subscribers have run.
            Me.ParentForm.Activate()
        End If
    End Sub

    Private Sub rdbExcelOperating_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbExcelOperating.CheckedChanged

        If rdbExcelOperating.Checked Then
            m_VisibleMode = VIS_MODE.OPERATING
            RaiseEvent ExcelVisChangedEvent(VIS_MODE.OPERATING)
            Try
                ' Unlike the other two handlers, this one tolerates having no parent form and
                ' ignores errors from Activate.
                If Not Me.ParentForm Is Nothing Then Me.ParentForm.Activate()
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub rdbExcelHidden_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbExcelHidden.CheckedChanged
        If rdbExcelHidden.Checked Then
            m_VisibleMode = VIS_MODE.HIDDEN
            RaiseEvent ExcelVisChangedEvent(VIS_MODE.HIDDEN)
            Me.ParentForm.Activate()
        End If
    End Sub
    Public ReadOnly Property KillExcel() As Boolean
        Get
            Return chkKillExcel.Checked
        End Get
    End Property

    Public Sub SaveSet()

        BRIDAVEX.Base.FormSet.SaveSet(rdbExcelVisible)
        BRIDAVEX.Base.FormSet.SaveSet(rdbExcelOperating)
        BRIDAVEX.Base.FormSet.SaveSet(rdbExcelHidden)
        BRIDAVEX.Base.FormSet.SaveSet(chkKillExcel)
    End Sub

    ''' <summary>
    ''' Restores the same four controls in the same order that SaveSet stores them.
    ''' </summary>
    Public Sub GetSet()

        BRIDAVEX.Base.FormSet.GetSet(rdbExcelVisible)
        BRIDAVEX.Base.FormSet.GetSet(rdbExcelOperating)
        BRIDAVEX.Base.FormSet.GetSet(rdbExcelHidden)
        BRIDAVEX.Base.FormSet.GetSet(chkKillExcel)

    End Sub
End Class
