Imports System.Text.RegularExpressions
Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' The characteristics of the database (properties of the classes 10 to 40) that define parts, with the
    ''' shortcuts that stand for them in part name patterns ("%D%").
    ''' </summary>
    Public Class DefCharSet

        ''' <summary>The shortcuts of the characteristics by property id (merk.prp.FindByid_prop(id).shortcut).</summary>
        Public Class MerkSet
            Public ReadOnly prp As New PrpTable

            Public Class PrpTable
                Inherits Dictionary(Of Integer, PrpRow)

                ''' <summary>The row of a characteristic, or Nothing.</summary>
                Public Function FindByid_prop(ByVal id_prop As Integer) As PrpRow
                    Dim r As PrpRow = Nothing
                    TryGetValue(id_prop, r)
                    Return r
                End Function
            End Class

            Public Class PrpRow
                Public id_prop As Integer
                Public shortcut As String
            End Class
        End Class

        Private Shared m_Merk As MerkSet
        Private Shared m_Props As PropsDict

        ''' <summary>The shortcuts of the characteristics of the current database.</summary>
        Public Shared ReadOnly Property merk() As MerkSet
            Get
                If m_Merk Is Nothing OrElse m_Props IsNot DBCache.Properties Then
                    m_Props = DBCache.Properties
                    m_Merk = New MerkSet
                    For Each p As PropDef In DefChars()
                        m_Merk.prp.Add(p.ID, New MerkSet.PrpRow With {.id_prop = p.ID, .shortcut = p.Shortcut})
                    Next
                End If
                Return m_Merk
            End Get
        End Property

        Private Shared Function DefChars() As IEnumerable(Of PropDef)
            Return DBCache.Properties.Values.Cast(Of PropDef).Where(Function(p) p.SmapType >= PROP_CLASS.PCLS_SPECIFIC AndAlso p.SmapType <= PROP_CLASS.PC_OPTION_PROP)
        End Function

        ''' <summary>Adds a copy of each characteristic of the database to <paramref name="props"/>, by id.</summary>
        Public Shared Sub ReadAllDefChars(ByVal props As I_PropArray)
            For Each p As PropDef In DefChars()
                props(p.ID) = p.Clone()
            Next
        End Sub

        ''' <summary>The id of the characteristic with this name in language <paramref name="lang"/> (without case); -1 when none.</summary>
        Public Shared Function GetPropID(ByVal name As String, ByVal lang As Language) As Integer
            For Each p As PropDef In DefChars()
                Dim s As String = Nothing
                If p.Names.TryGetValue(lang, s) AndAlso String.Equals(s, name, StringComparison.CurrentCultureIgnoreCase) Then Return p.ID
            Next
            Return -1
        End Function

        ''' <summary>The text without its shortcuts ("%D%").</summary>
        Public Shared Function RemoveShortcuts(ByVal s As String) As String
            Return Regex.Replace(If(s, ""), "%[^%\s]*%", "")
        End Function

    End Class

End Namespace
