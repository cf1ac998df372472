Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The empty GUID as the streams and the database write it, and its test.
    ''' </summary>
    Public Class Guids

        Public Const EMPTY_GUID As String = "{00000000-0000-0000-0000-000000000000}"

        ''' <summary>True when <paramref name="guid"/> is empty, Nothing or the empty GUID in any format.</summary>
        Public Shared Function IsEmptyGuid(ByVal guid As String) As Boolean
            Dim g As System.Guid
            Return String.IsNullOrEmpty(guid) OrElse (System.Guid.TryParse(guid, g) AndAlso g = System.Guid.Empty)
        End Function

    End Class

End Namespace
