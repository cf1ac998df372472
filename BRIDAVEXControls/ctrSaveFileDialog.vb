' Wrap FileServer.Browse as open and save dialogs with a property surface like the Windows Forms
' dialogs: settings are stored in fields, string getters turn Nothing into an empty string, and
' ShowDialog passes them to Browse and turns its Boolean result into OK or Cancel. Both resolve an
' owner from ctrl before browsing and report any exception from Browse as Cancel. They differ in
' how the start folder reaches Browse and in whether name validation is configurable.
Imports System.Windows.Forms
Imports BRIDAVEX.Base


Public Class SmapOpenFileDialog

#Region "Properties"
    Private _Filter As String
    Private _FileName As String
    Private _InitialDirectory As String
    Private _Title As String
    ''' <summary>
    ''' Owner source for ShowDialog; it is read late-bound, so any object can be assigned.
    ''' </summary>
    Private _ctrl As Object
    Private _DefaultExt As String
    ''' <summary>
    ''' Passed to Browse only by the open dialog; the save dialog always passes True.
    ''' </summary>
    Private _ValidateNames As Boolean
#End Region

    Public Property ValidateNames() As Boolean
        Get
            ValidateNames = _ValidateNames
        End Get
        Set(ByVal Value As Boolean)
            _ValidateNames = Value
        End Set
    End Property

    Public Property Filter() As String
        Get
            ' Every string getter in both classes returns "" for an unset value, which ShowDialog
            ' relies on when it compares FileName and InitialDirectory with "".
            If _Filter Is Nothing Then Return ""
            Return _Filter
        End Get
        Set(ByVal Value As String)
            _Filter = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            If _FileName Is Nothing Then Return ""
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property

    Public Property InitialDirectory() As String
        Get
            If _InitialDirectory Is Nothing Then Return ""
            Return _InitialDirectory
        End Get
        Set(ByVal Value As String)
            _InitialDirectory = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            If _Title Is Nothing Then Return ""
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value

        End Set
    End Property

    Public Property ctrl() As Object
        Get
            Return _ctrl
        End Get
        Set(ByVal Value As Object)
            _ctrl = Value
        End Set
    End Property

    Public Property DefaultExt() As String
        Get
            If _DefaultExt Is Nothing Then Return ""
            Return _DefaultExt
        End Get
        Set(ByVal Value As String)
            _DefaultExt = Value


        End Set
    End Property

    Public Function ShowDialog() As DialogResult
        Dim frm As Object
        Try
            ' Late-bound lookup: if ctrl has a parentform member that is set, that object owns the
            ' dialog; if the member is absent or ctrl is Nothing, the exception falls back to ctrl
            ' itself, which may be Nothing.
            frm = ctrl.parentform
            If IsNothing(frm) Then frm = ctrl
        Catch ex As Exception
            frm = ctrl
        End Try

        ' With no file name, the start folder is carried in FileName instead, as InitialDirectory
        ' joined with a space and then trimmed, because the Browse call below passes an empty
        ' string where the save dialog passes InitialDirectory. With a file name already set,
        ' InitialDirectory is not used at all.
        If FileName = "" And InitialDirectory <> "" Then FileName = Trim(FileServer.BuildPath(InitialDirectory, " "))

        Try
            If FileServer.Browse(frm, FileName, Title, FileServer.BROWSE_STYLE.Open, Filter, "", True, DefaultExt, ValidateNames) Then
                Return DialogResult.OK
            Else
                Return DialogResult.Cancel
            End If

        Catch ex As Exception
            ' As in the save dialog, a failure while browsing is reported as a cancel.
            Return DialogResult.Cancel
        End Try
    End Function

End Class

Public Class SmapSaveFileDialog
#Region "Properties"
    Private _Filter As String
    Private _FileName As String
    Private _InitialDirectory As String
    Private _Title As String
    Private _ctrl As Object
    Private _DefaultExt As String


#End Region


    Public Property Filter() As String
        Get
            If _Filter Is Nothing Then Return ""
            Return _Filter
        End Get
        Set(ByVal Value As String)
            _Filter = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            If _FileName Is Nothing Then Return ""
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property

    Public Property InitialDirectory() As String
        Get
            If _InitialDirectory Is Nothing Then Return ""
            Return _InitialDirectory
        End Get
        Set(ByVal Value As String)
            _InitialDirectory = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            If _Title Is Nothing Then Return ""
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property

    Public Property ctrl() As Object
        Get
            Return _ctrl
        End Get
        Set(ByVal Value As Object)
            _ctrl = Value
        End Set
    End Property

    Public Property DefaultExt() As String
        Get
            If _DefaultExt Is Nothing Then Return ""
            Return _DefaultExt
        End Get
        Set(ByVal Value As String)
            _DefaultExt = Value
        End Set
    End Property

    ''' <summary>
    ''' Same owner resolution as the open dialog; unlike it, InitialDirectory goes straight to
    ''' Browse and FileName is left as set.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        Dim frm As Object
        Try
            frm = ctrl.parentform
            If IsNothing(frm) Then frm = ctrl
        Catch ex As Exception
            frm = ctrl
        End Try

        Try
            If FileServer.Browse(frm, FileName, Title, FileServer.BROWSE_STYLE.Save, Filter, InitialDirectory, True, DefaultExt, True) Then
                Return DialogResult.OK
            Else
                Return DialogResult.Cancel
            End If


        Catch ex As Exception
            Return DialogResult.Cancel
        End Try
    End Function

End Class
