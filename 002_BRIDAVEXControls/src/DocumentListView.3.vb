Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports SE.Base
Imports SE.BaseProject
Imports SE.Document
Imports C1.Win.C1FlexGrid
Imports Se

Partial Public Class DocumentListView
    Inherits ReportGrid
    Implements I_DocumentsView

    Protected Class DocumentViewList
        Inherits FlexList

        Private view As DocumentListView

        Public Sub New(view As DocumentListView)
            MyBase.New(view)
            Me.view = view
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            ' The search skips the fixed header rows, and FindRow returns -1 on a miss, so
            ' only a result at or past Rows.Fixed means the document was found.
            Return view.FindRow(CType(value, BRIDAVEX.Base.I_Document).ID,
                                view.Rows.Fixed, view.Cols.Item(view.IDColumnName).Index, False) >= view.Rows.Fixed
        End Function

        Default Public Overrides ReadOnly Property Item(index As Integer) As Object
            Get
                ' The index counts data rows only, so it is offset past the fixed rows.
                Return view.DocumentSource(CInt(view(view.Rows.Fixed + index, view.Cols.Item(view.IDColumnName).Index)))
            End Get
        End Property
    End Class

End Class
