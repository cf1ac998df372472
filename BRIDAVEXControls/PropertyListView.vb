' Grid that styles each data row by its property's type just before painting it, and forwards
' right-clicks to the bound storage's edit request.
Imports BRIDAVEX.Document

Public Class PropertyListView
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overridable Sub SetGridRow(ByVal row As C1.Win.C1FlexGrid.Row)
        ' Needs a grid style named after the SmapType text of the property found by the row's
        ' id_prop.
        row.Style = Me.Styles.Item(PropertyDictionary(CType(row("id_prop"), Integer)).SmapType.ToString)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button = Windows.Forms.MouseButtons.Right And Me.DataSource Is Nothing = False Then
            If Me.DataSource.PropertyStorage Is Nothing = False Then Me.DataSource.PropertyStorage.OnEditRequest()
        End If
    End Sub
    Protected isDrawing As Boolean
    Protected Overrides Sub DrawRow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal row As Integer)
        If row >= Me.Rows.Fixed Then
            ' While this flag is set, Invalidate calls are dropped, so assigning the style during
            ' painting does not schedule another repaint.
            isDrawing = True
            Me.SetGridRow(Me.Rows(row))
            isDrawing = False
        End If
        MyBase.DrawRow(e, row)
    End Sub
    Public Overrides Sub Invalidate(ByVal rg As C1.Win.C1FlexGrid.CellRange)
        If isDrawing = False Then MyBase.Invalidate(rg)
    End Sub
End Class
