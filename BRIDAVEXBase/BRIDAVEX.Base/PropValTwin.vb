Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Base

    ''' <summary>A property of a document with its value: its class, id, name and value as text.</summary>
    Public Class PropValTwin

        Public SmapTyp As PROP_CLASS
        ''' <summary>The property's id: 300 + FILE_ID for file properties, 350 + CAD_ID for CAD properties.</summary>
        Public idProp As Integer
        Public Name As String
        Public strVal As String

        Public Sub New(ByVal smapTyp As PROP_CLASS, ByVal name As String, ByVal strVal As String)
            Me.SmapTyp = smapTyp
            Me.Name = name
            Me.strVal = strVal
        End Sub

    End Class

End Namespace
