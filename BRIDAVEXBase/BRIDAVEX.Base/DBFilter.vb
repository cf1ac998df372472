Imports BRIDAVEX.Document

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' Which documents of the database a document set holds: DocFilter is a disjunction of terms (a document that
    ''' fits any term is taken; no term takes none), ordered by the attribute Order. UpdateFilterContent tells the
    ''' sets that use the filter to read their documents again.
    ''' </summary>
    Public Class DBFilter

        Public ReadOnly DocFilter As New List(Of DocDNFTerm)
        Public Order As DOCATTRIB = DOCATTRIB.ID_DOC

        ''' <summary>Raised by UpdateFilterContent.</summary>
        Public Event FilterChanged As EventHandler

        Public Sub Clear()
            DocFilter.Clear()
        End Sub

        Public Sub UpdateFilterContent()
            RaiseEvent FilterChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The column of table Documents (alias d) that holds an attribute.</summary>
        Public Shared Function ColumnOf(ByVal attr As DOCATTRIB) As String
            Return "d." & {"id_doc", "id_cat", "partname", "filepath", "variant"}(attr)
        End Function

        ''' <summary>
        ''' The SQL condition on Documents d of the filter, whose values are appended to <paramref name="values"/>
        ''' and named @p0, @p1, ... by their place there.
        ''' </summary>
        Public Function GetWhere(ByVal values As List(Of Object)) As String
            If DocFilter.Count = 0 Then Return "1 = 0"
            Dim terms As New List(Of String)
            For Each term As DocDNFTerm In DocFilter
                Dim clauses As New List(Of String)
                For Each c As DocDNFTerm.Clause In term.Clauses
                    clauses.Add(ColumnOf(c.Attribute) & If(c.Comparation = Comparation.like, " LIKE ", " = ") & "@p" & values.Count)
                    values.Add(c.Value)
                Next
                terms.Add("(" & If(clauses.Count = 0, "1 = 1", String.Join(" AND ", clauses)) & ")")
            Next
            Return String.Join(" OR ", terms)
        End Function

    End Class

End Namespace
