Imports System.IO
Imports OpenMcdf

Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The streams inside a part file. Part files (.par, .psm, .asm, .pwd, .dft) are OLE compound files; the
    ''' metadata streams and the file properties are streams in their root storage, read and written through
    ''' OpenMcdf.
    ''' </summary>
    Public Class StreamFile

        ''' <summary>Makes an empty compound file at <paramref name="path"/> (overwriting it).</summary>
        Public Shared Sub CreateFile(ByVal path As String)
            Using root As RootStorage = RootStorage.Create(path)
            End Using
        End Sub

        ''' <summary>True when the compound file holds a stream of this name.</summary>
        Public Shared Function HasStream(ByVal path As String, ByVal name As String) As Boolean
            Using root As RootStorage = RootStorage.OpenRead(path)
                Return root.ContainsEntry(name)
            End Using
        End Function

        ''' <summary>The bytes of a stream, or Nothing when the file holds none of this name.</summary>
        Public Shared Function ReadStream(ByVal path As String, ByVal name As String) As Byte()
            Using root As RootStorage = RootStorage.OpenRead(path)
                Dim cs As CfbStream = Nothing
                If Not root.TryOpenStream(name, cs) Then Return Nothing
                Using cs
                    Dim ms As New MemoryStream
                    cs.CopyTo(ms)
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        ''' <summary>Writes a stream into an existing compound file, replacing one of the same name.</summary>
        Public Shared Sub WriteStream(ByVal path As String, ByVal name As String, ByVal data As Byte())
            Using root As RootStorage = RootStorage.Open(path, FileMode.Open)
                If root.ContainsEntry(name) Then root.Delete(name)
                Using cs As CfbStream = root.CreateStream(name)
                    cs.Write(data, 0, data.Length)
                End Using
                root.Flush(False)
            End Using
        End Sub

        ''' <summary>Reads the rows of a stream written by WriteDataSet into the tables of <paramref name="ds"/>; False when there is no such stream.</summary>
        Public Shared Function ReadDataSet(ByVal path As String, ByVal name As String, ByVal ds As DataSet) As Boolean
            Dim data As Byte() = ReadStream(path, name)
            If data Is Nothing Then Return False
            Try
                ds.ReadXml(New MemoryStream(data), XmlReadMode.IgnoreSchema)
            Catch ex As Exception
                Throw New StreamCorruptedException(name & ": " & ex.Message)
            End Try
            Return True
        End Function

        ''' <summary>Writes the rows of <paramref name="ds"/> as a stream.</summary>
        Public Shared Sub WriteDataSet(ByVal path As String, ByVal name As String, ByVal ds As DataSet)
            Dim ms As New MemoryStream
            ds.WriteXml(ms, XmlWriteMode.IgnoreSchema)
            WriteStream(path, name, ms.ToArray())
        End Sub

        ''' <summary>Reads a stream of name and text pairs written by WriteTexts; empty when there is no such stream.</summary>
        Public Shared Function ReadTexts(ByVal path As String, ByVal name As String) As List(Of KeyValuePair(Of String, String))
            Dim result As New List(Of KeyValuePair(Of String, String))
            Dim data As Byte() = ReadStream(path, name)
            If data Is Nothing Then Return result
            Using r As New BinaryReader(New MemoryStream(data))
                For i As Integer = 1 To r.ReadInt32()
                    result.Add(New KeyValuePair(Of String, String)(r.ReadString(), r.ReadString()))
                Next
            End Using
            Return result
        End Function

        ''' <summary>Writes name and text pairs as a stream.</summary>
        Public Shared Sub WriteTexts(ByVal path As String, ByVal name As String, ByVal pairs As ICollection(Of KeyValuePair(Of String, String)))
            Dim ms As New MemoryStream
            Using w As New BinaryWriter(ms)
                w.Write(pairs.Count)
                For Each kv As KeyValuePair(Of String, String) In pairs
                    w.Write(kv.Key)
                    w.Write(If(kv.Value, ""))
                Next
            End Using
            WriteStream(path, name, ms.ToArray())
        End Sub

    End Class

End Namespace
