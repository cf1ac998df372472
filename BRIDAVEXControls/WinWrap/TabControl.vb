' A tab control whose page changes can be blocked. While AllowPageSelection is False, WndProc
' drops each TCM_SETCURSEL message before the base control sees it.
Namespace WinWrap
Public Class TabControl
    Inherits System.Windows.Forms.TabControl

    Private Const TCM_FIRST As Integer = &H1300
    Private Const TCM_SETCURSEL As Integer = TCM_FIRST + 12
    Private Const TCM_SETCURFOCUS As Integer = TCM_FIRST + 48

    Protected mAllowPageSelection As Boolean = True

    Public Sub New()
        MyBase.New()
    End Sub

#Region " Properties "

    <ComponentModel.DefaultValue(True)> _
    Public Property AllowPageSelection() As Boolean
        Get
            Return mAllowPageSelection
        End Get
        Set(ByVal Value As Boolean)
            mAllowPageSelection = Value
        End Set
    End Property
#End Region

#Region " Overridable Methods "
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Only the select-current-tab message is filtered; every other message always reaches the
        ' base WndProc.
        If m.Msg <> TCM_SETCURSEL OrElse Me.mAllowPageSelection Then
            MyBase.WndProc(m)
        End If
    End Sub
#End Region

End Class
End Namespace
