Namespace CADTeam.Common.Streams

    ''' <summary>A characteristic of a part has no value.</summary>
    Public Class EmptyCharValueException
        Inherits MultiLangException

        Public ReadOnly idProp As Integer

        Public Sub New(ByVal name As String, ByVal idProp As Integer)
            MyBase.New(String.Format(Singleton(Of LRS).Instance("Exceptions", "EmptyCharValueException", "The characteristic '{0}' has no value."), name))
            Me.idProp = idProp
        End Sub
    End Class

    ''' <summary>A stream of a part file cannot be read or written.</summary>
    Public Class StreamCorruptedException
        Inherits MultiLangException

        Public Sub New(ByVal msg As String)
            MyBase.New(String.Format(Singleton(Of LRS).Instance("Exceptions", "StreamCorruptedException", "The stream is corrupted: {0}"), msg))
        End Sub
    End Class

    ''' <summary>A part file holds no metadata stream of a known kind.</summary>
    Public Class InvalidSmapInfoException
        Inherits MultiLangException

        Public Sub New(ByVal file As String)
            MyBase.New(String.Format(Singleton(Of LRS).Instance("Exceptions", "InvalidSmapInfoException", "The file '{0}' holds no valid part metadata."), file))
        End Sub
    End Class

    ''' <summary>Shared helpers of the streams.</summary>
    Public Class [Global]

        ''' <summary>The .NET type of the values of a variable type.</summary>
        Public Shared Function GetDataType(ByVal vt As VAR_TYPE) As Type
            Select Case vt
                Case VAR_TYPE.INTEGER_V : Return GetType(Integer)
                Case VAR_TYPE.REAL_V : Return GetType(Double)
                Case VAR_TYPE.DATETIME_V : Return GetType(DateTime)
                Case Else : Return GetType(String)
            End Select
        End Function

    End Class

End Namespace
