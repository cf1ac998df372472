Imports CADTeam.Common

Namespace BRIDAVEX.Document

    Partial Public Class Document

        ''' <summary>
        ''' True when a custom property of a file is the user's own: it has a name and is none of the custom
        ''' properties that the product writes itself (the version and the data set name).
        ''' </summary>
        Public Shared Function IsReportableProp(ByVal name As String) As Boolean
            If Len(name) = 0 Then Return False
            For Each own As String In {Singleton(Of LRS).Instance("strVersion", "Version"), Singleton(Of LRS).Instance("strDataSetName", "Dataset Name")}
                If String.Equals(name, own, StringComparison.OrdinalIgnoreCase) Then Return False
            Next
            Return True
        End Function

    End Class

End Namespace
