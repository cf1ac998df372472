Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' A feature stream of a part file (fastener system, piping): attribute values per part in a table Var
    ''' whose column idPart holds the part; a single stream holds part 0 only.
    ''' </summary>
    Public MustInherit Class FeatureStream

        Protected MustOverride ReadOnly Property Data() As DataSet
        Protected MustOverride ReadOnly Property StreamName() As String

        Protected ReadOnly Property VarTable() As DataTable
            Get
                Return Data.Tables("Var")
            End Get
        End Property

        Public Function HasStream(ByVal path As String) As Boolean
            Return StreamFile.HasStream(path, StreamName)
        End Function

        Public Sub Read(ByVal path As String)
            Data.Clear()
            StreamFile.ReadDataSet(path, StreamName, Data)
        End Sub

        Public Sub Write(ByVal path As String)
            StreamFile.WriteDataSet(path, StreamName, Data)
        End Sub

        ''' <summary>True when the stream holds the values of part 0 only.</summary>
        Public Function IsSingle() As Boolean
            Return VarTable.Select("idPart <> 0").Length = 0
        End Function

        ''' <summary>A stream of the same kind with the values of part <paramref name="iPart"/> as part 0.</summary>
        Protected Function SeparateInto(Of T As {FeatureStream, New})(ByVal iPart As Integer) As T
            Dim result As New T
            For Each r As DataRow In VarTable.Select("idPart=" & iPart)
                Dim values As Object() = r.ItemArray
                values(r.Table.Columns("idPart").Ordinal) = 0
                result.VarTable.Rows.Add(values)
            Next
            Return result
        End Function

        ''' <summary>Replaces the values of an attribute of a part by the item's: strVal, numVal (base unit) and nValFormat.</summary>
        Protected Sub SetValue(ByVal filter As String, ByVal it As PropItem, ByVal ParamArray keys As Object())
            For Each r As DataRow In VarTable.Select(filter)
                VarTable.Rows.Remove(r)
            Next
            Dim isNumber As Boolean = it.Values.Count > 0 AndAlso TypeOf it.Values(0) Is Double
            Dim values As New List(Of Object)(keys)
            values.AddRange(New Object() {it.strDisplayValue(), If(isNumber, it.Values(0), 0.0), CInt(If(isNumber, VAL_FORMAT.VF_REAL, VAL_FORMAT.VF_TEXT))})
            VarTable.Rows.Add(values.ToArray())
        End Sub

    End Class

End Namespace
