' Edits extension properties in one grid (fxgProps) and the value slots of the selected property
' in a second grid (fxgValues). Assigning Report rebinds the property grid to a sorted view, hides
' internal columns, styles rows by property class and selects the first property. Selecting a
' property, or editing its count, tops up ExtPropVal with empty rows for each slot index below
' nExtValCount and then filters the value grid to that property. idpval holds the property now
' shown, so selecting it again does nothing.
Imports CADTeam.Common.Streams
Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base.Core
Imports CADTeam.Common

Public Class ExtPropValues
    Implements I_SingleLangConsumer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Singleton(Of LRS).Instance.Load(lrExtendOptions)
        ' Style setup failures are ignored; UpdateView then gives any row without a class style
        ' the Normal style.
        Try
            AddGridStyles(fxgProps)
        Catch ex As Exception
        End Try

    End Sub

    Protected WithEvents er As SingleLangEditReport

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            er = Value
            ' The setter rebinds at once, so the assigned report must already carry ext.Props.
            RebindReport()
        End Set
    End Property


    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        ' Sorting by _nPropClass first keeps properties of the same class together, and within a
        ' class they are ordered by name.
        Report.ext.Props.DefaultView.Sort = "_nPropClass,strName"
        fxgProps.DataSource = Report.ext.Props.DefaultView
        SetGrid()
    End Sub

    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        ' Edits go straight into the bound tables, so this only clears the data source's variables
        ' and always returns True.
        Report.DataSource.ClearVars()
        Return True
    End Function

    Protected m_nVisCols As Integer
    Protected Sub SetGrid()
        m_nVisCols = 0
        For Each col As Column In fxgProps.Cols
            ' Names containing an underscore, such as _idProp, are key columns and stay hidden; a
            ' caption with no translation shows as "#" plus the column name.
            col.Visible = col.Name.IndexOf("_"c) < 0
            If col.Visible Then
                col.Caption = Singleton(Of LRS).Instance(col.Name, "#" & col.Name)
                m_nVisCols += 1
            End If
        Next
        fxgProps.Cols(Report.ext.Props.nExtValCountColumn.Ordinal).Editor = nudCount

        UpdateView()

        ' With no extension property there are no values to show.
        If Report.ext.Props.Count > 0 Then OnPropRowSelected(Report.ext.Props(0)._idProp)
    End Sub

    Public Overridable Sub UpdateView()
        If fxgProps.DataSource IsNot Nothing Then
            For Each row As Row In fxgProps.Rows
                If row.Index >= fxgProps.Rows.Fixed Then
                    Try
                        ' The style key is the PROP_CLASS name in upper case; a missing style or a
                        ' value that does not convert throws and falls back.
                        row.Style = fxgProps.Styles(CType(row("_nPropClass"), PROP_CLASS).ToString.ToUpper)
                    Catch ex As Exception
                        If row.Style Is Nothing Then row.Style = fxgProps.Styles.Normal
                    End Try
                End If
            Next
        End If
        fxgProps_Resize(Me, New EventArgs())
    End Sub

    Private Sub fxgProps_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fxgProps.AfterEdit
        ' Counts below 1 are raised to 1, so every property keeps at least one value slot; new
        ' slots are then added and the shown values reloaded.
        If fxgProps.Cols(e.Col).Name = "nExtValCount" _
            AndAlso CInt(fxgProps.Rows(e.Row)(e.Col)) < 1 Then fxgProps.Rows(e.Row)(e.Col) = 1
        UpdateVals()
        LoadVals(idpval)
    End Sub

    Private Sub fxgProps_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles fxgProps.Resize
        ' Before SetGrid has counted any visible column, resizing does not autosize.
        If m_nVisCols < 1 Then Return
        fxgProps.AutoSizeCols()
    End Sub

    Private Sub fxgProps_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fxgProps.BeforeEdit
        ' Only the count and bAddToPartName columns can be edited.
        e.Cancel = fxgProps.Cols(e.Col).Name <> "nExtValCount" _
            AndAlso fxgProps.Cols(e.Col).Name <> "bAddToPartName"
    End Sub

    ''' <summary>
    ''' Only adds rows: with a count of 3, slots 0, 1 and 2 exist; lowering it to 2 leaves slot 2 in
    ''' the table, and LoadVals hides it.
    ''' </summary>
    Private Sub UpdateVals()
        For Each p As ExtPropSet.PropsRow In Report.ext.Props
            For n As Integer = 0 To p.nExtValCount - 1
                If Report.ext.ExtPropVal.FindBy_idProp_idVal(p._idProp, n) Is Nothing Then
                    Report.ext.ExtPropVal.AddExtPropValRow(p, n, "", "")
                End If
            Next
        Next
    End Sub

    Private vals As DataView
    Private idpval As Integer = -1
    Private Sub LoadVals(ByVal idProp As Integer)
        ' The view is built once and then reused, and only its filter changes per property.
        If vals Is Nothing Then
            vals = New DataView(Report.ext.ExtPropVal)
            fxgValues.DataSource = vals
            For Each col As Column In fxgValues.Cols
                col.Visible = col.Name.IndexOf("_"c) < 0
            Next
            fxgValues.Cols(3).Caption = Singleton(Of LRS).Instance(fxgValues.Cols(3).Name, "#" & fxgValues.Cols(3).Name)
        End If
        fxgValues.Cols(2).Caption = Report.ext.Props.FindBy_idProp(idProp).strName
        fxgValues.AutoSizeCols()
        vals.RowFilter = "_idProp = " & idProp & " AND _idVal < " & Report.ext.Props.FindBy_idProp(idProp).nExtValCount
        ' The table's default view gets the same filter as the grid's view.
        Report.ext.ExtPropVal.DefaultView.RowFilter = "_idProp = " & idProp & " AND _idVal < " & Report.ext.Props.FindBy_idProp(idProp).nExtValCount
        idpval = idProp
    End Sub

    Private Sub fxgProps_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fxgProps.RowColChange
        ' Row or column 0 is the fixed header, so a selection there does not change the property.
        If fxgProps.Selection.r1 < 1 Or fxgProps.Selection.c1 < 1 Then Exit Sub
        OnPropRowSelected(CInt(fxgProps.Rows(fxgProps.Selection.r1).Item("_idProp")))
    End Sub
    Private Sub OnPropRowSelected(ByVal idProp As Integer)
        If idProp <> idpval Then
            UpdateVals()
            LoadVals(idProp)
        End If
    End Sub
End Class
