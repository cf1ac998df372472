' A user control for choosing the working database on a server. A grid lists the databases, and
' toolbar buttons or a double-click create, delete, migrate or switch to the selected one. Events
' tell the host when the choice changes. SetUp or SetUpSI runs first and stores the server, type,
' name and property set that later actions read. A switch runs ChangeWorkingDB, then OnWork (or
' OnWorkSI in SImode), then ChangeContext and OnDatabaseChanged, which copies the live connection
' values into the pending fields and raises DatabaseChanged.
Option Strict Off
Option Explicit On 

Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Base.DB.Executive.MSSQL
Imports BRIDAVEX.Base.DB.Administrative
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient

''' <summary>
''' m_select holds the grid row of the current working database, or -1 for none. onSelect compares
''' the cursor row with it to decide which toolbar buttons are enabled. Listing, naming, dropping,
''' migrating and language filling are overridable members that do nothing in this class.
''' </summary>
Public Class dbSelect

    ''' <summary>
    ''' Saves the designer text of the working label so setupWrk can restore it later. Also seeds
    ''' the credentials from the shared settings; OnWork, ChangeContext and the pending fields later
    ''' read them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_wDBtext = lblWorkingDB.Text
        m_User = BRIDAVEX.Base.Settings.DBServerUser
        m_Pwd = BRIDAVEX.Base.Settings.DBServerPwd

    End Sub

#Region "events"
    ''' <summary>
    ''' Raised by OnDatabaseChanged, by OnWorkSI after an SI switch, and by a successful
    ''' ValidateOnSave.
    ''' </summary>
    Public Event DatabaseChanged()
    ''' <summary>
    ''' Raised only through the protected onBeforeNewDatabase.
    ''' </summary>
    Public Event BeforeNewDatabase()
#End Region


    ''' <summary>
    ''' Nested exception type that carries no extra data. ConnectDBSI throws the type of the same
    ''' name from BRIDAVEX.Base, not this nested one.
    ''' </summary>
    Public Class DBPlatformPellmell
        Inherits CADTeam.Common.MultiLangException
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

#Region "m_Vars"
    Protected m_Connected As Boolean = False
    ''' <summary>
    ''' -1 means no grid row is marked as the working database.
    ''' </summary>
    Protected m_select As Integer = -1
    ''' <summary>
    ''' StartupDB and StartUpServer keep the values passed to SetUp, while m_DBName and m_Server
    ''' change on each switch.
    ''' </summary>
    Protected StartupDB As String
    Protected StartUpServer As String
    Private m_stdprops As I_PropArray
    Friend switchedDBServer As String = ""
    Friend switchedDBName As String = ""

#End Region

#Region " PROPERTIES "
    Protected ReadOnly Property STDprops() As BRIDAVEX.Base.I_PropArray
        Get
            Return m_stdprops
        End Get
    End Property
#End Region

    ''' <summary>
    ''' MSSQL is the only DBType this factory handles; any other value throws ArgumentException.
    ''' </summary>
    Public Shared Function GetControlByType(ByVal atyp As DB.Executive.DBType) As dbSelect
        Select Case atyp
            Case DB.Executive.DBType.MSSQL
                Return New MSSQL

            Case Else
                Throw New System.ArgumentException("Unknown database type")
        End Select
    End Function
    ''' <summary>
    ''' When True, ChangeWorkingDB skips the platform query and goes through OnWorkSI, and onSelect
    ''' keeps New and Delete disabled.
    ''' </summary>
    Public SImode As Boolean = False

    ''' <summary>
    ''' Database name without its version prefix. SetUpSI and OnWorkSI set it.
    ''' </summary>
    Public DisplayedDBName As String = ""
    ''' <summary>
    ''' Clears the grid and the selection, then records the startup server, type, name and property
    ''' set. The text box strips only the xse221_ prefix and always adds SE221. For example, server
    ''' S with dbname xse221_Plant shows "S [Plant (SE221)]". An empty dbname leaves txtDB
    ''' unchanged.
    ''' </summary>
    Public Overridable Sub SetUp(ByVal aserver As String, ByVal atyp As DB.Executive.DBType, ByVal dbname As String, ByVal aSTDProps As BRIDAVEX.Base.I_PropArray)
        m_dbtyp = atyp
        flexDbs.Rows.Count = 0
        m_select = -1
        StartupDB = dbname
        m_DBName = dbname
        If dbname.Length > 0 Then
            txtDB.Text = aserver & " [" & m_DBName.Replace("xse221_", "") & " (SE221)]"
        End If
        m_Server = aserver
        StartUpServer = m_Server
        m_stdprops = aSTDProps
        ' Exceptions from restoring the label are discarded, so they do not abort setup.
        Try
            setupWrk()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as SetUp, with two differences. It sets bIgnoreWorkingConstraint, so onSelect no longer
    ''' disables Working for prefixed rows. It maps the name prefix to a version label for display.
    ''' </summary>
    Public Overridable Sub SetUpSI(ByVal aserver As String, ByVal atyp As DB.Executive.DBType, ByVal dbname As String, ByVal aSTDProps As BRIDAVEX.Base.I_PropArray)
        bIgnoreWorkingConstraint = True
        m_dbtyp = atyp
        flexDbs.Rows.Count = 0
        m_select = -1
        StartupDB = dbname
        m_DBName = dbname
        ' The prefixes are tested in this order and the first Contains match wins; for example,
        ' xse108_Line1 becomes "Line1 (ST8)". A name with none of these prefixes leaves
        ' DisplayedDBName at its previous value.
        If dbname.Length > 0 Then
            If dbname.Contains("xse221_") Then
                DisplayedDBName = dbname.Replace("xse221_", "") & " (SE221)"
            ElseIf dbname.Contains("xse220_") Then
                DisplayedDBName = dbname.Replace("xse220_", "") & " (SE220)"
            ElseIf dbname.Contains("xse219_") Then
                DisplayedDBName = dbname.Replace("xse219_", "") & " (SE219)"
            ElseIf dbname.Contains("xse110_") Then
                DisplayedDBName = dbname.Replace("xse110_", "") & " (ST10)"
            ElseIf dbname.Contains("xse109_") Then
                DisplayedDBName = dbname.Replace("xse109_", "") & " (ST9)"
            ElseIf dbname.Contains("xse108_") Then
                DisplayedDBName = dbname.Replace("xse108_", "") & " (ST8)"
            ElseIf dbname.Contains("xse107_") Then
                DisplayedDBName = dbname.Replace("xse107_", "") & " (ST7)"
            ElseIf dbname.Contains("xse106_") Then
                DisplayedDBName = dbname.Replace("xse106_", "") & " (ST6)"
            ElseIf dbname.Contains("xse105_") Then
                DisplayedDBName = dbname.Replace("xse105_", "") & " (ST5)"
            ElseIf dbname.Contains("xse104_") Then
                DisplayedDBName = dbname.Replace("xse104_", "") & " (ST4)"
            ElseIf dbname.Contains("xsmp10se_") Then
                DisplayedDBName = dbname.Replace("xsmp10se_", "") & " (ST3)"
            End If
        End If
        ' Unlike SetUp, this writes the text box even when dbname is empty.
        txtDB.Text = aserver & " [" & DisplayedDBName & "]"
        m_Server = aserver
        StartUpServer = m_Server
        m_stdprops = aSTDProps
        Try
            setupWrk()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Does nothing in this class.
    ''' </summary>
    Public Overridable Sub InitForm(Optional ByVal ignoreTargetPlatform As Boolean = False)
    End Sub

#Region " PROPERTIES "
    ''' <summary>
    ''' Built lazily: Italian first, then Core.DbLanguage if it is a different language. When
    ''' DbLanguage is Italian, the list has one entry. The setter replaces the cached list; OnWork
    ''' uses it to restore a saved copy.
    ''' </summary>
    Public Property DBLanguages() As BRIDAVEX.Base.arrSupportedLanguages
        Get
            If m_Langs Is Nothing Then
                Dim arr As BRIDAVEX.Base.arrSupportedLanguages
                arr = New BRIDAVEX.Base.arrSupportedLanguages
                arr.Add(CADTeam.Common.Language.Italian)
                If Not arr.Contains(Core.DbLanguage) Then
                    arr.Add(Core.DbLanguage)
                End If
                m_Langs = arr
            End If
            Return m_Langs
        End Get
        Set(ByVal Value As BRIDAVEX.Base.arrSupportedLanguages)
            m_Langs = Value
        End Set
    End Property
    Public Property DBDefaultLang() As CADTeam.Common.Language
        Get
            Return m_deflang
        End Get
        Set(ByVal Value As CADTeam.Common.Language)
            m_deflang = Value
        End Set
    End Property
    Public ReadOnly Property DBTyp() As DB.Executive.DBType
        Get
            Return m_dbtyp
        End Get
    End Property
    Public ReadOnly Property Server() As String
        Get
            Return m_Server
        End Get
    End Property
    ''' <summary>
    ''' The pending values are snapshots taken in OnDatabaseChanged and stay Nothing until a switch
    ''' there succeeds.
    ''' </summary>
    Public ReadOnly Property ServerPending() As String
        Get
            Return m_ServerPending
        End Get
    End Property
    Public ReadOnly Property DBName() As String
        Get
            Return m_DBName
        End Get
    End Property
    Public ReadOnly Property DBNamePending() As String
        Get
            Return m_DBNamePending
        End Get
    End Property

    Public ReadOnly Property User() As String
        Get
            Return m_User
        End Get
    End Property
    Public ReadOnly Property UserPending() As String
        Get
            Return m_UserPending
        End Get
    End Property
    Public ReadOnly Property Pwd() As String
        Get
            Return m_Pwd
        End Get
    End Property
    Public ReadOnly Property PwdPending() As String
        Get
            Return m_PwdPending
        End Get
    End Property
    ''' <summary>
    ''' Only OnDatabaseChanged sets this to True; nothing in this class clears it.
    ''' </summary>
    Public ReadOnly Property DBChanged() As Boolean
        Get
            Return m_DBChanged
        End Get
    End Property

    ''' <summary>
    ''' When True, OnWork reloads the languages from the target database. It abandons the switch if
    ''' Core.DbLanguage is not among them.
    ''' </summary>
    Public Property CheckUILanguage_Present() As Boolean
        Get
            Return m_CheckUILang
        End Get
        Set(ByVal Value As Boolean)
            m_CheckUILang = Value
        End Set
    End Property

#End Region

#Region "save and cancel"
    ''' <summary>
    ''' Base part of a listing: clears the GUID and connected flags and disables New.
    ''' </summary>
    Protected Overridable Sub GetList(ByVal verbose As Boolean)
        m_GUIDDbPresent = False
        m_Connected = False
        tbNew.Enabled = False
    End Sub

    ''' <summary>
    ''' These overridables return default values here (False, Nothing or the enum default). Because
    ''' GetDBName returns Nothing, OnDelete, OnMigrate and ChangeWorkingDB exit at their empty-name
    ''' check unless a derived class supplies a name.
    ''' </summary>
    Protected Overridable Function GetDBList() As Boolean
    End Function
    Protected Overridable Function GetDBName() As String
    End Function
    Protected Overridable Function DropDB(ByVal aserver As String, ByVal aName As String, ByRef errs As String) As Boolean
    End Function
    Protected Overridable Function MigrateDB(ByVal aserver As String, ByVal aName As String, ByVal prefix As String, ByRef errs As String) As Boolean
    End Function
    Public Overridable Function MigrateDB(ByVal aserver As String, ByVal oldName As String, ByVal newName As String, ByVal prefix As String, ByRef errs As String) As Boolean
    End Function
    Protected Overridable Function TestDB(ByVal aserver As String, ByVal aName As String) As DB.Administrative.eDBtestResult
    End Function
    Protected Overridable Sub FillLangs()
    End Sub
    Protected Overridable Sub FillLangs(ByVal _server As String, ByVal _dbname As String, ByVal _user As String, ByVal _pwd As String)
    End Sub
#End Region
    ''' <summary>
    ''' Replaces the grid contents with one localized error row in the Error style and disables New,
    ''' Working and Delete. OnDelete and OnMigrate call it when GetDBList returns False.
    ''' </summary>
    Protected Sub SetErrGrid()
        flexDbs.Clear()
        flexDbs.Rows.Count = 0
        flexDbs.AddItem(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strCannotconnectServer", "#<strCannotconnectServer>"))
        flexDbs.Rows(0).Style = flexDbs.Styles("Error")
        tbNew.Enabled = False
        tbWorking.Enabled = False
        tbDelete.Enabled = False
    End Sub
    ''' <summary>
    ''' Every cursor move re-evaluates the toolbar state.
    ''' </summary>
    Private Sub flexDbs_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles flexDbs.AfterRowColChange
        onSelect()
    End Sub
    ''' <summary>
    ''' Working, and Delete outside SImode, is off when the cursor is on the working row or the grid
    ''' is empty. Migrate starts off on every call and is turned on only for rows whose UserData is
    ''' one of the listed prefixes; xse221_, xse104_ and xsmp10se_ are not among them.
    ''' </summary>
    Protected Sub onSelect()
        If SImode Then
            tbNew.Enabled = False
            tbDelete.Enabled = False
            If flexDbs.Row = m_select Then
                tbWorking.Enabled = False
            ElseIf Me.flexDbs.Rows.Count = 0 Then
                tbWorking.Enabled = False
            Else
                tbWorking.Enabled = True
            End If
        Else
            If flexDbs.Row = m_select Then
                tbDelete.Enabled = False
                tbWorking.Enabled = False
            ElseIf Me.flexDbs.Rows.Count = 0 Then
                tbDelete.Enabled = False
                tbWorking.Enabled = False
            Else
                tbDelete.Enabled = True
                tbWorking.Enabled = True
            End If
        End If
        tbMigrate.Enabled = False
        If flexDbs.RowSel >= 0 Then
            If flexDbs.Rows(flexDbs.Row).UserData Is "xse105_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse106_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse107_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse108_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse109_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse110_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse219_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse220_" Then
                tbMigrate.Enabled = True
            End If
        End If

        ' The second list adds xsmp10se_ and xse104_ but still leaves out xse221_. Unless
        ' bIgnoreWorkingConstraint is set, Working is disabled for these rows. So outside SI setup
        ' only rows without one of these prefixes can become the working database.
        If flexDbs.RowSel >= 0 Then
            If flexDbs.Rows(flexDbs.Row).UserData Is "xsmp10se_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse104_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse105_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse106_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse107_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse108_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse109_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse110_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse219_" OrElse flexDbs.Rows(flexDbs.Row).UserData Is "xse220_" Then
                If Not bIgnoreWorkingConstraint Then
                    tbWorking.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set by SetUpSI; it suspends the prefix rule at the end of onSelect.
    ''' </summary>
    Friend bIgnoreWorkingConstraint As Boolean

    ''' <summary>
    ''' Passed to ConnectDB and ConnectDBSI, and makes ChangeWorkingDB skip CorrectPlatform. Nothing
    ''' in this class sets it.
    ''' </summary>
    Friend bIgnoreTargetPlatform As Boolean
    ''' <summary>
    ''' Restores the working label to the text captured in the constructor.
    ''' </summary>
    Private Sub setupWrk()
        lblWorkingDB.Text = m_wDBtext
    End Sub
    ''' <summary>
    ''' Dispatches on the button's Tag string. The "work" case sets no cursor here because
    ''' ChangeWorkingDB manages its own.
    ''' </summary>
    Private Sub tlbMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbMain.ButtonClick
        Select Case e.Button.Tag.ToString
            Case "delete"
                Me.FindForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
                OnDelete()
                Me.FindForm.Cursor = System.Windows.Forms.Cursors.Default
            Case "new"
                Me.FindForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Me.mnuSMAPUGS_Click(sender, e)
                setupWrk()
                Me.FindForm.Cursor = System.Windows.Forms.Cursors.Default
            Case "work"
                ChangeWorkingDB()

            Case "migrate"
                Me.FindForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
                OnMigrate()
                Me.FindForm.Cursor = System.Windows.Forms.Cursors.Default
        End Select
    End Sub
    ''' <summary>
    ''' Compares each language in DBLanguages with Core.DbLanguage as an integer and returns True on
    ''' the first match. Otherwise it throws DBLanguageNotSupported inside a Try whose handler shows
    ''' a MultiLangException's message as a warning, then returns False.
    ''' </summary>
    Private Function checkUILanguage() As Boolean
        Dim i As Int32

        For Each i In Me.DBLanguages
            If i = Core.DbLanguage Then
                Return True
            End If
        Next
        Try
            Throw New BRIDAVEX.Base.DB.DBLanguageNotSupported
        Catch ex As CADTeam.Common.MultiLangException
            System.Windows.Forms.MessageBox.Show(ex.Message, Base.LogMan.strApp, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Settings receive the languages as they were before the reset further down. DBInfo is
    ''' registered with the xse221_ prefix stripped, so xse221_Plant is registered as Plant.
    ''' </summary>
    Protected Sub ChangeContext()
        Settings.DefaultLanguage = Me.DBDefaultLang
        Settings.SupportedLanguages = Me.DBLanguages
        BRIDAVEX.Base.DB.Administrative.DBInfo.SetNewDBInfo(Server, DBName.Replace("xse221_", ""), Me.DBTyp, m_User, m_Pwd)
        ' A language-unsupported error from UseNewEMPTYDBInfo is swallowed so that the fill below
        ' still runs.
        Try
            UseNewEMPTYDBInfo()
        Catch ex As BRIDAVEX.Base.DB.DBLanguageNotSupported
        End Try
        ' The languages are reset to Italian plus Core.DbLanguage, with Italian as default, only
        ' after OnNewDBFill returns. If the fill throws a MultiLangException, its message is shown
        ' and the previous languages stay.
        Try
            Dim buff As BRIDAVEX.Base.arrSupportedLanguages
            buff = New BRIDAVEX.Base.arrSupportedLanguages
            buff.Add(CADTeam.Common.Language.Italian)
            If Not buff.Contains(Core.DbLanguage) Then
                buff.Add(Core.DbLanguage)
            End If
            OnNewDBFill(Me.STDprops, buff, CADTeam.Common.Language.Italian)
            DBLanguages = buff
            DBDefaultLang = CADTeam.Common.Language.Italian
        Catch ex As CADTeam.Common.MultiLangException
            System.Windows.Forms.MessageBox.Show(ex.Message, Base.LogMan.strApp, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
        setupWrk()
    End Sub
    ''' <summary>
    ''' Returns False here, so the New button does nothing further in this class.
    ''' </summary>
    Protected Overridable Function OnNewDB() As Boolean
    End Function
    ''' <summary>
    ''' Gets the name from the overridable GetDBName, asks for confirmation and drops the database;
    ''' a failure shows the errs text and stops. After a drop, an m_select of 1 or less becomes -1
    ''' (1 gives -1, 3 stays 3). The list is then reloaded, and the error row is shown if reloading
    ''' fails.
    ''' </summary>
    Private Sub OnDelete()
        Dim aName As String
        Dim errs As String
        aName = Me.GetDBName
        If Len(aName) = 0 Then Exit Sub
        If MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strAreUSure", "#<strAreUSure>"), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), BRIDAVEX.Base.LogMan.strApp) <> MsgBoxResult.Yes Then Exit Sub
        If Not DropDB(Me.Server, aName, errs) Then
            MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("DBACannotDropDB", "#<DBACannotDropDB>") & vbNewLine & "[ " & errs & " ]", MsgBoxStyle.Critical, BRIDAVEX.Base.LogMan.strApp)
            Exit Sub
        End If
        If m_select - 1 <= 0 Then m_select = -1
        If Not Me.GetDBList() Then
            SetErrGrid()
        End If
    End Sub
    ''' <summary>
    ''' Follows the same flow as OnDelete. The prefix passed to MigrateDB is the UserData of the
    ''' cursor row.
    ''' </summary>
    Private Sub OnMigrate()
        Dim aName As String
        Dim errs As String
        aName = Me.GetDBName
        If Len(aName) = 0 Then Exit Sub
        If MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strAreUSure", "#<strAreUSure>"), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), BRIDAVEX.Base.LogMan.strApp) <> MsgBoxResult.Yes Then Exit Sub
        If Not MigrateDB(Me.Server, aName, CStr(flexDbs.Rows(flexDbs.Row).UserData), errs) Then
            MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("DBACannotMigrateDB", "#<DBACannotMigrateDB>") & vbNewLine & "[ " & errs & " ]", MsgBoxStyle.Critical, BRIDAVEX.Base.LogMan.strApp)
            Exit Sub
        End If
        If m_select - 1 <= 0 Then m_select = -1
        If Not Me.GetDBList() Then
            SetErrGrid()
        End If
    End Sub
    ''' <summary>
    ''' Connects first through DBCreator.ConnectDB. If that throws, nothing below runs and
    ''' ChangeWorkingDB shows the message.
    ''' </summary>
    Private Sub OnWork()
        Dim oldName As String
        Dim oldsel As Integer = 0
        oldName = Me.DBName
        BRIDAVEX.Base.DBCreator.ConnectDB(Server, GetDBName, m_User, m_Pwd, m_stdprops, Settings.TargetPlatform, bIgnoreTargetPlatform)
        ' The language lists are copied before FillLangs loads the target's languages. If the UI
        ' language is missing, the copies are restored and the switch ends before m_select moves.
        If Me.CheckUILanguage_Present Then
            Dim oldSupLangs As BRIDAVEX.Base.arrSupportedLanguages
            Dim oldDefLang As CADTeam.Common.Language
            oldSupLangs = New BRIDAVEX.Base.arrSupportedLanguages(DBLanguages)
            oldDefLang = DBDefaultLang
            FillLangs(Me.Server, Me.GetDBName(), m_User, m_Pwd)
            If Not Me.checkUILanguage Then
                DBLanguages = oldSupLangs
                DBDefaultLang = oldDefLang
                Exit Sub
            End If
        End If
        ' The old row and name are kept so the catch blocks can roll back and rerun ChangeContext
        ' for the previous database.
        oldsel = m_select
        m_select = flexDbs.Row
        onSelect()
        m_DBName = GetDBName()
        If Len(m_DBName) = 0 Then Exit Sub
        Me.FillLangs()
        ' Only the two connection exception types are caught and rolled back here. Any other
        ' exception propagates to ChangeWorkingDB, with m_select and m_DBName already moved to the
        ' new row.
        Try
            ChangeContext()
            OnDatabaseChanged()
        Catch DBCan As BRIDAVEX.Base.DB.DBCannotConnectException
            MessageBox.Show(DBCan.Message, BRIDAVEX.Base.LogMan.strApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_DBName = oldName : m_select = oldsel
            ChangeContext()
        Catch UGSCan As BRIDAVEX.Base.UGSDBCannotConnectException
            MessageBox.Show(UGSCan.Message, BRIDAVEX.Base.LogMan.strApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_DBName = oldName : m_select = oldsel
            ChangeContext()
        End Try
        ' Shows columns 0 and 1 of the working row; server S with a row "Plant", "SE221" gives "S
        ' [Plant (SE221)]". The text is cleared when the grid is empty or no row is working.
        If flexDbs.Rows.Count > 0 AndAlso m_select >= 0 Then
            Dim buff As String
            buff = CStr(flexDbs(m_select, 1))
            txtDB.Text = Server & " [" & CStr(flexDbs(m_select, 0)) & " (" & buff & ")]"
        Else
            txtDB.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Builds the prefixed name from column 1 (version) and column 0 (display name) of the cursor
    ''' row. For example, "Line1" with "ST9" gives xse109_Line1. An unrecognized version adds no
    ''' prefix.
    ''' </summary>
    Private Sub OnWorkSI()
        Dim oldName As String
        Dim buff As String
        oldName = Me.DBName
        buff = CStr(flexDbs(flexDbs.Row, 0))
        Dim buffPrefix As String = ""
        Dim SI_DBVersion As String = CStr(flexDbs(flexDbs.Row, 1))
        If SI_DBVersion.Equals("SE221") Then
            buffPrefix = "xse221_"
        ElseIf SI_DBVersion.Equals("SE220") Then
            buffPrefix = "xse220_"
        ElseIf SI_DBVersion.Equals("SE219") Then
            buffPrefix = "xse219_"
        ElseIf SI_DBVersion.Equals("ST10") Then
            buffPrefix = "xse110_"
        ElseIf SI_DBVersion.Equals("ST9") Then
            buffPrefix = "xse109_"
        ElseIf SI_DBVersion.Equals("ST8") Then
            buffPrefix = "xse108_"
        ElseIf SI_DBVersion.Equals("ST7") Then
            buffPrefix = "xse107_"
        ElseIf SI_DBVersion.Equals("ST6") Then
            buffPrefix = "xse106_"
        ElseIf SI_DBVersion.Equals("ST5") Then
            buffPrefix = "xse105_"
        ElseIf SI_DBVersion.Equals("ST4") Then
            buffPrefix = "xse104_"
        ElseIf SI_DBVersion.Equals("ST3") Then
            buffPrefix = "xsmp10se_"
        End If
        DisplayedDBName = buff
        buff = buffPrefix & buff
        ' Only rows whose version reads ST8 go through ConnectDBSI before the switch; for all
        ' other versions the check is skipped.
        If SI_DBVersion.Equals("ST8") Then
            ConnectDBSI(Server, buff, m_User, m_Pwd, m_stdprops, Settings.TargetPlatform, bIgnoreTargetPlatform)
        End If

        Dim oldsel As Integer = 0
        oldsel = m_select
        m_select = flexDbs.Row
        onSelect()
        ' No ChangeContext and no pending-field update happen here. Only m_DBName, the text box
        ' and the DatabaseChanged event reflect the switch.
        m_DBName = buff
        txtDB.Text = Server & " [" & CStr(flexDbs(m_select, 0)) & " (" & SI_DBVersion & ")]"
        RaiseEvent DatabaseChanged()
    End Sub

    ''' <summary>
    ''' A missing database throws DBCannotConnectException with an empty message. Otherwise TestDBSI
    ''' decides: Ok passes, and the three known failures map to their exceptions.
    ''' </summary>
    Public Shared Sub ConnectDBSI(ByVal server As String, ByVal dbnamewithprefix As String, ByVal user As String, ByVal pwd As String, ByVal aSTDProps As I_PropArray, Optional ByVal Platform As BRIDAVEX.Base.Settings.eTargetPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.none, Optional ByVal bIgnoreTargetPlatform As Boolean = False)
        Dim version As String
        Dim res As BRIDAVEX.Base.DB.Administrative.eDBtestResult = Nothing
        Dim emptyDB As Boolean = False

        If DB.Executive.msSqlDBCreator.dbExists(server, dbnamewithprefix, user, pwd) Then

            res = DB.Executive.msSqlDBCreator.TestDBSI(server, dbnamewithprefix, user, pwd, version, emptyDB)

            Select Case res
                Case BRIDAVEX.Base.DB.Administrative.eDBtestResult.Ok
                    'OK

                Case BRIDAVEX.Base.DB.Administrative.eDBtestResult.notGaldadexDB
                    Throw New BRIDAVEX.Base.DB.DBNotSmapDBException

                Case BRIDAVEX.Base.DB.Administrative.eDBtestResult.notSupported
                    Throw New BRIDAVEX.Base.DB.DBLanguageNotSupported
                Case BRIDAVEX.Base.DB.Administrative.eDBtestResult.notUpdated
                    Throw New BRIDAVEX.Base.DB.DBWrongVersionException(version)

                ' Any other result passes if no platform is requested, the database is empty, the
                ' check is ignored, or CorrectPlatformSI agrees. It checks these in that order, so
                ' the query runs only as the last step.
                Case Else
                    'checking the platform
                    If Platform = BRIDAVEX.Base.Settings.eTargetPlatform.none Then
                        'OK
                    ElseIf emptyDB = True Then
                        'OK
                    ElseIf bIgnoreTargetPlatform Then
                        'OK
                    ElseIf CorrectPlatformSI(server, dbnamewithprefix, user, pwd, Platform) Then
                        'OK
                    Else
                        Throw New BRIDAVEX.Base.DBPlatformPellmell
                    End If
            End Select

        Else
            Throw New BRIDAVEX.Base.DB.DBCannotConnectException("")
        End If

    End Sub

    Private Shared Function CorrectPlatformSI(ByVal Server As String, ByVal DBNameWithPrefix As String, ByVal User As String, ByVal Pwd As String, ByVal Platform As BRIDAVEX.Base.Settings.eTargetPlatform) As Boolean
        Try
            Dim connectionString As String
            Dim queryString As String
            Dim DocpathColumnValue As [Object]

            ' Uses the name as given, prefix included, through the MSSQL helper.
            connectionString = BRIDAVEX.Base.DB.Executive.MSSQL.GetConnStr(Server, DBNameWithPrefix, User, Pwd)

            queryString = "SELECT TOP 1 filepath FROM Documents"
            Dim connection As New SqlConnection(connectionString)

            connection.Open()

            Dim cmd As New SqlCommand

            cmd.Connection = connection
            cmd.CommandText = queryString

            ' A query error leaves DocpathColumnValue as Nothing, which leads to the True result
            ' below.
            Try
                DocpathColumnValue = cmd.ExecuteScalar()
            Catch ex As Exception

            End Try
            connection.Close()

            If Not DocpathColumnValue Is Nothing Then
                Dim docpath As String = CStr(DocpathColumnValue)
                Dim docPlatform As BRIDAVEX.Base.Settings.eTargetPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.none
                If docpath.StartsWith("http://", System.StringComparison.InvariantCultureIgnoreCase) Then
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Bridavex
                ElseIf docpath.StartsWith("tc://", System.StringComparison.InvariantCultureIgnoreCase) Then
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.TcAdapter
                ElseIf docpath.StartsWith("ixt://", System.StringComparison.InvariantCultureIgnoreCase) Then
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Talbetro
                Else
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.localhost
                End If
                Return Platform = docPlatform
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Takes the snapshot and sets DBChanged before raising the event, so handlers can read the
    ''' pending values.
    ''' </summary>
    Protected Sub OnDatabaseChanged()
        m_ServerPending = Me.Server
        m_DBNamePending = Me.DBName
        m_UserPending = m_User
        m_PwdPending = m_Pwd
        m_DBChanged = True
        RaiseEvent DatabaseChanged()
    End Sub
    Protected Sub onBeforeNewDatabase()
        RaiseEvent BeforeNewDatabase()
    End Sub
    Protected m_ServerPending As String
    Protected m_DBNamePending As String
    Protected m_User As String
    Protected m_UserPending As String
    Protected m_Pwd As String
    Protected m_PwdPending As String
    ''' <summary>
    ''' Designer text of the working label, captured in the constructor for setupWrk.
    ''' </summary>
    Private m_wDBtext As String

    Protected m_Langs As BRIDAVEX.Base.arrSupportedLanguages
    Protected m_deflang As CADTeam.Common.Language

    Protected m_dbtyp As DB.Executive.DBType
    Protected m_Server As String
    Protected m_DBName As String

    Protected m_DBChanged As Boolean = False
    Private m_CheckUILang As Boolean = False
    ''' <summary>
    ''' GetList clears this flag; GUIDDB_Name reads it.
    ''' </summary>
    Protected m_GUIDDbPresent As Boolean
    Protected m_OldGUIDPresent As Boolean
    Protected m_OldGUIDDBName As String
    Protected m_GUIDDBName As String

    ''' <summary>
    ''' Reloads the languages through the overridable FillLangs. The getter rebuilds a non-empty
    ''' default when m_Langs is Nothing, so False comes only from a list that was set to empty. On
    ''' success it raises DatabaseChanged without touching the pending fields.
    ''' </summary>
    Public Function ValidateOnSave() As Boolean
        Me.FillLangs()
        If Me.DBLanguages.Count = 0 Then
            Return False
        End If

        RaiseEvent DatabaseChanged()
        Return True
    End Function

    Protected ReadOnly Property GUIDDbPresent() As Boolean
        Get
            Return m_GUIDDbPresent
        End Get
    End Property

    ''' <summary>
    ''' Clears the stored name whenever the flag is off. After GetList resets the flag, this returns
    ''' an empty name rather than the previous one.
    ''' </summary>
    Public ReadOnly Property GUIDDB_Name() As String
        Get
            If Not m_GUIDDbPresent Then
                m_GUIDDBName = ""
            End If
            Return m_GUIDDBName
        End Get
    End Property

    ''' <summary>
    ''' Called from the toolbar "new" case; no Handles clause is attached. The cursor is reset here
    ''' only when OnNewDB succeeds, and the toolbar handler resets it again in either case.
    ''' </summary>
    Private Sub mnuSMAPUGS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.FindForm.Cursor = Cursors.WaitCursor
        If OnNewDB() Then
            Me.FindForm.Cursor = Cursors.Default
            setupWrk()
            Me.checkUILanguage()
        End If
    End Sub

    ''' <summary>
    ''' Checks tbWorking, so a double-click follows the same rules onSelect applied to the button.
    ''' </summary>
    Private Sub flexDbs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flexDbs.DoubleClick
        If Me.tbWorking.Enabled Then
            ChangeWorkingDB()
        End If
    End Sub

    ''' <summary>
    ''' Unless the check is ignored or SImode is on, the platform is checked first. Any exception
    ''' from the switch is shown, and Finally always restores the cursor. A mismatch shows the
    ''' localized DBPlatformPellmell text instead of switching.
    ''' </summary>
    Private Sub ChangeWorkingDB()
        Dim dbNname As String = Me.GetDBName
        If Len(dbNname) = 0 Then Exit Sub
        If bIgnoreTargetPlatform OrElse SImode OrElse CorrectPlatform(Server, dbNname, m_User, m_Pwd, BRIDAVEX.Base.Settings.TargetPlatform) Then
            Me.FindForm.Cursor = Cursors.WaitCursor
            Try
                If SImode Then
                    Me.OnWorkSI()
                Else
                    Me.OnWork()
                    setupWrk()
                    Me.checkUILanguage()
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, Base.LogMan.strApp, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Finally
                Me.FindForm.Cursor = Cursors.Default
            End Try
        Else
            System.Windows.Forms.MessageBox.Show(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("Exceptions", "DBPlatformPellmell", "#<DBPlatformPellmell>"), Base.LogMan.strApp, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1, CType(&H40000, System.Windows.Forms.MessageBoxOptions))
        End If
    End Sub

    ''' <summary>
    ''' Uses the same scheme classification and True/False outcomes as CorrectPlatformSI. It always
    ''' prepends xse221_ and builds the string through DBCreator.GetConnectionString, so "Plant"
    ''' checks xse221_Plant.
    ''' </summary>
    Private Shared Function CorrectPlatform(ByVal Server As String, ByVal DBName As String, ByVal User As String, ByVal Pwd As String, ByVal Platform As BRIDAVEX.Base.Settings.eTargetPlatform) As Boolean
        Try
            Dim connectionString As String
            Dim queryString As String
            Dim DocpathColumnValue As [Object]

            connectionString = BRIDAVEX.Base.DBCreator.GetConnectionString(Server, "xse221_" & DBName, User, Pwd)

            queryString = "SELECT TOP 1 filepath FROM Documents"
            Dim connection As New SqlConnection(connectionString)

            connection.Open()

            Dim cmd As New SqlCommand

            cmd.Connection = connection
            cmd.CommandText = queryString

            Try
                DocpathColumnValue = cmd.ExecuteScalar()
            Catch ex As Exception

            End Try
            connection.Close()

            If Not DocpathColumnValue Is Nothing Then
                Dim docpath As String = CStr(DocpathColumnValue)
                Dim docPlatform As BRIDAVEX.Base.Settings.eTargetPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.none
                If docpath.StartsWith("http://", System.StringComparison.InvariantCultureIgnoreCase) Then
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Bridavex
                ElseIf docpath.StartsWith("tc://", System.StringComparison.InvariantCultureIgnoreCase) Then
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.TcAdapter
                ElseIf docpath.StartsWith("ixt://", System.StringComparison.InvariantCultureIgnoreCase) Then
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Talbetro
                Else
                    docPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.localhost
                End If
                Return Platform = docPlatform
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
