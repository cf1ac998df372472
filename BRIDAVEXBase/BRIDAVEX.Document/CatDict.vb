Imports BRIDAVEX.Base.DB
Imports CADTeam.Common

Namespace BRIDAVEX.Document

    ''' <summary>The categories of the current database by ID, read in one language (DB_Load).</summary>
    Public Class CatDict
        Implements IEnumerable(Of Category), IDisposable

        Private ReadOnly m_Cats As New Dictionary(Of Integer, Category)

        ''' <summary>The language of the last DB_Load; NULL before.</summary>
        Public ReadOnly Property LoadedLang() As Language = Language.NULL

        Default Public ReadOnly Property Item(ByVal id As Integer) As Category
            Get
                Return m_Cats(id)
            End Get
        End Property

        Public Function Contains(ByVal id As Integer) As Boolean
            Return m_Cats.ContainsKey(id)
        End Function

        ''' <summary>Reads all categories of the current database, their texts in <paramref name="lang"/>.</summary>
        Public Sub DB_Load(ByVal lang As Language)
            Clear()
            For Each r As DataRow In DBCon.Table(Category.SELECT_CATS).Rows
                Dim c As New Category(r)
                c.Lang = lang
                m_Cats(c.ID) = c
            Next
            _LoadedLang = lang
        End Sub

        Public Sub Clear()
            m_Cats.Clear()
            _LoadedLang = Language.NULL
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Category) Implements IEnumerable(Of Category).GetEnumerator
            Return m_Cats.Values.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace
