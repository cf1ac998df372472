Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB

Namespace BRIDAVEX.Document

    ''' <summary>A part file, with the files it links to (the members of a family, or the family of a member).</summary>
    Public Class FileDocument
        Implements I_LinkHolder

        ''' <summary>The linked files in their order, as the CAD system reads them from the file (rvmGetMainLinks).</summary>
        Public Links As New List(Of FileDocument)

        Public Sub New(ByVal path As String)
            FilePath = path
        End Sub

        Public Property FilePath() As String Implements I_LinkHolder.FilePath

        ''' <summary>The path as the user reads it.</summary>
        Public ReadOnly Property DisplayPath() As String
            Get
                Return FileServer.GetDisplayPath(FilePath)
            End Get
        End Property

        ''' <summary>The links of a family master to its members, by the member's index.</summary>
        Public ReadOnly Property InterPLinks() As List(Of FileDocument)
            Get
                Return Links
            End Get
        End Property

        Public Property MainLinkPaths() As String() Implements I_LinkHolder.MainLinkPaths
            Get
                Return Links.Select(Function(d) d.FilePath).ToArray()
            End Get
            Set(ByVal value As String())
                Links = value.Select(Function(p) New FileDocument(p)).ToList()
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A document of the database: its part file, category, part name, variant, status, the file it was made from
    ''' (SourceFP) and the values of its properties.
    ''' </summary>
    Public Class DBDocument
        Inherits FileDocument
        Implements I_Document

        ''' <summary>The columns a query of Documents d (joined with Categories c) gives for New(row).</summary>
        Friend Const COLUMNS As String = "d.id_doc, d.id_cat, d.filepath, d.partname, d.status, d.variant, d.sourcefp, c.version"

        Protected m_ID, m_IDCat As Integer
        Protected m_Props As List(Of PropValTwin)
        Public PartName As String = ""
        Public iVariant As Integer
        Public StatusID As Integer
        Public Version As SmapVersion
        Private m_SourceFP As String

        Friend Sub New(ByVal r As DataRow)
            MyBase.New(CStr(r("filepath")))
            m_ID = CInt(r("id_doc"))
            m_IDCat = CInt(r("id_cat"))
            If Not TypeOf r("partname") Is DBNull Then PartName = CStr(r("partname"))
            StatusID = CInt(r("status"))
            iVariant = CInt(r("variant"))
            If Not TypeOf r("sourcefp") Is DBNull Then m_SourceFP = CStr(r("sourcefp"))
            Version = New SmapVersion(If(TypeOf r("version") Is DBNull, 0, CInt(r("version"))))
        End Sub

        Public ReadOnly Property ID() As Integer Implements I_Document.ID
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property ID_Cat() As Integer Implements I_Document.ID_Cat
            Get
                Return m_IDCat
            End Get
        End Property

        ''' <summary>The file the document was made from; its own file when it has none.</summary>
        Public ReadOnly Property SourceFP() As String
            Get
                Return If(String.IsNullOrEmpty(m_SourceFP), FilePath, m_SourceFP)
            End Get
        End Property

        ''' <summary>The values of the document's properties (PropValTwin), read from the database when first asked for.</summary>
        Public ReadOnly Property Properties() As IEnumerable Implements I_Document.Properties
            Get
                If m_Props Is Nothing Then ReadProperties(New DBDocument() {Me}, "id_doc = @p0", New List(Of Object) From {ID})
                Return m_Props
            End Get
        End Property

        ''' <summary>
        ''' Reads the property values of <paramref name="docs"/>: those of table DocProps whose id_doc fits the
        ''' condition <paramref name="where"/>.
        ''' </summary>
        Friend Shared Sub ReadProperties(ByVal docs As IEnumerable(Of DBDocument), ByVal where As String, ByVal values As List(Of Object))
            Dim byID As Dictionary(Of Integer, DBDocument) = docs.ToDictionary(Function(d) d.ID)
            For Each d As DBDocument In byID.Values
                d.m_Props = New List(Of PropValTwin)
            Next
            For Each r As DataRow In DBCon.Table("SELECT id_doc, id_prop, value FROM DocProps WHERE " & where & " ORDER BY id_doc, id_prop", values.ToArray()).Rows
                Dim d As DBDocument = Nothing
                Dim p As PropDef = DBCache.Properties(CInt(r(1)))
                If p Is Nothing OrElse Not byID.TryGetValue(CInt(r(0)), d) Then Continue For
                d.m_Props.Add(New PropValTwin(p.SmapType, p.Name, If(TypeOf r(2) Is DBNull, "", CStr(r(2)))) With {.idProp = p.ID})
            Next
        End Sub

        ''' <summary>
        ''' The documents of the database that fit <paramref name="where"/>, a condition on Documents d, ordered by
        ''' an attribute and then by id.
        ''' </summary>
        Friend Shared Function Query(ByVal where As String, ByVal order As DOCATTRIB, ByVal values As List(Of Object)) As List(Of DBDocument)
            Dim docs As New List(Of DBDocument)
            For Each r As DataRow In DBCon.Table("SELECT " & COLUMNS & " FROM Documents d LEFT JOIN Categories c ON c.id_cat = d.id_cat WHERE " & where & " ORDER BY " & DBFilter.ColumnOf(order) & ", d.id_doc", values.ToArray()).Rows
                docs.Add(New DBDocument(r))
            Next
            Return docs
        End Function

    End Class

    ''' <summary>A document of the database read by its id.</summary>
    Public Class StdDocument
        Inherits DBDocument

        Public Sub New(ByVal id_doc As Integer)
            MyBase.New(OneRow(id_doc))
        End Sub

        Private Shared Function OneRow(ByVal id_doc As Integer) As DataRow
            Dim t As DataTable = DBCon.Table("SELECT " & COLUMNS & " FROM Documents d LEFT JOIN Categories c ON c.id_cat = d.id_cat WHERE d.id_doc = @p0", id_doc)
            If t.Rows.Count = 0 Then Throw New ArgumentException("No document " & id_doc, "id_doc")
            Return t.Rows(0)
        End Function

    End Class

End Namespace
