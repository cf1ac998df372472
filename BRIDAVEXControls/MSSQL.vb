Imports BRIDAVEX.Base
Imports AlleVia.Common
''' <summary>
''' SQL Server variant of dbSelect. On the server each database name carries a version prefix such
''' as "xse221_". The grid shows the name without it and keeps the prefix in the row's UserData.
''' </summary>
Public Class MSSQL
    Inherits dbSelect

    ''' <summary>
    ''' While True, setting rdbLocal or rdbNetwork in code does not run changeServer. Without it,
    ''' setDBServer and SetUp would re-enter server switching each time they sync the radio buttons.
    ''' </summary>
    Private bInit As Boolean
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblDBLocation.Text = Singleton(Of LRS).Instance("strDBLocation", "#<strDBLocation>")
        rdbLocal.Text = Singleton(Of LRS).Instance("strLocalDatabase", "#<strLocalDatabase>")
        rdbNetwork.Text = Singleton(Of LRS).Instance("strExternalDatabase", "#<strExternalDatabase>")
        ttpDBSelect.SetToolTip(rdbLocal, Singleton(Of LRS).Instance("strLocalDatabaseToolTip", "#<strLocalDatabaseToolTip>"))
        ttpDBSelect.SetToolTip(rdbNetwork, Singleton(Of LRS).Instance("strExternalDatabaseToolTip", "#<strExternalDatabaseToolTip>"))

    End Sub

    ''' <summary>
    ''' Initializes the database selection form with initial values and layout settings.
    ''' </summary>
    ''' <param name="ignoreTargetPlatform">If set to <c>true</c>, the form ignores the target platform during initialization.</param>
    ''' <remarks>
    ''' <para>
    ''' This method retrieves the DB server, database name, user, and password from settings and initializes the database selection form.
    ''' </para>
    ''' <para>
    ''' Example usage:
    ''' <code>
    ''' MSSQL.InitForm(false)
    ''' </code>
    ''' </para>
    ''' <para>
    ''' The command is triggered when the form is initialized.
    ''' </para>
    ''' <para>
    ''' This command interacts with the settings to retrieve database connection information and initializes the form.
    ''' </para>
    ''' <para>
    ''' If the DB server is not accessible, the form sets up accordingly to prevent connection errors.
    ''' </para>
    ''' </remarks>
    Public Overrides Sub InitForm(Optional ByVal ignoreTargetPlatform As Boolean = False)

        Me.bIgnoreTargetPlatform = ignoreTargetPlatform

        Dim DBServer As String

        ' This is the text changeServer logs when no local instance exists. A Nothing server makes
        ' setDBServer skip the connection test and show no error.
        If Settings.DBServer.Equals("No Accessible Local Instance Found.") Then

            DBServer = Nothing

        ElseIf String.IsNullOrEmpty(Settings.DBServer) Then

            ' An empty setting falls back to the preferred local instance rather than leaving the
            ' panel without a server.
            DBServer = DB.Administrative.GetPrefferedLocalSqlInstance()

        Else

            DBServer = Settings.DBServer

        End If


        Dim DBName As String = ""
        Dim user, pwd As String
        user = ""
        pwd = ""

        If Not String.IsNullOrEmpty(Settings.DBName) Then
            DBName = Settings.DBName
        End If

        If Not String.IsNullOrEmpty(Settings.DBServerUser) Then
            user = Settings.DBServerUser
        End If
        If Not String.IsNullOrEmpty(Settings.DBServerPwd) Then
            pwd = Settings.DBServerPwd
        End If

        ' Exceptions from setDBServer are swallowed, so InitForm never throws. The panel stays in
        ' whatever state setDBServer reached.
        Try
            Me.setDBServer(DBServer, DBName, user, pwd)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the database server, database name, user, and password, and initializes the database selection form.
    ''' </summary>
    ''' <param name="server">The database server to connect to.</param>
    ''' <param name="dbname">The name of the database.</param>
    ''' <param name="user">The username for authentication.</param>
    ''' <param name="pwd">The password for authentication.</param>
    ''' <returns>True if the database server is successfully set up, otherwise False.</returns>
    ''' <remarks>
    ''' <para>
    ''' This method sets the database server, database name, user, and password, and then initializes the database selection form.
    ''' </para>
    ''' <para>
    ''' Example usage:
    ''' <code>
    ''' Dim result As Boolean = MSSQL.setDBServer("ServerName", "DatabaseName", "UserName", "Password")
    ''' </code>
    ''' </para>
    ''' <para>
    ''' The command is triggered when setting the DB server.
    ''' </para>
    ''' <para>
    ''' This command interacts with the settings to set the database connection information and initializes the form.
    ''' </para>
    ''' <para>
    ''' If the DB server is not accessible, the form sets up accordingly to prevent connection errors.
    ''' </para>
    ''' </remarks>
    Private Function setDBServer(ByVal server As String, ByVal dbname As String, ByVal user As String, ByVal pwd As String) As Boolean

        ' The grid is emptied before connecting, so a failed connection never leaves the previous
        ' server's list on screen.
        Me.Cursor = Cursors.WaitCursor
        Dim rv As Boolean = True

        Me.setMenuButtons(False)
        flexDbs.Clear()
        flexDbs.Rows.Count = 0

        Me.txtServer.Text = server
        Me.m_User = user
        Me.m_Pwd = pwd
        ' bInit stays True while the radio buttons are synced, so the CheckedChanged handler does
        ' not call back into changeServer.
        Me.bInit = True

        Dim LocalServer As Boolean = False

        ' A Nothing server counts as not local. The browse button is enabled and Network is
        ' checked, so the user can pick a server.
        If server IsNot Nothing Then LocalServer = DB.Administrative.IsLocalServer(server, Nothing, Nothing)

        Me.btnBrowseServer.Enabled = Not LocalServer

        Me.rdbLocal.Checked = LocalServer
        Me.rdbNetwork.Checked = Not LocalServer
        Me.bInit = False

        ' The connection test is skipped for a Nothing server. The error message only appears when
        ' a named server cannot be reached, and rv is False either way.
        If server Is Nothing OrElse Not Me.isServerAvailable(server, user, pwd) Then
            Me.setMenuButtons(False)

            If server IsNot Nothing Then MessageBox.Show(Singleton(Of LRS).Instance("DBCannotConnect", "#<DBCannotConnect>"), Singleton(Of LRS).Instance("DBCannotConnectCaption", "#<DBCannotConnectCaption>"), MessageBoxButtons.OK, MessageBoxIcon.Error)

            rv = False
        Else
            Me.SetUp(server, DB.Executive.DBType.ms_sql, dbname, BRIDAVEX.Document.Cache.StdProperties)
            Me.setMenuButtons(True)
        End If

        Me.Cursor = Cursors.Default

        Return rv

    End Function

    ''' <summary>
    ''' Checks whether the specified database server is available for connection with the provided credentials.
    ''' </summary>
    ''' <param name="Server">The name of the database server to check.</param>
    ''' <param name="user">The username for authentication.</param>
    ''' <param name="pwd">The password for authentication.</param>
    ''' <returns><c>True</c> if the server is online and accessible; otherwise, <c>False</c>.</returns>
    Private Function isServerAvailable(ByVal Server As String, ByVal user As String, ByVal pwd As String) As Boolean

        Return DB.Executive.msSqlDBCreator.isServerOn(Server, user, pwd)

    End Function

    ''' <summary>
    ''' Sets the enabled status of menu buttons based on the provided parameter.
    ''' </summary>
    ''' <param name="Enabled">A boolean value indicating whether the menu buttons should be enabled (<c>True</c>) or disabled (<c>False</c>).</param>
    Private Sub setMenuButtons(ByVal Enabled As Boolean)

    End Sub

    ''' <summary>
    ''' Sets up the database selection with the provided server, database type, database name, and standard properties.
    ''' If the specified database does not exist, the database name is reset to an empty string.
    ''' </summary>
    ''' <param name="aserver">The name of the database server.</param>
    ''' <param name="atyp">The database type.</param>
    ''' <param name="dbname">The name of the database.</param>
    ''' <param name="aSTDProps">The standard properties for the database.</param>
    ''' <remarks>
    ''' This method checks if the specified database exists. If it doesn't, the database name is reset to an empty string.
    ''' It then calls the base class SetUp method to perform the actual setup of the database selection.
    ''' </remarks>
    Public Overrides Sub SetUp(ByVal aserver As String, ByVal atyp As DB.Executive.DBType, ByVal dbname As String, ByVal aSTDProps As I_PropArray)

        ' Before checking for Licensing, I have to check that the dbname does exist,
        ' otherwise it was deleted from a previous DB Mintenance operation . A better
        ' solution can be surely found, but I don want to spend a lot of time on this
        If Not DB.Executive.msSqlDBCreator.dbExists(aserver, "xse221_" & dbname, Me.m_User, Me.m_Pwd) Then
            ' Existence is only checked under the "xse221_" prefix, so a database with an older
            ' prefix counts as missing. For example, "Parts" is looked up as "xse221_Parts".
            dbname = ""
        End If

        MyBase.SetUp(aserver, atyp, dbname, aSTDProps)

        Me.GetList(False)
        If Me.DBName.Trim() <> "" Then
            Me.FillLangs()
        Else
            Me.FillLangsForNoDatabase()
        End If

        Me.bInit = True
        Dim LocalServer As Boolean = DB.Administrative.IsLocalServer(aserver, Nothing, Nothing)
        Me.btnBrowseServer.Enabled = Not LocalServer
        Me.rdbLocal.Checked = LocalServer
        Me.rdbNetwork.Checked = Not LocalServer
        Me.bInit = False

    End Sub

    ''' <summary>
    ''' Sets up the database selection with the provided server, database type, database name, and standard properties.
    ''' If the specified database does not exist, the database name is reset to an empty string.
    ''' </summary>
    ''' <param name="aserver">The name of the database server.</param>
    ''' <param name="atyp">The database type.</param>
    ''' <param name="dbname">The name of the database.</param>
    ''' <param name="aSTDProps">The standard properties for the database.</param>
    ''' <remarks>
    ''' It checks if the specified database exists. If it doesn't, the database name is reset to an empty string.
    ''' It calls the base class SetUp method to perform the actual setup of the database selection.
    ''' </remarks>
    Public Overrides Sub SetUpSI(ByVal aserver As String, ByVal atyp As DB.Executive.DBType, ByVal dbname As String, ByVal aSTDProps As I_PropArray)

        ' Unlike SetUp, the name is checked exactly as given, with no prefix added.
        If Not DB.Executive.msSqlDBCreator.dbExists(aserver, dbname, Me.m_User, Me.m_Pwd) Then dbname = ""

        MyBase.SetUpSI(aserver, atyp, dbname, aSTDProps)

        Me.GetList(False)
        If Me.DBName.Trim() <> "" Then
            Me.FillLangs()
        Else
            Me.FillLangsForNoDatabase()
        End If

        Me.bInit = True
        Dim LocalServer As Boolean = DB.Administrative.IsLocalServer(aserver, Nothing, Nothing)
        Me.btnBrowseServer.Enabled = Not LocalServer
        Me.rdbLocal.Checked = LocalServer
        Me.rdbNetwork.Checked = Not LocalServer
        Me.bInit = False

    End Sub

    Private Sub rdbNetwork_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbNetwork.CheckedChanged
        Me.changeServer()
    End Sub
    ''' <summary>
    ''' The Server property wins over the text box. With neither set, the grid is emptied and
    ''' m_select is set to -1 so no row stays selected. Exceptions are only swallowed in the
    ''' text-box branch.
    ''' </summary>
    Private Sub mssqlLoad()
        If Server <> "" Then
            txtServer.Text = Server
            Me.m_LoadMSSQL(txtServer.Text)
        Else

            Try
                If txtServer.Text.Trim <> "" Then
                    Me.m_LoadMSSQL(txtServer.Text)
                Else
                    m_select = -1
                    flexDbs.Clear()
                    flexDbs.Rows.Count = 0
                End If
            Catch ex As Exception

            End Try

        End If
        ' onSelect runs in every branch, including after the grid was emptied.
        Me.onSelect()

    End Sub
    ''' <summary>
    ''' Fetches the list of databases from the currently selected MS SQL server and binds this list in flexdbs 
    ''' </summary>
    Private Sub m_LoadMSSQL(ByVal server As String)

        Dim errs As DB.Executive.DefaultDBCreatorERR
        Dim dt As DataTable = Nothing
        Dim s As String


        ' Column 0 holds the name and column 1 the version, with one fixed header row.
        ' ReplacePrefix adds one row per recognised database.
        flexDbs.BeginInit()

        flexDbs.Clear()
        flexDbs.Rows.Count = 1
        flexDbs.Rows.Fixed = 1
        flexDbs.Cols.Count = 2

        errs = DB.Executive.msSqlDBCreator.getDBList(server, dt, Me.m_User, Me.m_Pwd)

        ' Either error leaves the grid with only its header row.
        If errs = DB.Executive.DefaultDBCreatorERR.ServerCouldNotConnect Then
            Dim _text As String = Singleton(Of LRS).Instance("DBCannotConnect", "#<DBCannotConnect>")
            flexDbs.EndInit()
            MessageBox.Show(_text, Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf errs = DB.Executive.DefaultDBCreatorERR.ServerCouldNotGetDBList Then
            Dim _text As String = Singleton(Of LRS).Instance("DBListError", "#<DBListError>")
            flexDbs.EndInit()
            MessageBox.Show(_text, Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        flexDbs(0, 0) = Singleton(Of LRS).Instance("strName", "Name")
        flexDbs(0, 1) = Singleton(Of LRS).Instance("strVersion", "Version")



        For Each _dr As DataRow In dt.Rows
            ' The GUID database match ignores case, but the prefix checks are case-sensitive. A
            ' name matching neither never gets a row.
            s = CStr(_dr(0))
            If s.ToUpper = "xCP_localGUIDdb95".ToUpper Then
                Me.m_GUIDDbPresent = True
                Me.m_GUIDDBName = s
            Else
                ' The prefixes are distinct, so each name gets at most one row. For example,
                ' "xse110_Parts" becomes "Parts" with version "ST10".
                Me.ReplacePrefix(s, "xse221_", "SE221")
                Me.ReplacePrefix(s, "xse220_", "SE220")
                Me.ReplacePrefix(s, "xse219_", "SE219")
                Me.ReplacePrefix(s, "xse110_", "ST10")
                Me.ReplacePrefix(s, "xse109_", "ST9")
                Me.ReplacePrefix(s, "xse108_", "ST8")
                Me.ReplacePrefix(s, "xse107_", "ST7")
                Me.ReplacePrefix(s, "xse106_", "ST6")
                Me.ReplacePrefix(s, "xse105_", "ST5")


            End If
        Next

        flexDbs.AutoSizeCols(16)

        ' check for local dbs
        If Not Me.m_GUIDDbPresent Then
            ' The file search only runs when the server has no GUID database. Any failure in it is
            ' ignored. If several files match, the last one in RecurseTree order is kept.
            Try

                Dim dbs As String() = FileServer.RecurseTree(FileServer.GetParentFolderName(Settings.OldDBName), True, False, New String() {"guid"})
                For Each f As String In dbs
                    If FileServer.GetFileName(f).ToUpper = "localGUIDdb90.guid".ToUpper Then

                        Me.m_OldGUIDPresent = True
                        Me.m_OldGUIDDBName = f
                    ElseIf FileServer.GetFileName(f).ToUpper = "localGUIDdb65.guid".ToUpper Then

                        Me.m_OldGUIDPresent = True
                        Me.m_OldGUIDDBName = f
                    ElseIf FileServer.GetFileName(f).ToUpper = "localGUIDdb.guid".ToUpper Then

                        Me.m_OldGUIDPresent = True
                        Me.m_OldGUIDDBName = f
                    End If
                Next
            Catch ex As Exception

            End Try
        End If


        ' Sorting comes before the match so that m_select indexes the sorted rows. When several
        ' versions share a name, the last matching row is selected.
        flexDbs.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
        For i As Integer = 1 To flexDbs.Rows.Count - 1
            If CStr(flexDbs.Rows(i)(0)).ToUpper = DBName.Replace("xse221_", "").ToUpper Then
                m_select = i
            End If
        Next

        If m_select <> -1 Then
            flexDbs.Select(m_select, 0)
        End If


        flexDbs.EndInit()
        flexDbs.Refresh()
    End Sub

    ''' <summary>
    ''' Adds a row to the FlexDbs in case the given db param starts with the given prefix.
    ''' </summary>
    ''' <param name="version">Version text to be displayed in the grid for dbs with the given prefix.</param>
    Private Sub ReplacePrefix(ByVal dbName As String, ByVal prefix As String, ByVal version As String)

        Dim rw As C1.Win.C1FlexGrid.Row

        ' UserData keeps the prefix so DropDB and MigrateDB can rebuild the full server name. For
        ' example, "xse219_Parts" gives the row "Parts" / "SE219" with UserData "xse219_".
        If dbName.StartsWith(prefix) Then

            rw = flexDbs.Rows.Add()
            rw(0) = dbName.Replace(prefix, String.Empty)
            rw(1) = version
            ' store the original prefix
            rw.UserData = prefix

        End If

    End Sub

    ''' <summary>
    ''' Fills dblanguages even if there is no database
    ''' </summary>
    Protected Sub FillLangsForNoDatabase()
        ' if the db is MSSQL and the dbname does not exist we have to give the user 
        ' the possibility to create a new empty db
        Dim lp As New arrSupportedLanguages

        ' the DBDefaultLang must be EN in case of MSSQL, in case del Deflanguage in not 
        ' in the DBLanguages (as DEU sometimes incorrectly happens) we add EN too
        lp.Add(AlleVia.Common.Language.EN)
        ' The Contains check stops EN from being added twice when Core.DbLanguage is EN.
        If Not lp.Contains(Core.DbLanguage) Then lp.Add(Core.DbLanguage)
        Me.DBLanguages = lp
        ' With no database, the default language is always EN, whatever Core.DbLanguage is.
        Me.DBDefaultLang = AlleVia.Common.Language.EN

    End Sub

    Protected Overrides Sub FillLangs()

        Me.DBLanguages = DB.Executive.msSqlDBCreator.GetLanguages(Me.m_Server, Me.m_DBName, Me.m_User, Me.m_Pwd)
        Me.DBDefaultLang = DB.Executive.msSqlDBCreator.GetDefaultLang(Me.m_Server, Me.m_DBName, Me.m_User, Me.m_Pwd)

    End Sub
    Protected Overrides Sub FillLangs(ByVal _server As String, ByVal _dbname As String, ByVal _user As String, ByVal _pwd As String)

        Me.DBLanguages = DB.Executive.msSqlDBCreator.GetLanguages(_server, _dbname, _user, _pwd)
        Me.DBDefaultLang = DB.Executive.msSqlDBCreator.GetDefaultLang(_server, _dbname, _user, _pwd)

    End Sub

    Protected Overrides Sub GetList(ByVal verbose As Boolean)

        MyBase.GetList(verbose)
        Me.mssqlLoad()

        ' New databases cannot be created in SImode.
        If SImode Then
            tbNew.Enabled = False
        Else
            tbNew.Enabled = True
        End If

    End Sub

    Protected Overrides Function OnNewDB() As Boolean

        Dim _dbform As New NewDB
        Dim oldMode As Boolean

        Dim guid As String = ""

        Me.onBeforeNewDatabase()

        oldMode = rdbLocal.Checked
        _dbform.Icon = Me.FindForm.Icon

        ' bInit covers the dialog and the restore of rdbLocal, so no radio change made meanwhile
        ' switches the server.
        Me.bInit = True
        _dbform.ShowDialog()
        rdbLocal.Checked = oldMode
        Me.bInit = False

        If _dbform.IsOK Then

            Application.DoEvents()
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' This only checks names already in the grid, across all versions. A name used by an
            ' older version is rejected too.
            If Me.DBExists(_dbform.txtDBName.Text) Then
                Cursor = Cursors.Default
                MessageBox.Show(Me.FindForm, Singleton(Of LRS).Instance("dbDBAlreadyExists", "#<dbDBAlreadyExists>"), Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            If Not DB.Executive.msSqlDBCreator.CreateDatabase(Me.Server, _dbform.txtDBName.Text, Me.m_User, Me.m_Pwd) Then

                Cursor = Cursors.Default
                MessageBox.Show(Me.FindForm, Singleton(Of LRS).Instance("DBCannotCreate", "#<DBCannotCreate>"), Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Else

                ' The stored name carries the prefix, but the display does not. For example,
                ' "Parts" on server "SRV" gives m_DBName "xse221_Parts" and text "SRV [Parts
                ' (SE221)]".
                Me.m_DBName = "xse221_" & _dbform.txtDBName.Text
                Me.txtDB.Text = Me.Server & " [" & _dbform.txtDBName.Text & " (SE221)]"

                ' mssqlLoad only ever sets this flag to True, so it is cleared first to let the
                ' reload detect the GUID database again.
                Me.m_GUIDDbPresent = False
                Me.mssqlLoad()
                If Not Me.GUIDDbPresent Then
                    DB.Executive.msSqlDBCreator.CreateGuidDB(Me.Server, "xCP_localGUIDdb95", Me.m_User, Me.m_Pwd, guid)
                    Me.m_GUIDDBName = "xCP_localGUIDdb95"
                End If

                Me.ChangeContext()
                Me.OnDatabaseChanged()

                Application.DoEvents()
                Cursor = Cursors.Default
                Return True


            End If


        End If

        Cursor = Cursors.Default
        Return False

    End Function

    Protected Overrides Function GetDBName() As String
        ' Returns "" when the grid has no rows or no current row. The name has no prefix.
        If flexDbs.Rows.Count = 0 Or flexDbs.Row < 0 Then Return ""
        Return CStr(flexDbs(flexDbs.Row, 0))

    End Function

    Protected Overrides Function GetDBList() As Boolean

        Me.mssqlLoad()

        Return True

    End Function

    Protected Overrides Function TestDB(ByVal aserver As String, ByVal aName As String) As DB.Administrative.eDBtestResult

        Dim msgs As String = ""

        Return DB.Executive.msSqlDBCreator.TestDB(aserver, aName, Me.m_User, Me.m_Pwd, msgs, True)

    End Function
    Private Sub changeServer()

        If bInit Then
            Exit Sub
        End If

        ' The current database is remembered so it can be reselected if the new server turns out
        ' to be the same one and has no database chosen.
        If Not String.IsNullOrEmpty(DBName) Then
            Me.switchedDBName = DBName
            Me.switchedDBServer = Server
        End If

        If rdbLocal.Checked Then

            Dim log As New ErrorLog("StdPartsSetup")
            Dim localSrvs As List(Of Tuple(Of String, String, String)) = DB.Administrative.GetLocalServerInstances(log)

            ' With no local instance found, the current server is left unchanged.
            If localSrvs.Count < 1 Then
                log.WriteLog("No Accessible Local Instance Found.", ErrorLog.LogType.Info)
                Exit Sub
            End If

            ' The first instance is the default. The picker only appears for two or more
            ' instances, and cancelling it keeps the first.
            Dim localServer As String = localSrvs.Item(0).Item1

            If localSrvs.Count > 1 Then

                Dim frm As New frmLocalDBSrv(localSrvs)

                If frm.ShowDialog() = DialogResult.OK Then
                    localServer = frm.localServer
                End If

            End If

            If Me.setDBServer(localServer, "", "", "") = True Then

                If String.IsNullOrEmpty(DBName) And switchedDBServer = Server Then

                    m_DBName = switchedDBName

                    For idx As Integer = 1 To flexDbs.Rows.Count - 1
                        If m_DBName.ToLower() = CStr(flexDbs(idx, 0)).ToLower Then
                            m_select = idx
                            Exit For
                        End If

                    Next

                End If

                btnBrowseServer.Enabled = False


            End If

        Else
            ' A cancelled server dialog puts the radio back on Local, with bInit set so that this
            ' does not run changeServer again.
            If Me.selectDBServer() = False Then
                bInit = True
                rdbLocal.Checked = True
                bInit = False
            Else

                If String.IsNullOrEmpty(DBName) And switchedDBServer = Server Then

                    m_DBName = switchedDBName

                    For idx As Integer = 1 To flexDbs.Rows.Count - 1
                        If m_DBName.ToLower() = CStr(flexDbs(idx, 0)).ToLower Then
                            m_select = idx
                            Exit For
                        End If

                    Next

                End If

                btnBrowseServer.Enabled = True

            End If

        End If



        onSelect()

    End Sub

    Protected Overrides Function DropDB(ByVal aserver As String, ByVal aName As String, ByRef errs As String) As Boolean

        Dim dbPrefix As String = "xse221_"

        ' The prefix comes from the selected row. With no selection, "xse221_" is assumed. For
        ' example, a row "Parts" with UserData "xse107_" drops "xse107_Parts".
        If Me.flexDbs.RowSel >= 1 Then
            dbPrefix = CStr(flexDbs.Rows(flexDbs.RowSel).UserData)
        End If

        Return DB.Executive.msSqlDBCreator.DropDatabase(aserver, dbPrefix & aName, Me.m_User, Me.m_Pwd, errs)

    End Function

    Protected Overrides Function MigrateDB(ByVal aserver As String, ByVal aName As String, ByVal prefix As String, ByRef errs As String) As Boolean

        If Me.flexDbs.RowSel < 1 Then
            Return False
        End If

        ' Now create a new DB name, so that we have db > 221, so that the migrate goes on
        Dim newName As String = aName
        Dim nameOK As Boolean
        Dim cnt As Integer
        ' "_mig" is appended while another SE221 row, other than the selected one, has the same
        ' name. For example, "Parts" becomes "Parts_mig", then "Parts_mig_mig". The loop stops
        ' after 11 passes with whatever name it has.
        Do While Not nameOK
            nameOK = True
            ' This checks if a DB with that name already exists
            ' If yes appends "_mig"
            For idx As Integer = 1 To flexDbs.Rows.Count - 1
                If idx <> flexDbs.RowSel AndAlso CStr(flexDbs(idx, 0)).ToUpper = newName.ToUpper AndAlso CStr(flexDbs.Rows(idx).UserData) = "xse221_" Then
                    newName &= "_mig"
                    nameOK = False
                End If
            Next
            cnt += 1
            If cnt > 10 Then Exit Do
        Loop

        ' The caller's prefix applies to the source name. The target always gets "xse221_".
        aName = prefix & aName

        newName = "xse221_" & newName


        If DB.Executive.msSqlDBCreator.MigrateDatabase(aserver, Me.m_User, Me.m_Pwd, aName, newName, errs) = False Then
            Return False
        End If

        flexDbs(flexDbs.RowSel, 0) = newName.Substring("xse221_".Length)
        flexDbs(flexDbs.RowSel, 1) = "SE221"
        flexDbs.Rows(flexDbs.RowSel).UserData = "xse221_"

        Return True

    End Function

    ''' <summary>
    ''' Same as the overload above, except that the target name comes from newName instead of the
    ''' source name.
    ''' </summary>
    Public Overrides Function MigrateDB(ByVal aserver As String, ByVal oldName As String, ByVal newName As String, ByVal prefix As String, ByRef errs As String) As Boolean

        Dim done As Boolean
        Dim cnt As Integer
        Dim dbname As String

        If Me.flexDbs.RowSel < 1 Then

            Return False

        Else

            dbname = newName

            Do While Not done

                done = True

                For idx As Integer = 1 To (flexDbs.Rows.Count - 1)
                    If idx <> flexDbs.RowSel AndAlso CStr(flexDbs(idx, 0)).ToUpper = dbname.ToUpper AndAlso CStr(flexDbs.Rows(idx).UserData) = "xse221_" Then
                        dbname &= "_mig"
                        done = False
                    End If
                Next

                cnt += 1
                If cnt > 10 Then Exit Do

            Loop

            oldName = prefix & oldName
            dbname = "xse221_" & dbname

            If Not DB.Executive.msSqlDBCreator.MigrateDatabase(aserver, Me.m_User, Me.m_Pwd, oldName, dbname, errs) Then

                Return False

            End If

            flexDbs(flexDbs.RowSel, 0) = dbname.Substring("xse221_".Length)
            flexDbs(flexDbs.RowSel, 1) = "SE221"
            flexDbs.Rows(flexDbs.RowSel).UserData = "xse221_"

        End If

        Return True

    End Function

    Protected Function DBExists(ByVal dbname As String) As Boolean

        ' Exact, case-sensitive match on the displayed name, across every version.
        For i As Integer = 1 To flexDbs.Rows.Count - 1
            If CStr(flexDbs(i, 0)) = dbname Then
                Return True
            End If
        Next

        Return False

    End Function

    Private Sub btnBrowseServer_Click(sender As Object, e As EventArgs) Handles btnBrowseServer.Click
        selectDBServer()
    End Sub

    ''' <summary>
    ''' True means the dialog was confirmed, not that setDBServer could connect.
    ''' </summary>
    Private Function selectDBServer() As Boolean

        Dim frm As New frmDBSrv(Me.FindForm)

        If frm.ShowDialog = DialogResult.OK Then

            Me.setDBServer(frm.cmbServer.Text, "", frm.txtUser.Text, frm.txtPassword.Text)

            Return True

        End If

        Return False

    End Function

End Class
