Namespace BRIDAVEX.Base

    ''' <summary>A category as the visual navigation reads it.</summary>
    Public Interface I_Category
        ReadOnly Property ID() As Integer
        ReadOnly Property Branch() As String
        ReadOnly Property GUIDVer() As GUIDVer
        ''' <summary>The code of the category's node in the visual navigation ("" for none).</summary>
        ReadOnly Property Navigation() As String
        ReadOnly Property Norma() As CADTeam.Common.Streams.NORM_ID
    End Interface

End Namespace
