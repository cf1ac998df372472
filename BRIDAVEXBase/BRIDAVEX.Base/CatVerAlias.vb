Imports CADTeam.Common
Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' The aliases of category versions (table CatVerAliases): the name a user gives a version of a category (by
    ''' GUID), shown in place of "Version n". Changes are kept until AcceptChanges writes them.
    ''' </summary>
    Public Class CatVerAlias

        Private Shared ReadOnly m_Aliases As New StagedTexts("CatVerAliases", "guid_cat", "version", "alias")

        ''' <summary>The word a version node's text starts with when the version has no alias.</summary>
        Public Shared ReadOnly Property LR_VERSION() As String
            Get
                Return Singleton(Of LRS).Instance("strVersion", "Version")
            End Get
        End Property

        Private Shared Function Key(ByVal guidCat As String, ByVal version As Integer) As Tuple(Of String, Integer)
            Return Tuple.Create(If(guidCat, "").ToUpperInvariant(), version)
        End Function

        ''' <summary>
        ''' The alias of the version, or its text (after LR_VERSION when <paramref name="bPrefix"/>): "Version 2.1".
        ''' </summary>
        Public Shared Function GetVersionNodeText(ByVal guidCat As String, ByVal version As Integer, ByVal bPrefix As Boolean) As String
            Dim s As String = Nothing
            If m_Aliases.Items.TryGetValue(Key(guidCat, version), s) Then Return s
            s = New SmapVersion(version).ToString()
            If bPrefix Then Return LR_VERSION & " " & s
            Return s
        End Function

        ''' <summary>The same for a version's text.</summary>
        Public Shared Function GetVersionNodeText(ByVal guidCat As String, ByVal version As String, ByVal bPrefix As Boolean) As String
            Return GetVersionNodeText(guidCat, New SmapVersion(version).ToInteger(), bPrefix)
        End Function

        ''' <summary>The aliases of a category: alias (any case) to version (Integer).</summary>
        Public Shared Function GetCategoryAliases(ByVal guidCat As String) As Hashtable
            Dim ht As New Hashtable(StringComparer.CurrentCultureIgnoreCase)
            Dim g As String = Key(guidCat, 0).Item1
            For Each kv As KeyValuePair(Of Tuple(Of String, Integer), String) In m_Aliases.Items
                If kv.Key.Item1 = g Then ht(kv.Value) = kv.Key.Item2
            Next
            Return ht
        End Function

        ''' <summary>
        ''' True when <paramref name="strAlias"/> can name the version: not empty, no branch separator, not a
        ''' version's text nor starting with LR_VERSION, and no alias of another version of the category.
        ''' </summary>
        Public Shared Function IsValidAlias(ByVal strAlias As String, ByVal guidCat As String, ByVal version As Integer) As Boolean
            Dim s As String = If(strAlias, "").Trim()
            If s.Length = 0 OrElse s.IndexOf(SMAPInfo.CATEGORY_SEPARATOR) >= 0 OrElse s.StartsWith(LR_VERSION, StringComparison.CurrentCultureIgnoreCase) Then Return False
            Try
                Dim v As New SmapVersion(s)
                Return False
            Catch ex As FormatException
            End Try
            Dim ht As Hashtable = GetCategoryAliases(guidCat)
            Return Not ht.ContainsKey(s) OrElse CInt(ht(s)) = version
        End Function

        Public Shared Sub SetAlias(ByVal strAlias As String, ByVal guidCat As String, ByVal version As Integer)
            m_Aliases.Items(Key(guidCat, version)) = strAlias.Trim()
        End Sub

        Public Shared Sub RemoveAlias(ByVal guidCat As String, ByVal version As Integer)
            m_Aliases.Items.Remove(Key(guidCat, version))
        End Sub

        ''' <summary>Writes the changed aliases to the database.</summary>
        Public Shared Sub AcceptChanges()
            m_Aliases.AcceptChanges()
        End Sub

    End Class

End Namespace
