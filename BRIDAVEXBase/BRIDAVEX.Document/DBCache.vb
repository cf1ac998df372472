Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base.DB

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' The property definitions of the current database and the properties of each category, read once per
    ''' database (again when another database becomes the current one).
    ''' </summary>
    Public Class DBCache

        Private Shared m_ConnStr As String
        Private Shared m_Props As PropsDict
        Private Shared m_CatProp As CatPropList

        ''' <summary>The properties of the categories, in their order.</summary>
        Public Class CatPropList
            Private ReadOnly m_ByCat As New Dictionary(Of Integer, List(Of Integer))

            Friend Sub New(ByVal t As DataTable)
                For Each r As DataRow In t.Rows
                    Dim cat As Integer = CInt(r("id_cat"))
                    If Not m_ByCat.ContainsKey(cat) Then m_ByCat.Add(cat, New List(Of Integer))
                    m_ByCat(cat).Add(CInt(r("id_prop")))
                Next
            End Sub

            ''' <summary>The ids of the properties of a category in their order (none for an unknown category).</summary>
            Public Function FindByID_CAT(ByVal id_cat As Integer) As Integer()
                Dim l As List(Of Integer) = Nothing
                If m_ByCat.TryGetValue(id_cat, l) Then Return l.ToArray()
                Return New Integer() {}
            End Function
        End Class

        ''' <summary>Every property definition of the current database by id, its name in the database language.</summary>
        Public Shared ReadOnly Property Properties() As PropsDict
            Get
                Load()
                Return m_Props
            End Get
        End Property

        Public Shared ReadOnly Property CatProp() As CatPropList
            Get
                Load()
                Return m_CatProp
            End Get
        End Property

        Private Shared Sub Load()
            If m_ConnStr = DBCon.ConnectionString Then Return
            Dim props As New PropsDict
            For Each r As DataRow In DBCon.Table("SELECT id_prop, guid, smaptype, unitclass, unit, variable, flags, shortcut FROM Properties").Rows
                Dim p As New PropDef With {.ID = CInt(r(0)), .GUIDProp = If(TypeOf r(1) Is DBNull, "", CStr(r(1))), .SmapType = CType(CInt(r(2)), PROP_CLASS),
                    .UnitClass = CType(CInt(r(3)), UNIT_CLASS), .Unit = CType(CInt(r(4)), UNIT), .Variable = If(TypeOf r(5) Is DBNull, "", CStr(r(5))),
                    .Flags = CInt(r(6)), .Shortcut = If(TypeOf r(7) Is DBNull, "", CStr(r(7)))}
                props.Add(p.ID, p)
            Next
            For Each r As DataRow In DBCon.Table("SELECT id_prop, id_lang, name FROM PropNames").Rows
                If props.ContainsKey(CInt(r(0))) Then props(CInt(r(0))).Names(CType(CInt(r(1)), Language)) = CStr(r(2))
            Next
            m_Props = props
            m_CatProp = New CatPropList(DBCon.Table("SELECT id_cat, id_prop FROM CatProps ORDER BY id_cat, position, id_prop"))
            m_ConnStr = DBCon.ConnectionString
        End Sub

    End Class

End Namespace
