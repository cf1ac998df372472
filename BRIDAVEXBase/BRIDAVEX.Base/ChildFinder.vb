Namespace BRIDAVEX.Base

    ''' <summary>Finds, among given child rows, the one whose parent through a relation is a given row.</summary>
    Public Class ChildFinder

        Private ReadOnly m_relation As DataRelation

        ''' <summary>The child rows to search.</summary>
        Public ChildRows As DataRow() = {}

        Public Sub New(ByVal relation As DataRelation)
            m_relation = relation
        End Sub

        ''' <summary>The first of ChildRows whose parent through the relation is <paramref name="parent"/>, or Nothing.</summary>
        Public Function Find(ByVal parent As DataRow) As DataRow
            Return ChildRows.FirstOrDefault(Function(r) r.GetParentRow(m_relation) Is parent)
        End Function

    End Class

End Namespace
