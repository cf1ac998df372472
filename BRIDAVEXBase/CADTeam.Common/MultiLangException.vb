Namespace CADTeam.Common

    ''' <summary>
    ''' An exception whose message is in the user's language: the text of its class name in the section
    ''' Exceptions, or the text it was given.
    ''' </summary>
    Public Class MultiLangException
        Inherits Exception

        Private ReadOnly m_message As String

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
            m_message = message
        End Sub

        Public Overrides ReadOnly Property Message() As String
            Get
                If m_message IsNot Nothing Then Return m_message
                Dim name As String = Me.GetType().Name
                Return Singleton(Of LRS).Instance("Exceptions", name, "#<" & name & ">")
            End Get
        End Property

    End Class

End Namespace
