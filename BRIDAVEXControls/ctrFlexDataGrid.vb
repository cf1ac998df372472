Public Class ctrFlexDataGrid

  ' ********************************************************************************
  ' Source must be dataset with one or more dataTables. Toolbar will be created so
  ' user can switch between displayed tables.
  ' ********************************************************************************

  Private ds As DataSet

  Public Property BindDataSet() As DataSet
    Get
      Return ds
    End Get
    Set(ByVal value As DataSet)
      ds = value
      If ds Is Nothing Then
        tlb.Buttons.Clear()
        fxg.DataSource = Nothing
      Else
        Rebind()
      End If
    End Set
  End Property

  Public Property BindDataTable() As DataTable
    Get
      If ds Is Nothing Then Return Nothing
      Return ds.Tables(0)
    End Get
    Set(ByVal value As DataTable)
      If value Is Nothing Then
        tlb.Buttons.Clear()
        fxg.DataSource = Nothing
        Return
      End If
      If ds Is Nothing Then
        ds = New DataSet
      End If
      ' Appends to the current data set instead of replacing it, so earlier tables stay
      ' selectable. A table of this data set is not added again; one of another data set
      ' (a table belongs to one only) is added as a copy.
      If value.DataSet Is Nothing Then
        ds.Tables.Add(value)
      ElseIf value.DataSet IsNot ds Then
        ds.Tables.Add(value.Copy())
      End If
      Rebind()
    End Set
  End Property

  Protected Sub Rebind()
    tlb.Buttons.Clear()
    fxg.DataSource = Nothing
    ' Each table gets a button with its name; only the first table is shown with its button
    ' pushed, and every row filter is cleared.
    For Each table As DataTable In ds.Tables
      Dim b As New ToolBarButton
      b.Text = table.TableName
      b.Style = ToolBarButtonStyle.PushButton
      b.Pushed = False
      tlb.Buttons.Add(b)
      table.DefaultView.RowFilter = ""
      If fxg.DataSource Is Nothing Then
        fxg.DataSource = table
        b.Pushed = True
      End If
    Next
  End Sub

  Private Sub tlb_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlb.ButtonClick
    For Each b As ToolBarButton In tlb.Buttons
      If b.Pushed Then
        b.Pushed = False
      End If
    Next
    e.Button.Pushed = True
    ' Button text is the table name, which the data set keeps unique, so this finds the table the
    ' button was built for.
    fxg.DataSource = ds.Tables(e.Button.Text)
  End Sub
  Private Sub ctrFlexDataGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, fxg.KeyDown
    If e.KeyCode = Keys.F5 Then Rebind() : e.Handled = True
  End Sub

End Class
