Imports BRIDAVEX.Base.DB

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' The texts of a table of the current database whose key is a text and a number (CatVerAliases, VisNavNodes),
    ''' read on first use (again when the current database changes), changed in memory, and written by
    ''' AcceptChanges.
    ''' </summary>
    Friend Class StagedTexts

        Private ReadOnly m_Table, m_Key, m_Number, m_Text As String
        Private m_ConnStr As String
        Private m_Saved As New Dictionary(Of Tuple(Of String, Integer), String)
        Private m_Items As New Dictionary(Of Tuple(Of String, Integer), String)

        Public Sub New(ByVal table As String, ByVal key As String, ByVal number As String, ByVal text As String)
            m_Table = table : m_Key = key : m_Number = number : m_Text = text
        End Sub

        ''' <summary>The texts with the changes not yet accepted.</summary>
        Public ReadOnly Property Items() As Dictionary(Of Tuple(Of String, Integer), String)
            Get
                If m_ConnStr <> DBCon.ConnectionString Then
                    m_Saved.Clear()
                    For Each r As DataRow In DBCon.Table("SELECT " & m_Key & ", " & m_Number & ", " & m_Text & " FROM " & m_Table).Rows
                        m_Saved(Tuple.Create(CStr(r(0)), CInt(r(1)))) = CStr(r(2))
                    Next
                    m_Items = New Dictionary(Of Tuple(Of String, Integer), String)(m_Saved)
                    m_ConnStr = DBCon.ConnectionString
                End If
                Return m_Items
            End Get
        End Property

        ''' <summary>Writes the changes to the database.</summary>
        Public Sub AcceptChanges()
            Dim items As Dictionary(Of Tuple(Of String, Integer), String) = Me.Items
            For Each k As Tuple(Of String, Integer) In m_Saved.Keys.Union(items.Keys).ToArray()
                Dim s As String = Nothing
                If items.TryGetValue(k, s) AndAlso m_Saved.ContainsKey(k) AndAlso m_Saved(k) = s Then Continue For
                DBCon.Execute("DELETE FROM " & m_Table & " WHERE " & m_Key & " = @p0 AND " & m_Number & " = @p1", k.Item1, k.Item2)
                If s IsNot Nothing Then DBCon.Execute("INSERT INTO " & m_Table & " (" & m_Key & ", " & m_Number & ", " & m_Text & ") VALUES (@p0, @p1, @p2)", k.Item1, k.Item2, s)
            Next
            m_Saved = New Dictionary(Of Tuple(Of String, Integer), String)(items)
        End Sub

    End Class

End Namespace
