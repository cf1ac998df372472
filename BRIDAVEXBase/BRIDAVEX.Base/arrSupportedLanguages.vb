Imports CADTeam.Common

Namespace BRIDAVEX.Base

    ''' <summary>The languages a database holds its texts in.</summary>
    Public Class arrSupportedLanguages
        Inherits List(Of Language)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>A copy of <paramref name="langs"/>.</summary>
        Public Sub New(ByVal langs As IEnumerable(Of Language))
            MyBase.New(langs)
        End Sub

    End Class

    ''' <summary>A set of property definitions, by property id.</summary>
    Public Interface I_PropArray
        Inherits IDictionary
    End Interface

End Namespace
