' Stand-in for the CAD system's automation server (Solid Edge), written from its callers: a session that
' opens part files, reads and writes their CAD and file properties, lists the materials of its material
' table (Materials.txt beside this assembly) and applies them, reads a family master's members, and keeps
' the links of a file. Part files are OLE compound files; the CAD properties are in their stream
' "CadProperties", the links in "Links".
Imports System.Globalization
Imports System.IO
Imports CADTeam.Common.Streams
Imports CADTeam.Base.PartInfo
Imports BRIDAVEX.Document

Namespace BRIDAVEX.Base.Cad.CadServer

    ''' <summary>The CAD session.</summary>
    Public Class CADMan

        Public Const CAD_STREAM As String = "CadProperties"
        Public Const LINKS_STREAM As String = "Links"
        ''' <summary>The index of the density among a material's values (GetMaterialValue).</summary>
        Public Const MAT_DENSITY As Integer = 23

        ''' <summary>The file types of the CAD system.</summary>
        Public Shared ReadOnly strExtensions As String() = {"PAR", "PSM", "ASM", "PWD", "DFT"}

        ''' <summary>Whether the CAD system shows its messages.</summary>
        Public Shared DisplayAlerts As Boolean = True

        Private Shared m_connected As Boolean
        Private Shared ReadOnly m_open As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>True when the session runs.</summary>
        Public Shared Function CAD_Get_Object() As Boolean
            Return m_connected
        End Function

        ''' <summary>Starts the session.</summary>
        Public Shared Sub Connect(Optional ByVal bVisible As Boolean = True)
            m_connected = True
        End Sub

        ''' <summary>Ends the session, closing its documents.</summary>
        Public Shared Sub Quit()
            m_open.Clear()
            m_connected = False
        End Sub

        Private Shared Sub CheckConnected()
            If Not m_connected Then Throw New InvalidOperationException("The CAD system is not running.")
        End Sub

        ''' <summary>Opens a part file in the session; it must be a compound file.</summary>
        Public Shared Sub g_DocOpen(ByVal path As String, ByVal bVisible As Boolean)
            CheckConnected()
            StreamFile.HasStream(path, CAD_STREAM)
            m_open.Add(System.IO.Path.GetFullPath(path))
        End Sub

        ''' <summary>Closes a document of the session.</summary>
        Public Shared Sub DocumentClose(ByVal path As String, ByVal bSave As Boolean)
            m_open.Remove(System.IO.Path.GetFullPath(path))
        End Sub

        ''' <summary>The members of the family whose master is open in the session.</summary>
        Public Shared Function DocFamilyInfo(ByVal path As String) As FamilyInfo
            If Not m_open.Contains(System.IO.Path.GetFullPath(path)) Then Throw New InvalidOperationException("The document is not open: " & path)
            Return FamilyInfo.Read(path)
        End Function

        ''' <summary>
        ''' Reads the CAD properties of a part file into <paramref name="pm"/>, with its standard file
        ''' properties when <paramref name="bFileProps"/> and its custom properties when <paramref name="bCustom"/>.
        ''' </summary>
        Public Shared Sub ReadAllProps(ByVal pm As PropMan, ByVal path As String, ByVal bFileProps As Boolean, Optional ByVal bCustom As Boolean = True)
            If bFileProps OrElse bCustom Then
                Dim file As New PropMan
                file.ReadFile(path)
                For Each p As Base.PropValTwin In file
                    If p.SmapTyp = PROP_CLASS.PCLS_FILEPROPS AndAlso bFileProps Then pm.NewStd(CType(p.idProp - p.SmapTyp, FILE_ID), p.strVal)
                    If p.SmapTyp = PROP_CLASS.PCLS_CUSTOM AndAlso bCustom Then pm.Custom(p.Name) = p.strVal
                Next
            End If
            For Each kv As KeyValuePair(Of String, String) In StreamFile.ReadTexts(path, CAD_STREAM)
                pm.NewCad(CType(CInt(kv.Key), CAD_ID), kv.Value)
            Next
        End Sub

        ''' <summary>
        ''' Writes the CAD properties of <paramref name="pm"/> into a part file (keeping the file's other CAD
        ''' properties), with the standard and custom ones when <paramref name="bFileProps"/>; the document stays
        ''' open in the session when <paramref name="bKeepOpen"/>.
        ''' </summary>
        Public Shared Sub WriteAllProps(ByVal path As String, ByVal pm As PropMan, ByVal bFileProps As Boolean, ByVal bKeepOpen As Boolean)
            Dim cad As New SortedDictionary(Of String, String)
            For Each kv As KeyValuePair(Of String, String) In StreamFile.ReadTexts(path, CAD_STREAM)
                cad(kv.Key) = kv.Value
            Next
            For Each p As Base.PropValTwin In pm
                If p.SmapTyp = PROP_CLASS.PCLS_CADPROPS Then cad(CStr(p.idProp - p.SmapTyp)) = p.strVal
            Next
            StreamFile.WriteTexts(path, CAD_STREAM, cad.ToList())
            If bFileProps Then pm.WriteFile(path)
            If bKeepOpen Then m_open.Add(System.IO.Path.GetFullPath(path))
        End Sub

        ''' <summary>The material table: name and density in kg/m^3.</summary>
        Private Shared Function Materials() As Dictionary(Of String, Double)
            Dim result As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            Dim file As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(New Uri(GetType(CADMan).Assembly.CodeBase).LocalPath), "Materials.txt")
            For Each line As String In System.IO.File.ReadAllLines(file)
                Dim f As String() = line.Split(";"c)
                If f.Length = 2 AndAlso Not line.StartsWith("#") Then result(f(0).Trim()) = Double.Parse(f(1), CultureInfo.InvariantCulture)
            Next
            Return result
        End Function

        ''' <summary>The names of the materials, sorted when <paramref name="bSorted"/>.</summary>
        Public Shared Function GetMaterialList(ByVal bSorted As Boolean) As String()
            Dim names As String() = Materials().Keys.ToArray()
            If bSorted Then Array.Sort(names, StringComparer.CurrentCultureIgnoreCase)
            Return names
        End Function

        ''' <summary>
        ''' A value of a material with its unit: the density (MAT_DENSITY) in kg/m^3 when <paramref name="bSI"/>,
        ''' else in g/cm^3. Nothing for an unknown material or value.
        ''' </summary>
        Public Shared Function GetMaterialValue(ByVal material As String, ByVal index As Integer, ByVal bSI As Boolean) As String
            Dim density As Double
            If index <> MAT_DENSITY OrElse Not Materials().TryGetValue(If(material, ""), density) Then Return Nothing
            If bSI Then Return density.ToString(CultureInfo.InvariantCulture) & " kg/m^3"
            Return (density / 1000).ToString(CultureInfo.InvariantCulture) & " g/cm^3"
        End Function

        ''' <summary>Gives a part file a material of the table: its name and density become CAD properties.</summary>
        Public Shared Sub g_SetMaterial(ByVal material As String, ByVal path As String)
            CheckConnected()
            If GetMaterialValue(material, MAT_DENSITY, True) Is Nothing Then Throw New ArgumentException("Unknown material: " & material)
            Dim pm As New PropMan
            pm.NewCad(CAD_ID.CAD_MDL_MATERIAL, GetMaterialList(False).First(Function(m) String.Equals(m, material, StringComparison.OrdinalIgnoreCase)))
            pm.NewCad(CAD_ID.CAD_MDL_DENSITY, GetMaterialValue(material, MAT_DENSITY, True))
            WriteAllProps(path, pm, False, False)
        End Sub

        ''' <summary>Reads the links of the holder's file into it.</summary>
        Public Shared Sub rvmGetMainLinks(ByVal lh As I_LinkHolder)
            lh.MainLinkPaths = StreamFile.ReadTexts(lh.FilePath, LINKS_STREAM).Select(Function(kv) kv.Value).ToArray()
        End Sub

        ''' <summary>Writes the holder's links into its file.</summary>
        Public Shared Sub rvmSaveMainLinks(ByVal lh As I_LinkHolder)
            StreamFile.WriteTexts(lh.FilePath, LINKS_STREAM, lh.MainLinkPaths.Select(Function(p, i) New KeyValuePair(Of String, String)(CStr(i), p)).ToList())
        End Sub

        ''' <summary>A new viewer of part files.</summary>
        Public Shared Function GetViewer(ByVal n As Integer) As Preview
            Return New Preview
        End Function

    End Class

End Namespace
