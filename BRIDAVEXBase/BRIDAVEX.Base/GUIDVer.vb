Namespace BRIDAVEX.Base

    ''' <summary>The identity of a category version: the category's GUID and the version.</summary>
    Public Class GUIDVer

        ''' <summary>No category: the empty GUID and no version (0).</summary>
        Public Shared ReadOnly EMPTY As New GUIDVer(CADTeam.Common.Streams.Guids.EMPTY_GUID, New SmapVersion(0))

        Public ReadOnly GUID As String
        Public ReadOnly Version As SmapVersion

        Public Sub New(ByVal guid As String, ByVal version As SmapVersion)
            Me.GUID = guid
            Me.Version = version
        End Sub

    End Class

End Namespace
