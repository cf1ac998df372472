Imports C1.Win.C1FlexGrid

''' <summary>
''' The grid the report and property grids build on: a C1FlexGrid whose columns ResizeCols fits to their contents.
''' </summary>
Public Class BaseGrid
    Inherits C1FlexGrid

    Public Overridable Sub ResizeCols()
        AutoSizeCols()
    End Sub

End Class
