Namespace BRIDAVEX.Base

    ''' <summary>A document that holds the links of its file to other files (the members of a family of parts).</summary>
    Public Interface I_LinkHolder

        ''' <summary>The file whose links are held.</summary>
        ReadOnly Property FilePath() As String

        ''' <summary>The paths of the files the document links to, in order.</summary>
        Property MainLinkPaths() As String()

    End Interface

End Namespace
