Imports System.IO
Imports System.Reflection
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Executive
Imports BRIDAVEX.Base.DB.Administrative
Imports BRIDAVEX.Controls
Imports C1.Win.C1FlexGrid
Imports CADTeam.Common

''' <summary>The database pickers and their dialogs, run against the SQL Server stand-in.</summary>
<Collection("SqlServer")>
Public Class DBSelectTests

    ''' <summary>
    ''' S is the fixture's server; the tests expect pickers to report this name.
    ''' </summary>
    Private ReadOnly fx As SqlServerFixture, S As String

    Public Sub New(ByVal fixture As SqlServerFixture)
        fx = fixture
        S = fx.Server
    End Sub

    ''' <summary>The grid of a picker.</summary>
    Private Shared Function Grid(ByVal p As dbSelect) As C1FlexGrid
        ' flexDbs is not public, so the grid is read through reflection.
        Return CType(GetType(dbSelect).GetProperty("flexDbs", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(p), C1FlexGrid)
    End Function

    ''' <summary>The rows of a picker's grid: "name version".</summary>
    Private Shared Function Rows(ByVal p As dbSelect) As String()
        Dim g As C1FlexGrid = Grid(p)
        ' Fixed header rows are skipped. Each row joins name and version and is trimmed, so a row
        ' with no version gives just the name, as with AccessDBSelect's file paths.
        Return Enumerable.Range(g.Rows.Fixed, Math.Max(0, g.Rows.Count - g.Rows.Fixed)).Select(Function(i) (CStr(g(i, 0)) & " " & CStr(g(i, 1))).Trim()).ToArray()
    End Function

    ''' <summary>Selects the row of <paramref name="name"/> and clicks a toolbar button.</summary>
    Private Shared Sub Click(ByVal p As dbSelect, ByVal name As String, ByVal button As ToolBarButton)
        Dim g As C1FlexGrid = Grid(p)
        ' Finds the row whose first column equals the name exactly; First throws if no row
        ' matches.
        g.Select(Enumerable.Range(0, g.Rows.Count).First(Function(i) CStr(g(i, 0)) = name), 0)
        ' Calls the toolbar's protected OnButtonClick, as a click on that button would.
        Raise(p.tlbMain, "OnButtonClick", New ToolBarButtonClickEventArgs(button))
    End Sub

    ''' <summary>frmDB as a host opens it, on the settings' server and database.</summary>
    Private Shared Function OpenFrmDB(ByVal server As String, ByVal dbName As String) As frmDB
        Settings.DBServer = server
        Settings.DBName = dbName
        Dim f As New frmDB
        ' InitForm runs after the settings are set, so the picker starts from this server and
        ' database.
        f.DbSelect1.InitForm()
        Return f
    End Function

    <Fact>
    Public Sub FrmDB_ListsDatabasesOfTheLocalInstanceWithVersions()
        ' Each database gets a name, a prefix and a version. The picker lists it without its
        ' prefix.
        fx.MakeDatabase("ListNew", "xse221_", "SE221")
        fx.MakeDatabase("ListOld", "xse110_", "ST10")
        ' An empty server resolves to the fixture's local server.
        Using f As frmDB = OpenFrmDB("", "ListNew")
            Assert.Equal(S, f.DbSelect1.Server)
            Assert.Equal("ListNew", f.DbSelect1.DBName)
            Assert.Contains("ListNew SE221", Rows(f.DbSelect1))
            Assert.Contains("ListOld ST10", Rows(f.DbSelect1))
        End Using
    End Sub

    <Fact>
    Public Sub FrmDB_MissingDatabaseIsNotCurrent_UnreachableServerListsNothing()
        Using f As frmDB = OpenFrmDB(S, "Gone")
            ' A database that does not exist does not become current.
            Assert.Equal("", f.DbSelect1.DBName)
        End Using
        ' The answer is queued before the connection fails, so the message box does not block.
        ModalUI.AnswerMessageBox(DialogResult.OK)
        Using f As frmDB = OpenFrmDB("localhost,1", "")
            Assert.Equal("Cannot connect to the database server.", ModalUI.Answered.Last())
            Assert.Empty(Rows(f.DbSelect1))
        End Using
    End Sub

    <Fact>
    Public Sub FrmDB_New_CreatesDatabaseWithLanguagesAndMakesItCurrent()
        Using f As frmDB = OpenFrmDB(S, "")
            Dim changed As Integer
            ' Counts DatabaseChanged, which must be raised once.
            AddHandler f.DbSelect1.DatabaseChanged, Sub() changed += 1
            ' When the NewDB dialog is shown modally, this handler names the database and presses
            ' OK.
            ModalUI.WhenShown(Function(x) TypeOf x Is NewDB,
                              Sub(x)
                                  CType(x, NewDB).txtDBName.Text = "Created"
                                  Raise(CType(x, NewDB).btnOK, "OnClick", EventArgs.Empty)
                              End Sub)
            Raise(f.DbSelect1.tlbMain, "OnButtonClick", New ToolBarButtonClickEventArgs(f.DbSelect1.tbNew))
            Assert.Equal(1, changed)
            ' DBName holds the prefixed name, while the row shows the name without its prefix.
            Assert.Equal("xse221_Created", f.DbSelect1.DBName)
            Assert.True(f.btnOk.Enabled)
            Assert.Contains("Created SE221", Rows(f.DbSelect1))
            ' The new database holds English and Italian, with Italian as its default.
            Assert.Equal(New Language() {Language.English, Language.Italian}, msSqlDBCreator.GetLanguages(S, "Created", "", "").ToArray())
            Assert.Equal(Language.Italian, msSqlDBCreator.GetDefaultLang(S, "Created", "", ""))
            Assert.True(msSqlDBCreator.dbExists(S, "xCP_localGUIDdb95", "", ""))
        End Using
    End Sub

    <Fact>
    Public Sub FrmDB_DeleteDropsTheDatabase_MigrateCopiesAnOlderOneIntoTheCurrentVersion()
        fx.MakeDatabase("DelMe", "xse221_", "SE221")
        fx.MakeDatabase("Old", "xse110_", "ST10")
        ' The old database gets one category row, which the migration must carry over.
        fx.Query("xse110_Old", "INSERT INTO Categories (branch, version) VALUES (@p0, 3)", "\Screws\")
        Using f As frmDB = OpenFrmDB(S, "")
            ModalUI.AnswerMessageBox(DialogResult.Yes)
            ' The Yes answer confirms the delete; afterwards both the row and the database are
            ' gone.
            Click(f.DbSelect1, "DelMe", f.DbSelect1.tbDelete)
            Assert.DoesNotContain("DelMe SE221", Rows(f.DbSelect1))
            Assert.False(msSqlDBCreator.dbExists(S, "xse221_DelMe", "", ""))
            ModalUI.AnswerMessageBox(DialogResult.Yes)
            ' Migrating Old copies it into an xse221_ database, and its row now shows SE221.
            Click(f.DbSelect1, "Old", f.DbSelect1.tbMigrate)
            Assert.Contains("Old SE221", Rows(f.DbSelect1))
            ' Migrating under a new name shows that name and the current version in the row.
            Grid(f.DbSelect1).Select(Array.IndexOf(Rows(f.DbSelect1), "Old ST10") + 1, 0)
            Assert.True(f.DbSelect1.MigrateDB(S, "Old", "Renamed", "xse110_", ""))
            Assert.Contains("Renamed SE221", Rows(f.DbSelect1))
        End Using
        ' The branch text is copied as it was, and the copy's DatabaseInfo holds the current
        ' version.
        Assert.Equal("\Screws\", fx.Query("xse221_Old", "SELECT branch FROM Categories"))
        Assert.Equal("SE221", fx.Query("xse221_Old", "SELECT version FROM DatabaseInfo"))
    End Sub

    <Fact>
    Public Sub FrmDB_SetWorking_ConnectsTheDatabase_RefusesOneOfAnotherPlatform()
        fx.MakeDatabase("WorkA", "xse221_", "SE221")
        fx.MakeDatabase("WorkWeb", "xse221_", "SE221")
        ' A document whose path is a library URL marks WorkWeb as belonging to another platform.
        fx.Query("xse221_WorkWeb", "INSERT INTO Documents (id_cat, filepath) VALUES (1, @p0)", "http://library/a.par")
        Using f As frmDB = OpenFrmDB(S, "")
            Dim changed As Integer
            AddHandler f.DbSelect1.DatabaseChanged, Sub() changed += 1
            Click(f.DbSelect1, "WorkA", f.DbSelect1.tbWorking)
            Assert.Equal(1, changed)
            ' Setting WorkA working stores its name without prefix in the settings and connects to
            ' the prefixed database.
            Assert.Equal("WorkA", f.DbSelect1.DBNamePending)
            Assert.Equal("WorkA", Settings.DBName)
            Assert.Contains("xse221_WorkA", DBCon.ConnectionString)
            ModalUI.AnswerMessageBox(DialogResult.OK)
            Click(f.DbSelect1, "WorkWeb", f.DbSelect1.tbWorking)
            Assert.Equal("The database belongs to another platform.", ModalUI.Answered.Last())
            ' The refused database raises no DatabaseChanged event and leaves WorkA current.
            Assert.Equal(1, changed)
            Assert.Equal("WorkA", f.DbSelect1.DBName)
        End Using
    End Sub

    <Fact>
    Public Sub FrmDB_SIMode_SetsAnST8DatabaseWorkingWithItsPrefix()
        fx.MakeDatabase("Si", "xse108_", "ST8")
        Using f As New frmDB
            Dim changed As Integer
            AddHandler f.DbSelect1.DatabaseChanged, Sub() changed += 1
            ' SImode is set before SetUpSI. In this mode an ST8 database with prefix xse108_ can
            ' be set working.
            f.DbSelect1.SImode = True
            f.DbSelect1.SetUpSI(S, DBType.MSSQL, "", Nothing)
            Click(f.DbSelect1, "Si", f.DbSelect1.tbWorking)
            Assert.Equal(1, changed)
            ' Here DBName keeps the prefix, and txtDB shows "server [name (version)]".
            Assert.Equal("xse108_Si", f.DbSelect1.DBName)
            Assert.Equal(S & " [Si (ST8)]", f.DbSelect1.txtDB.Text)
        End Using
    End Sub


    <Fact>
    Public Sub AccessDBSelect_ListsMdbFiles_ReadsLanguages_DeletesAFile()
        Dim folder As String = Path.Combine(fx.DataFolder, "Access")
        Directory.CreateDirectory(folder)
        Dim a As String = Path.Combine(folder, "a.mdb"), b As String = Path.Combine(folder, "b.mdb")
        File.Copy(Path.Combine(SqlServerFixture.BinFolder, "template.db"), a)
        File.Copy(Path.Combine(SqlServerFixture.BinFolder, "template.db"), b)
        ' Both .mdb files are copies of one template, with a GUID file placed beside them in the
        ' same folder.
        File.Copy(Path.Combine(SqlServerFixture.BinFolder, "template.guid"), Path.Combine(folder, "localGUIDdb90.guid"))
        ' a.mdb filled as AccessDBSelect's New fills a new file (ChangeContext).
        DBInfo.SetNewDBInfo("", a, DBType.Access, "", "")
        UseNewEMPTYDBInfo()
        OnNewDBFill(Nothing, New arrSupportedLanguages From {Language.Italian, Language.English}, Language.Italian)
        ' The type is put back to MSSQL once a.mdb is filled, so later database calls are not left
        ' on Access.
        DBInfo.Typ = DBType.MSSQL
        Using host As New Form, p As New AccessDBSelect
            host.Controls.Add(p)
            p.SetUp("", DBType.Access, a, Nothing)
            ' The rows are full file paths; the version column is empty, and the trim leaves just
            ' the path.
            Assert.Equal({a, b}, Rows(p))
            ' The languages and the default are read from a.mdb, the file passed to SetUp.
            Assert.Equal(New Language() {Language.English, Language.Italian}, p.DBLanguages.ToArray())
            Assert.Equal(Language.Italian, p.DBDefaultLang)
            ModalUI.AnswerMessageBox(DialogResult.Yes)
            ' Yes confirms the delete. The file is removed from disk and from the list.
            Click(p, b, p.tbDelete)
            Assert.False(File.Exists(b))
            Assert.Equal({a}, Rows(p))
        End Using
    End Sub

    <Fact>
    Public Sub NewDB_RefusesEmptyNameBadCharactersAndCurrentPrefix()
        Using f As New NewDB
            f.txtDBName.Text = ""
            ' An empty name keeps OK disabled.
            Assert.False(f.btnOK.Enabled)
            ' A hyphen is refused, and so is the current prefix in any case ("Xse221_").
            For Each bad As String In {"a-b", "Xse221_Parts"}
                f.txtDBName.Text = bad
                ModalUI.AnswerMessageBox(DialogResult.OK)
                Raise(f.btnOK, "OnClick", EventArgs.Empty)
                Assert.False(f.IsOK)
            Next
            ' The last two answers are the two refusal messages, in the order the names were
            ' tried.
            Assert.Equal({"The name holds characters that are not allowed.", "The name must not start with xse221_."}, ModalUI.Answered.Skip(ModalUI.Answered.Count - 2))
            f.txtDBName.Text = "my parts"
            Raise(f.btnOK, "OnClick", EventArgs.Empty)
            Assert.True(f.IsOK)
            ' An accepted name has its space replaced by an underscore.
            Assert.Equal("my_parts", f.txtDBName.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectDB_RefusesMissingForeignAndWrongVersionDatabases()
        ' A missing database cannot be connected.
        Assert.Throws(Of DBCannotConnectException)(Sub() DBCreator.ConnectDB(S, "NoSuchDB", "", "", Nothing, Settings.eTargetPlatform.none, False))
        fx.MakeDatabase("Versioned", "xse221_", "SE220")
        Dim ex = Assert.Throws(Of DBWrongVersionException)(Sub() DBCreator.ConnectDB(S, "Versioned", "", "", Nothing, Settings.eTargetPlatform.none, False))
        ' A wrong version fails, and the message ends with the version found.
        Assert.EndsWith("SE220", ex.Message)
        fx.Query("master", "CREATE DATABASE xse221_Foreign")
        ' A database with the right prefixed name but not made by DBCreator is refused as foreign.
        Assert.Throws(Of DBNotSmapDBException)(Sub() DBCreator.ConnectDB(S, "Foreign", "", "", Nothing, Settings.eTargetPlatform.none, False))
    End Sub

    <Fact>
    Public Sub FrmDBSrv_KeepsOpenForUnreachableServer_ClosesForReachableOne_RemembersBoth()
        Using owner As New Form, f As New frmDBSrv(owner)
            Dim openAfterRetry As Boolean
            ' The handler runs while the dialog is shown modally. An unreachable server must leave
            ' it open; the reachable one then closes it with OK.
            ModalUI.WhenShown(Function(x) x Is f,
                              Sub(x)
                                  f.cmbServer.Text = "localhost,1"
                                  ModalUI.AnswerMessageBox(DialogResult.OK)
                                  Raise(f.btnOk, "OnClick", EventArgs.Empty)
                                  openAfterRetry = f.Visible
                                  f.cmbServer.Text = S
                                  Raise(f.btnOk, "OnClick", EventArgs.Empty)
                              End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.True(openAfterRetry)
            Assert.Equal("Cannot connect to the database server.", ModalUI.Answered.Last())
        End Using
        Using owner As New Form, f As New frmDBSrv(owner)
            ' A new dialog lists both servers tried, the reachable one and the unreachable one.
            Assert.Contains(S, f.cmbServer.Items.Cast(Of String))
            Assert.Contains("localhost,1", f.cmbServer.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub FrmLocalDBSrv_ShowsInstancesWithComputerName_GivesChosenServer_OrNoneWithoutInstances()
        Dim instances As New List(Of Tuple(Of String, String, String)) From {Tuple.Create("localhost,1433", "A", "16.0"), Tuple.Create("localhost\B", "B", "16.0")}
        Using f As New frmLocalDBSrv(instances)
            ' The list shows "localhost" replaced by the computer name.
            Assert.Equal({Environment.MachineName & ",1433", Environment.MachineName & "\B"}, f.cmbInstance.Items.Cast(Of String))
            f.cmbInstance.SelectedIndex = 1
            Raise(f.btnOk, "OnClick", EventArgs.Empty)
            ' The chosen server is given in its original "localhost" form.
            Assert.Equal("localhost\B", f.localServer)
        End Using
        Using f As New frmLocalDBSrv(New List(Of Tuple(Of String, String, String)))
            Raise(f.btnOk, "OnClick", EventArgs.Empty)
            ' With no instances, OK gives an empty server.
            Assert.Equal("", f.localServer)
        End Using
    End Sub

End Class
