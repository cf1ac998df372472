Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>A conjunction of clauses on a document's attributes: a term of a DBFilter.</summary>
    Public Class DocDNFTerm

        ''' <summary>A clause: the attribute compared with a value.</summary>
        Public Class Clause
            Public Attribute As DOCATTRIB
            Public Comparation As Comparation
            Public Value As Object
        End Class

        Public ReadOnly Clauses As New List(Of Clause)

        Public Sub AddDocClause(ByVal attr As DOCATTRIB, ByVal comp As Comparation, ByVal value As Object)
            Clauses.Add(New Clause With {.Attribute = attr, .Comparation = comp, .Value = value})
        End Sub

    End Class

    ''' <summary>
    ''' The documents of the database that its Filter takes, in the filter's order, with the values of their
    ''' properties. They are read again when the filter's content changes (UpdateFilterContent) or onFilterChanged
    ''' is called; DocumentsChanged tells it. Enumerates DictionaryEntry (the id, the DBDocument).
    ''' </summary>
    Public Class DBDocArray
        Implements I_DocEnumerable

        Private WithEvents m_Filter As New DBFilter
        Protected m_Docs As New List(Of DBDocument)
        Protected m_ByID As New Dictionary(Of Integer, DBDocument)
        ''' <summary>When set the property values are not read with the documents, only when a document is asked for them.</summary>
        Protected m_DocsOnly As Boolean

        ''' <summary>Raised when the documents have been read again.</summary>
        Public Event DocumentsChanged As EventHandler

        Public Property Filter() As DBFilter
            Get
                Return m_Filter
            End Get
            Set(ByVal value As DBFilter)
                m_Filter = value
            End Set
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Docs.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal id As Integer) As I_Document Implements I_DocEnumerable.Item
            Get
                Dim d As DBDocument = Nothing
                m_ByID.TryGetValue(id, d)
                Return d
            End Get
        End Property

        Private Sub m_Filter_FilterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_Filter.FilterChanged
            onFilterChanged()
        End Sub

        ''' <summary>Reads the documents of the filter again.</summary>
        Public Overridable Sub onFilterChanged()
            Dim values As New List(Of Object)
            Dim where As String = m_Filter.GetWhere(values)
            SetDocs(DBDocument.Query(where, m_Filter.Order, values))
            If Not m_DocsOnly Then DBDocument.ReadProperties(m_Docs, "id_doc IN (SELECT d.id_doc FROM Documents d WHERE " & where & ")", values)
            OnDocumentsChanged()
        End Sub

        Protected Sub OnDocumentsChanged()
            RaiseEvent DocumentsChanged(Me, EventArgs.Empty)
        End Sub

        Protected Sub SetDocs(ByVal docs As List(Of DBDocument))
            m_Docs = docs
            m_ByID = docs.ToDictionary(Function(d) d.ID)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Docs.Select(Function(d) New DictionaryEntry(d.ID, d)).GetEnumerator()
        End Function

    End Class

    ''' <summary>The documents of any categories that a filter takes.</summary>
    Public Class MultiDocArray
        Inherits DBDocArray

        Public Sub New()
        End Sub

        ''' <summary>With <paramref name="bDocsOnly"/> the property values are read only for a document asked for them.</summary>
        Public Sub New(ByVal bDocsOnly As Boolean)
            m_DocsOnly = bDocsOnly
        End Sub

    End Class

    ''' <summary>
    ''' One page (PageSize documents, page Page) of the documents of a filter, sorted by the value of a property
    ''' (SortByID_Prop) or by an attribute (SortBYDOC, -1 for none), as a report's grid compares texts.
    ''' </summary>
    Public Class Pager
        Inherits DBDocArray

        Public SortByID_Prop As PagerSortIDInfo
        Public SortBYDOC As DOCATTRIB = CType(-1, DOCATTRIB)
        Public SortOrderASC As Boolean = True
        Public PageSize As Integer = 100
        Public Page As Integer
        Private m_Total As Integer

        ''' <summary>The number of pages of the filter's documents.</summary>
        Public ReadOnly Property PageCount() As Integer
            Get
                Return Math.Max(1, (m_Total + PageSize - 1) \ PageSize)
            End Get
        End Property

        Public Overrides Sub onFilterChanged()
            Dim values As New List(Of Object)
            Dim where As String = Filter.GetWhere(values)
            Dim docs As List(Of DBDocument) = DBDocument.Query(where, Filter.Order, values)
            Dim key As Func(Of DBDocument, String) = Nothing
            If SortByID_Prop IsNot Nothing Then
                Dim byDoc As New Dictionary(Of Integer, String)
                values.Add(SortByID_Prop.ID_Prop)
                For Each r As DataRow In Base.DB.DBCon.Table("SELECT id_doc, value FROM DocProps WHERE id_prop = @p" & (values.Count - 1) & " AND id_doc IN (SELECT d.id_doc FROM Documents d WHERE " & where & ")", values.ToArray()).Rows
                    byDoc(CInt(r(0))) = If(TypeOf r(1) Is DBNull, "", CStr(r(1)))
                Next
                key = Function(d) If(byDoc.ContainsKey(d.ID), byDoc(d.ID), "")
            ElseIf SortBYDOC >= 0 Then
                key = Function(d) CStr({d.ID, d.ID_Cat, d.PartName, d.FilePath, d.iVariant}(SortBYDOC))
            End If
            If key IsNot Nothing Then
                Dim cmp As StringComparer = StringComparer.CurrentCultureIgnoreCase
                docs = If(SortOrderASC, docs.OrderBy(key, cmp), docs.OrderByDescending(key, cmp)).ToList()
            End If
            m_Total = docs.Count
            Page = Math.Max(0, Math.Min(Page, PageCount - 1))
            SetDocs(docs.Skip(Page * PageSize).Take(PageSize).ToList())
            If m_Docs.Count > 0 Then DBDocument.ReadProperties(m_Docs, "id_doc IN (" & String.Join(",", m_Docs.Select(Function(d, i) "@p" & i)) & ")", m_Docs.Select(Function(d) CObj(d.ID)).ToList())
            OnDocumentsChanged()
        End Sub

    End Class

End Namespace
