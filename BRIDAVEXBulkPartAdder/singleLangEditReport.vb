' Presents one language of a multi-language MultiInfo category as flat editable tables and writes
' edits back to it: a header row, a property list, and one PartVal row per part variant with a
' column per property. Handlers on the MultiInfo events rebuild the local tables in a chain
' (header, then category, then properties, then variants), and the Update methods copy edited
' values the other way. Categories come from a CatDict shared by every instance and loaded for one
' language at a time. LoadExt fills SourceFiles and may load the ext template, which
' GenerateExtPatterns and ExtWriteXML then use. DataSource must be assigned before any method that
' reads mi.
Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.CatType
Imports BRIDAVEX.Base.Cad
Imports BRIDAVEX.Base.Core
Imports BRIDAVEX.Document
Imports BRIDAVEX.Base.FileServer
Imports System.Windows.Forms
Imports System.Data
Imports BRIDAVEX.Base.DB

Public Class SingleLangEditReport
    Inherits SingleLangEditSet

    ''' <summary>
    ''' Loaded for a single language at a time. Rebind reloads it whenever this instance's language
    ''' differs, which also changes what every other instance sees.
    ''' </summary>
    Public Shared cats As BRIDAVEX.Document.CatDict 'Need to coordinate with other instances when cats of specific language are dropped
    ''' <summary>
    ''' Its HeaderChanged, CategoryChanged, PropsChanged and VarsChanged events drive the On...
    ''' handlers that rebuild this set's tables.
    ''' </summary>
    Protected WithEvents mi As MultiInfo
    Protected m_lang As Language
    Protected map As InputMappingType
    Private m_strParentFOP As String
    Private m_PartType As String
    ''' <summary>
    ''' Filled by LoadExt, and each key is the document's FilePath. Two documents with the same path
    ''' make Hashtable.Add throw, and LoadExt does not catch that.
    ''' </summary>
    Public SourceFiles, TargetFiles As System.Collections.Hashtable 'key as strFilePath, value as StdDocument
    ''' <summary>
    ''' A negative value makes GetFreeCatVer start from the highest version stored for the branch
    ''' rather than from the header version.
    ''' </summary>
    Public SourceCatID As Integer
    ''' <summary>
    ''' When True, UpdateHeader clears the category GUID and writes branch and spec into every
    ''' language; when False, it keeps the GUID and writes only the current language.
    ''' </summary>
    Public MyCat As Boolean = True
    Private Shared nInstances As Integer = 0 'instances sharing cats
    ''' <summary>
    ''' The first instance creates the shared cats dictionary, and disposing the last instance
    ''' disposes it.
    ''' </summary>
    Public Sub New(ByVal lang As Language, Optional ByVal mapping As InputMappingType = InputMappingType.None)
        MyBase.New()
        m_lang = lang
        map = mapping
        nInstances += 1
        If cats Is Nothing Then cats = New CatDict
    End Sub
    Private Sub SingleLangEditReport_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        nInstances -= 1
        ' Only the last disposed instance releases the shared dictionary, so that instances still
        ' alive keep a valid cache.
        If nInstances = 0 AndAlso Not cats Is Nothing Then
            cats.Dispose()
            cats = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Assigning a source runs Rebind, which clears all local tables and rebuilds them from the new
    ''' MultiInfo.
    ''' </summary>
    Public Property DataSource() As MultiInfo
        Get
            Return mi
        End Get
        Set(ByVal value As MultiInfo)
            mi = value
            Rebind()
        End Set
    End Property
    ''' <summary>
    ''' Assigning the same language again does nothing; a different one triggers a full Rebind.
    ''' </summary>
    Public Property Lang() As Language
        Get
            Return m_lang
        End Get
        Set(ByVal value As Language)
            If m_lang <> value Then
                m_lang = value
                Rebind()
            End If
        End Set
    End Property
    Protected ReadOnly Property LangRow() As MultiInfoSet.LangDefRow
        Get
            Return mi.LangDef.FindByidLang(Lang)
        End Get
    End Property
    Public Property Mapping() As InputMappingType
        Get
            Return map
        End Get
        Set(ByVal value As InputMappingType)
            map = value
        End Set
    End Property
    Public Property ParentFOP() As String
        Get
            Return m_strParentFOP
        End Get
        Set(ByVal value As String)
            m_strParentFOP = value
        End Set
    End Property
    Public Property PartType() As String
        Get
            Return m_PartType
        End Get
        Set(ByVal value As String)
            m_PartType = value
        End Set
    End Property
    ''' <summary>
    ''' Joins the custom parts folder with only the file name of ParentFOP, so any directory part of
    ''' ParentFOP is dropped.
    ''' </summary>
    Public ReadOnly Property TargetFOP() As String
        Get
            Return FileServer.BuildPath(MultiInfo.CustomPartsFolder, FileServer.GetFileName(ParentFOP))
        End Get
    End Property

    ''' <summary>
    ''' Writes var as three base-36 digits, most significant first. For example, 100 gives n1=0,
    ''' n2=100\36=2 and n3=28, which is "02S". The valid input range is 0 to ExtMaxVariants-1.
    ''' </summary>
    Public Function GetVarSuffix(ByVal var As Integer) As String
        Dim numDigits As Integer = ExtSuffixDigits.Length
        Dim n1 As Integer = var \ (numDigits * numDigits)
        Dim n2 As Integer = (var Mod (numDigits * numDigits)) \ numDigits
        Dim n3 As Integer = var Mod (numDigits * numDigits) Mod numDigits
        Return CStr(ExtSuffixDigits(n1)) & ExtSuffixDigits(n2) & ExtSuffixDigits(n3)
    End Function

    ''' <summary>
    ''' 36^3 = 46656, the number of distinct three-digit suffixes that GetVarSuffix can produce.
    ''' </summary>
    Public ReadOnly Property ExtMaxVariants() As Integer
        Get
            Dim numDigits As Integer = ExtSuffixDigits.Length
            Return numDigits * numDigits * numDigits
        End Get
    End Property
    Public Shared ReadOnly Property strOrigPN() As String
        Get
            Return Singleton(Of LRS).Instance("strOriginalPartName", "Original Part Name")
        End Get
    End Property
    ''' <summary>
    ''' The file goes in the temp directory and is named from the category GUID and the integer form
    ''' of the version, so each category version gets its own template file.
    ''' </summary>
    Protected Function GetExtXMLPath(ByVal catGuid As String, ByVal partVer As String) As String
        Dim sv As SmapVersion = New SmapVersion(partVer)
        Return FileServer.BuildPath(FileServer.GetTempDirectory, "ext_" & catGuid & "_" & sv.ToInteger.ToString & ".xml")
    End Function
    ''' <summary>
    ''' Saves under the original GUID and version that LoadExt captured, rather than the free
    ''' version set afterwards. ext must be assigned before this is called.
    ''' </summary>
    Public Sub ExtWriteXML()
        FileServer.WriteXML(ext, GetExtXMLPath(OriginalCatGuid, OriginalPartVersion), XmlWriteMode.IgnoreSchema)
    End Sub

#Region "my cat & cat version"
    Public Event MyCatVerChanged(ByVal myCatVer As Boolean)
    Private m_CatVer As Boolean = True
    Public OriginalPartVersion As String
    Public OriginalCatGuid As String
    ''' <summary>
    ''' Raises MyCatVerChanged only on a real change. Setting False always clears MyCat, even when
    ''' the value was already False.
    ''' </summary>
    Public Property MyCatVer() As Boolean
        Get
            Return m_CatVer
        End Get
        Set(ByVal value As Boolean)
            If value <> m_CatVer Then
                m_CatVer = value
                RaiseEvent MyCatVerChanged(value)
            End If
            If Not value Then
                MyCat = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Moves up in steps of 10000 from the start version until GetCatID_bybranchver returns a
    ''' negative id. The first candidate is therefore always at least one step higher. For example,
    ''' a start of 20000 with 30000 already taken returns 40000.
    ''' </summary>
    Public Function GetFreeCatVer() As SmapVersion
        Dim b As String = FileServer.TrimSlash(rowHeader.strCatBranch)
        Dim ver As SmapVersion = New SmapVersion(rowHeader.PartVersion)
        If SourceCatID < 0 Then
            Dim u() As Integer = DBCat.GetCatVersions(b)
            ver = New SmapVersion(u.Max)
        End If
        Try
            Dim i As Integer = 0
            ' If the lookup throws, the loop stops and the candidate just tried is returned.
            While i >= 0
                ver = New SmapVersion(ver.ToInteger + 10000)
                i = DBCat.GetCatID_bybranchver(b, ver.ToInteger)
            End While
        Catch ex As Exception
        End Try
        Return ver
    End Function
    ''' <summary>
    ''' Returns False, and changes nothing, when the user declines. On Yes, it moves the header to
    ''' the free version and raises HeaderChanged so listeners refresh.
    ''' </summary>
    Public Function CheckMyCatVer(ByVal msgParent As IWin32Window) As Boolean
        If MyCatVer Then Return True
        Dim ver As SmapVersion = GetFreeCatVer()
        If MessageBox.Show(msgParent, Singleton(Of LRS).Instance("bpaCatVerChangeNeeded1", "#<bpaCatVerChangeNeeded1>") & vbNewLine & vbNewLine & String.Format(Singleton(Of LRS).Instance("bpaCatVerChangeNeeded2", "#<bpaCatVerChangeNeeded2>"), ver.ToString()) & vbNewLine & Singleton(Of LRS).Instance("bpaCatVerChangeNeeded3", "#<bpaCatVerChangeNeeded3>") & vbNewLine, LogMan.strApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return False

        rowHeader.PartVersion = ver.ToString
        MyCatVer = True
        'original part version and category guid information should be just forgotten.
        RaiseEvent HeaderChanged()
        Return True
    End Function
    ''' <summary>
    ''' A positive id loads that category from the shared cache. Any other id loads the cached
    ''' category at -id, wrapped as a SuperCategory for bulk parts.
    ''' </summary>
    Public Function LoadCat(ByVal id_cat As Integer) As Category
        Dim c As Category
        If id_cat > 0 Then 'load existing category
            c = cats(id_cat)
        Else 'load bulk parts
            c = cats(-id_cat)
            c = New SuperCategory(c)
        End If
        c.Props.Clear()
        c.DB_Load_Cat(c.ID)
        ' Only a super category combining several categories gets a fresh free version. The branch
        ' and SourceCatID are set before GetFreeCatVer runs, because it reads both.
        If id_cat < 0 AndAlso DirectCast(c, SuperCategory).SuperList.Count > 1 Then
            SourceCatID = id_cat
            'dirty hack to stop the warning "new category version should be chosen"
            'The Cat change operation will automatically ask to change the version when the category changes.
            rowHeader.strCatBranch = c.Branch
            DataSource.LoadCat(c, GetFreeCatVer.ToString)
            MyCatVer = True
            MyCat = False
        Else
            DataSource.LoadCat(c, Nothing)
            MyCatVer = False
            MyCat = False
        End If
        Return c
    End Function

    ''' <summary>
    ''' Clears the current variants and tables and loads the super category of cnode. It then
    ''' prepares a free version under the unversioned branch and registers custom properties found
    ''' in the given documents. Returns True only when a saved extension template was loaded.
    ''' </summary>
    Public Function LoadExt(ByVal cnode As CatNode, ByVal id_docs() As Integer, ByVal form As System.Windows.Forms.Form) As Boolean
        DataSource.ClearVars() 'part ID's will get changed when Smapinfo object is created so ClearVars is not used in LoadCat
        Clear()
        SourceCatID = cnode.SuperID
        'load category information
        Dim c As Category = LoadCat(cnode.SuperID) 'need changes because of version properties
        'original version information may be necessary when saving the extension. Partver and cat guid must be written in the "old" style.
        'therefore extension templates must be saved in %appdata%, "new"-style xml is not sufficient any longer.
        OriginalPartVersion = c.GUIDVer.Version.ToString
        OriginalCatGuid = c.GUIDVer.GUID
        'Now prepare empty category for adding parts with free version
        rowHeader.strCatBranch = cnode.CatBranchNoVersion
        rowHeader.PartVersion = GetFreeCatVer().ToString
        MyCatVer = True
        MyCat = False 'allow category changes if user wants to.

        SourceFiles = New Collections.Hashtable
        For Each id_doc As Integer In id_docs
            Dim d As New StdDocument(id_doc)
            Dim strFile As String = d.FilePath
            SourceFiles.Add(strFile, d)
            'Add custom props from all parts to the applied category
            Try
                Dim pc As PropMan = New PropMan
                ' Documents with the original status are read from their source path rather than
                ' their own file path.
                If d.StatusID = STATUS.lsOriginal Then 'DBDocument
                    strFile = d.SourceFP
                End If
                CadServer.CADMan.ReadAllProps(pc, strFile, True, True)
                For Each pv As PropValTwin In pc
                    ' Only custom properties whose name is not yet in the local Props table are
                    ' added, in the current language. A failure reading one file skips only that
                    ' file.
                    If pv.SmapTyp = STREAM_TYPE.MS_Custom Then
                        Dim pr As SingleLangEditSet.PropsRow = FindPropByName(pv.Name)
                        If pr Is Nothing Then
                            DataSource.AddCustom(pv.Name, m_lang)
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        Next

        'load "infinite" category info
        Dim res As Boolean = False
        ' Without a form, no template is offered and the result stays False.
        If Not form Is Nothing Then
            'read ext xml
            Dim strExtXML As String = GetExtXMLPath(DataSource.CatGUID, DataSource.PartVersion)
            If FileExists(strExtXML) Then
                Dim dlgres As DialogResult = MessageBox.Show(form, Singleton(Of LRS).Instance("bpaConfirmExtendFromSaved", "Do you want to load previously used extension template for this category?"), form.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If dlgres = DialogResult.Yes Then
                    'load ext info if possible or create new one if not
                    ext = New ExtPropSet
                    FileServer.ReadXML(ext, strExtXML, XmlReadMode.Auto)
                    'check if ext file is for this category
                    Dim id_cat As Integer = DBCat.GetCatID_byGUIDver(ext.Header.FirstOrDefault().guidCat, New SmapVersion(ext.Header.FirstOrDefault().partVersion).ToInteger)
                    If id_cat > 0 Then
                        LoadCat(id_cat)
                    Else
                        'add added props to the category we are extending
                        rowHeader.PartVersion = ext.Header.FirstOrDefault().partVersion
                    End If
                    'new custom props get id's less or equal 0 and iVar=-1. they have to become independent of what they are in DB
                    'all rows will get id equal to -(oldid). Adjusting -1,-x is easy for datatables.
                    'all props have to get -id for standard and CAD-pics
                    'all new custom ones will get also id=-x for adjusting. Later they can be inserted also into not smap files.
                    'PropValTwin.idProp can be updated by tracking index of matching PropsRow because PropMan will become obsolete.
                    For Each propRow As ExtPropSet.PropsRow In ext.Props.Rows
                        ' Each template property is matched by name, language and class, or is
                        ' added as a new characteristic with the template's unit, variable and
                        ' name.
                        Dim propDef As MultiInfoSet.PropDefRow = DataSource.FindPropByName(propRow.strName, Lang, propRow._nPropClass)
                        If propDef Is Nothing Then
                            propDef = DataSource.AddChar()
                            propDef.strUnit = propRow.strUnit
                            propDef.strUnitClass = propRow.strUnitClass
                            propDef.strVariable = propRow.strVariable
                            DataSource.PropNames.AddPropNamesRow(propDef, DataSource.LangDef.FindByidLang(m_lang), propRow.strName)
                        End If
                        ' Values and properties first get the negated target id. They are flipped
                        ' back only after every row is remapped, so the temporary ids stay apart
                        ' from the original ids that later lookups in this loop still search by.
                        For iExtVal As Integer = 0 To propRow.nExtValCount - 1
                            ext.ExtPropVal.FindBy_idProp_idVal(propRow._idProp, iExtVal)._idProp = -propDef.idProp
                        Next
                        propRow._idProp = -propDef.idProp
                    Next
                    ' Restores the sign, so each template row now carries the idProp of its
                    ' matching definition.
                    For Each propRow As ExtPropSet.PropsRow In ext.Props.Rows
                        propRow._idProp = -propRow._idProp
                    Next
                    For Each extPropValRow As ExtPropSet.ExtPropValRow In ext.ExtPropVal.Rows
                        extPropValRow._idProp = -extPropValRow._idProp
                    Next
                    OnPropsChanged()
                    'standard and CAD pictures should be handled automatically. SyncStd should happen anyway
                    res = True
                End If
            End If
        End If
        Return res
    End Function
#End Region

#Region "Header Access"
    Public ReadOnly Property rowHeader() As SingleLangEditSet.HeaderRow
        Get
            ' Creates a default header row with version "1.0" and the current time when none
            ' exists, so callers never get an empty header.
            If Me.Header.Rows.Count = 0 Then Me.Header.AddHeaderRow("1.0", Date.Now.ToString, "", "", "", "", "", "", "")
            Return CType(Header.Rows(0), SingleLangEditSet.HeaderRow)
        End Get
    End Property
    ''' <summary>
    ''' Returns the text after the last category separator, or the whole branch when it has no
    ''' separator.
    ''' </summary>
    Public ReadOnly Property EndCategory() As String
        Get
            Dim strCat As String = rowHeader.strCatBranch
            Dim ind As Integer = strCat.LastIndexOf(SMAPInfo.CATEGORY_SEPARATOR)
            If ind < 0 Then Return strCat
            Return strCat.Substring(ind + 1)
        End Get
    End Property
#End Region
#Region "Properties Access Functions"
    ''' <summary>
    ''' A single name match is returned as is. When several rows share the name, the first query
    ''' yields nothing, so the filter narrows to classes up to PC_OPTION_PROP. The row is returned
    ''' only if exactly one remains; otherwise the result is Nothing.
    ''' </summary>
    Public Function FindPropByName(ByVal name As String) As SingleLangEditSet.PropsRow
        Dim dv As DataView = New DataView(Props)
        dv.RowFilter = "strName='" & name.Replace("'", "''") & "'"
        If dv.Count = 0 Then Return Nothing
        If dv.Count = 1 Then
            Dim row As SingleLangEditSet.PropsRow = dv(0).Row
            dv.Dispose()
            Return row
        End If
        'Multiple instances of a custom property are not allowed
        dv.RowFilter = "strName='" & name.Replace("'", "''") & "' AND _nPropClass<=" & CStr(PROP_CLASS.PC_OPTION_PROP)
        If dv.Count = 1 Then
            Dim row As SingleLangEditSet.PropsRow = dv(0).Row
            dv.Dispose()
            Return row
        End If
        Return Nothing
    End Function
#End Region
    ''' <summary>
    ''' Collects every checked column that is empty in at least one real variant, logs them all in
    ''' one message, and returns False. Returns True when none are empty.
    ''' </summary>
    Public Function CheckEmptyProps(ByVal lm As LogMan) As Boolean
        Dim strList As String = ""
        'Check that all empty values not allowed fields are filled.
        For Each pc As DataColumn In PartVal.Columns
            ' Fixed columns whose names start with an underscore are never checked.
            Dim bFound As Boolean = Not pc.ColumnName.StartsWith("_")
            Dim strPropName As String = ""
            If pc.Ordinal >= SingleLangEditReport.FIRST_PROP_COL Then
                Dim pr As SingleLangEditSet.PropsRow = FindPropByName(pc.ColumnName)
                If pr Is Nothing Then
                    bFound = False
                Else
                    ' Property columns are looked up by their plain column name. Whether they are
                    ' checked is whatever MultiInfo's default member returns for that idProp.
                    bFound = mi(pr._idProp)
                End If
                strPropName = pc.ColumnName
            Else
                strPropName = Singleton(Of LRS).Instance(pc.ColumnName, "#" & pc.ColumnName)
            End If
            If bFound Then
                For Each row As SingleLangEditSet.PartValRow In PartVal
                    ' Rows with a negative _idPart, such as the mapping row -1, are skipped. Each
                    ' column is listed once, on its first empty cell.
                    If row._idPart >= 0 And (row.IsNull(pc) OrElse Len(row.Item(pc)) = 0) Then
                        strList &= strPropName & vbNewLine
                        Exit For
                    End If
                Next
            End If
        Next
        If strList.Length > 0 Then
            lm.Log(Singleton(Of LRS).Instance("bpaMandatoryValueEmpty", "#<bpaMandatoryValueEmpty>") & vbNewLine & vbNewLine & strList)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Pending grid edits are pushed to the data source first, so they are not lost if the removal
    ''' rebuilds PartVal.
    ''' </summary>
    Public Sub RemovePart(ByVal idPart As Integer)
        UpdateVars()
        DataSource.RemoveVar(idPart)
    End Sub
    ''' <summary>
    ''' Copies values from an independent property's column into the suffixed column of a standard,
    ''' CAD or catalog property with the same name. For example, a "Weight" column is copied into
    ''' "Weight" with the CAD suffix.
    ''' </summary>
    Public Sub SyncProps()
        For Each pr As SingleLangEditSet.PropsRow In Props
            If pr._nPropClass = CADTeam.Common.Streams.PROP_CLASS.PropList_StandardProp Or pr._nPropClass = CADTeam.Common.Streams.PROP_CLASS.PropList_CADPict Or pr._nPropClass = CADTeam.Common.Streams.PROP_CLASS.MS_CatalogProperties Then
                ' Skipped unless exactly one independent property has this name.
                If Props.Select("strName='" & pr.strName.Replace("'", "''") & "' AND _nPropClass=" & CStr(CADTeam.Common.Streams.PROP_CLASS.PropList_Independant)).Length <> 1 Then Continue For
                For Each prv As SingleLangEditSet.PartValRow In PartVal.Rows
                    prv.Item(GetPropColName(pr)) = prv(pr.strName)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies each row's part name into the property chosen by the settings. Any failure is
    ''' swallowed and leaves the values as they were.
    ''' </summary>
    Public Sub SyncPartName()
        Try
            Dim SynProp As SingleLangEditSet.PropsRow = Nothing
            Select Case Settings.WritePartNameIn
                Case Settings.eWritePartNameIn.neverWritePartName
                Case Settings.eWritePartNameIn.inCustomProp
                    Dim PropDef As MultiInfoSet.PropDefRow = DataSource.FindPropByName(Settings.WritePartNameInCustom, Lang, PROP_CLASS.MS_CatalogProperties)
                    If PropDef Is Nothing Then PropDef = DataSource.AddCustom(Settings.WritePartNameInCustom, Lang)
                    If Not PropDef Is Nothing Then SynProp = Props.FindBy_idProp(PropDef.idProp)
                Case Settings.eWritePartNameIn.inStandardProp
                    If Settings.WritePartNameInStandard > 0 Then
                        Dim idprop As Integer = 0
                        ' Setting numbers up to PropCadStart map to standard property ids. Higher
                        ' numbers map to CAD property ids through GetCADID.
                        If Settings.WritePartNameInStandard <= PropCadStart() Then
                            idprop = PROP_CLASS.PropList_StandardProp + Settings.WritePartNameInStandard
                        Else
                            idprop = PROP_CLASS.PropList_CADPict + CInt(Core.GetCADID(Settings.WritePartNameInStandard))
                        End If
                        SynProp = Props.FindBy_idProp(idprop)
                    End If
            End Select
            ' This also writes to the mapping row -1 when it exists.
            If Not SynProp Is Nothing Then
                For Each prv As SingleLangEditSet.PartValRow In PartVal.Rows
                    prv(GetPropColName(SynProp)) = prv("strPartName")
                Next
            End If
        Catch ex As Exception
            'This is not critical
        End Try
    End Sub
    ''' <summary>
    ''' The cache is reloaded before the tables are cleared. OnHeaderChanged then replaces the
    ''' header row, and OnCategoryChanged fills in branch and spec and goes on to rebuild properties
    ''' and variants.
    ''' </summary>
    Public Sub Rebind()
        ' Reloading here changes the cache for every instance that shares it.
        If cats.LoadedLang <> Lang Then
            cats.Clear()
            cats.DB_Load(Lang)
        End If
        Clear()
        OnHeaderChanged()
        OnCategoryChanged()
    End Sub

#Region "CategoryEventHandler"
    Public Event HeaderChanged()
    ''' <summary>
    ''' Replaces the header row with values copied from the data source. Branch and spec are set
    ''' afterwards by OnCategoryChanged.
    ''' </summary>
    Private Sub OnHeaderChanged() Handles mi.HeaderChanged
        Header.Clear()
        Header.AddHeaderRow(mi.rowHeader.PartVersion, mi.rowHeader.PartDate, mi.rowHeader.strCatalog, mi.rowHeader.strNorm, mi.rowHeader.guidCat, mi.rowHeader.strVNC, "", "", mi.rowHeader.strPreviewCode)
        RaiseEvent HeaderChanged()
    End Sub

    ''' <summary>
    ''' If the data source has no entry for this language, branch and spec keep their previous
    ''' values.
    ''' </summary>
    Private Sub OnCategoryChanged() Handles mi.CategoryChanged
        Dim pdrLang As MultiInfoSet.LangDefRow = mi.LangDef.FindByidLang(m_lang)
        If Not pdrLang Is Nothing Then
            rowHeader.strCatBranch = pdrLang.strCatName
            rowHeader.strCatSpec = pdrLang.strCatSpec
        End If
        RaiseEvent HeaderChanged()
        OnPropsChanged()
    End Sub

    Public Event PropsChanged()
    ''' <summary>
    ''' Properties without a name in this language get an empty name. The variant rebuild that
    ''' follows recreates the columns from this new list.
    ''' </summary>
    Private Sub OnPropsChanged() Handles mi.PropsChanged
        Props.Clear()
        For Each pd As MultiInfoSet.PropDefRow In mi.PropDef
            Dim strName As String = ""
            Dim row As MultiInfoSet.PropNamesRow = mi.PropNames.FindByidPropidLang(pd.idProp, m_lang)
            If Not row Is Nothing Then strName = row.strName
            Props.AddPropsRow(pd.idProp, pd.nPropClass, strName, pd.strVariable, pd.strUnitClass, pd.strUnit, 0)
        Next
        RaiseEvent PropsChanged()
        OnVarsChanged()
    End Sub
    ''' <summary>
    ''' PartVal's first four columns are fixed; property columns start at this ordinal.
    ''' </summary>
    Public Shared FIRST_PROP_COL As Integer = 4
    Protected Shared CAD_END As String = " (CAD)"
    Protected Shared STD_END As String = " (" & Singleton(Of LRS).Instance("strFile", "#<strFile>") & ")"
    Protected Shared CUSTOM_END As String = " (" & Singleton(Of LRS).Instance("strCustom", "#<strCustom>") & ")"
    ''' <summary>
    ''' The suffix keeps a property column apart from an independent property with the same name,
    ''' whose column is the plain name.
    ''' </summary>
    Public Shared Function GetPropColName(ByVal pr As SingleLangEditSet.PropsRow) As String
        Select Case pr._nPropClass
            Case PROP_CLASS.PropList_CADPict
                Return pr.strName & CAD_END
            Case PROP_CLASS.PropList_StandardProp
                Return pr.strName & STD_END
            Case PROP_CLASS.MS_CatalogProperties
                Return pr.strName & CUSTOM_END
            Case Else
                Return pr.strName
        End Select
    End Function

    ''' <summary>
    ''' Reverses GetPropColName by suffix only. Any name without a known suffix counts as
    ''' independent.
    ''' </summary>
    Public Shared Function GetPropClass(ByVal strColName As String) As PROP_CLASS
        If strColName.EndsWith(CAD_END) Then
            Return PROP_CLASS.PropList_CADPict
        ElseIf strColName.EndsWith(STD_END) Then
            Return PROP_CLASS.PropList_StandardProp
        ElseIf strColName.EndsWith(CUSTOM_END) Then
            Return PROP_CLASS.MS_CatalogProperties
        Else
            Return PROP_CLASS.PropList_Independant
        End If
    End Function

    Public Event VarsChanged()
    ''' <summary>
    ''' Every property column is dropped and recreated, so any value not yet written back through
    ''' UpdateVars is lost.
    ''' </summary>
    Private Sub OnVarsChanged() Handles mi.VarsChanged
        '1. Load variant properties
        '2. Load variants
        PartVal.Clear()
        ' Removes from the end down to FIRST_PROP_COL, so the indexes still to be removed stay
        ' valid.
        For i As Integer = PartVal.Columns.Count - 1 To FIRST_PROP_COL Step -1 'Remove existing columns.
            PartVal.Columns.RemoveAt(i)
        Next
        ' Columns are added in class-then-name order. A second property that gives the same column
        ' name gets no column of its own.
        Props.DefaultView.Sort = "_nPropClass, strName"
        For Each rv As DataRowView In Props.DefaultView
            Dim strColName As String = GetPropColName(CType(rv.Row, SingleLangEditSet.PropsRow))
            If Not PartVal.Columns.Contains(strColName) Then PartVal.Columns.Add(New DataColumn(strColName, GetType(String)))
        Next
        Dim strNotMapped As String = Singleton(Of LRS).Instance("bpaNoMapping", "#<bpaNoMapping>")
        ' The mapping row with id -1 has blank fixed cells for family-of-parts input and the
        ' not-mapped text for worksheet input.
        Select Case Mapping
            Case InputMappingType.FamilyOfParts
                PartVal.AddPartValRow(-1, "", "", "")
            Case InputMappingType.WorkSheet
                PartVal.AddPartValRow(-1, strNotMapped, strNotMapped, strNotMapped)
            Case Else
        End Select
        ' Fills every property cell of the mapping row with the not-mapped text.
        If Mapping > 0 Then
            For i As Integer = FIRST_PROP_COL To PartVal.Columns.Count - 1
                PartVal.FindBy_idPart(-1)(i) = strNotMapped
            Next
        End If

        ' Builds one row per variant from its name, file and values in this language.
        For Each pr As MultiInfoSet.VarDefRow In mi.VarDef
            Dim prv As SingleLangEditSet.PartValRow = PartVal.NewPartValRow
            prv._idPart = pr.idVar
            Dim vnr As MultiInfoSet.VarNamesRow = mi.VarNames.FindByidVaridLang(pr.idVar, m_lang)
            prv.strPriority = pr.strPriority
            If Not vnr Is Nothing Then
                prv.strPartName = vnr.strName
                prv.strFileName = vnr.strFile
            End If
            ' Falls back to the variant's stored path when no file name exists. In worksheet mode
            ' the path is always used.
            If prv.IsstrFileNameNull OrElse Len(prv.strFileName) = 0 OrElse Mapping = InputMappingType.WorkSheet Then
                prv.strFileName = pr.strPath
            End If

            For Each propVar As SingleLangEditSet.PropsRow In Props
                Dim pv As MultiInfoSet.PropValsRow = mi.PropVals.FindByidPropidVar(propVar._idProp, pr.idVar)
                If Not pv Is Nothing Then prv(GetPropColName(propVar)) = pv.strVal
            Next
            ' A non-empty PartType overrides the loaded value in the "PartType" column, if that
            ' property exists.
            If Len(PartType) > 0 Then
                Dim propVar As SingleLangEditSet.PropsRow = FindPropByName("PartType")
                If Not propVar Is Nothing Then prv(GetPropColName(propVar)) = PartType
            End If
            PartVal.AddPartValRow(prv)
        Next
        RaiseEvent VarsChanged()
    End Sub
#End Region

#Region "CategoryChangeHandler"
    ''' <summary>
    ''' UpdateProps ends by rebuilding Props and PartVal from the data source, before UpdateVars
    ''' runs.
    ''' </summary>
    Public Sub Update()
        UpdateHeader()
        UpdateProps()
        UpdateVars()
    End Sub
    ''' <summary>
    ''' Header fields are copied to the data source. The GUID and per-language names depend on
    ''' MyCat.
    ''' </summary>
    Public Sub UpdateHeader()
        mi.rowHeader.PartVersion = rowHeader.PartVersion
        mi.rowHeader.PartDate = rowHeader.PartDate
        mi.rowHeader.strCatalog = rowHeader.strCatalog
        mi.rowHeader.strNorm = rowHeader.strNorm
        mi.rowHeader.strVNC = rowHeader.strVNC
        mi.rowHeader.strPreviewCode = rowHeader.strPreviewCode
        ' Treating the category as its own, it drops the GUID and gives every language the same
        ' branch and spec, adding missing language rows.
        If MyCat Then
            mi.rowHeader.guidCat = ""
            For Each itemLang As Language In mi.Langs
                Dim lr As MultiInfoSet.LangDefRow = mi.LangDef.FindByidLang(itemLang)
                If lr Is Nothing Then lr = mi.LangDef.AddLangDefRow(itemLang, "", "")
                lr.strCatName = rowHeader.strCatBranch
                lr.strCatSpec = rowHeader.strCatSpec
            Next
        Else
            mi.rowHeader.guidCat = rowHeader.guidCat
            Dim lr As MultiInfoSet.LangDefRow = mi.LangDef.FindByidLang(m_lang)
            If lr Is Nothing Then lr = mi.LangDef.AddLangDefRow(m_lang, "", "")
            lr.strCatName = rowHeader.strCatBranch
            lr.strCatSpec = rowHeader.strCatSpec
        End If
    End Sub
    ''' <summary>
    ''' With bNotSmap set, independent properties are left alone and no rebuild follows.
    ''' </summary>
    Public Sub UpdateProps(Optional ByVal bNotSmap As Boolean = False)
        For Each pr As SingleLangEditSet.PropsRow In Props
            Dim prDef As MultiInfoSet.PropDefRow = DataSource.PropDef.FindByidProp(pr._idProp)
            If Not prDef Is Nothing Then
                ' The range check is an equality test against PropList_Independant.
                If Not bNotSmap OrElse Not (prDef.nPropClass >= PROP_CLASS.PropList_Independant AndAlso prDef.nPropClass <= PROP_CLASS.PropList_Independant) Then
                    If Len(pr.strName) > 0 Then
                        prDef.strVariable = pr.strVariable
                        ' A non-empty variable makes the property a CAD variable. Clearing the
                        ' variable turns a CAD variable back into an independent property.
                        If prDef.strVariable.Length > 0 Then
                            prDef.nPropClass = PROP_CLASS.MS_CADPropVar
                        ElseIf prDef.nPropClass = PROP_CLASS.MS_CADPropVar Then
                            prDef.nPropClass = PROP_CLASS.PropList_Independant
                        End If
                        prDef.strUnitClass = pr.strUnitClass
                        prDef.strUnit = pr.strUnit
                        Dim pnr As MultiInfoSet.PropNamesRow = DataSource.PropNames.FindByidPropidLang(pr._idProp, m_lang)
                        If pnr Is Nothing Then pnr = DataSource.PropNames.AddPropNamesRow(prDef, DataSource.LangDef.FindByidLang(m_lang), "")
                        pnr.strName = pr.strName
                    End If
                End If
            End If
        Next
        ' Rebuilding here reloads PartVal from the data source as well.
        If Not bNotSmap Then OnPropsChanged()
    End Sub
    ''' <summary>
    ''' Only rows with _idPart of zero or more are written, so the mapping row is skipped. Each one
    ''' needs a matching VarDef row.
    ''' </summary>
    Public Sub UpdateVars()
        For Each pr As SingleLangEditSet.PartValRow In PartVal
            If pr._idPart >= 0 Then
                Dim vd As MultiInfoSet.VarDefRow = mi.VarDef.FindByidVar(pr._idPart)
                ' The path is set only if still empty, or in worksheet mode always.
                If (Len(vd.strPath) = 0 AndAlso Not pr.IsstrFileNameNull()) Or Mapping = InputMappingType.WorkSheet Then vd.strPath = pr.strFileName
                If Not pr.IsstrPriorityNull Then vd.strPriority = pr.strPriority
                Dim vnr As MultiInfoSet.VarNamesRow = mi.VarNames.FindByidVaridLang(vd.idVar, m_lang)
                If vnr Is Nothing Then vnr = mi.VarNames.AddVarNamesRow(vd, mi.LangDef.FindByidLang(m_lang), "", "", "")
                If Not pr.IsstrPartNameNull Then vnr.strName = pr.strPartName
                ' Only the file name is stored in the language row; the directory is dropped.
                If Not pr.IsstrFileNameNull Then vnr.strFile = FileServer.GetFileName(pr.strFileName)
                For Each propVar As SingleLangEditSet.PropsRow In Props
                    ' Null cells leave the stored value as it was, while empty strings overwrite
                    ' it.
                    If Not pr.IsNull(GetPropColName(propVar)) Then
                        Dim pv As MultiInfoSet.PropValsRow = mi.PropVals.FindByidPropidVar(propVar._idProp, vd.idVar)
                        Dim propDef As MultiInfoSet.PropDefRow = mi.PropDef.FindByidProp(propVar._idProp)
                        If pv Is Nothing Then pv = mi.PropVals.AddPropValsRow(propDef, mi.VarDef.FindByidVar(vd.idVar), "")
                        pv.strVal = CStr(pr.Item(GetPropColName(propVar)))
                    End If
                Next
            End If
        Next
    End Sub
#End Region
#Region "Exensions (Part & CAD Infinite Mapping)"
    ''' <summary>
    ''' Set by LoadExt from a saved template, and needed by ExtWriteXML and GenerateExtPatterns.
    ''' </summary>
    Public ext As ExtPropSet
    Public Const ExtSuffixDigits As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    ''' <summary>
    ''' Rebuilds ext.PartNames with one row per source file, mapping its path to its part name and
    ''' the name produced from the pattern. The file's SMAP stream is chosen by stream type; an
    ''' unknown type throws InvalidSmapInfoException.
    ''' </summary>
    Public Sub GenerateExtPatterns(ByVal strCommonPattern As String)
        ext.PartNames.Clear()
        For i As Integer = 0 To SourceFiles.Count - 1
            Dim strFile As String = CStr(SourceFiles.Keys(i))
            Dim d As StdDocument = CType(SourceFiles(strFile), StdDocument)
            Dim smi As SMAPInfo = New SMAPInfo
            Dim pm As PropMan = New PropMan
            Try
                ' Status 0 documents are read from their source path. Read errors are swallowed.
                If d.StatusID = 0 Then 'DBDocument
                    Dim strSourceFile As String = FileServer.DownloadForRead(d.SourceFP)
                    smi.Read(strSourceFile, True, False, False)
                    pm.ReadFile(strSourceFile)
                Else
                    Dim strSourceFile As String = FileServer.DownloadForRead(strFile)
                    smi.Read(strSourceFile, True, False, False)
                    pm.ReadFile(strSourceFile)
                End If
            Catch ex As Exception
            End Try
            Dim ss As CADTeam.Common.Streams.SingleStream
            Select Case smi.nStreamType
                Case CADTeam.Common.Streams.STREAM_TYPE.ST_FOP_SingleStream
                    ss = smi.ss
                ' In a multi-stream file, the document's iVariant selects the stream.
                Case CADTeam.Common.Streams.STREAM_TYPE.ST_FOP_MultiStream
                    ss = smi.ms(d.iVariant)
                    If Not smi.gs Is Nothing Then
                        smi.gs.AddPropsTo(pm, d.iVariant)
                    End If
                Case Else
                    Throw New CADTeam.Common.Streams.InvalidSmapInfoException(strFile)
            End Select

            'PartData is filled and now the real extended filenames and partnames can be generated.
            Dim strPartName As String = ""
            ' The name in the current language is used when present, otherwise any available part
            ' name.
            If ss.HasLang(Lang) Then
                strPartName = ss.LD(m_lang).strPartName
            Else
                strPartName = ss.strAnyPartName
            End If

            ' "[name]", with name being strOrigPN, becomes the whole part name. "[name#a-b]"
            ' becomes characters a to b, counted from 1 and inclusive. For example, part
            ' "BOLT-M10" with "#1-4" gives "BOLT".
            Dim strExtPartName As String = strCommonPattern
            strExtPartName = strExtPartName.Replace("[" & strOrigPN & "]", strPartName)
            ' Each pass replaces every identical copy of the first token. The loop stops at the
            ' first token without a closing bracket, a '#' inside the brackets, or exactly one
            ' '-'.
            While True 'Handle positional notation
                Dim ind1 As Integer = strExtPartName.IndexOf("[" & strOrigPN)
                If ind1 < 0 Then Exit While 'break
                Dim ind2 As Integer = strExtPartName.IndexOf("]", ind1 + 1)
                If ind2 < 0 Then Exit While 'break
                Dim ind3 As Integer = strExtPartName.IndexOf("#", ind1 + 1)
                If ind3 < 0 Or ind3 > ind2 Then Exit While 'break
                Dim lst() As String = strExtPartName.Substring(ind3 + 1, ind2 - ind3 - 1).Split("-"c)
                If lst.Length <> 2 Then Exit While 'break
                Try
                    Dim p1, p2 As Integer
                    p1 = CInt(lst(0)) - 1
                    p2 = CInt(lst(1)) - 1
                    ' Bounds are clamped to the name. If the range is reversed after clamping, or
                    ' its numbers are not valid, the whole name is inserted.
                    If p1 < 0 Then p1 = 0
                    If p2 >= strPartName.Length Then p2 = strPartName.Length - 1
                    If p2 >= p1 Then
                        strExtPartName = strExtPartName.Replace(strExtPartName.Substring(ind1, ind2 - ind1 + 1), strPartName.Substring(p1, p2 - p1 + 1))
                    Else
                        strExtPartName = strExtPartName.Replace(strExtPartName.Substring(ind1, ind2 - ind1 + 1), strPartName)
                    End If
                Catch ex As Exception
                    strExtPartName = strExtPartName.Replace(strExtPartName.Substring(ind1, ind2 - ind1 + 1), strPartName)
                End Try
            End While
            ' The stored original name has shortcuts removed. The generated name was built from
            ' the unstripped part name.
            ext.PartNames.AddPartNamesRow(strFile, DefCharSet.RemoveShortcuts(strPartName), strExtPartName)
        Next
    End Sub
#End Region
End Class
