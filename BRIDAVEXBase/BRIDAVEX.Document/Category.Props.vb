Namespace BRIDAVEX.Document

    Partial Public Class Category

        ''' <summary>Fills Props with copies of the definitions of the category's properties, in their order.</summary>
        Private Sub LoadProps()
            Props.Clear()
            For Each id As Integer In DBCache.CatProp.FindByID_CAT(Me.ID)
                If DBCache.Properties(id) IsNot Nothing Then Props.Add(DBCache.Properties(id).Clone())
            Next
        End Sub

    End Class

End Namespace
