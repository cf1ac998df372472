Namespace BRIDAVEX.Base.DB

    ''' <summary>The categories of the current database (table Categories).</summary>
    Partial Public Class DBCat

        ''' <summary>The versions (integer form) of the categories of a branch, lowest first.</summary>
        Public Shared Function GetCatVersions(ByVal branch As String) As Integer()
            Return DBCon.Table("SELECT version FROM Categories WHERE branch = @p0 ORDER BY version", branch).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
        End Function

        ''' <summary>The ID of the category of a branch and version; -1 when there is none.</summary>
        Public Shared Function GetCatID_bybranchver(ByVal branch As String, ByVal ver As Integer) As Integer
            Return IdOrNone(DBCon.Scalar("SELECT id_cat FROM Categories WHERE branch = @p0 AND version = @p1", branch, ver))
        End Function

        ''' <summary>The ID of the category of a GUID and version; -1 when there is none.</summary>
        Public Shared Function GetCatID_byGUIDver(ByVal guid As String, ByVal ver As Integer) As Integer
            Return IdOrNone(DBCon.Scalar("SELECT id_cat FROM Categories WHERE guid = @p0 AND version = @p1", guid, ver))
        End Function

        ''' <summary>The GUID of a category; "" when there is none.</summary>
        Public Shared Function GetCatGUID_byID(ByVal id As Integer) As String
            Return If(TryCast(DBCon.Scalar("SELECT guid FROM Categories WHERE id_cat = @p0", id), String), "")
        End Function

        ''' <summary>The number of documents of a category.</summary>
        Public Shared Function GetDocCountByIDCat(ByVal id As Integer) As Integer
            Return CInt(DBCon.Scalar("SELECT COUNT(*) FROM Documents WHERE id_cat = @p0", id))
        End Function

        Private Shared Function IdOrNone(ByVal o As Object) As Integer
            If o Is Nothing OrElse IsDBNull(o) Then Return -1
            Return CInt(o)
        End Function

    End Class

End Namespace
