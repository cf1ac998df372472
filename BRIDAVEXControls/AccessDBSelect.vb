' Lists the Access .mdb databases found in a chosen folder in the flexDbs grid, lets the user pick
' one, and creates new ones. SetUp and GetList call AccessLoad, which decides which folder to scan
' and then calls m_LoadACC to fill the grid and flag any GUID files found. OnNewDB copies
' template.db, then rescans and adds a GUID file beside the new database. The language, test and
' drop overrides pass only the database file path to AccessDBCreator and ignore the server.
Imports CADTeam.Common
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.FileServer
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Administrative
Imports BRIDAVEX.Base.DB.Executive
Public Class AccessDBSelect

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblPath.Text = Singleton(Of LRS).Instance("strPath", "#<strPath>")

    End Sub
    Public Overrides Sub SetUp(ByVal aserver As String, ByVal atyp As Base.DB.Executive.DBType, ByVal dbname As String, ByVal aSTDProps As Base.I_PropArray)
        ' The base setup runs first, so DBName is set before GetList and FillLangs read it.
        MyBase.SetUp(aserver, atyp, dbname, aSTDProps)
        ' fill FIRST TIME or FORCE refresh
        Me.GetList(False)
        ' mettere a posto la serverLis
        If Me.DBName.Trim <> "" Then Me.FillLangs()
    End Sub
#Region "acc"
    ' uso il BROWSE per un folder
    Private Sub AccessLoad()

        ' A known database takes priority: its folder replaces the typed path, so the grid shows
        ' that database's siblings.
        If (DBName <> "") Then
            bpAcc.txtPath.Text = Base.FileServer.GetParentFolderName(DBName)
            m_LoadACC(Me.bpAcc.Text)
        Else
            ' An exception from loading is not shown: the grid, emptied before the scan, is ended
            ' with no row selected, and onSelect still runs.
            Try
                If (bpAcc.txtPath.Text.Trim() <> "") Then
                    m_LoadACC(Me.bpAcc.Text)
                Else
                    ' With no database and no path, the grid is emptied and nothing is selected.
                    m_select = -1
                    Me.flexDbs.Clear()
                    Me.flexDbs.Rows.Count = 0
                End If
            Catch ex As Exception
                m_select = -1
                Me.flexDbs.EndInit()
            End Try

        End If

        onSelect()
    End Sub
    'carica i db nella grid guardando ai file mdb
    Private Sub m_LoadACC(ByVal folder As String)
        ' Fills the grid and sets the GUID fields from one scan. m_GUIDDbPresent is only ever set
        ' to True here, while OnNewDB clears it before rescanning.
        Dim s As String
        Dim i As Integer

        Dim files() As String
        Me.flexDbs.BeginInit()
        Me.flexDbs.Clear()
        Me.flexDbs.Rows.Count = 0
        ' An old GUID file counts only while the scanned folder holds one.
        m_OldGUIDPresent = False

        ' File names are compared case-insensitively. localGUIDdb90.guid is taken as the current
        ' GUID file, and either of the other two names as the old one. Every other file becomes a
        ' grid row. For example, a.mdb, b.mdb and localGUIDdb90.guid give two rows plus
        ' m_GUIDDBName.
        files = RecurseTree(folder, True, False, "mdb", "guid")

        For Each s In files
            If GetFileName(s).ToUpper = "localGUIDdb90.guid".ToUpper Then
                m_GUIDDbPresent = True
                m_GUIDDBName = s
            ElseIf GetFileName(s).ToUpper = "localGUIDdb65.guid".ToUpper Then
                m_OldGUIDPresent = True
                m_OldGUIDDBName = s
            ElseIf GetFileName(s).ToUpper = "localGUIDdb.guid".ToUpper Then
                m_OldGUIDPresent = True
                m_OldGUIDDBName = s
            Else
                'aggiunge il db solo se non e il GUIDDB
                flexDbs.AddItem(s)
            End If
        Next
        ' Rows are sorted before the match is looked up, so m_select holds the row index after
        ' sorting. m_select is not reset in this method.
        flexDbs.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
        For i = 0 To Me.flexDbs.Rows.Count - 1
            ' The match ignores case. If several rows match, the last one wins.
            If (CType(Me.flexDbs.Rows(i).Item(0), String).ToUpper = Me.DBName.ToUpper) Then
                m_select = i
            End If
        Next i

        If m_select <> -1 Then
            Me.flexDbs.Select(m_select, 0)
        End If
        Me.flexDbs.EndInit()
        flexDbs.Refresh()
    End Sub

#End Region


    Private Sub bpAcc_Fired() Handles bpAcc.Fired
        If (BRIDAVEX.Base.FileServer.DirectoryExists(bpAcc.txtPath.Text)) Then
            ' The selection is cleared first, so a folder without the current database ends with
            ' no row selected.
            m_select = -1
            m_LoadACC(bpAcc.txtPath.Text)
            onSelect()
        End If
    End Sub
    Protected Overrides Sub FillLangs()
        ' Reads the languages from the current database file.
        DBLanguages = BRIDAVEX.Base.DB.Executive.AccessDBCreator.GetLanguages(m_DBName)
        DBDefaultLang = BRIDAVEX.Base.DB.Executive.AccessDBCreator.GetDefaultLang(m_DBName)
    End Sub
    Protected Overrides Sub FillLangs(ByVal _server As String, ByVal _dbname As String, _
                                            ByVal _user As String, ByVal _pwd As String)
        ' Only _dbname is used; the server, user and password are ignored for Access.
        DBLanguages = BRIDAVEX.Base.DB.Executive.AccessDBCreator.GetLanguages(_dbname)
        DBDefaultLang = BRIDAVEX.Base.DB.Executive.AccessDBCreator.GetDefaultLang(_dbname)
    End Sub
    Protected Overrides Sub GetList(ByVal verbose As Boolean)
        MyBase.GetList(verbose)
        AccessLoad()
        ' Enabled after every load, even when the grid is empty.
        Me.tbNew.Enabled = True
    End Sub

    Protected Overrides Function OnNewDB() As Boolean
        ' newFileName becomes the folder of the typed path or of the current database plus a
        ' separator. Browse then starts there.
        Dim newFileName As String = "", actBrowse As Boolean, sp As String = ""

        onBeforeNewDatabase()
        ' mantiene il path corrente o del DB caricato
        If (Me.bpAcc.txtPath.Text <> "") Then
            sp = Me.bpAcc.txtPath.Text
            ' URL locations get "/" and local ones "\". For example, C:\Data gives C:\Data\ as the
            ' starting name.
            newFileName = sp & IIf(BRIDAVEX.Base.FileServer.IsURL(sp), "/", "\")
        ElseIf (Me.DBName <> "") Then
            sp = BRIDAVEX.Base.FileServer.GetParentFolderName(Me.DBName)
            newFileName = sp & IIf(BRIDAVEX.Base.FileServer.IsURL(sp), "/", "\")
        End If

        actBrowse = BRIDAVEX.Base.FileServer.Browse(Me.FindForm(), newFileName, "ACCESS", _
                BRIDAVEX.Base.FileServer.BROWSE_STYLE.bwFile, _
                Singleton(Of LRS).Instance("strAccessFiles", "#<strAccessFiles>"), sp, True, "mdb")

        ' aggiunge l'estensione se non presente
        If actBrowse Then
            ' copia il template
            Try
                ' The check ignores case, so x.MDB is kept as is and x becomes x.mdb.
                If (Not (newFileName.ToUpper.EndsWith(".MDB"))) Then newFileName = newFileName & ".mdb"
                ' Overwriting an existing file needs an explicit Yes; any other answer cancels the
                ' whole creation.
                If FileExists(newFileName) Then
                    If (MessageBox.Show(Singleton(Of LRS).Instance("dboDBExists", "#<dboDBExists>"), _
                                        Me.FindForm.Text, _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Information) <> Windows.Forms.DialogResult.Yes) Then
                        Return False
                    End If

                End If
                ' The new database is a copy of template.db from the application folder, and it
                ' overwrites any existing file.
                BRIDAVEX.Base.FileServer.Copy( _
                    FileServer.BuildPath(Application.StartupPath, "template.db"), newFileName, True)
            Catch ex As Exception
                ' Any failure while checking or copying shows the target path and returns False,
                ' and the names are left unchanged.
                MsgBox(Singleton(Of LRS).Instance("strCannotCreateDB", "#<strCannotCreateDB>") + " [ " + newFileName + " ]", _
                        MsgBoxStyle.Critical, _
                        BRIDAVEX.Base.LogMan.strApp)
                Return False
            End Try

            Me.m_DBName = newFileName
            Me.txtDB.Text = newFileName

            'aggiorna il path per l'onSelect
            Me.bpAcc.txtPath.Text = FileServer.GetParentFolderName(Me.DBName)
            ' il db e nuovo se attivato  e' sempre senza GUID
            m_GUIDDbPresent = False
            ' The flag was cleared just before, so this rescan of the new folder decides afresh
            ' whether a localGUIDdb90.guid already exists.
            Me.AccessLoad()
            ChangeContext()
            OnDatabaseChanged()
            ' copia il GUIDDb
            If Not (Me.GUIDDbPresent) Then

                ' The GUID file is created beside the new database from template.guid. Values are
                ' carried over from an old-style GUID file when the rescan found one.
                m_GUIDDBName = FileServer.BuildPath(FileServer.GetParentFolderName(newFileName), "localGUIDdb90.guid")
                FileServer.Copy(FileServer.BuildPath(Application.StartupPath, "template.guid"), m_GUIDDBName, True)
                If Me.m_OldGUIDPresent Then
                    AccessDBCreator.FillGUIDfromOld(Me.m_OldGUIDDBName, newFileName)
                End If
            End If
            OnNewDB = True
        Else
            OnNewDB = False
        End If


    End Function

    Protected Overrides Function GetDBName() As String
        ' Returns column 0, the full file path, of the grid's current row.
        Return CStr(Me.flexDbs.Item(Me.flexDbs.Row, 0))
    End Function
    Protected Overrides Function GetDBList() As Boolean
        AccessLoad()
        ' Always reports success; load errors are handled inside AccessLoad.
        GetDBList = True
    End Function

    Protected Overrides Function TestDB(ByVal aserver As String, ByVal aName As String) As BRIDAVEX.Base.DB.Administrative.eDBtestResult


        ' Only the file path is tested; the server argument is not used.
        Return AccessDBCreator.TestDB(aName, Nothing, Nothing, True)
    End Function

    Protected Overrides Function DropDB(ByVal aserver As String, ByVal aName As String, ByRef errs As String) As Boolean
        ' Errors from the drop are returned to the caller through errs.
        Return AccessDBCreator.DropDatabase(aName, errs)
    End Function
End Class
