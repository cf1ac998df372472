Imports CADTeam.Common

Namespace BRIDAVEX.Base.DB

    ''' <summary>The properties of the current database.</summary>
    Partial Public Class DBProp

        ''' <summary>
        ''' Gives <paramref name="pr"/> its names in every language the database holds for the property of its GUID;
        ''' its language is set back afterwards. A property the database does not hold is left as it is.
        ''' </summary>
        Public Shared Sub AddPropLangNames(ByVal pr As I_SMAPProperty)
            Dim lang As Language = pr.Lang
            For Each r As DataRow In DBCon.Table("SELECT n.id_lang, n.name FROM PropNames n INNER JOIN Properties p ON p.id_prop = n.id_prop WHERE p.guid = @p0", pr.GUIDProp).Rows
                pr.Lang = CType(CInt(r(0)), Language)
                pr.Name = CStr(r(1))
            Next
            pr.Lang = lang
        End Sub

    End Class

End Namespace
