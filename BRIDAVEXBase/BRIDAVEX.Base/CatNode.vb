Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' A node of a category tree: a folder of the branch (ID -1), a category (its database ID), a category that
    ''' stands for all its versions (IsSuperNode, or one with version nodes under it) or the node of one version
    ''' (IsVersionNode). Its text is one level of the branch, or the version's text.
    ''' </summary>
    Public Class CatNode
        Inherits System.Windows.Forms.TreeNode

        Public ID As Integer
        Public Specification As String
        Public catGUID As String
        Public Norm As NORM_ID
        Public Catalog As CATALOG_ID
        ''' <summary>The integer form of the version (SmapVersion).</summary>
        Public nPartVersion As Integer
        ''' <summary>The number of documents of the category (filled when the viewer counts them).</summary>
        Public DocCount As Integer
        Public IsVersionNode As Boolean
        Public IsSuperNode As Boolean

        Public Sub New(ByVal text As String, ByVal spec As String, ByVal id As Integer, ByVal guid As String, ByVal norm As NORM_ID, ByVal catalog As CATALOG_ID, ByVal version As Integer)
            MyBase.New(text)
            Me.Specification = spec
            Me.ID = id
            Me.catGUID = guid
            Me.Norm = norm
            Me.Catalog = catalog
            Me.nPartVersion = version
        End Sub

        ''' <summary>The branch of the node with the version node's text: its path in the tree.</summary>
        Public ReadOnly Property CatBranch() As String
            Get
                Dim n As System.Windows.Forms.TreeNode = Me
                Dim s As String = Text
                While n.Parent IsNot Nothing
                    n = n.Parent
                    s = n.Text & SMAPInfo.CATEGORY_SEPARATOR & s
                End While
                Return s
            End Get
        End Property

        ''' <summary>The branch of the category: a version node gives its category's branch.</summary>
        Public ReadOnly Property CatBranchNoVersion() As String
            Get
                If IsVersionNode AndAlso Parent IsNot Nothing Then Return CType(Parent, CatNode).CatBranch
                Return CatBranch
            End Get
        End Property

        ''' <summary>The key of the node in the viewer: its branch.</summary>
        Public ReadOnly Property Key() As String
            Get
                Return CatBranch
            End Get
        End Property

        ''' <summary>True for a version node, whose parent is the category.</summary>
        Public ReadOnly Property ParentHasID() As Boolean
            Get
                Return Parent IsNot Nothing AndAlso CType(Parent, CatNode).ID > 0
            End Get
        End Property

        ''' <summary>
        ''' The ID to load the category by: the negative ID when the node stands for all versions of its category
        ''' (SuperCategory), else the ID.
        ''' </summary>
        Public ReadOnly Property SuperID() As Integer
            Get
                If ID > 0 AndAlso (IsSuperNode OrElse (Nodes.Count > 0 AndAlso CType(Nodes(0), CatNode).IsVersionNode)) Then Return -ID
                Return ID
            End Get
        End Property

        ''' <summary>
        ''' True when both are Nothing, the same node, or nodes of one category (ID &gt; 0) of the same kind
        ''' (category or version node).
        ''' </summary>
        Public Shared Function IsEqualByID(ByVal a As CatNode, ByVal b As CatNode) As Boolean
            If a Is b Then Return True
            If a Is Nothing OrElse b Is Nothing Then Return False
            Return a.ID > 0 AndAlso a.ID = b.ID AndAlso a.IsVersionNode = b.IsVersionNode
        End Function

    End Class

    ''' <summary>The IDs of categories (the checked ones of a viewer).</summary>
    Public Class CatListID
        Inherits List(Of Integer)
    End Class

End Namespace
