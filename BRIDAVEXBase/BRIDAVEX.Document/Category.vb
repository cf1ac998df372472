Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports CADTeam.Common
Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' A category of the current database (a row of Categories): one version of a category, its branch in the
    ''' category tree, its node in the visual navigation. Its texts are one for all languages.
    ''' </summary>
    Public Class Category
        Implements I_Category

        Friend Const SELECT_CATS As String = "SELECT id_cat, branch, version, guid, specification, norm, catalog, navigation, dxfcode FROM Categories"

        Public Property ID() As Integer Implements I_Category.ID
        Public Property Branch() As String Implements I_Category.Branch
        Public Property Specification() As String
        Public Property GUIDVer() As GUIDVer Implements I_Category.GUIDVer
        Public Property Navigation() As String Implements I_Category.Navigation
        Public Property Norma() As NORM_ID Implements I_Category.Norma
        Public Property Catalog() As CATALOG_ID
        ''' <summary>The preview code of the category's parts.</summary>
        Public Property DXFcode() As String
        ''' <summary>The language the texts are read in.</summary>
        Public Property Lang() As Language = Core.DbLanguage
        ''' <summary>The properties of the category (as I_SMAPProperty), filled by DB_Load_Cat.</summary>
        Public ReadOnly Property Props() As New ArrayList

        ''' <summary>Reads the category <paramref name="id"/>.</summary>
        Public Sub New(ByVal id As Integer)
            DB_Load_Cat(id)
        End Sub

        Friend Sub New(ByVal row As DataRow)
            Fill(row)
        End Sub

        ''' <summary>A copy of <paramref name="cat"/>, with its properties.</summary>
        Protected Sub New(ByVal cat As Category)
            ID = cat.ID : Branch = cat.Branch : Specification = cat.Specification : GUIDVer = cat.GUIDVer
            Navigation = cat.Navigation : Norma = cat.Norma : Catalog = cat.Catalog : DXFcode = cat.DXFcode : Lang = cat.Lang
            Props.AddRange(cat.Props)
        End Sub

        Private Sub Fill(ByVal r As DataRow)
            ID = CInt(r("id_cat"))
            Branch = CStr(r("branch"))
            Specification = If(TryCast(r("specification"), String), "")
            GUIDVer = New GUIDVer(If(TryCast(r("guid"), String), Guids.EMPTY_GUID), New SmapVersion(CInt(r("version"))))
            Navigation = If(TryCast(r("navigation"), String), "")
            Norma = CType(r("norm"), NORM_ID)
            Catalog = CType(r("catalog"), CATALOG_ID)
            DXFcode = If(TryCast(r("dxfcode"), String), "")
        End Sub

        ''' <summary>Reads the category <paramref name="id"/> and its properties from the database again.</summary>
        Public Sub DB_Load_Cat(ByVal id As Integer)
            Dim t As DataTable = DBCon.Table(SELECT_CATS & " WHERE id_cat = @p0", id)
            If t.Rows.Count = 0 Then Throw New ArgumentException("id_cat " & id, "id")
            Fill(t.Rows(0))
            LoadProps()
        End Sub

        ''' <summary>Fills Props with copies of the definitions of the category's properties, in their order.</summary>
        Private Sub LoadProps()
            Props.Clear()
            For Each id As Integer In DBCache.CatProp.FindByID_CAT(Me.ID)
                If DBCache.Properties(id) IsNot Nothing Then Props.Add(DBCache.Properties(id).Clone())
            Next
        End Sub

        ''' <summary>
        ''' Makes the texts of every language readable through Lang. Here a category has one text for all
        ''' languages, read with the category, so there is nothing more to read.
        ''' </summary>
        Public Sub GetML()
        End Sub

    End Class

    ''' <summary>A category that stands for all its versions: those of its GUID, or of its branch.</summary>
    Public Class SuperCategory
        Inherits Category

        Private m_SuperList As List(Of Integer)

        Public Sub New(ByVal id As Integer)
            MyBase.New(id)
        End Sub

        Public Sub New(ByVal cat As Category)
            MyBase.New(cat)
        End Sub

        ''' <summary>The IDs of the category's versions, lowest version first.</summary>
        Public ReadOnly Property SuperList() As List(Of Integer)
            Get
                If m_SuperList Is Nothing Then
                    m_SuperList = DBCon.Table("SELECT id_cat FROM Categories WHERE guid = @p0 OR branch = @p1 ORDER BY version", If(Guids.IsEmptyGuid(GUIDVer.GUID), Nothing, GUIDVer.GUID), Branch).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToList()
                End If
                Return m_SuperList
            End Get
        End Property

    End Class

End Namespace
