Public Interface I_CategoryViewer

    ''' <summary>
    ''' True when this viewer holds the category with the given ID.
    ''' </summary>
    Function ContainsID(ByVal catID As Integer) As Boolean

End Interface
