' Owner-drawn combo box bound to a PropDataTable that paints each item in a color derived from its
' property type. The typed DataSource setter wires the display and value columns before binding,
' and OnDrawItem reads rows back through GetDataRow.
Imports BRIDAVEX.Document
Imports BRIDAVEX.Base
Imports AlleVia.Common.Streams
Imports BRIDAVEX.Document.ReportQuerySet
Public Class PropertyCombo

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shadows Property DataSource() As PropDataTable
        Get
            Return MyBase.DataSource
        End Get
        Set(ByVal Value As PropDataTable)
            ' The members are set before binding so the base list picks them up; assigning Nothing
            ' leaves them unchanged.
            If Value Is Nothing = False Then
                Me.DisplayMember = Value.DisplayNameUnitColumn.ColumnName
                Me.ValueMember = Value._IDColumn.ColumnName
            End If
            MyBase.DataSource = Value
        End Set
    End Property
    Public Function GetDataRow(ByVal index As Integer) As PropRow
        Return CType(CType(Me.Items(index), DataRowView).Row, PropRow)
    End Function

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' The index is negative when no list item is being drawn.
        If Me.DataSource Is Nothing Or e.Index < 0 Then Exit Sub
        Dim dr As PropRow = GetDataRow(e.Index)
        Dim proptype As PROP_CLASS = CType(dr.SMAP_Type, PROP_CLASS)
        Dim c As Color = Core.GetPropColor(proptype)
        Dim fc, bc As Color
        ' A highlighted item keeps the highlight background and shows the type color as text;
        ' other items use the type color as background and the normal text color.
        If e.BackColor.ToArgb = System.Drawing.SystemColors.Highlight.ToArgb Then
            bc = e.BackColor
            fc = c
        Else
            bc = c
            fc = e.ForeColor
        End If
        Using bb As New SolidBrush(bc), fb As New SolidBrush(fc)
            e.Graphics.FillRectangle(bb, e.Bounds)

            e.Graphics.DrawString(CStr(dr(Me.DisplayMember)), Me.Font, fb, e.Bounds.X + 2, e.Bounds.Y + 2)
        End Using
        MyBase.OnDrawItem(e)
    End Sub

End Class
