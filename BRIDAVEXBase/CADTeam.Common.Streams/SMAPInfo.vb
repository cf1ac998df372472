Imports CADTeam.Common.Streams.Datasets

Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The metadata stream of a part file: the header (version, norm, date, category), the category and part
    ''' names per language (ids), the properties with their values per part (pm), and for the parts of a family
    ''' the generic stream (gs). A single stream describes one part (part 0), a multi stream the parts of a
    ''' family. Written into the part file and read back by Write and Read.
    ''' </summary>
    Public Class SMAPInfo

        ''' <summary>The separator of the levels of a category branch.</summary>
        Public Const CATEGORY_SEPARATOR As Char = "\"c
        ''' <summary>The names of the streams in the part file.</summary>
        Public Const INFO_STREAM As String = "SMAPInfo"
        Public Const PROPS_STREAM As String = "SMAPProps"

        Public nStreamType As STREAM_TYPE
        ''' <summary>The category and part names per language.</summary>
        Public ReadOnly ids As New SMAPInfoSet
        ''' <summary>The properties.</summary>
        Public ReadOnly pm As New PropItemMan
        ''' <summary>The generic stream of the parts of a family; Nothing when there is none.</summary>
        Public gs As GenStream
        Friend ReadOnly Header As New StreamHeader

        Public Sub New()
            Me.New(STREAM_TYPE.STRT_NONE)
        End Sub

        Public Sub New(ByVal nStreamType As STREAM_TYPE)
            Me.nStreamType = nStreamType
        End Sub

        ''' <summary>The stream as a single stream: part 0.</summary>
        Public ReadOnly Property ss() As SingleStream
            Get
                Return New SingleStream(Me, 0)
            End Get
        End Property

        ''' <summary>The stream as a multi stream.</summary>
        Public ReadOnly Property ms() As MultiStream
            Get
                Return New MultiStream(Me)
            End Get
        End Property

        ''' <summary>The languages of the stream, in the order they were added.</summary>
        Public ReadOnly Property Langs() As Language()
            Get
                Return ids.LangInfo.Rows.Cast(Of DataRow).Select(Function(r) CType(r("idLang"), Language)).Distinct().ToArray()
            End Get
        End Property

        ''' <summary>A language of the stream (its first one); LANG_DEF when it has none.</summary>
        Public Function nAnyLang() As Language
            Dim l As Language() = Langs
            If l.Length = 0 Then Return Language.LANG_DEF
            Return l(0)
        End Function

        ''' <summary>
        ''' True when the stream can be written: a known type, at least one language, a category path in each
        ''' language, at least one part, and a name for each property.
        ''' </summary>
        Public Function Check() As Boolean
            If nStreamType <> STREAM_TYPE.STRT_SINGLE AndAlso nStreamType <> STREAM_TYPE.STRT_MULTI Then Return False
            If ids.LangInfo.Rows.Count = 0 OrElse ids.PartInfo.Rows.Count = 0 Then Return False
            For Each r As DataRow In ids.LangInfo.Rows
                If Len(r("strCatPath").ToString()) = 0 Then Return False
            Next
            Return pm.Check()
        End Function

        ''' <summary>Writes the stream (and the generic stream, if any) into the part file.</summary>
        Public Sub Write(ByVal path As String)
            ids.Header.Clear()
            With Header
                ids.Header.Rows.Add(CInt(nStreamType), .strPartVersion, CInt(.nNormID), .dtPartDate, .strVisNavCat, CInt(.nCatalogID), .guidCat, .strPreviewCode)
            End With
            StreamFile.WriteDataSet(path, INFO_STREAM, ids)
            StreamFile.WriteDataSet(path, PROPS_STREAM, pm.pds)
            If gs IsNot Nothing Then gs.Write(path)
        End Sub

        ''' <summary>
        ''' Reads the stream of a part file: the header and names, the properties when <paramref name="bProps"/>,
        ''' and the generic stream, unless <paramref name="bHeaderOnly"/>. With <paramref name="bCheck"/> a stream
        ''' that Check refuses throws InvalidSmapInfoException. False (and type STRT_NONE) when the file holds no
        ''' stream.
        ''' </summary>
        Public Function Read(ByVal path As String, ByVal bProps As Boolean, ByVal bHeaderOnly As Boolean, ByVal bCheck As Boolean) As Boolean
            ids.Clear()
            pm.pds.Clear()
            gs = Nothing
            nStreamType = STREAM_TYPE.STRT_NONE
            If Not StreamFile.ReadDataSet(path, INFO_STREAM, ids) OrElse ids.Header.Rows.Count = 0 Then Return False
            Dim h As DataRow = ids.Header.Rows(0)
            nStreamType = CType(h("nStreamType"), STREAM_TYPE)
            With Header
                .strPartVersion = h("strPartVersion").ToString()
                .nNormID = CType(h("nNormID"), NORM_ID)
                .dtPartDate = CDate(h("dtPartDate"))
                .strVisNavCat = h("strVisNavCat").ToString()
                .nCatalogID = CType(h("nCatalogID"), CATALOG_ID)
                .guidCat = h("guidCat").ToString()
                .strPreviewCode = h("strPreviewCode").ToString()
            End With
            If bHeaderOnly Then Return True
            If bProps Then StreamFile.ReadDataSet(path, PROPS_STREAM, pm.pds)
            Dim g As New GenStream
            If g.HasStream(path) Then
                g.Read(path)
                gs = g
            End If
            If bCheck AndAlso Not Check() Then Throw New InvalidSmapInfoException(path)
            Return True
        End Function

        ''' <summary>The language that LANG_DEF stands for: the stream's first language.</summary>
        Friend Function ResolveLang(ByVal lang As Language) As Language
            If lang = Language.LANG_DEF Then Return nAnyLang()
            Return lang
        End Function

#Region " Category branches "

        ''' <summary>The last level of a category branch ("A\B\C" gives "C").</summary>
        Public Shared Function GetLastCat(ByVal branch As String) As String
            If branch Is Nothing Then Return ""
            Return branch.Substring(branch.LastIndexOf(CATEGORY_SEPARATOR) + 1)
        End Function

        ''' <summary>The branch of the parent category ("A\B\C" gives "A\B", "A" gives "").</summary>
        Public Shared Function GetParentCatBranch(ByVal branch As String) As String
            If branch Is Nothing Then Return ""
            Dim i As Integer = branch.LastIndexOf(CATEGORY_SEPARATOR)
            If i < 0 Then Return ""
            Return branch.Substring(0, i)
        End Function

        ''' <summary>The branch of category <paramref name="leaf"/> under <paramref name="branch"/>.</summary>
        Public Shared Function BuildCatBranch(ByVal branch As String, ByVal leaf As String) As String
            If Len(branch) = 0 Then Return leaf
            If Len(leaf) = 0 Then Return branch
            Return branch.TrimEnd(CATEGORY_SEPARATOR) & CATEGORY_SEPARATOR & leaf
        End Function

#End Region

    End Class

    ''' <summary>The header of a metadata stream.</summary>
    Public Class StreamHeader

        Public strPartVersion As String = ""
        Public nNormID As NORM_ID
        Public dtPartDate As DateTime = DateTime.Now
        Public strVisNavCat As String = ""
        Public nCatalogID As CATALOG_ID
        Public guidCat As String = ""
        Public strPreviewCode As String = ""

        ''' <summary>The text of a norm: its name, empty for none.</summary>
        Public Shared Function NormToString(ByVal n As NORM_ID) As String
            If n = NORM_ID.NORM_NONE Then Return ""
            Return n.ToString()
        End Function

        ''' <summary>The norm of a text written by NormToString (any case); throws when the text names no norm.</summary>
        Public Shared Function NormFromString(ByVal s As String) As NORM_ID
            If Len(s) = 0 Then Return NORM_ID.NORM_NONE
            Dim n As NORM_ID
            If Not [Enum].TryParse(s.Trim(), True, n) OrElse Not [Enum].IsDefined(GetType(NORM_ID), n) Then Throw New ArgumentException(s, "s")
            Return n
        End Function

    End Class

    ''' <summary>The names of a part in one language.</summary>
    Public Class LangData

        Private ReadOnly si As SMAPInfo
        Private ReadOnly ip As Integer
        Private ReadOnly lang As Language

        Friend Sub New(ByVal si As SMAPInfo, ByVal ip As Integer, ByVal lang As Language)
            Me.si = si
            Me.ip = ip
            Me.lang = si.ResolveLang(lang)
        End Sub

        Private Function Row(ByVal create As Boolean) As DataRow
            Dim rows As DataRow() = si.ids.PartLangInfo.Select("idPart=" & ip & " AND idLang=" & CInt(lang))
            If rows.Length > 0 Then Return rows(0)
            If Not create Then Return Nothing
            Return si.ids.PartLangInfo.AddPartLangInfoRow(ip, lang, "", "", "")
        End Function

        Private Property Item(ByVal column As String) As String
            Get
                Dim r As DataRow = Row(False)
                If r Is Nothing Then Return ""
                Return r(column).ToString()
            End Get
            Set(ByVal value As String)
                Row(True)(column) = value
            End Set
        End Property

        Public Property strPartName() As String
            Get
                Return Item("strPartName")
            End Get
            Set(ByVal value As String)
                Item("strPartName") = value
            End Set
        End Property

        Public Property strPartFileName() As String
            Get
                Return Item("strPartFileName")
            End Get
            Set(ByVal value As String)
                Item("strPartFileName") = value
            End Set
        End Property

        Public Property strPartFolder() As String
            Get
                Return Item("strPartFolder")
            End Get
            Set(ByVal value As String)
                Item("strPartFolder") = value
            End Set
        End Property

    End Class

    ''' <summary>The category path and specification in one language.</summary>
    Public Class LangHeader

        Private ReadOnly si As SMAPInfo
        Private ReadOnly lang As Language

        Friend Sub New(ByVal si As SMAPInfo, ByVal lang As Language)
            Me.si = si
            Me.lang = si.ResolveLang(lang)
        End Sub

        Private Function Row() As DataRow
            Dim rows As DataRow() = si.ids.LangInfo.Select("idLang=" & CInt(lang))
            If rows.Length > 0 Then Return rows(0)
            Return si.ids.LangInfo.AddLangInfoRow(lang, "", "")
        End Function

        ''' <summary>The category branch.</summary>
        Public Property strCatPath() As String
            Get
                Return Row()("strCatPath").ToString()
            End Get
            Set(ByVal value As String)
                Row()("strCatPath") = value
            End Set
        End Property

        ''' <summary>The category specification.</summary>
        Public Property strCatSpec() As String
            Get
                Return Row()("strCatSpec").ToString()
            End Get
            Set(ByVal value As String)
                Row()("strCatSpec") = value
            End Set
        End Property

        ''' <summary>Level <paramref name="i"/> (from 0) of the category branch.</summary>
        Public Function getCatLevels(ByVal i As Integer) As String
            Return strCatPath.Split(SMAPInfo.CATEGORY_SEPARATOR)(i)
        End Function

        ''' <summary>The number of levels of the category branch.</summary>
        Public Function getCatLevelSum() As Integer
            If Len(strCatPath) = 0 Then Return 0
            Return strCatPath.Split(SMAPInfo.CATEGORY_SEPARATOR).Length
        End Function

    End Class

    ''' <summary>One part of a metadata stream: the part of a single stream, or one part of a multi stream.</summary>
    Public Class SingleStream

        Private ReadOnly si As SMAPInfo
        Private ReadOnly ip As Integer

        Friend Sub New(ByVal si As SMAPInfo, ByVal ip As Integer)
            Me.si = si
            Me.ip = ip
        End Sub

        Public ReadOnly Property SH() As StreamHeader
            Get
                Return si.Header
            End Get
        End Property

        ''' <summary>The names of the part in a language (LANG_DEF: the stream's first language).</summary>
        Public Function LD(ByVal lang As Language) As LangData
            Return New LangData(si, ip, lang)
        End Function

        ''' <summary>The category in a language.</summary>
        Public Function LH(ByVal lang As Language) As LangHeader
            Return New LangHeader(si, lang)
        End Function

        ''' <summary>True when the part has names in this language.</summary>
        Public Function HasLang(ByVal lang As Language) As Boolean
            Return si.ids.PartLangInfo.Select("idPart=" & ip & " AND idLang=" & CInt(si.ResolveLang(lang))).Length > 0
        End Function

        ''' <summary>The part's name in the first language that has one.</summary>
        Public ReadOnly Property strAnyPartName() As String
            Get
                For Each r As DataRow In si.ids.PartLangInfo.Select("idPart=" & ip)
                    If Len(r("strPartName").ToString()) > 0 Then Return r("strPartName").ToString()
                Next
                Return ""
            End Get
        End Property

    End Class

    ''' <summary>The parts of a family in a metadata stream.</summary>
    Public Class MultiStream

        Private ReadOnly si As SMAPInfo

        Friend Sub New(ByVal si As SMAPInfo)
            Me.si = si
        End Sub

        Public ReadOnly Property SH() As StreamHeader
            Get
                Return si.Header
            End Get
        End Property

        ''' <summary>Part <paramref name="ip"/>.</summary>
        Default Public ReadOnly Property Item(ByVal ip As Integer) As SingleStream
            Get
                Return New SingleStream(si, ip)
            End Get
        End Property

        ''' <summary>The names of part <paramref name="ip"/> in a language.</summary>
        Public Function LD(ByVal lang As Language, ByVal ip As Integer) As LangData
            Return New LangData(si, ip, lang)
        End Function

        ''' <summary>The category in a language.</summary>
        Public Function LH(ByVal lang As Language) As LangHeader
            Return New LangHeader(si, lang)
        End Function

        ''' <summary>The number of parts.</summary>
        Public ReadOnly Property nPartCount() As Integer
            Get
                Return si.ids.PartInfo.Rows.Count
            End Get
        End Property

    End Class

End Namespace
