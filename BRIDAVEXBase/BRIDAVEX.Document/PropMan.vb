Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' The properties of a file: the standard file properties (FILE_ID), the properties of the CAD system
    ''' (CAD_ID) and the custom properties (by name). ReadFile and WriteFile read and write the standard and
    ''' custom ones in the part file; the CAD system reads and writes the CAD ones. Enumerates all as PropValTwin.
    ''' </summary>
    Partial Public Class PropMan
        Implements IEnumerable

        ''' <summary>The streams of the part file that hold the standard and the custom properties.</summary>
        Public Const STD_STREAM As String = "FileProperties"
        Public Const CUSTOM_STREAM As String = "CustomProperties"

        Private ReadOnly m_std As New SortedDictionary(Of FILE_ID, String)
        Private ReadOnly m_cad As New SortedDictionary(Of CAD_ID, String)
        Private ReadOnly m_custom As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The standard file properties.</summary>
        Public Shared ReadOnly Property StdProps() As FILE_ID()
            Get
                Return [Enum].GetValues(GetType(FILE_ID)).Cast(Of FILE_ID).Distinct().ToArray()
            End Get
        End Property

        ''' <summary>The properties of the CAD system.</summary>
        Public Shared ReadOnly Property CadProps() As CAD_ID()
            Get
                Return [Enum].GetValues(GetType(CAD_ID)).Cast(Of CAD_ID).Distinct().ToArray()
            End Get
        End Property

        ''' <summary>The name of a standard file property.</summary>
        Public Shared Function StdName(ByVal fid As FILE_ID) As String
            Dim s As String = fid.ToString()
            Return s.Substring(0, 1) & s.Substring(1).ToLower()
        End Function

        ''' <summary>The name of a property of the CAD system.</summary>
        Public Shared Function CadName(ByVal cid As CAD_ID) As String
            Dim names As String() = {"", "Document Number", "Revision", "Project", "Material", "Density"}
            Return names(cid)
        End Function

        ''' <summary>A standard file property; empty when the file has none.</summary>
        Public ReadOnly Property Std(ByVal fid As FILE_ID) As String
            Get
                Dim s As String = Nothing
                If m_std.TryGetValue(fid, s) Then Return s
                Return ""
            End Get
        End Property

        ''' <summary>A property of the CAD system; empty when the file has none.</summary>
        Public ReadOnly Property Cad(ByVal cid As CAD_ID) As String
            Get
                Dim s As String = Nothing
                If m_cad.TryGetValue(cid, s) Then Return s
                Return ""
            End Get
        End Property

        ''' <summary>A custom property; empty when the file has none of this name.</summary>
        Public Property Custom(ByVal name As String) As String
            Get
                Dim s As String = Nothing
                If m_custom.TryGetValue(name, s) Then Return s
                Return ""
            End Get
            Set(ByVal value As String)
                m_custom(name) = value
            End Set
        End Property

        Public Function HasCustom(ByVal name As String) As Boolean
            Return m_custom.ContainsKey(name)
        End Function

        ''' <summary>Sets a standard file property.</summary>
        Public Sub NewStd(ByVal fid As FILE_ID, ByVal value As String)
            m_std(fid) = value
        End Sub

        ''' <summary>Sets a property of the CAD system.</summary>
        Public Sub NewCad(ByVal cid As CAD_ID, ByVal value As String)
            m_cad(cid) = value
        End Sub

        ''' <summary>Adds a custom property; throws when the file already has one of this name.</summary>
        Public Sub NewCustom(ByVal name As String, ByVal value As String)
            m_custom.Add(name, value)
        End Sub

        ''' <summary>Reads the standard and custom properties of a part file.</summary>
        Public Sub ReadFile(ByVal path As String)
            For Each kv As KeyValuePair(Of String, String) In StreamFile.ReadTexts(path, STD_STREAM)
                m_std(CType(CInt(kv.Key), FILE_ID)) = kv.Value
            Next
            For Each kv As KeyValuePair(Of String, String) In StreamFile.ReadTexts(path, CUSTOM_STREAM)
                m_custom(kv.Key) = kv.Value
            Next
        End Sub

        ''' <summary>Writes the standard and custom properties into a part file.</summary>
        Public Sub WriteFile(ByVal path As String)
            StreamFile.WriteTexts(path, STD_STREAM, m_std.Select(Function(kv) New KeyValuePair(Of String, String)(CInt(kv.Key).ToString(), kv.Value)).ToList())
            StreamFile.WriteTexts(path, CUSTOM_STREAM, m_custom.ToList())
        End Sub

        ''' <summary>All properties as PropValTwin: the standard, then the CAD, then the custom ones.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim all As New List(Of PropValTwin)
            For Each kv As KeyValuePair(Of FILE_ID, String) In m_std
                all.Add(New PropValTwin(PROP_CLASS.PCLS_FILEPROPS, StdName(kv.Key), kv.Value) With {.idProp = PROP_CLASS.PCLS_FILEPROPS + kv.Key})
            Next
            For Each kv As KeyValuePair(Of CAD_ID, String) In m_cad
                all.Add(New PropValTwin(PROP_CLASS.PCLS_CADPROPS, CadName(kv.Key), kv.Value) With {.idProp = PROP_CLASS.PCLS_CADPROPS + kv.Key})
            Next
            For Each kv As KeyValuePair(Of String, String) In m_custom
                all.Add(New PropValTwin(PROP_CLASS.PCLS_CUSTOM, kv.Key, kv.Value))
            Next
            Return all.GetEnumerator()
        End Function

    End Class

End Namespace
