Partial Class PropertyListView
    Inherits ReportGrid

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows. 
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PropertyListView
        '
        Me.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.ShowSort = False
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
