Imports BRIDAVEX.Base
Imports CADTeam.Common
Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' The visual navigation of the categories of a CatDict: each category sits at the node of its Navigation code,
    ''' under group nodes of the code's parents ("A.B.C" under "A.B", under "A", under the root ""). Several
    ''' versions of a category at one code are gathered under a node of ID_cat -2. Nodes of norms that are not
    ''' selected, and group nodes left empty by them, are not given as children.
    ''' </summary>
    Public Class VisNavReport
        Inherits VisNavSet

        Private Const NODE_GROUP As Integer = -1
        Private Const NODE_VERSIONS As Integer = -2

        ''' <summary>Raised when the nodes or the norm selection have changed.</summary>
        Public Event ReportDataChanged(ByVal data As Object)

        Private m_Source As CatDict

        ''' <summary>The categories shown; setting it fills the nodes.</summary>
        Public Property DataSource() As CatDict
            Get
                Return m_Source
            End Get
            Set(ByVal value As CatDict)
                m_Source = value
                Fill()
                Rebind()
            End Set
        End Property

        ''' <summary>The root node (code ""), parent of the top level.</summary>
        Public ReadOnly Property RootVisualNode() As VisualNodeRow
            Get
                Return VisualNode.FindByVNCVersion("", GUIDVer.EMPTY.Version.ToInteger)
            End Get
        End Property

        ''' <summary>Tells the views to show the nodes again (after a change of the norm selection).</summary>
        Public Sub Rebind()
            RaiseEvent ReportDataChanged(Me)
        End Sub

        ''' <summary>Makes the nodes of the categories of DataSource.</summary>
        Protected Overridable Sub Fill()
            VisualNode.Clear()
            Norm.Clear()
            VisualNode.AddVisualNodeRow("", GUIDVer.EMPTY.Version.ToInteger, NODE_GROUP, Nothing, Nothing, AddNormRow(NORM_ID.NORM_NONE))
            If m_Source Is Nothing Then Return
            For Each cat As Category In m_Source
                AddNodeRow(cat)
            Next
        End Sub

        ''' <summary>Adds the node of a category; Nothing when its code is no node code.</summary>
        Protected Overridable Function AddNodeRow(ByVal cat As I_Category) As VisualNodeRow
            If Not VisNavHelper.IsValidVNC(cat.Navigation) Then Return Nothing
            Return AddNodeRow(cat.ID, cat.Navigation, cat.GUIDVer.Version.ToInteger, AddNormRow(cat.Norma), SMAPInfo.GetLastCat(cat.Branch))
        End Function

        ''' <summary>
        ''' The node <paramref name="vnc"/> of version <paramref name="ver"/>, added (with the group nodes above it)
        ''' when missing. <paramref name="langDesc"/> Nothing takes the node's text in the database, if any.
        ''' </summary>
        Protected Function AddNodeRow(ByVal id As Integer, ByVal vnc As String, ByVal ver As Integer, ByVal normRow As NormRow, ByVal langDesc As String) As VisualNodeRow
            Dim row As VisualNodeRow = VisualNode.FindByVNCVersion(vnc, ver)
            If row IsNot Nothing Then Return row
            Dim parentVNC As String = VisNavHelper.GetNodeParent(vnc)
            Dim parent As VisualNodeRow = VisualNode.FindByVNCVersion(parentVNC, GUIDVer.EMPTY.Version.ToInteger)
            If parent Is Nothing Then parent = AddNodeRow(NODE_GROUP, parentVNC, GUIDVer.EMPTY.Version.ToInteger, AddNormRow(NORM_ID.NORM_NONE), Nothing)
            If id > 0 Then
                ' A second version at this code gathers the versions under a node of their own.
                Dim versions As VisualNodeRow = VisualNode.FindByVNCVersion(vnc, GUIDVer.EMPTY.Version.ToInteger)
                If versions Is Nothing Then
                    Dim other As VisualNodeRow = VisualNode.FirstOrDefault(Function(r) r.RowState <> DataRowState.Deleted AndAlso r.VNC = vnc AndAlso r.ID_cat > 0)
                    If other IsNot Nothing Then
                        versions = VisualNode.AddVisualNodeRow(vnc, GUIDVer.EMPTY.Version.ToInteger, NODE_VERSIONS, If(other.IsLangDescNull, Nothing, other.LangDesc), parent, other.NormRow)
                        other.VisualNodeRowParent = versions
                    End If
                End If
                If versions IsNot Nothing Then parent = versions
            End If
            If langDesc Is Nothing Then
                langDesc = VisNavHelper.GetNodeText(vnc, Singleton(Of LRS).Instance.Language)
                If langDesc = "" Then langDesc = VisNavHelper.GetNodeText(vnc, Settings.DefaultLanguage)
                If langDesc = "" Then langDesc = Nothing
            End If
            Return VisualNode.AddVisualNodeRow(vnc, ver, id, langDesc, parent, normRow)
        End Function

        ''' <summary>The row of a norm, added (selected) when missing.</summary>
        Public Function AddNormRow(ByVal norm As NORM_ID) As NormRow
            Dim row As NormRow = Me.Norm.FindByID(CInt(norm))
            If row Is Nothing Then row = Me.Norm.AddNormRow(CInt(norm), StreamHeader.NormToString(norm), norm <> NORM_ID.NORM_NONE, True)
            Return row
        End Function

        ''' <summary>The children of a node that are shown, sorted by NodeComparer.</summary>
        Public Function GetSortedChildNodes(ByVal parent As VisualNodeRow) As VisualNodeRow()
            Dim rows() As VisualNodeRow = parent.GetVisualNodeRows().Where(AddressOf IsShown).ToArray()
            Array.Sort(rows, NodeComparer)
            Return rows
        End Function

        Private Function IsShown(ByVal row As VisualNodeRow) As Boolean
            If row.NormRow IsNot Nothing AndAlso row.NormRow.IsValid AndAlso Not row.NormRow.IsSelected Then Return False
            If row.ID_cat > 0 Then Return True
            Dim children() As VisualNodeRow = row.GetVisualNodeRows()
            Return children.Length = 0 OrElse children.Any(AddressOf IsShown)
        End Function

        ''' <summary>True when the node is one version under the node of its category's versions.</summary>
        Public Function HasVirtualParentNode(ByVal row As VisualNodeRow) As Boolean
            Return row.VisualNodeRowParent IsNot Nothing AndAlso row.VisualNodeRowParent.ID_cat = NODE_VERSIONS
        End Function

        ''' <summary>The image of a node's code (VisNavHelper), Nothing when it has none.</summary>
        Public Shared Function GetNodeBitmap(ByVal row As VisualNodeRow) As Bitmap
            Dim p As String = VisNavHelper.FindNodeImagePath(row.VNC, False)
            If p Is Nothing Then Return Nothing
            Try
                Return CType(FileServer.ReadBitmap(p), Bitmap)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Orders nodes by code, level by level (numbers by value, other codes by text), then by version.
        ''' </summary>
        Public Shared ReadOnly NodeComparer As IComparer = New VisualNodeComparer

        Private Class VisualNodeComparer
            Implements IComparer

            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Dim a As VisualNodeRow = CType(x, VisualNodeRow), b As VisualNodeRow = CType(y, VisualNodeRow)
                Dim sa() As String = a.VNC.Split("."c), sb() As String = b.VNC.Split("."c)
                For i As Integer = 0 To Math.Min(sa.Length, sb.Length) - 1
                    Dim na, nb As Integer
                    Dim c As Integer
                    If Integer.TryParse(sa(i), na) AndAlso Integer.TryParse(sb(i), nb) Then
                        c = na.CompareTo(nb)
                    Else
                        c = String.Compare(sa(i), sb(i), StringComparison.OrdinalIgnoreCase)
                    End If
                    If c <> 0 Then Return c
                Next
                If sa.Length <> sb.Length Then Return sa.Length.CompareTo(sb.Length)
                Return a.Version.CompareTo(b.Version)
            End Function
        End Class

    End Class

End Namespace
