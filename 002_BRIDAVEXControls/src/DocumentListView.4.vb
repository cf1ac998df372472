Imports BRIDAVEX.Base

Imports CADTeam.Common
Imports BRIDAVEX.Document

Partial Public Class DocumentListView
    Inherits Base.Controls.ReportGrid
    Implements BRIDAVEX.Base.I_DocumentsView

    ''' <summary>
    ''' Exposes the grid rows as a list of documents, each row resolved through its ID column
    ''' against DocumentSource.
    ''' </summary>
    Protected Class DocumentViewList
        Inherits FlexList

        Private view As DocumentListView
        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            ' The search starts at the first data row, so any result below Rows.Fixed means
            ' the ID is absent. The value must be an I_Document or the cast throws.
            Return Me.view.FindRow(CType(value, I_Document).ID, Me.view.Rows.Fixed, Me.view.Cols(Me.view.IDColumnName).Index, False) >= Me.view.Rows.Fixed
        End Function
        Public Sub New(ByVal view As DocumentListView)
            MyBase.New(view)

            Me.view = view
        End Sub
        Default Public Overloads Overrides ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                ' The index counts data rows from zero; with one fixed row, index 0 reads grid
                ' row 1.
                Return Me.view.DocumentSource.Item(CInt(Me.view.Item(Me.view.Rows.Fixed + index, Me.view.Cols(Me.view.IDColumnName).Index)))
            End Get
        End Property
    End Class

End Class
