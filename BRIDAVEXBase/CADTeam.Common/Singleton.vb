Namespace CADTeam.Common

    ''' <summary>
    ''' One shared instance of <typeparamref name="T"/>, made on first use.
    ''' </summary>
    Public Class Singleton(Of T As {Class, New})

        Private Shared m_instance As T

        Public Shared ReadOnly Property Instance() As T
            Get
                If m_instance Is Nothing Then m_instance = New T
                Return m_instance
            End Get
        End Property

    End Class

End Namespace
