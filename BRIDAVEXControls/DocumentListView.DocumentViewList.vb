' Presents the rows of a DocumentListView grid as a FlexList, answering membership and indexing
' from the grid's ID column instead of a stored collection. List indexes start at the first
' non-fixed row.
Imports BRIDAVEX.Base

Partial Public Class DocumentListView
    Inherits ReportGrid
    Implements I_DocumentsView

    Protected Class DocumentViewList : Inherits FlexList

        Private view As DocumentListView

        Public Sub New(ByVal view As DocumentListView)
            MyBase.New(view)
            Me.view = view
        End Sub

        Overrides Function Contains(ByVal value As Object) As Boolean
            ' FindRow searches below the header rows. Any hit at or past Rows.Fixed counts as
            ' contained, and a lower result means not found.
            Return view.FindRow(CType(value, I_Document).ID, view.Rows.Fixed, view.Cols(view.IDColumnName).Index, False) >= view.Rows.Fixed
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                ' The ID stored in that row is resolved through the view's DocumentSource, so an
                ' index of 0 maps to grid row Rows.Fixed.
                Return view.DocumentSource.Item(CInt(view(view.Rows.Fixed + index, view.Cols(view.IDColumnName).Index)))
            End Get
        End Property

    End Class

End Class
