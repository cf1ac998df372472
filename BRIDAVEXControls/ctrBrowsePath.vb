' Pairs a path text box with a browse button that opens a folder picker or an open or save file
' dialog, chosen by bStyle, and writes the chosen path back into the box. Fire prepares the
' dialogs, derives a start location from the box when none is set, shows the picker, and restores
' the previous text on cancel before raising Fired. Each text change is mirrored into the
' control's own Text and raises BrowsePathChanged. SaveSet and GetSet rename the box from its
' parent before passing it to FormSet.
Imports BRIDAVEX.Base
Imports System.Windows.Forms


Public Class ctrBrowsePath
    Public Enum browseStyle
        bpPath = 1
        bpFileOpen = 2
        bpFileSave = 3
    End Enum

    Public Event Fired()
    Public Event BrowsePathChanged()
    Private pbStyle As browseStyle = browseStyle.bpPath
    Public strTitle As String
    Public Property bStyle() As browseStyle
        Set(ByVal Value As browseStyle)
            pbStyle = Value
        End Set
        Get
            bStyle = pbStyle
        End Get
    End Property
    Private _strStartPath As String
    Public Property strStartPath() As String
        Set(ByVal Value As String)
            _strStartPath = Value
        End Set
        Get
            strStartPath = _strStartPath
        End Get
    End Property

    ''' <summary>
    ''' When True, Fire skips deriving a start location from the text box, and the file dialogs
    ''' start in strStartPath as given.
    ''' </summary>
    Public NotIgnoreStartPath As Boolean

    ''' <summary>
    ''' Set only by the two file styles, True when the dialog returned OK; the folder styles leave
    ''' it as it was.
    ''' </summary>
    Public bOK As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Properties"
    Private _bValdiateNames As Boolean
    Public Property bValdiateNames() As Boolean
        Get
            Return _bValdiateNames
        End Get
        Set(ByVal Value As Boolean)
            _bValdiateNames = Value
        End Set
    End Property
#End Region

    Public Overridable Sub Fire()

        Dim OldPath As String = Me.txtPath.Text
        Dim strPath As String = ""
        ' Clearing these on each call means a file name or folder taken from the box on an earlier
        ' call does not carry over to this one.
        Me.ofdFile.FileName = ""
        Me.sfdFile.FileName = ""
        Me.ofdFile.InitialDirectory = ""
        Me.sfdFile.InitialDirectory = ""
        Me.ofdFile.ctrl = Me
        Me.ofdFile.ValidateNames = _bValdiateNames
        Me.sfdFile.ctrl = Me

        If Len(strTitle) = 0 Then strTitle = ""
        ' Runs only while strStartPath is empty; since every branch below copies the box text into
        ' it, a start path taken on one call persists to later calls unless the box was empty.
        ' Example: the box holds an existing file, so both dialogs preselect it; the box holds a
        ' missing file in an existing folder, so both open in that folder.
        If Not NotIgnoreStartPath AndAlso Len(Me.strStartPath) = 0 Then

            If txtPath.Text.Length Then


                If FileServer.FileExists(txtPath.Text) Then
                    ofdFile.FileName = txtPath.Text
                    sfdFile.FileName = txtPath.Text
                    Me.strStartPath = txtPath.Text
                ElseIf FileServer.DirectoryExists(FileServer.GetParentFolderName(txtPath.Text)) Then
                    ofdFile.InitialDirectory = FileServer.GetParentFolderName(txtPath.Text)
                    sfdFile.InitialDirectory = FileServer.GetParentFolderName(txtPath.Text)
                    Me.strStartPath = txtPath.Text
                Else
                    Me.strStartPath = txtPath.Text
                End If
            Else
                Me.strStartPath = txtPath.Text
            End If


        End If

        Select Case pbStyle
            Case browseStyle.bpPath

                ' An empty result from BrowseDir counts as a cancel and puts the old text back.
                strPath = Core.BrowseDir(Me.Handle, strTitle, Me.strStartPath, False)
                If strPath.Length Then
                    txtPath.Text = strPath
                Else
                    txtPath.Text = OldPath
                End If
            Case browseStyle.bpFileOpen
                If NotIgnoreStartPath Then ofdFile.InitialDirectory = Me.strStartPath
                If Me.ofdFile.ShowDialog = DialogResult.OK Then
                    bOK = True
                Else
                    bOK = False
                End If
                strPath = ofdFile.FileName

                If bOK Then
                    txtPath.Text = strPath
                Else
                    txtPath.Text = OldPath
                End If
            Case browseStyle.bpFileSave
                If NotIgnoreStartPath Then sfdFile.InitialDirectory = Me.strStartPath
                If Me.sfdFile.ShowDialog = DialogResult.OK Then
                    bOK = True
                Else
                    bOK = False
                End If
                strPath = sfdFile.FileName
                If bOK Then
                    txtPath.Text = strPath
                Else
                    txtPath.Text = OldPath
                End If

            Case Else
                strPath = Core.BrowseDir(Me.Handle, strTitle, Me.strStartPath, False)
                If strPath.Length Then
                    txtPath.Text = strPath
                Else
                    txtPath.Text = OldPath
                End If
        End Select


        ' Raised whether the user confirmed or cancelled.
        RaiseEvent Fired()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Fire()
    End Sub


    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        Me.Text = txtPath.Text
        RaiseEvent BrowsePathChanged()

    End Sub

    Private Sub ctrBrowsePath_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        btnBrowse.Height = txtPath.Height
    End Sub

    Private Sub UpdateBoxName()
        If txtPath.Parent Is Nothing = False Then txtPath.Name = txtPath.Parent.Name & ".txt"
    End Sub

    Public Sub SaveSet()
        UpdateBoxName()
        FormSet.SaveSet(txtPath)
    End Sub
    Public Sub GetSet()
        UpdateBoxName()
        FormSet.GetSet(txtPath)
    End Sub


End Class
