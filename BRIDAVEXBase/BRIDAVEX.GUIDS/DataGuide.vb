Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base

Namespace BRIDAVEX

    ''' <summary>
    ''' The product's GUIDs: the common library's (the empty GUID and its test) and the data guide. A class rather than
    ''' a namespace, so that Guids.EMPTY_GUID and Guids.IsEmptyGuid still resolve in the namespaces under BRIDAVEX.
    ''' </summary>
    Public Class GUIDS
        Inherits CADTeam.Common.Streams.Guids

        ''' <summary>Gives the parts of a metadata stream their identities.</summary>
        Public Class DataGuide

            Public Shared ReadOnly dg As New DataGuide

            ''' <summary>The GUIDs given to new categories (by path and version) and to their new characteristics (and name).</summary>
            Private ReadOnly given As New Dictionary(Of String, String)

            ''' <summary>
            ''' Gives a GUID to the category, each property and each part of the stream that has none: a characteristic
            ''' that the current database holds by its name gets the database's GUID, the rest a new one, the same for
            ''' every stream of that category path and version (and characteristic name); a GUID that cannot be read
            ''' counts as none, and is logged through <paramref name="lm"/>.
            ''' </summary>
            Public Sub AssignGUIDs(ByVal si As SMAPInfo, ByVal lm As LogMan)
                ' Read from the table, as ss.LH would add a row for a language the stream lacks.
                Dim path As DataRow() = si.ids.LangInfo.Select("idLang=" & CInt(Core.DbLanguage))
                Dim cat As String = If(path.Length > 0, path(0)("strCatPath").ToString(), "") & "|" & si.ss.SH.strPartVersion
                si.ss.SH.guidCat = Remembered(cat, si.ss.SH.guidCat, lm)
                For ip As Integer = 0 To si.pm.nPropSum - 1
                    If IsEmptyGuid(si.pm.guidProp(ip)) Then si.pm.guidProp(ip) = DatabaseGuid(si, ip)
                    si.pm.guidProp(ip) = Remembered(cat & "|" & si.pm.strName(Core.DbLanguage, ip), si.pm.guidProp(ip), lm)
                Next
                For Each r As DataRow In si.ids.PartInfo.Rows
                    r("guidPart") = Assigned(r("guidPart").ToString(), lm)
                Next
            End Sub

            ''' <summary>The GUID of the database's characteristic of the name of property ip; "" when it has none.</summary>
            Private Shared Function DatabaseGuid(ByVal si As SMAPInfo, ByVal ip As Integer) As String
                If DB.DBCon.ConnectionString = "" Then Return ""
                Dim name As String = si.pm.strName(Core.DbLanguage, ip)
                For Each de As DictionaryEntry In Document.DBCache.Properties
                    Dim p As Document.PropDef = CType(de.Value, Document.PropDef)
                    If p.SmapType >= PROP_CLASS.PCLS_SPECIFIC AndAlso p.SmapType <= PROP_CLASS.PC_OPTION_PROP AndAlso p.Names.ContainsValue(name) Then Return p.GUIDProp
                Next
                Return ""
            End Function

            ''' <summary><paramref name="guid"/> when it is one, else the GUID given before under <paramref name="key"/>, else a new one.</summary>
            Private Function Remembered(ByVal key As String, ByVal guid As String, ByVal lm As LogMan) As String
                Dim g As String = Assigned(guid, lm)
                If g = guid Then Return guid
                If Not given.ContainsKey(key) Then given.Add(key, g)
                Return given(key)
            End Function

            Private Shared Function Assigned(ByVal guid As String, ByVal lm As LogMan) As String
                Dim g As System.Guid
                If Not IsEmptyGuid(guid) AndAlso System.Guid.TryParse(guid, g) Then Return guid
                If Not IsEmptyGuid(guid) Then lm.Log(String.Format(Singleton(Of LRS).Instance("strInvalidGuid", "'{0}' is not a GUID; a new one is given."), guid))
                Return System.Guid.NewGuid().ToString("B").ToUpper()
            End Function

        End Class

    End Class

End Namespace
