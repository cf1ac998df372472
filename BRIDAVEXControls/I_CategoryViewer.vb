Public Interface I_CategoryViewer

    ''' <summary>
    ''' True when this viewer holds the category with the given ID.
    ''' </summary>
    Function ContainsID(ByVal catID As Integer) As Boolean

    ''' <summary>
    ''' Raised when the selection may have moved to another branch.
    ''' </summary>
    Event TopBranchChanged As EventHandler

End Interface
