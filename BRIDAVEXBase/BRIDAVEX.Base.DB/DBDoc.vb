Namespace BRIDAVEX.Base.DB

    ''' <summary>The documents of the current database.</summary>
    Partial Public Class DBDoc

        ''' <summary>
        ''' The path of the document whose file is named <paramref name="filename"/> (the name without folder and
        ''' extension, compared without case); "#" when no document has a file of that name.
        ''' </summary>
        Public Shared Function GetDocFilepathByFilename(ByVal filename As String) As String
            For Each r As DataRow In DBCon.Table("SELECT filepath FROM Documents WHERE filepath LIKE @p0", "%" & filename & "%").Rows
                Dim p As String = CStr(r(0))
                If String.Equals(FileServer.GetFileNameWithoutExtension(p), filename, StringComparison.OrdinalIgnoreCase) Then Return p
            Next
            Return "#"
        End Function

    End Class

End Namespace
