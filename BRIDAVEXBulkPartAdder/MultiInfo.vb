' Keeps the editable description of a part family in a typed DataSet: one header row, language
' rows, variant rows, property definitions, names per language, and values per property and
' variant. It turns those tables into catalog streams and property sets that are written into CAD
' files. Order matters: the constructor's language rows must exist before any name row is added,
' and LoadFileProps must create the file and CAD definitions before LoadVars and ReadFileProps can
' store values under them. Write and WriteMulti drive WriteVar and WriteMultiPart once per file
' and report progress through the Var events. Many methods share each table's DefaultView, so each
' one sets its own RowFilter before reading it.
Imports BRIDAVEX.Document

Public Class MultiInfo
    Inherits MultiInfoSet

#Region " ENUM "
    ''' <summary>
    ''' Selects the extra stream WriteVar writes after the catalog stream. PIPING writes a piping
    ''' stream and FASTENER_SYSTEM writes a BC stream. COMMON and FRAME_PROFILE add no extra stream.
    ''' </summary>
    Public Enum FEATURE_TYPE
        COMMON = 0
        PIPING = 1
        FASTENER_SYSTEM = 2
        FRAME_PROFILE = 3
    End Enum
#End Region

    ''' <summary>
    ''' FeatProps rows are keyed by property class plus this id. Both ids can be 0 because their
    ''' rows sit under different classes, PCLS_BASICCHARS and PCLS_COORDSYS_DEF. They are Shared and
    ''' writable, so changing one changes the lookups of every instance.
    ''' </summary>
    Protected Shared BC_TYPE_FPID As Integer = 0
    Protected Shared PIP_CS_FPID As Integer = 0

    ''' <summary>
    ''' Fills LangDef right away, because every later AddPropNamesRow and AddVarNamesRow links to a
    ''' LangDef row found by FindByidLang.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.LoadLangs()
    End Sub

    Public Overloads Sub ReadXML(ByVal xmlFile As String)
        ' IgnoreSchema keeps the typed schema, and XML content with no matching table or column is
        ' skipped. Rows are read into this instance, which already holds the language rows added
        ' by the constructor.
        MyBase.ReadXml(xmlFile, System.Data.XmlReadMode.IgnoreSchema)
    End Sub

#Region " HEADER "

    ''' <summary>
    ''' On first access to an empty Header table, creates a default row with version "1.0", the
    ''' current time and empty other fields. This means the header properties below never index an
    ''' empty table. Only row 0 is ever read.
    ''' </summary>
    Friend ReadOnly Property rowHeader() As MultiInfoSet.HeaderRow
        Get
            If Me.Header.Rows.Count = 0 Then Me.Header.AddHeaderRow("1.0", DateTime.Now.ToString, "", "", "", "", "")
            Return Me.Header(0)
        End Get
    End Property

    'version of the whole part family
    Public Property PartVersion() As String
        Get
            Return Me.rowHeader.partVersion
        End Get
        Set(ByVal Value As String)
            Me.rowHeader.partVersion = Value
        End Set
    End Property

    Public Property PartDate() As DateTime
        Get
            ' An empty date reads as the current time. Otherwise the text is parsed with the
            ' current culture, which matches the setter's ToString; text written under another
            ' culture may not parse.
            If Len(Me.rowHeader.partDate) = 0 Then Return DateTime.Now
            Return DateTime.Parse(Me.rowHeader.partDate)
        End Get
        Set(ByVal Value As DateTime)
            Me.rowHeader.partDate = Value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. Only LoadCat writes guidCat, from the category's GUID.
    ''' </summary>
    ReadOnly Property CatGUID() As String
        Get
            Return Me.rowHeader.guidCat
        End Get
    End Property

    ''' <summary>
    ''' Stored as the integer value in text form. When the conversion fails, for example on empty or
    ''' non-numeric text, the getter returns STANDARD. Example: "3" reads back as the CATALOG_ID
    ''' whose value is 3.
    ''' </summary>
    Public Property Catalog() As CADTeam.Common.Streams.CATALOG_ID
        Get
            Try
                Return CInt(Me.rowHeader.strCatalog)
            Catch
                Return CADTeam.Common.Streams.CATALOG_ID.STANDARD
            End Try
        End Get
        Set(ByVal value As CADTeam.Common.Streams.CATALOG_ID)
            Me.rowHeader.strCatalog = CInt(value).ToString
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the enum name and the getter parses it with NormFromString. Anything that
    ''' parse rejects reads back as NORM_NONE. LoadCat writes the field with NormToString.
    ''' </summary>
    Public Property Norm() As CADTeam.Common.Streams.NORM_ID
        Get
            Try
                Return CADTeam.Common.Streams.StreamHeader.NormFromString(Me.rowHeader.strNorm)
            Catch
                Return CADTeam.Common.Streams.NORM_ID.NORM_NONE
            End Try
        End Get
        Set(ByVal value As CADTeam.Common.Streams.NORM_ID)
            Me.rowHeader.strNorm = value.ToString
        End Set
    End Property

    'visualnavigationcategory code
    Public Property VNC() As String
        Get
            Return Me.rowHeader.strVNC
        End Get
        Set(ByVal Value As String)
            Me.rowHeader.strVNC = Value
        End Set
    End Property

    Public Property PreviewCode() As String
        Get
            Return Me.rowHeader.strPreviewCode
        End Get
        Set(ByVal Value As String)
            Me.rowHeader.strPreviewCode = Value
        End Set
    End Property

    'custom property to store if this catalog is for piping or fasteners
    Public Property FeatureType() As FEATURE_TYPE
        Get
            Return m_FeatureType
        End Get
        Set(ByVal Value As FEATURE_TYPE)
            m_FeatureType = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept in a field, not in the Header table, so ReadXML and LoadCat never change it. It stays
    ''' COMMON until assigned, and WriteVar reads it to pick the extra stream.
    ''' </summary>
    Private m_FeatureType As FEATURE_TYPE = FEATURE_TYPE.COMMON

    Public Event HeaderChanged()
    ''' <summary>
    ''' Raised by LoadCat once the new header row is in place.
    ''' </summary>
    Public Overridable Sub OnHeaderChanged()
        RaiseEvent HeaderChanged()
    End Sub

    Public Event CategoryChanged()

    ''' <summary>
    ''' Raised by LoadCat after the catalog name and specification are copied into every language
    ''' row, and before its property classes are cleared.
    ''' </summary>
    Protected Overridable Sub OnCategoryChanged()
        RaiseEvent CategoryChanged()
    End Sub

    Public Event PropsChanged()
    ''' <summary>
    ''' Raised by every method here that adds, deletes or renames property definitions or stores
    ''' values.
    ''' </summary>
    Public Overridable Sub OnPropsChanged()
        RaiseEvent PropsChanged()
    End Sub

#End Region

#Region " MANAGE LANGUAGES "

    Public ReadOnly Property LangCount() As Integer
        Get
            Return Me.LangDef.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Builds a new array on each call, in LangDef row order. Langs(0) is the language whose names
    ''' appear in the empty-value exceptions and the one ReadFileProps uses to match custom
    ''' properties by name. An empty LangDef gives a zero-length array, and then Langs(0) fails.
    ''' </summary>
    Public ReadOnly Property Langs() As CADTeam.Common.Language()
        Get
            Dim a(Me.LangCount - 1) As CADTeam.Common.Language
            For i As Int32 = 0 To Me.LangCount - 1
                a(i) = Me.LangDef.Item(i).idLang
            Next
            Return a
        End Get
    End Property

    Function HasLang(ByVal id_lang As CADTeam.Common.Language) As Boolean
        ' The filter uses the language's numeric value and stays on the shared DefaultView after
        ' the call.
        Me.LangDef.DefaultView.RowFilter = "idLang=" & CInt(id_lang)
        Return (Me.LangDef.DefaultView.Count > 0)
    End Function

    Public Sub ClearLangs()
        ' Deletes from the end, because deleting a newly added row takes it out of the collection
        ' and would shift the later indices in a forward loop.
        For i As Int32 = Me.LangDef.Count - 1 To 0 Step -1
            Me.LangDef.Item(i).Delete()
        Next
    End Sub

    Public Sub LoadLangs()
        ' Leaves exactly one row per supported language, with empty catalog name and specification
        ' until LoadCat fills them.
        Me.ClearLangs()
        For Each i_lang As CADTeam.Common.Language In Base.Settings.SupportedLanguages
            Me.LangDef.AddLangDefRow(i_lang, "", "")
        Next
    End Sub

#End Region

#Region " MANAGE VARS "

    ''' <summary>
    ''' Total Number Of Variants In Varaint Table
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property VarCount() As Integer
        Get
            Return Me.VarDef.Rows.Count
        End Get
    End Property

    Public Function HasVar(ByVal id_var As Integer) As Boolean
        ' The filter stays set on the shared view after the call.
        Me.VarDef.DefaultView.RowFilter = "idVar=" + id_var.ToString
        Return (Me.VarDef.DefaultView.Count > 0)
    End Function

    Public Sub ClearVars()
        For i As Int32 = Me.VarDef.Count - 1 To 0 Step -1
            Me.VarDef.Item(i).Delete()
        Next
    End Sub

    ''' <summary>
    ''' Returns the idVar of the first variant whose path equals fn exactly, or -1 when none does.
    ''' Single quotes are doubled so the filter stays valid: a path a'b.prt becomes the literal
    ''' 'a''b.prt'.
    ''' </summary>
    Protected Function FindVar(ByVal fn As String) As Integer
        Me.VarDef.DefaultView.RowFilter = "strPath='" & Replace(fn, "'", "''") & "'"
        If Me.VarDef.DefaultView.Count = 0 Then Return -1
        Return DirectCast(Me.VarDef.DefaultView(0).Row, MultiInfoSet.VarDefRow).idVar
    End Function

    ''' <summary>
    ''' Replaces all variants, and each idVar is the position in paths. For example, ["x\bolt.ipt",
    ''' ""] gives ids 0 and 1, and id 1 gets no names and no values.
    ''' </summary>
    Public Sub LoadVars(ByVal paths As String())
        Me.ClearVars()
        For i As Integer = 0 To paths.Length - 1
            Dim fn As String
            Dim vndr As MultiInfoSet.VarDefRow
            ' Every variant starts with priority "1" and empty other fields except the path.
            vndr = Me.VarDef.AddVarDefRow(i, "1", "", paths(i), "")
            If Len(paths(i)) > 0 Then
                fn = BRIDAVEX.Base.FileServer.GetFileName(paths(i))
                Dim name As String = BRIDAVEX.Base.FileServer.GetFileNameWithoutExtension(fn)
                For Each li_lang As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                    ' Reuses a name row that already exists for this variant and language. Each
                    ' supported language receives the same file name and extension-less name; for
                    ' "x\bolt.ipt" these are "bolt.ipt" and "bolt".
                    Dim vnnr As MultiInfoSet.VarNamesRow = Me.VarNames.FindByidVaridLang(vndr.idVar, li_lang)
                    If vnnr Is Nothing Then
                        vnnr = Me.VarNames.AddVarNamesRow(vndr, Me.LangDef.FindByidLang(li_lang), "", "", "")
                    End If
                    vnnr.strFile = fn
                    vnnr.strName = name
                Next
                Try
                    ' Values are read only for files that exist. Any error from ReadFileProps is
                    ' swallowed, so one unreadable file does not stop the rest of the list.
                    If BRIDAVEX.Base.FileServer.FileExists(paths(i)) Then ReadFileProps(vndr.idVar)
                Catch ex As Exception
                End Try
            End If
        Next
        Me.OnVarsChanged()
    End Sub

    ''' <summary>
    ''' An unknown id is ignored, but VarsChanged is raised either way.
    ''' </summary>
    Public Sub RemoveVar(ByVal idVar As Integer)
        Dim vdr As MultiInfoSet.VarDefRow
        vdr = Me.VarDef.FindByidVar(idVar)
        If Not vdr Is Nothing Then vdr.Delete()
        Me.OnVarsChanged()
    End Sub


    Public Event VarsChanged()
    Public Overridable Sub OnVarsChanged()
        RaiseEvent VarsChanged()
    End Sub

#End Region

#Region " PROPS "

    ''' <summary>
    ''' Removes the definitions and feature rows of one class. The filter compares against the
    ''' enum's numeric value. Each loop runs backward because a deleted row leaves the filtered
    ''' view, which would skip rows in a forward loop.
    ''' </summary>
    Public Sub ClearProps(ByVal pc As CADTeam.Common.Streams.PROP_CLASS)
        Me.PropDef.DefaultView.RowFilter = "nPropClass = " & pc
        For i = Me.PropDef.DefaultView.Count - 1 To 0 Step -1
            Me.PropDef.DefaultView(i).Row.Delete()
        Next
        Me.FeatProps.DefaultView.RowFilter = "idPropClass = " & pc
        For i = Me.FeatProps.DefaultView.Count - 1 To 0 Step -1
            Me.FeatProps.DefaultView(i).Row.Delete()
        Next
        Me.OnPropsChanged()
    End Sub

    ''' <summary>
    ''' The next id is the current row count of PropDef, for example 12 rows give 12. Only LoadCat
    ''' uses it.
    ''' </summary>
    Private Function GetNewPropID() As Integer
        Return Me.PropDef.Rows.Count
    End Function

    Public Sub DeleteProp(ByVal id As Integer)
        ' The id must exist: FindByidProp returns Nothing for an unknown id, and the Delete call
        ' then fails.
        Me.PropDef.FindByidProp(id).Delete()
        Me.OnPropsChanged()
    End Sub

    ''' <summary>
    ''' Default property, so it is read as mi(id). File, CAD and custom properties are optional, and
    ''' every other class is mandatory. The id must exist in PropDef.
    ''' </summary>
    Default ReadOnly Property IsMandatoryProp(ByVal id As Integer) As Boolean
        Get
            Select Case CType(Me.PropDef.FindByidProp(id).nPropClass, CADTeam.Common.Streams.PROP_CLASS)
                Case CADTeam.Common.Streams.PROP_CLASS.PCLS_FILEPROPS, _
                     CADTeam.Common.Streams.PROP_CLASS.PCLS_CADPROPS, _
                     CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

#End Region

#Region " BASIC PROPS "

    Public ReadOnly Property BCClass() As CADTeam.Common.Streams.BCStream.BC_CLASS
        Get
            Dim fp As MultiInfoSet.FeatPropsRow = Me.FeatProps.FindByidPropClassidFeatProp(CADTeam.Common.Streams.PROP_CLASS.PCLS_BASICCHARS, MultiInfo.BC_TYPE_FPID)
            ' strVal holds the enum name that LoadBC wrote. Its index in GetNames selects the
            ' value at the same index in GetValues. For example, a name found at index 2 returns
            ' the third value. With no feature row, the result is BC_NONE.
            If fp Is Nothing Then Return CADTeam.Common.Streams.BCStream.BC_CLASS.BC_NONE Else Return CType([Enum].GetValues(GetType(CADTeam.Common.Streams.BCStream.BC_CLASS)), Integer())(Array.IndexOf([Enum].GetNames(GetType(CADTeam.Common.Streams.BCStream.BC_CLASS)), fp.strVal))
        End Get
    End Property

    ''' <summary>
    ''' Replaces every basic-characteristic definition with those of class bct, and records bct's
    ''' name under BC_TYPE_FPID for BCClass.
    ''' </summary>
    Public Sub LoadBC(ByVal bct As CADTeam.Common.Streams.BCStream.BC_CLASS)
        'clean up
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_BASICCHARS)
        Me.FeatProps.AddFeatPropsRow(CADTeam.Common.Streams.PROP_CLASS.PCLS_BASICCHARS, MultiInfo.BC_TYPE_FPID, bct.ToString)
        'add attributes
        Dim attrs As CADTeam.Common.Streams.BCStream.BC_ATTR() = CADTeam.Common.Streams.BCStream.ClassAttrs(bct)
        For i As Int32 = 0 To attrs.Length - 1
            Dim attr As CADTeam.Common.Streams.BCStream.BC_ATTR = attrs(i)
            'create prop item
            Dim it As New CADTeam.Common.Streams.BCStream.BCItem(attr)
            'create prop define
            Dim prd As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow(1100 + attr, _
                                                                         CADTeam.Common.Streams.PROP_CLASS.PCLS_BASICCHARS, _
                                                                         it.strUnitClass, _
                                                                         it.strUnit, "", "", "", "", 0)
            'define prop names
            For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                Me.PropNames.AddPropNamesRow(prd, Me.LangDef.FindByidLang(l), CADTeam.Common.Streams.BCStream.AttrToString(attr))
            Next
        Next
        OnPropsChanged()
    End Sub

    ''' <summary>
    ''' Rebuilds the BC stream for one variant from the class stored by LoadBC, so the definitions
    ''' for that class must exist. The definition's unit replaces the BCItem default only when it is
    ''' non-empty. A missing or empty value raises EmptyValueException, named in the first language.
    ''' </summary>
    Public Function ToBC(ByVal idVar As Integer) As CADTeam.Common.Streams.BCStream
        'create a new BC Stream
        Dim BC As New CADTeam.Common.Streams.BCStream
        Dim attrs As CADTeam.Common.Streams.BCStream.BC_ATTR() = CADTeam.Common.Streams.BCStream.ClassAttrs(Me.BCClass)
        For Each attr As CADTeam.Common.Streams.BCStream.BC_ATTR In attrs
            'find prop and prop value
            Dim prd As MultiInfoSet.PropDefRow = Me.PropDef.FindByidProp(1100 + attr)
            Dim it As New CADTeam.Common.Streams.BCStream.BCItem(attr)
            If Not Len(prd.strUnit) = 0 Then
                it.strUnit = prd.strUnit
            End If
            Dim prv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(prd.idProp, idVar)
            If prv Is Nothing OrElse Len(prv.strVal) = 0 Then Throw New EmptyValueException(Me.PropNames.FindByidPropidLang(prd.idProp, Me.Langs(0)).strName)
            it.setDisplayValue(prv.strVal)
            'set item
            BC.SetItem(it)
        Next
        Return BC
    End Function

#End Region

#Region " PIPING "

    Public ReadOnly Property PipingCSPairs() As Integer
        Get
            ' Reads the pair count that LoadPiping stored as text and converts it implicitly to
            ' Integer. If LoadPiping never ran, the row lookup returns Nothing and this fails.
            Return Me.FeatProps.FindByidPropClassidFeatProp(CADTeam.Common.Streams.PROP_CLASS.PCLS_COORDSYS_DEF, _
                                                            MultiInfo.PIP_CS_FPID).strVal
        End Get
    End Property

    ''' <summary>
    ''' Creates cspairs*2 coordinate systems with 6 attributes each, at id 1000 + cspid*10 + attrid.
    ''' For cspairs = 2, cspid runs 0 to 3, giving ids 1000–1005, 1010–1015, 1020–1025 and
    ''' 1030–1035, 24 definitions in all. Each name is "&lt;cs name&gt;.&lt;attr name&gt;" in every
    ''' language.
    ''' </summary>
    Public Sub LoadPiping(ByVal cspairs As Integer)
        'clean up
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_COORDSYS_DEF)
        Me.FeatProps.AddFeatPropsRow(CADTeam.Common.Streams.PROP_CLASS.PCLS_COORDSYS_DEF, MultiInfo.PIP_CS_FPID, cspairs.ToString)
        'assign values
        For cspid As Int32 = 0 To (cspairs * 2 - 1)
            For attrid As Int32 = 0 To 5
                'create prop item
                Dim it As New CADTeam.Common.Streams.PipingStream.DefaultPipingItem(cspid, attrid)
                'create prop define
                Dim prd As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow(1000 + cspid * 10 + attrid, _
                                                                             CADTeam.Common.Streams.PROP_CLASS.PCLS_COORDSYS_DEF, _
                                                                             it.strUnitClass, _
                                                                             it.strUnit, "", "", "", "", 0)
                'define prop names
                For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                    Me.PropNames.AddPropNamesRow(prd, Me.LangDef.FindByidLang(l), CADTeam.Common.Streams.PipingStream.DefaultCSName(cspid) & "." & CADTeam.Common.Streams.PipingStream.DefaultAttrName(attrid))
                Next
            Next
        Next
        Me.OnPropsChanged()
    End Sub

    ''' <summary>
    ''' Uses the same id formula as LoadPiping, and the stream is sized by the number of coordinate
    ''' systems, not pairs. All 6 attributes of every system must have a non-empty value, or
    ''' EmptyValueException is raised. Unlike ToBC, the definition's unit is always copied, even
    ''' when empty.
    ''' </summary>
    Public Function ToPiping(ByVal idVar As Integer) As CADTeam.Common.Streams.PipingStream
        'create a new Piping Stream
        Dim cspairs As Int32 = Me.PipingCSPairs * 2
        Dim ps As New CADTeam.Common.Streams.PipingStream(cspairs)
        For i As Int32 = 0 To (cspairs - 1)
            For attrid As Int32 = 0 To 5
                Dim prd As MultiInfoSet.PropDefRow = Me.PropDef.FindByidProp(1000 + i * 10 + attrid)
                Dim it As New CADTeam.Common.Streams.PipingStream.DefaultPipingItem(i, attrid)
                Dim prv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(prd.idProp, idVar)
                If prv Is Nothing OrElse Len(prv.strVal) = 0 Then Throw New EmptyValueException(Me.PropNames.FindByidPropidLang(prd.idProp, Me.Langs(0)).strName)
                it.strUnit = prd.strUnit
                it.setDisplayValue(prv.strVal)
                ps.SetItem(it)
            Next
        Next
        Return ps
    End Function

#End Region

#Region " CATALOG "

    Private Function NoHash(ByVal s As String) As String
        ' In category fields, "#" stands for no value and is stored as an empty string.
        If s = "#" Then Return "" Else Return s
    End Function

    ''' <summary>
    ''' Rebuilds the header from the category, copies its name and specification per language, then
    ''' replaces the specific, variant, variable and option property definitions with the
    ''' category's. When ver is omitted, the category's own version is used.
    ''' </summary>
    Public Sub LoadCat(ByVal cat As BRIDAVEX.Document.Category, Optional ByVal ver As String = Nothing)
        'Clean RowHeader 
        Me.Header.Clear()
        If ver Is Nothing Then
            ver = cat.GUIDVer.Version.ToString
        End If
        Me.Header.AddHeaderRow(ver, _
                           DateTime.Now.ToShortDateString, _
                           CInt(cat.Catalog).ToString, _
                           CADTeam.Common.Streams.StreamHeader.NormToString(cat.Norma), _
                           cat.GUIDVer.GUID, _
                           NoHash(cat.Navigation), NoHash(cat.DXFcode))
        Me.OnHeaderChanged()

        ' Called before the language loop reads Branch and Specification from the category.
        cat.GetML()

        For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
            ' The category answers in the language set on cat.Lang, so each language row gets its
            ' own text. Afterwards Lang is set back to the database language.
            cat.Lang = l
            ' Assumes LoadLangs created a row for every supported language; otherwise ldr is
            ' Nothing.
            Dim ldr As MultiInfoSet.LangDefRow = Me.LangDef.FindByidLang(l)
            ldr.strCatName = cat.Branch
            ldr.strCatSpec = cat.Specification
        Next
        cat.Lang = Base.Core.DbLanguage
        'Cleaning up props for specs
        Me.OnCategoryChanged()
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC)
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT)
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIABLE)
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PC_OPTION_PROP)
        'copy props
        For Each pr As BRIDAVEX.Base.I_SMAPProperty In cat.Props
            If pr.SmapType = CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC Or _
               pr.SmapType = CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT Or _
               pr.SmapType = CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIABLE Or _
               pr.SmapType = CADTeam.Common.Streams.PROP_CLASS.PC_OPTION_PROP Then
                ' Runs before pr.Name is read in each language below.
                BRIDAVEX.Base.DB.DBProp.AddPropLangNames(pr)
                ' Ids come from GetNewPropID, and the unit class and unit are converted to their
                ' string forms.
                Dim prd As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow(Me.GetNewPropID, pr.SmapType, CADTeam.Common.Streams.UnitMan.UnitClassToString(pr.UnitClass), CADTeam.Common.Streams.UnitMan.UnitToString(pr.UnitClass, pr.Unit), pr.Variable, "", pr.GUIDProp, "", pr.Flags)
                ' "#" is the same empty marker that NoHash handles.
                If prd.strVariable = "#" Then prd.strVariable = ""
                For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                    pr.Lang = l
                    Me.PropNames.AddPropNamesRow(prd, Me.LangDef.FindByidLang(l), pr.Name)
                Next
                pr.Lang = Base.Core.DbLanguage
            End If
        Next
        Me.OnPropsChanged()
    End Sub

#End Region

#Region " CHARACTERISTIC PROPS "

    ''' <summary>
    ''' The new characteristic gets the highest id among classes PCLS_SPECIFIC through
    ''' PC_OPTION_PROP plus 1. If none exist, it gets the numeric value of PCLS_SPECIFIC. For
    ''' example, a highest id of 57 gives 58. The range test relies on the enum's numeric order.
    ''' </summary>
    Public Function AddChar() As MultiInfoSet.PropDefRow
        'assign new prop
        Me.PropDef.DefaultView.RowFilter = "nPropClass >= " & CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC & " AND nPropClass <= " & CADTeam.Common.Streams.PROP_CLASS.PC_OPTION_PROP
        ' The descending sort stays on the shared view after the call.
        Me.PropDef.DefaultView.Sort = "idProp DESC"
        Dim nID As Integer = CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC
        If Me.PropDef.DefaultView.Count > 0 Then
            nID = DirectCast(Me.PropDef.DefaultView(0).Row, MultiInfoSet.PropDefRow).idProp + 1
        End If
        ' The new row starts as PCLS_SPECIFIC with no unit class and no name rows; SetProp adds
        ' the class, unit and names.
        Dim pr As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow _
             (nID, CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC, CADTeam.Common.Streams.UnitMan.UnitClassToString(CADTeam.Common.Streams.UNIT_CLASS.UCLS_NONE), _
              CADTeam.Common.Streams.UnitMan.UnitToString(CADTeam.Common.Streams.UNIT_CLASS.UCLS_NONE, CType(2, CADTeam.Common.Streams.UNIT)), "", "", "", "", 0)
        Me.OnPropsChanged()
        Return pr
    End Function

    ''' <summary>
    ''' Copies class, GUID, unit class, variable marker and names from p onto an existing
    ''' definition. An unknown id is ignored and raises no event.
    ''' </summary>
    Public Sub SetProp(ByVal idProp As Integer, ByVal p As BRIDAVEX.Base.I_Property)
        Dim pr As MultiInfoSet.PropDefRow = Me.PropDef.FindByidProp(idProp)
        If Not pr Is Nothing Then
            pr.nPropClass = p.SmapType
            pr.guidProp = p.GUIDProp
            Dim uc As String = CADTeam.Common.Streams.UnitMan.UnitClassToString(p.UnitClass)
            ' The unit is reset only when the unit class changes, so a unit already chosen within
            ' the same class is kept.
            If Not uc = pr.strUnitClass Then
                pr.strUnitClass = uc
                pr.strUnit = CADTeam.Common.Streams.UnitMan.UnitToString(p.UnitClass, CType(1, CADTeam.Common.Streams.UNIT))
            End If
            ' VARIABLE gets the "?" marker, SPECIFIC and VARIANT get none, and any other class
            ' keeps its current marker.
            Select Case p.SmapType
                Case CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC : pr.strVariable = ""
                Case CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIABLE : pr.strVariable = "?"
                Case CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT : pr.strVariable = ""
            End Select
            ' Writes p's name in each language of LangDef, creating the name row when it is
            ' missing.
            For Each l As CADTeam.Common.Language In Me.Langs
                p.Lang = l
                Dim nr As MultiInfoSet.PropNamesRow = Me.PropNames.FindByidPropidLang(idProp, l)
                If nr Is Nothing Then nr = Me.PropNames.AddPropNamesRow(Me.PropDef.FindByidProp(idProp), Me.LangDef.FindByidLang(l), "")
                nr.strName = p.Name
            Next
            Me.OnPropsChanged()
        End If
    End Sub

    Public ReadOnly Property CharCount() As Integer
        Get
            ' Counts the same class range AddChar numbers from. The filter stays set afterwards.
            Me.PropDef.DefaultView.RowFilter = "nPropClass >= " & CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC & " AND nPropClass <= " & CADTeam.Common.Streams.PROP_CLASS.PC_OPTION_PROP
            Return Me.PropDef.DefaultView.Count
        End Get
    End Property

#End Region

#Region " WRITE SINGLE FILE PROPS "

    ''' <summary>
    ''' Builds the single-part stream for one variant. It copies the header properties, then the
    ''' language information and the part-0 names for every language row, then the part information,
    ''' then one item per definition of class SPECIFIC, VARIANT or VARIABLE. The variant must exist,
    ''' because vdr is used without a check.
    ''' </summary>
    Public Function ToSingleStream(ByVal idVar As Integer) As CADTeam.Common.Streams.SMAPInfo
        Dim si As New CADTeam.Common.Streams.SMAPInfo
        si.nStreamType = CADTeam.Common.Streams.STREAM_TYPE.STRT_SINGLE
        si.ss.SH.strPartVersion = Me.PartVersion
        si.ss.SH.nNormID = Me.Norm
        si.ss.SH.dtPartDate = Me.PartDate
        si.ss.SH.strVisNavCat = Me.VNC
        si.ss.SH.nCatalogID = Me.Catalog
        si.ss.SH.guidCat = Me.CatGUID
        si.ss.SH.strPreviewCode = Me.PreviewCode
        For Each lr As MultiInfoSet.LangDefRow In Me.LangDef
            si.ids.LangInfo.AddLangInfoRow(lr.idLang, lr.strCatName, lr.strCatSpec)
            Dim vr As MultiInfoSet.VarNamesRow = Me.VarNames.FindByidVaridLang(idVar, lr.idLang)
            If Not vr Is Nothing Then si.ids.PartLangInfo.AddPartLangInfoRow(0, lr.idLang, vr.strName, vr.strFile, vr.strFolder)
        Next
        Dim vdr As MultiInfoSet.VarDefRow = Me.VarDef.FindByidVar(idVar)
        si.ids.PartInfo.AddPartInfoRow(0, vdr.strPriority, vdr.guidPart)
        ' No Sort is set here, so the order follows whichever sort was last placed on the shared
        ' view by AddChar, AddCustom or ToMultiStream.
        Me.PropDef.DefaultView.RowFilter = "nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC & " OR nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT & " OR nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIABLE
        For Each drv As DataRowView In Me.PropDef.DefaultView
            Dim prd As MultiInfoSet.PropDefRow = DirectCast(drv.Row, MultiInfoSet.PropDefRow)
            Dim pi As New CADTeam.Common.Streams.PropItem
            pi.strVariable = prd.strVariable
            pi.strUnitClass = prd.strUnitClass
            ' An empty unit string is replaced by setting nUnit to UNIT 1 instead.
            If Len(prd.strUnit) > 0 Then pi.strUnit = prd.strUnit Else pi.nUnit = CType(1, CADTeam.Common.Streams.UNIT)
            pi.strLabel = prd.strLabel
            pi.nFlags = CType(prd.nFlags, CADTeam.Common.Streams.PROP_FLAG)
            Dim prv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(prd.idProp, idVar)
            ' Only a missing value row raises the exception here. An empty string passes, unlike
            ' in ToBC and ToPiping.
            If prv Is Nothing Then Throw New CADTeam.Common.Streams.EmptyCharValueException(Me.PropNames.FindByidPropidLang(prd.idProp, Me.Langs(0)).strName, prd.idProp)
            pi.setDisplayValue(prv.strVal)
            si.pm.AddItem(pi)
            For Each lr As MultiInfoSet.LangDefRow In Me.LangDef
                Dim pnr As MultiInfoSet.PropNamesRow = Me.PropNames.FindByidPropidLang(prd.idProp, lr.idLang)
                ' A language without a name row for this property gets no name entry.
                If Not pnr Is Nothing Then si.pm.pds.Lang.AddLangRow(pi.iProp, lr.idLang, pnr.strName)
            Next
        Next
        Return si
    End Function

#End Region

#Region " WRITE MULTI FILE PROPS "

    ''' <summary>
    ''' Builds one multi-part stream from every variant row whose strPath equals strSourcePath. Each
    ''' matching row becomes part index ifi, in row order. Returns Nothing when no row matches, and
    ''' WriteMultiPart then returns False.
    ''' </summary>
    Public Function ToMultiStream(ByVal strSourcePath As String) As CADTeam.Common.Streams.SMAPInfo
        Dim si As New CADTeam.Common.Streams.SMAPInfo(CADTeam.Common.Streams.STREAM_TYPE.STRT_MULTI)
        si.gs = New CADTeam.Common.Streams.GenStream
        si.ms.SH.strPartVersion = Me.PartVersion
        si.ms.SH.nNormID = Me.Norm
        si.ms.SH.dtPartDate = Me.PartDate
        si.ms.SH.strVisNavCat = Me.VNC
        si.ms.SH.nCatalogID = Me.Catalog
        si.ms.SH.guidCat = Me.CatGUID
        si.ms.SH.strPreviewCode = Me.PreviewCode

        For Each lr As MultiInfoSet.LangDefRow In Me.LangDef
            si.ids.LangInfo.AddLangInfoRow(lr.idLang, lr.strCatName, lr.strCatSpec)
        Next
        ' Single quotes in the path are doubled to keep the Select expression valid.
        Dim vdrs() As MultiInfoSet.VarDefRow = DirectCast(Me.VarDef.Select("strPath = '" & Replace(strSourcePath, "'", "''") & "'"), MultiInfoSet.VarDefRow())
        If vdrs.Count = 0 Then Return Nothing
        'MULTI FILES
        For ifi As Int32 = 0 To vdrs.Count - 1
            Dim vdr As MultiInfoSet.VarDefRow = vdrs(ifi)
            For Each lr As MultiInfoSet.LangDefRow In Me.LangDef
                Dim vr As MultiInfoSet.VarNamesRow = Me.VarNames.FindByidVaridLang(vdr.idVar, lr.idLang)
                If Not vr Is Nothing Then
                    si.ids.PartLangInfo.AddPartLangInfoRow(ifi, lr.idLang, vr.strName, vr.strFile, vr.strFolder)
                End If
            Next
            si.ids.PartInfo.AddPartInfoRow(ifi, vdr.strPriority, vdr.guidPart)
            'PROPS
            Me.PropDef.DefaultView.RowFilter = "nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_SPECIFIC & " OR nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT & " OR nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIABLE
            ' Sorting by idProp gives each property the same position i in every part, which is
            ' the index passed to PropItem.
            Me.PropDef.DefaultView.Sort = "idProp"
            For i As Int32 = 0 To Me.PropDef.DefaultView.Count - 1
                Dim pr As MultiInfoSet.PropDefRow = CType(Me.PropDef.DefaultView(i).Row, MultiInfoSet.PropDefRow)
                Dim pi As New CADTeam.Common.Streams.PropItem(i, ifi, 0)
                pi.strVariable = pr.strVariable
                pi.strUnitClass = pr.strUnitClass
                If Len(pr.strUnit) > 0 Then pi.strUnit = pr.strUnit Else pi.nUnit = CType(1, CADTeam.Common.Streams.UNIT)
                pi.strLabel = pr.strLabel
                pi.nFlags = CType(pr.nFlags, CADTeam.Common.Streams.PROP_FLAG)
                Dim prv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(pr.idProp, vdr.idVar)
                If prv Is Nothing Then Throw New CADTeam.Common.Streams.EmptyCharValueException(Me.PropNames.FindByidPropidLang(pr.idProp, Me.Langs(0)).strName, pr.idProp)
                pi.setDisplayValue(prv.strVal)
                si.pm.SetItem(pi)

                ' Names are added only while handling the first part, so each property's names
                ' appear once however many parts there are.
                If ifi = 0 Then
                    For Each lr As MultiInfoSet.LangDefRow In Me.LangDef
                        Dim pnr As MultiInfoSet.PropNamesRow = Me.PropNames.FindByidPropidLang(pr.idProp, lr.idLang)
                        If Not pnr Is Nothing Then
                            si.pm.pds.Lang.AddLangRow(pi.iProp, lr.idLang, pnr.strName)
                        End If
                    Next
                End If
            Next
            Dim p As Document.PropMan = Me.ToFileProps(vdr.idVar)  'this contains also cad and custom props. those props could have been collapsed
            si.gs.SetPropsFrom(p, ifi)
        Next
        Return si
    End Function

#End Region

#Region " FILE PROPS "

    ''' <summary>
    ''' Recreates the file and CAD property definitions. Each id is the class's numeric value plus
    ''' the FILE_ID or CAD_ID, the same formula ReadFileProps and ToFileProps use. Each block clears
    ''' its class first, so repeated calls do not duplicate rows. All languages get the same StdName
    ''' or CadName text.
    ''' </summary>
    Public Sub LoadFileProps()
        'first of all assign std file props
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_FILEPROPS)
        For Each fid As CADTeam.Common.Streams.FILE_ID In BRIDAVEX.Document.PropMan.StdProps
            Dim pdr As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow(CADTeam.Common.Streams.PROP_CLASS.PCLS_FILEPROPS + fid, CADTeam.Common.Streams.PROP_CLASS.PCLS_FILEPROPS, CADTeam.Common.Streams.UnitMan.UnitClassToString(CADTeam.Common.Streams.UNIT_CLASS.UCLS_CADDISTANCE), "", "", "", "", "", 0)
            For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                Me.PropNames.AddPropNamesRow(pdr, Me.LangDef.FindByidLang(l), BRIDAVEX.Document.PropMan.StdName(fid))
            Next
        Next

        'assign cad props
        Me.ClearProps(CADTeam.Common.Streams.PROP_CLASS.PCLS_CADPROPS)
        For Each cid As CADTeam.Common.Streams.CAD_ID In BRIDAVEX.Document.PropMan.CadProps
            Dim pdr As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow(CADTeam.Common.Streams.PROP_CLASS.PCLS_CADPROPS + cid, CADTeam.Common.Streams.PROP_CLASS.PCLS_CADPROPS, CADTeam.Common.Streams.UnitMan.UnitClassToString(CADTeam.Common.Streams.UNIT_CLASS.UCLS_CADDISTANCE), "", "", "", "", "", 0)
            For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                Me.PropNames.AddPropNamesRow(pdr, Me.LangDef.FindByidLang(l), BRIDAVEX.Document.PropMan.CadName(cid))
            Next
        Next
        Me.OnPropsChanged()
    End Sub

    ''' <summary>
    ''' The new custom property gets the highest custom id plus 1, or the numeric value of
    ''' PCLS_CUSTOM when none exist. No name rows are created; callers add them.
    ''' </summary>
    Public Function AddCustom() As MultiInfoSet.PropDefRow
        'assign new prop
        Me.PropDef.DefaultView.RowFilter = "nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM
        Me.PropDef.DefaultView.Sort = "idProp DESC"
        Dim nID As Integer = CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM
        If Me.PropDef.DefaultView.Count > 0 Then
            nID = DirectCast(Me.PropDef.DefaultView(0).Row, MultiInfoSet.PropDefRow).idProp + 1
        End If
        Dim pr As MultiInfoSet.PropDefRow = Me.PropDef.AddPropDefRow _
             (nID, CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM, CADTeam.Common.Streams.UnitMan.UnitClassToString(CADTeam.Common.Streams.UNIT_CLASS.UCLS_CADDISTANCE), "", "", "", "", "", 0)
        Me.OnPropsChanged()
        Return pr
    End Function

    ''' <summary>
    ''' The name is added only in language l. ToFileProps skips custom properties that have no name
    ''' in the database language. PropsChanged is raised twice, once inside AddCustom and once here.
    ''' </summary>
    Public Function AddCustom(ByVal name As String, ByVal l As CADTeam.Common.Language) As MultiInfoSet.PropDefRow
        Dim pr As MultiInfoSet.PropDefRow = Me.AddCustom
        Me.PropNames.AddPropNamesRow(pr, Me.LangDef.FindByidLang(l), name)
        Me.OnPropsChanged()
        Return pr
    End Function

    ''' <summary>
    ''' Starts from all properties read from the variant's source file. It then overwrites standard
    ''' and CAD entries with stored values, looked up with the same ids LoadFileProps creates, and
    ''' finally adds custom entries.
    ''' </summary>
    Public Function ToFileProps(ByVal idVar As Integer) As Document.PropMan
        Dim pm As New BRIDAVEX.Document.PropMan
        'Add all props of the source file.
        Base.Cad.CadServer.CADMan.ReadAllProps(pm, Me.VarDef.FindByidVar(idVar).strPath, True)
        'save all file props
        For Each stid As CADTeam.Common.Streams.FILE_ID In BRIDAVEX.Document.PropMan.StdProps
            Dim pv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(CADTeam.Common.Streams.PROP_CLASS.PCLS_FILEPROPS + stid, idVar)
            If Not pv Is Nothing Then
                pm.NewStd(stid, pv.strVal)
            End If
        Next

        'save all cad props
        For Each cid As CADTeam.Common.Streams.CAD_ID In BRIDAVEX.Document.PropMan.CadProps
            ' On the Edmt platform, every CAD property except material first gets an empty entry.
            ' A stored value, if there is one, then overwrites it below.
            If (BRIDAVEX.Base.Settings.TargetPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Edmt And cid <> CADTeam.Common.Streams.CAD_ID.CAD_MDL_MATERIAL) Then
                pm.NewCad(cid, "")
            End If
            Dim pv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(CADTeam.Common.Streams.PROP_CLASS.PCLS_CADPROPS + cid, idVar)
            If Not pv Is Nothing Then
                pm.NewCad(cid, pv.strVal)
            End If
        Next

        'save the custom prop for supported languages
        Try
            ' Version, and on Edmt also Dataset Name, are added empty. An exception from the first
            ' call skips the second.
            pm.NewCustom(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strVersion", "Version"), "")
            If (BRIDAVEX.Base.Settings.TargetPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Edmt) Then
                pm.NewCustom(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strDataSetName", "Dataset Name"), "")
            End If
        Catch ex As Exception
            'version property already exists
        End Try

        'Save the custom props defined in multinfo
        Me.PropDef.DefaultView.RowFilter = "nPropClass = " & CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM
        For Each drv As DataRowView In Me.PropDef.DefaultView
            Dim idProp As Int32 = DirectCast(drv.Row, MultiInfoSet.PropDefRow).idProp
            Dim pv As MultiInfoSet.PropValsRow = Me.PropVals.FindByidPropidVar(idProp, idVar)
            If Not pv Is Nothing Then
                ' Custom properties are written under their name in the database language, also over
                ' the source file's own (ReadFileProps read those in). A property with no name in that
                ' language is skipped.
                Dim pnr As MultiInfoSet.PropNamesRow = Me.PropNames.FindByidPropidLang(idProp, Base.Core.DbLanguage)
                If Not pnr Is Nothing Then pm.Custom(pnr.strName) = pv.strVal
            End If
        Next
        Return pm
    End Function

    ''' <summary>
    ''' Returns the first property of class pc that has a name equal to strName in language l, or
    ''' Nothing. Matching follows the table's CaseSensitive setting, and quotes are doubled for the
    ''' Select expression. Every name row's idProp must exist in PropDef.
    ''' </summary>
    Public Function FindPropByName(ByVal strName As String, ByVal l As CADTeam.Common.Language, ByVal pc As CADTeam.Common.Streams.PROP_CLASS) As MultiInfoSet.PropDefRow
        Dim pnrs() As DataRow = Me.PropNames.Select("strName='" & strName.Replace("'", "''") & "' AND idLang=" & l)
        For Each pnr As MultiInfoSet.PropNamesRow In pnrs
            Dim pdr As MultiInfoSet.PropDefRow = Me.PropDef.FindByidProp(pnr.idProp)
            If pdr.nPropClass = pc Then Return pdr
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads all properties of a variant's source file and stores them as values for that variant.
    ''' </summary>
    Public Sub ReadFileProps(ByVal idVar As Integer)
        Dim pm As New BRIDAVEX.Document.PropMan
        Dim vdr As MultiInfoSet.VarDefRow = Me.VarDef.FindByidVar(idVar)
        Base.Cad.CadServer.CADMan.ReadAllProps(pm, vdr.strPath, True)
        'save all file props
        For Each stid As CADTeam.Common.Streams.FILE_ID In BRIDAVEX.Document.PropMan.StdProps
            ' Stores each standard value under the id LoadFileProps uses. A missing definition, or
            ' a value already stored for this property and variant, raises here and is swallowed,
            ' so that property is skipped.
            Try
                'find prop with proper class and beahvior
                Me.PropVals.AddPropValsRow(Me.PropDef.FindByidProp(CADTeam.Common.Streams.PROP_CLASS.PCLS_FILEPROPS + stid), vdr, pm.Std(stid))
            Catch ex As Exception

            End Try
        Next

        'save all cad props
        For Each cid As CADTeam.Common.Streams.CAD_ID In BRIDAVEX.Document.PropMan.CadProps
            Try
                'find prop with proper class and beahvior
                Me.PropVals.AddPropValsRow(Me.PropDef.FindByidProp(CADTeam.Common.Streams.PROP_CLASS.PCLS_CADPROPS + cid), vdr, pm.Cad(cid))
            Catch ex As Exception

            End Try
        Next

        'save the custom prop
        For Each p As Base.PropValTwin In pm
            ' Only custom properties that IsReportableProp accepts are kept. They are matched by
            ' name in the first language, and a new definition named in every supported language
            ' is created when no match exists.
            If p.SmapTyp = CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM Then
                If Document.Document.IsReportableProp(p.Name) Then
                    Dim pr As MultiInfoSet.PropDefRow = Me.FindPropByName(p.Name, Me.Langs(0), CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM)
                    If pr Is Nothing Then
                        pr = Me.AddCustom()
                        For Each l As CADTeam.Common.Language In BRIDAVEX.Base.Settings.SupportedLanguages
                            Me.PropNames.AddPropNamesRow(pr, Me.LangDef.FindByidLang(l), p.Name)
                        Next
                    End If
                    ' This add is not wrapped in a Try, so a value already stored for this pair
                    ' raises out of the method; LoadVars swallows it.
                    Me.PropVals.AddPropValsRow(pr, vdr, p.strVal)
                End If
            End If
        Next
        Me.OnPropsChanged()
    End Sub

#End Region

#Region " WRITE FILES "

    ''' <summary>
    ''' Writes variant idVar into the file at path in this order: catalog stream, file properties,
    ''' material, optional feature stream, then upload, and records path as the variant's output.
    ''' The stream is built first, so a missing value throws before anything is downloaded. The name
    ''' check, GUID assignment and si.Check failures return False without deleting or uploading
    ''' path.
    ''' </summary>
    Public Function WriteVar(ByVal idVar As Integer, ByVal path As String, ByVal lm As BRIDAVEX.Base.LogMan) As Boolean
        Dim vdr As MultiInfoSet.VarDefRow = Me.VarDef.FindByidVar(idVar)

        Try
            Dim si As CADTeam.Common.Streams.SMAPInfo = Me.ToSingleStream(idVar)

            'Download file
            Dim filepath As String = path
            ' On a managed platform, an existing file is downloaded for edit and a new one is
            ' mapped to its local path. Otherwise DownloadForEdit is always used.
            If BRIDAVEX.Base.Settings.ManagedPlatform Then
                If BRIDAVEX.Base.FileServer.FileExists(path) Then filepath = BRIDAVEX.Base.FileServer.DownloadForEdit(path) Else filepath = BRIDAVEX.Base.FileServer.GetLocalPath(path)
            Else
                filepath = BRIDAVEX.Base.FileServer.DownloadForEdit(path)
            End If

            'Copy Cad Props
            Dim pm As BRIDAVEX.Document.PropMan

            Dim langDefault As CADTeam.Common.Language = BRIDAVEX.Base.Settings.DefaultLanguage
            Dim langCurrent As CADTeam.Common.Language = BRIDAVEX.Base.Core.DbLanguage

            ' Runs only when the database language differs from the default language.
            ' Default-language part names are filled from the current language, and every property
            ' must have a current-language name. GUIDs are assigned before the name sync, because
            ' the sync looks properties up by guidProp.
            If langCurrent <> langDefault Then
                'synchronize part names
                Dim lh As CADTeam.Common.Streams.LangData = si.ss.LD(langDefault)
                If lh.strPartName.Length = 0 Then lh.strPartName = si.ss.LD(langCurrent).strPartName
                If lh.strPartFileName.Length = 0 Then lh.strPartFileName = si.ss.LD(langCurrent).strPartFileName
                lh = Nothing

                'check for empty names and synchronize
                With si.pm
                    For ip As Int32 = 0 To .nPropSum - 1
                        If Len(.strName(langCurrent, ip)) = 0 Then
                            ' Check is called, but its result is ignored; the method returns False
                            ' regardless.
                            si.pm.Check()
                            Return False
                        End If
                    Next
                End With

                'assign guids
                Try
                    ' Sets the shared SharedLogBase.lm, which stays set after this method returns.
                    Base.SharedLogBase.lm = lm
                    BRIDAVEX.GUIDS.DataGuide.dg.AssignGUIDs(si, lm)
                Catch ex As Exception
                    lm.Log(ex)
                    Return False
                End Try

                'synchronize the names
                With si.pm
                    For ip As Int32 = 0 To .nPropSum - 1
                        Try
                            Dim nameLen As Int32 = 0
                            ' A failing read of the default-language name counts as an empty name.
                            Try : nameLen = Len(.strName(langDefault, ip)) : Catch : End Try
                            If nameLen = 0 Then
                                Dim p1 As New Document.PropDef
                                p1.SmapType = .nPropClass(ip)
                                p1.GUIDProp = .guidProp(ip)
                                ' Looks up the cached database property by class and GUID. An ID
                                ' below 1 means no match, so the current-language name is copied.
                                ' Otherwise both language names are taken from the cache,
                                ' overwriting the current-language name too, and the cache entry's
                                ' Lang is restored.
                                p1.ID = Document.DBCache.Properties.Find(p1)
                                If p1.ID < 1 Then
                                    .setName(langDefault, ip, .strName(langCurrent, ip))
                                Else
                                    p1 = Document.DBCache.Properties(p1.ID)
                                    p1.Lang = langCurrent
                                    .setName(langCurrent, ip, p1.Name)
                                    p1.Lang = langDefault
                                    .setName(langDefault, ip, p1.Name)
                                    p1.Lang = BRIDAVEX.Base.Core.DbLanguage
                                End If
                            End If
                        Catch ex As Exception
                            ' Any failure in the lookup falls back to copying the current-language
                            ' name.
                            .setName(langDefault, ip, .strName(langCurrent, ip))
                        End Try
                    Next
                End With
            End If
            'assign catnames in every language
            For Each l As CADTeam.Common.Language In si.Langs
                ' For every language in the stream, an empty catalog path is taken from the
                ' current language, and an empty specification becomes the path's last level. For
                ' example, a 3-level path gives getCatLevels(2).
                Dim lh As CADTeam.Common.Streams.LangHeader = si.ss.LH(l)
                If Len(lh.strCatPath) < 1 Then lh.strCatPath = si.ss.LH(langCurrent).strCatPath
                If Len(lh.strCatSpec) < 1 Then lh.strCatSpec = lh.getCatLevels(lh.getCatLevelSum - 1)
                lh = Nothing
            Next
            'write stream file
            If Not si.Check Then Return False
            'check if the language is the same then assign the guids
            If langCurrent = langDefault Then
                'assign guids
                Try
                    Base.SharedLogBase.lm = lm
                    BRIDAVEX.GUIDS.DataGuide.dg.AssignGUIDs(si, lm)
                Catch ex As Exception
                    lm.Log(ex)
                    Return False
                End Try
            End If
            ' The stream goes into the local file first. ToFileProps then reads the variant's
            ' source file, not filepath.
            si.Write(filepath)

            pm = Me.ToFileProps(idVar)
            'write props of the file.
            Try
                ' A failure writing file properties is logged and does not fail the variant.
                BRIDAVEX.Base.Cad.CadServer.CADMan.WriteAllProps(filepath, pm, True, False)
            Catch ex As Exception
                lm.Log(ex)
            End Try

            'set material
            Dim mat As String
            Try
                ' The material comes from pm, as stored or as read from the source, and is applied
                ' only when non-empty, after connecting to the CAD server.
                mat = pm.Cad(CADTeam.Common.Streams.CAD_ID.CAD_MDL_MATERIAL)
                If Len(mat) > 0 Then
                    BRIDAVEX.Base.Cad.CadServer.CADMan.Connect()
                    BRIDAVEX.Base.Cad.CadServer.CADMan.g_SetMaterial(mat, filepath)
                End If
            Catch ex As Exception
                lm.Log(ex)
            End Try

            ' ToPiping and ToBC may throw on missing values, which sends control to the outer
            ' Catch and deletes path.
            Select Case Me.FeatureType
                Case MultiInfo.FEATURE_TYPE.PIPING
                    'create piping stream 
                    Dim piping As CADTeam.Common.Streams.PipingStream = Me.ToPiping(idVar)
                    'write stream
                    piping.Write(filepath)
                Case MultiInfo.FEATURE_TYPE.FASTENER_SYSTEM
                    'create a new bc stream
                    Dim bc As CADTeam.Common.Streams.BCStream = Me.ToBC(idVar)
                    'write stream
                    bc.Write(filepath)
            End Select

            ' Uploads only after every stream and property write. The recorded strOutputPath lets
            ' Write reuse the same target next time.
            BRIDAVEX.Base.FileServer.UploadAfterEdit(path, False)
            'assign to the var path to out path
            vdr.strOutputPath = path
            Return True
        Catch ex As Exception
            ' Any exception removes the target file before being rethrown to the caller.
            BRIDAVEX.Base.FileServer.DeleteFile(path, True)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the multi-part file at strMultiPath. It uses the variants whose strPath equals
    ''' strVarPath, the source file strSourcePath, and variant ivar of that source. The language,
    ''' GUID and check steps match WriteVar but run over every part. It returns False when no
    ''' variant matches or a check fails, and any exception deletes strMultiPath and is rethrown.
    ''' </summary>
    Public Function WriteMultiPart(ByVal strVarPath As String, ByVal strSourcePath As String, ByVal ivar As Integer, ByVal strMultiPath As String, ByVal lm As BRIDAVEX.Base.LogMan) As Boolean
        Try
            ' Every later read of the source's streams and properties uses this downloaded local
            ' copy.
            Dim strSourceFilePath As String = BRIDAVEX.Base.FileServer.DownloadForRead(strSourcePath)
            Dim si As CADTeam.Common.Streams.SMAPInfo = Me.ToMultiStream(strVarPath)
            If si Is Nothing Then Return False
            Dim strWriteFilePath As String = strMultiPath
            If BRIDAVEX.Base.Settings.ManagedPlatform Then
                If BRIDAVEX.Base.FileServer.FileExists(strMultiPath) Then strWriteFilePath = BRIDAVEX.Base.FileServer.DownloadForEdit(strMultiPath) Else strWriteFilePath = BRIDAVEX.Base.FileServer.GetLocalPath(strMultiPath)
            Else
                strWriteFilePath = BRIDAVEX.Base.FileServer.DownloadForEdit(strMultiPath)
            End If

            'Copy Cad Props
            Dim pm As BRIDAVEX.Document.PropMan

            Dim langDefault As CADTeam.Common.Language = BRIDAVEX.Base.Settings.DefaultLanguage
            Dim langCurrent As CADTeam.Common.Language = BRIDAVEX.Base.Core.DbLanguage

            If langCurrent <> langDefault Then
                'synchronize part names
                For ip As Int32 = 0 To si.ms.nPartCount - 1
                    Dim lh As CADTeam.Common.Streams.LangData = si.ms.LD(langDefault, ip)
                    If lh.strPartName.Length = 0 Then lh.strPartName = si.ms.LD(langCurrent, ip).strPartName
                    If lh.strPartFileName.Length = 0 Then lh.strPartFileName = si.ms.LD(langCurrent, ip).strPartFileName
                    lh = Nothing
                Next

                'check for empty names
                With si.pm
                    For ip As Int32 = 0 To .nPropSum - 1
                        If Len(.strName(langCurrent, ip)) = 0 Then
                            si.pm.Check()
                            Return False
                        End If
                    Next
                End With

                'assign guids
                Try
                    Base.SharedLogBase.lm = lm
                    BRIDAVEX.GUIDS.DataGuide.dg.AssignGUIDs(si, lm)
                Catch ex As Exception
                    lm.Log(ex)
                    Return False
                End Try

                'synchronize the names
                With si.pm
                    For ip As Int32 = 0 To .nPropSum - 1
                        Try
                            Dim nameLen As Int32 = 0
                            Try : nameLen = Len(.strName(langDefault, ip)) : Catch : End Try
                            If nameLen = 0 Then
                                Dim p1 As New Document.PropDef
                                p1.SmapType = .nPropClass(ip)
                                p1.GUIDProp = .guidProp(ip)
                                p1.ID = Document.DBCache.Properties.Find(p1)
                                If p1.ID < 1 Then
                                    .setName(langDefault, ip, .strName(langCurrent, ip))
                                Else
                                    p1 = Document.DBCache.Properties(p1.ID)
                                    p1.Lang = langCurrent
                                    .setName(langCurrent, ip, p1.Name)
                                    p1.Lang = langDefault
                                    .setName(langDefault, ip, p1.Name)
                                    p1.Lang = BRIDAVEX.Base.Core.DbLanguage
                                End If
                            End If
                        Catch ex As Exception
                            .setName(langDefault, ip, .strName(langCurrent, ip))
                        End Try
                    Next
                End With
            End If

            'assign catnames in every language
            For Each l As CADTeam.Common.Language In si.Langs
                Dim lh As CADTeam.Common.Streams.LangHeader = si.ms.LH(l)
                If Len(lh.strCatPath) < 1 Then lh.strCatPath = si.ms.LH(langCurrent).strCatPath
                If Len(lh.strCatSpec) < 1 Then lh.strCatSpec = lh.getCatLevels(lh.getCatLevelSum - 1)
                lh = Nothing
            Next

            'write stream file
            If Not si.Check Then Return False

            'check if the language is the same then assign the guids
            If langCurrent = langDefault Then
                'assign guids
                Try
                    Base.SharedLogBase.lm = lm
                    BRIDAVEX.GUIDS.DataGuide.dg.AssignGUIDs(si, lm)
                Catch ex As Exception
                    lm.Log(ex)
                    Return False
                End Try
            End If

            Dim gsSource As New CADTeam.Common.Streams.GenStream
            'this is necessary to read when selecting the variant and report properties.
            If ivar >= 0 AndAlso gsSource.HasStream(strSourceFilePath) Then
                gsSource.Read(strSourceFilePath)
                Dim varrs() As DataRow = gsSource.gds.Vars.Select("idVariant=" & ivar.ToString())
                For iRow As Integer = 0 To varrs.Count - 1
                    Dim varRow As CADTeam.Common.Streams.Datasets.GenStreamSet.VarsRow = CType(varrs(iRow), CADTeam.Common.Streams.Datasets.GenStreamSet.VarsRow)
                    For iPart = 0 To si.ms.nPartCount - 1
                        si.gs.gds.Vars.AddVarsRow(varRow.strVariable, iPart, varRow.nValue, varRow.strUnit)
                    Next
                Next

                Dim thrrs() As DataRow = gsSource.gds.Threads.Select("idVariant=" & ivar.ToString())
                For iRow As Integer = 0 To thrrs.Count - 1
                    Dim threadRow As CADTeam.Common.Streams.Datasets.GenStreamSet.ThreadsRow = CType(thrrs(iRow), CADTeam.Common.Streams.Datasets.GenStreamSet.ThreadsRow)
                    For iPart = 0 To si.ms.nPartCount - 1
                        si.gs.gds.Threads.AddThreadsRow(iPart, threadRow.strFeature, threadRow.strValue)
                    Next
                Next
            End If

            si.Write(strWriteFilePath)

            'write props of the file.
            pm = New BRIDAVEX.Document.PropMan
            ' Properties are copied from the source file itself, not built with ToFileProps. Any
            ' failure in the Try below, including WriteFile, silently skips writing properties.
            pm.ReadFile(strSourceFilePath)
            Try
                pm.NewCustom(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strVersion", "Version"), "")
                If BRIDAVEX.Base.Settings.TargetPlatform = BRIDAVEX.Base.Settings.eTargetPlatform.Edmt Then pm.NewCustom(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strDataSetName", "Dataset Name"), "")
                pm.WriteFile(strWriteFilePath)
            Catch ex As Exception
            End Try

            'piping staff
            Dim bc As New CADTeam.Common.Streams.BCStream
            ' When the source has a BC stream, it is reduced to variant ivar if it holds several.
            ' Each variable row is then repeated for parts 1 to n-1, and the rows already read
            ' stay as they are. Select() returns a snapshot, so added rows are not iterated again.
            ' Errors are logged with a "BC: " prefix and do not fail the part.
            If bc.HasStream(strSourceFilePath) Then
                Try
                    bc.Read(strSourceFilePath)
                    If Not bc.IsSingle Then bc = bc.Separate(ivar)
                    Dim varrs() As DataRow = bc.bcs.Var.Select()
                    For iRow As Integer = 0 To varrs.Count - 1
                        Dim varRow As CADTeam.Common.Streams.Datasets.BCDataSet.VarRow = CType(varrs(iRow), CADTeam.Common.Streams.Datasets.BCDataSet.VarRow)
                        For iPart = 1 To si.ms.nPartCount - 1
                            bc.bcs.Var.AddVarRow(iPart, varRow.idAttr, varRow.strVal, varRow.numVal, varRow.nValFormat, varRow.nUnit)
                        Next
                    Next
                    bc.Write(strWriteFilePath)
                Catch ex As Exception
                    lm.Log(New CADTeam.Common.Streams.StreamCorruptedException("BC: " & ex.Message))
                End Try
            End If

            ' Handles the piping stream the same way as the BC stream, logging errors with a
            ' "Piping: " prefix.
            Dim Piping As New CADTeam.Common.Streams.PipingStream
            If Piping.HasStream(strSourceFilePath) Then
                Try
                    Piping.Read(strSourceFilePath)
                    If Not Piping.IsSingle Then Piping = Piping.Separate(ivar)
                    Dim varrs() As DataRow = Piping.pps.Var.Select()
                    For iRow As Integer = 0 To varrs.Count - 1
                        Dim varRow As CADTeam.Common.Streams.Datasets.PipingStreamSet.VarRow = CType(varrs(iRow), CADTeam.Common.Streams.Datasets.PipingStreamSet.VarRow)
                        For iPart = 1 To si.ms.nPartCount - 1
                            Piping.pps.Var.AddVarRow(iPart, varRow.iCS, varRow.strAttr, varRow.strVal, varRow.numVal, varRow.nValFormat)
                        Next
                    Next
                    Piping.Write(strWriteFilePath)
                Catch ex As Exception
                    lm.Log(New CADTeam.Common.Streams.StreamCorruptedException("Piping: " & ex.Message))
                End Try
            End If

            ' Uploads only after all stream and property writes to the local file.
            BRIDAVEX.Base.FileServer.UploadAfterEdit(strMultiPath, False)

            Return True
        Catch ex As Exception
            BRIDAVEX.Base.FileServer.DeleteFile(strMultiPath, True)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Progress protocol: VarStart carries the item count, VarIncrement fires once per item
    ''' including skipped ones, and VarStop fires at the end.
    ''' </summary>
    Public Event VarStart(ByVal max As Integer)
    Public Event VarIncrement()
    Public Event VarStop()

    ''' <summary>
    ''' The folder is GenFolder\Custom_parts, used by Write for new single-part targets.
    ''' </summary>
    Public Shared ReadOnly Property CustomPartsFolder() As String
        Get
            Return BRIDAVEX.Base.FileServer.BuildPath(BRIDAVEX.Base.Settings.GenFolder, "Custom_parts")
        End Get
    End Property

    ''' <summary>
    ''' The last folder name depends on whether SMAPFolder is a URL: "ParentParts" if so,
    ''' "Parent_Parts" if not. Both sit under StandardFolder\Custom_parts.
    ''' </summary>
    Public Shared ReadOnly Property ParentPartsFolder() As String
        Get
            If BRIDAVEX.Base.FileServer.IsURL(BRIDAVEX.Base.Settings.SMAPFolder) Then
                Return BRIDAVEX.Base.FileServer.BuildPath(BRIDAVEX.Base.Settings.StandardFolder, "Custom_parts", "ParentParts")
            Else
                Return BRIDAVEX.Base.FileServer.BuildPath(BRIDAVEX.Base.Settings.StandardFolder, "Custom_parts", "Parent_Parts")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writes every variant in VarDef order. A missing source or a failed write sets the result to
    ''' False and moves on to the next variant, so True means every variant succeeded. fopdoc must
    ''' be supplied when map is FamilyOfParts and the target is on FS_CNWEB.
    ''' </summary>
    Public Function Write(ByVal lm As BRIDAVEX.Base.LogMan, ByVal map As InputMappingType, Optional ByVal fopdoc As BRIDAVEX.Document.FileDocument = Nothing) As Boolean
        Dim bRes As Boolean = True
        RaiseEvent VarStart(Me.VarDef.Count)
        For Each vdr As MultiInfoSet.VarDefRow In Me.VarDef
            Dim strAsmPath As String

            lm.Log(vdr.strPath)
            If Not BRIDAVEX.Base.FileServer.FileExists(vdr.strPath) Then
                lm.Log(New BRIDAVEX.Base.PathNotFoundException(vdr.strPath))
                bRes = False
                GoTo Incr
            End If

            'Copy File
            strAsmPath = vdr.strOutputPath
            ' Reuses the output path from an earlier write. Otherwise it uses the file name in the
            ' custom parts folder, adding _1, _2, ... until the name is free: bolt.ipt becomes
            ' bolt_1.ipt, then bolt_2.ipt if that exists too.
            If Len(strAsmPath) = 0 Then
                strAsmPath = BRIDAVEX.Base.FileServer.BuildPath(BulkPartAdder.MultiInfo.CustomPartsFolder, BRIDAVEX.Base.FileServer.GetFileName(vdr.strPath))
                Dim i As Int32 = 1
                While BRIDAVEX.Base.FileServer.FileExists(strAsmPath)
                    strAsmPath = BRIDAVEX.Base.FileServer.BuildPath(BulkPartAdder.MultiInfo.CustomPartsFolder, BRIDAVEX.Base.FileServer.GetFileNameWithoutExtension(vdr.strPath) & "_" & i.ToString & "." & BRIDAVEX.Base.FileServer.GetExtensionName(vdr.strPath))
                    i += 1
                End While
            End If

            Try
                ' A file system other than these three is neither copied nor written and leaves
                ' the result unchanged; the side-file copies below still run.
                Select Case BRIDAVEX.Base.FileServer.GetFileSystem(strAsmPath)
                    Case Base.FILE_SYSTEM.FS_URL
                        Base.FileServer.Copy(vdr.strPath, strAsmPath, True)
                        ' WriteVar itself records strOutputPath in this case.
                        If WriteVar(vdr.idVar, strAsmPath, lm) Then
                            lm.Log("  >> " & strAsmPath)
                        Else
                            bRes = False
                        End If
                        Exit Select
                    Case Base.FILE_SYSTEM.FS_CNWEB
                        Dim targetAsmPath As String = strAsmPath
                        ' For a family of parts, the upload path becomes the target and is stored
                        ' as this variant's link in fopdoc before the write.
                        If map = InputMappingType.FamilyOfParts Then
                            targetAsmPath = BRIDAVEX.Base.ConnectWebFileMan.GetUploadPath(strAsmPath)
                            fopdoc.InterPLinks(vdr.idVar).FilePath = targetAsmPath
                        End If
                        Base.FileServer.Copy(vdr.strPath, targetAsmPath, True)
                        If WriteVar(vdr.idVar, targetAsmPath, lm) Then
                            If map = InputMappingType.FamilyOfParts Then
                                'modify FOP links.
                                Dim masterDoc As BRIDAVEX.Document.FileDocument = New BRIDAVEX.Document.FileDocument(targetAsmPath)
                                Base.Cad.CadServer.CADMan.rvmGetMainLinks(masterDoc)
                                masterDoc.Links(0) = fopdoc
                                Base.Cad.CadServer.CADMan.rvmSaveMainLinks(masterDoc)
                            End If
                            lm.Log("  >> " & strAsmPath)
                            'assign to the var path to out path
                            vdr.strOutputPath = strAsmPath
                        Else
                            bRes = False
                        End If
                        Exit Select
                    Case Base.FILE_SYSTEM.FS_BIM360
                        ' The write happens on a local copy. WriteVar records the local path,
                        ' which is replaced with strAsmPath next, before the upload.
                        Dim strAsmLocalPath As String = BRIDAVEX.Base.FileServer.GetLocalPath(strAsmPath)
                        BRIDAVEX.Base.FileServer.Copy(vdr.strPath, strAsmLocalPath, True)
                        If WriteVar(vdr.idVar, strAsmLocalPath, lm) Then
                            'assign to the var path to out path
                            vdr.strOutputPath = strAsmPath
                            BRIDAVEX.Base.FileServer.UploadAfterEdit(strAsmPath, True, Base.Settings.GenFolderManage)
                            lm.Log("  >> " & BRIDAVEX.Base.FileServer.GetDisplayPath(strAsmPath))
                        Else
                            bRes = False
                        End If

                        Exit Select
                End Select

                'special for SW (cfg of assembly)
                Try
                    ' For an .asm source with a .cfg file beside it, that file is copied next to
                    ' the target under the same base name and checked in. Errors are ignored, and
                    ' the copy runs even when WriteVar returned False.
                    Dim cfgpath As String = BRIDAVEX.Base.FileServer.ChangeExtension(vdr.strPath, "cfg")
                    If BRIDAVEX.Base.FileServer.GetExtensionName(vdr.strPath).ToLower = "asm" AndAlso BRIDAVEX.Base.FileServer.FileExists(cfgpath) Then
                        Dim cfgpast As String = BRIDAVEX.Base.FileServer.ChangeExtension(strAsmPath, "cfg")
                        BRIDAVEX.Base.FileServer.Copy(cfgpath, cfgpast, True)
                        BRIDAVEX.Base.FileServer.CheckIn(cfgpast)
                    End If
                Catch ex As Exception

                End Try
                'special for Solidworks (ssd)
                Try
                    ' A .ssd side file is copied and checked in the same way, for any source
                    ' extension.
                    Dim sourcePath As String = BRIDAVEX.Base.FileServer.ChangeExtension(vdr.strPath, "ssd")
                    If BRIDAVEX.Base.FileServer.FileExists(sourcePath) Then
                        Dim targetPath As String = BRIDAVEX.Base.FileServer.ChangeExtension(strAsmPath, "ssd")
                        BRIDAVEX.Base.FileServer.Copy(sourcePath, targetPath, True)
                        BRIDAVEX.Base.FileServer.CheckIn(targetPath)
                    End If
                Catch ex As Exception

                End Try

            Catch ex As Exception
                lm.Log(ex)
                bRes = False
            End Try
Incr:
            RaiseEvent VarIncrement()
            lm.Log("")
        Next

        RaiseEvent VarStop()

        ' Runs once after all variants, whatever their results.
        BRIDAVEX.Base.VisNavHelper.AcceptChanges()
        BRIDAVEX.Base.CatVerAlias.AcceptChanges()
        Return bRes
    End Function

    ''' <summary>
    ''' Writes one multi-part file per key of SourceFiles, whose values are StdDocument. Each key is
    ''' the path matched against variant strPath in ToMultiStream. Targets come from TargetFiles or
    ''' are generated, and generated ones are added back to TargetFiles so the caller sees them.
    ''' </summary>
    Public Function WriteMulti(ByVal SourceFiles As Hashtable, ByVal TargetFiles As Hashtable, ByVal lm As BRIDAVEX.Base.LogMan) As Boolean
        Dim bRes As Boolean = True
        RaiseEvent VarStart(SourceFiles.Count)
        For Each strKey As String In SourceFiles.Keys
            lm.Log(strKey)
            Dim stddoc As BRIDAVEX.Document.StdDocument = CType(SourceFiles(strKey), BRIDAVEX.Document.StdDocument)
            Dim strSource As String = stddoc.SourceFP
            Dim ivar As Int32 = stddoc.iVariant
            ' A SourceFP shorter than 2 characters falls back to the key itself.
            If Len(strSource) < 2 Then strSource = strKey

            If Not BRIDAVEX.Base.FileServer.FileExists(strSource) Then
                lm.Log(New BRIDAVEX.Base.PathNotFoundException(strSource))
                bRes = False
                GoTo Incr
            End If

            Dim strMultiPath As String = TargetFiles(strKey)
            ' The generated name replaces "_v<old version>" in the key with "_v<PartVersion>" and
            ' always adds a suffix starting at _1. For example, key "flange_v3.prt" with Version 3
            ' and PartVersion "4" gives "flange_v4_1.prt", then "flange_v4_2.prt" if that exists.
            If Len(strMultiPath) = 0 Then
                Dim i As Int32 = 1
                Do
                    strMultiPath = BRIDAVEX.Base.FileServer.BuildPath(BulkPartAdder.MultiInfo.ParentPartsFolder, BRIDAVEX.Base.FileServer.GetFileNameWithoutExtension(strKey.Replace("_v" & stddoc.Version.ToString, "_v" & Me.rowHeader.partVersion)) & "_" & i.ToString & "." & BRIDAVEX.Base.FileServer.GetExtensionName(strKey))
                    i += 1
                Loop While (BRIDAVEX.Base.FileServer.FileExists(strMultiPath))
            End If
            Try
                Select Case BRIDAVEX.Base.FileServer.GetFileSystem(strMultiPath)
                    Case Base.FILE_SYSTEM.FS_URL
                        BRIDAVEX.Base.FileServer.Copy(strSource, strMultiPath, True)
                        If WriteMultiPart(strKey, strSource, ivar, strMultiPath, lm) Then
                            ' On a managed platform, a successfully written URL target has
                            ' ClearUID applied.
                            If BRIDAVEX.Base.Settings.ManagedPlatform Then
                                BRIDAVEX.Base.FileServer.mfm.ClearUID(New BRIDAVEX.Base.UriPath(strMultiPath), False)
                            End If
                            lm.Log("  >> " & strMultiPath)
                        Else
                            bRes = False
                        End If
                        Exit Select
                    Case Base.FILE_SYSTEM.FS_CNWEB
                        BRIDAVEX.Base.FileServer.Copy(strSource, strMultiPath, True)
                        If WriteMultiPart(strKey, strSource, ivar, strMultiPath, lm) Then
                            lm.Log("  >> " & strMultiPath)
                        Else
                            bRes = False
                        End If
                        Exit Select
                    Case Base.FILE_SYSTEM.FS_BIM360
                        ' The source is copied to the local path, while WriteMultiPart is given
                        ' strMultiPath itself.
                        Dim strAsmLocalPath As String = BRIDAVEX.Base.FileServer.GetLocalPath(strMultiPath)
                        BRIDAVEX.Base.FileServer.Copy(strSource, strAsmLocalPath, True)
                        If WriteMultiPart(strKey, strSource, ivar, strMultiPath, lm) Then
                            BRIDAVEX.Base.FileServer.UploadAfterEdit(strMultiPath, True, Base.Settings.GenFolderManage)
                            lm.Log("  >> " & strMultiPath)
                        Else
                            bRes = False
                        End If
                        Exit Select
                End Select

                ' The target is recorded even when WriteMultiPart returned False, but not when an
                ' exception was thrown before this line.
                If Not TargetFiles.Contains(strKey) Then TargetFiles.Add(strKey, strMultiPath)

                'special for SW (cfg of assembly)
                Try
                    ' Side files are copied as in Write, using the source and target paths of this
                    ' entry.
                    Dim cfgpath As String = BRIDAVEX.Base.FileServer.ChangeExtension(strSource, "cfg")
                    If BRIDAVEX.Base.FileServer.GetExtensionName(strSource).ToLower = "asm" AndAlso BRIDAVEX.Base.FileServer.FileExists(cfgpath) Then
                        Dim cfgpast As String = BRIDAVEX.Base.FileServer.ChangeExtension(strMultiPath, "cfg")
                        BRIDAVEX.Base.FileServer.Copy(cfgpath, cfgpast, True)
                        BRIDAVEX.Base.FileServer.CheckIn(cfgpast)
                    End If
                Catch ex As Exception

                End Try
                'special for Solidworks (ssd)
                Try
                    Dim sourcePathSSD As String = BRIDAVEX.Base.FileServer.ChangeExtension(strSource, "ssd")
                    If BRIDAVEX.Base.FileServer.FileExists(sourcePathSSD) Then
                        Dim targetPathSSD As String = BRIDAVEX.Base.FileServer.ChangeExtension(strMultiPath, "ssd")
                        BRIDAVEX.Base.FileServer.Copy(sourcePathSSD, targetPathSSD, True)
                        BRIDAVEX.Base.FileServer.CheckIn(targetPathSSD)
                    End If
                Catch ex As Exception

                End Try

            Catch ex As Exception
                lm.Log(ex)
                bRes = False
            End Try
Incr:
            RaiseEvent VarIncrement()
            lm.Log("")
        Next

        RaiseEvent VarStop()

        ' Runs once after all entries, whatever their results.
        BRIDAVEX.Base.VisNavHelper.AcceptChanges()
        BRIDAVEX.Base.CatVerAlias.AcceptChanges()
        Return bRes
    End Function

#End Region

End Class
