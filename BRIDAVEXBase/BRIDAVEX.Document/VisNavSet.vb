Namespace BRIDAVEX.Document

    ''' <summary>
    ''' The nodes of a visual navigation (VisualNode: a tree under the root node "") and the norms of its categories
    ''' (Norm).
    ''' </summary>
    Public Class VisNavSet
        Inherits DataSet

        ''' <summary>
        ''' Both tables are added before the relations because the relations reach the tables
        ''' through the VisualNode and Norm properties, which look them up by name. Relations.Add
        ''' with these arguments also creates constraints. Each relation's parent key must be
        ''' unique, which each table's primary key already ensures. A child row may then carry only
        ''' a parent key that exists, or a null one.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.DataSetName = "VisNavSet"
            Me.Tables.Add(New VisualNodeDataTable)
            Me.Tables.Add(New NormDataTable)
            ' This self-relation makes the node tree: a child's ParentVNC and ParentVersion hold
            ' its parent's (VNC, Version) key. For example, node "A.B" under group "A" carries
            ' ParentVNC "A" and the version of A's row. The root has nulls there, so it has no
            ' parent.
            Me.Relations.Add("VisualNodeParent", New DataColumn() {VisualNode.Columns("VNC"), VisualNode.Columns("Version")}, New DataColumn() {VisualNode.Columns("ParentVNC"), VisualNode.Columns("ParentVersion")})
            ' Links a node's Norm column to a NormRow's ID. VisNavReport's IsShown reads the norm
            ' through this relation to hide nodes of norms that are not selected.
            Me.Relations.Add("NormVisualNode", Norm.Columns("ID"), VisualNode.Columns("Norm"))
        End Sub

        Public ReadOnly Property VisualNode() As VisualNodeDataTable
            Get
                ' The name matches the TableName set in VisualNodeDataTable's constructor; the
                ' property returns Nothing if no table of that name is present.
                Return CType(Me.Tables("VisualNode"), VisualNodeDataTable)
            End Get
        End Property

        Public ReadOnly Property Norm() As NormDataTable
            Get
                Return CType(Me.Tables("Norm"), NormDataTable)
            End Get
        End Property

        ''' <summary>
        ''' The nodes, keyed by VNC (the node's code) and Version (the category's version, 0 for a node that is no
        ''' category version). ID_cat is the category's ID, -1 for a group node, -2 for the node that gathers the
        ''' versions of one category; LangDesc is the text shown (none: the code is shown).
        ''' </summary>
        Public Class VisualNodeDataTable
            Inherits TypedTableBase(Of VisualNodeRow)

            Public Sub New()
                Me.TableName = "VisualNode"
                ' Columns.Add returns the new column, so the key is (VNC, Version), in that order.
                ' A second row with the same pair makes Rows.Add throw a ConstraintException. This
                ' is why VisNavReport looks a node up with FindByVNCVersion before adding it.
                Me.PrimaryKey = New DataColumn() {Me.Columns.Add("VNC", GetType(String)), Me.Columns.Add("Version", GetType(Integer))}
                Me.Columns.Add("ID_cat", GetType(Integer))
                Me.Columns.Add("LangDesc", GetType(String))
                Me.Columns.Add("ParentVNC", GetType(String))
                Me.Columns.Add("ParentVersion", GetType(Integer))
                Me.Columns.Add("Norm", GetType(Integer))
            End Sub

            ''' <summary>
            ''' The parent and norm are set before Rows.Add, so the foreign-key columns are already
            ''' filled when the constraints are checked. A Nothing parent leaves the node without a
            ''' parent, as the root is made.
            ''' </summary>
            Public Function AddVisualNodeRow(ByVal VNC As String, ByVal Version As Integer, ByVal ID_cat As Integer, ByVal LangDesc As String, ByVal parentVisualNodeRow As VisualNodeRow, ByVal normRow As NormRow) As VisualNodeRow
                Dim r As VisualNodeRow = CType(Me.NewRow(), VisualNodeRow)
                r("VNC") = VNC
                r("Version") = Version
                r("ID_cat") = ID_cat
                ' A Nothing text leaves the column DBNull, so IsLangDescNull is True; in that case
                ' the LangDesc getter would fail.
                If LangDesc IsNot Nothing Then r("LangDesc") = LangDesc
                r.VisualNodeRowParent = parentVisualNodeRow
                r.NormRow = normRow
                Me.Rows.Add(r)
                Return r
            End Function

            Public Function FindByVNCVersion(ByVal VNC As String, ByVal Version As Integer) As VisualNodeRow
                ' Find takes the key values in the order of PrimaryKey, VNC then Version. It
                ' returns Nothing when no row has that pair.
                Return CType(Me.Rows.Find(New Object() {VNC, Version}), VisualNodeRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                ' Lets NewRow in AddVisualNodeRow return a VisualNodeRow, so the CType there
                ' succeeds.
                Return New VisualNodeRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(VisualNodeRow)
            End Function
        End Class

        ''' <summary>The norms, keyed by ID (NORM_ID); IsValid for a real norm, IsSelected when its nodes are shown.</summary>
        Public Class NormDataTable
            Inherits TypedTableBase(Of NormRow)

            Public Sub New()
                Me.TableName = "Norm"
                ' ID is the key, so a norm can be added only once; VisNavReport.AddNormRow calls
                ' FindByID first.
                Me.PrimaryKey = New DataColumn() {Me.Columns.Add("ID", GetType(Integer))}
                Me.Columns.Add("Name", GetType(String))
                Me.Columns.Add("IsValid", GetType(Boolean))
                Me.Columns.Add("IsSelected", GetType(Boolean))
            End Sub

            Public ReadOnly Property NameColumn() As DataColumn
                Get
                    Return Me.Columns("Name")
                End Get
            End Property

            Public ReadOnly Property IsValidColumn() As DataColumn
                Get
                    Return Me.Columns("IsValid")
                End Get
            End Property

            ''' <summary>
            ''' Rows.Add takes the values in column order: ID, Name, IsValid, IsSelected. An ID
            ''' already present makes it throw a ConstraintException.
            ''' </summary>
            Public Function AddNormRow(ByVal ID As Integer, ByVal Name As String, ByVal IsValid As Boolean, ByVal IsSelected As Boolean) As NormRow
                Return CType(Me.Rows.Add(ID, Name, IsValid, IsSelected), NormRow)
            End Function

            Public Function FindByID(ByVal ID As Integer) As NormRow
                Return CType(Me.Rows.Find(ID), NormRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New NormRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(NormRow)
            End Function
        End Class

        ''' <summary>A node of the visual navigation.</summary>
        Public Class VisualNodeRow
            Inherits DataRow

            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public ReadOnly Property VNC() As String
                Get
                    Return CStr(Me("VNC"))
                End Get
            End Property

            Public ReadOnly Property Version() As Integer
                Get
                    Return CInt(Me("Version"))
                End Get
            End Property

            Public ReadOnly Property ID_cat() As Integer
                Get
                    Return CInt(Me("ID_cat"))
                End Get
            End Property

            Public Property LangDesc() As String
                Get
                    ' CStr of DBNull throws, so callers check IsLangDescNull first, as
                    ' VisNavReport does.
                    Return CStr(Me("LangDesc"))
                End Get
                Set(ByVal value As String)
                    Me("LangDesc") = value
                End Set
            End Property

            Public Function IsLangDescNull() As Boolean
                Return IsNull("LangDesc")
            End Function

            ''' <summary>
            ''' Gets the parent through the self-relation, and Nothing for the root. Setting it
            ''' rewrites ParentVNC and ParentVersion, which is how VisNavReport moves a version
            ''' under the node that gathers its category's versions.
            ''' </summary>
            Public Property VisualNodeRowParent() As VisualNodeRow
                Get
                    Return CType(GetParentRow(Table.DataSet.Relations("VisualNodeParent")), VisualNodeRow)
                End Get
                Set(ByVal value As VisualNodeRow)
                    SetParentRow(value, Table.DataSet.Relations("VisualNodeParent"))
                End Set
            End Property

            Public Property NormRow() As NormRow
                Get
                    Return CType(GetParentRow(Table.DataSet.Relations("NormVisualNode")), NormRow)
                End Get
                Set(ByVal value As NormRow)
                    SetParentRow(value, Table.DataSet.Relations("NormVisualNode"))
                End Set
            End Property

            ''' <summary>
            ''' Returns the rows whose ParentVNC and ParentVersion equal this row's key, in no set
            ''' order, so VisNavReport sorts them with NodeComparer.
            ''' </summary>
            Public Function GetVisualNodeRows() As VisualNodeRow()
                Return CType(GetChildRows(Table.DataSet.Relations("VisualNodeParent")), VisualNodeRow())
            End Function
        End Class

        ''' <summary>A norm of the categories.</summary>
        Public Class NormRow
            Inherits DataRow

            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public ReadOnly Property ID() As Integer
                Get
                    Return CInt(Me("ID"))
                End Get
            End Property

            Public ReadOnly Property Name() As String
                Get
                    Return CStr(Me("Name"))
                End Get
            End Property

            Public ReadOnly Property IsValid() As Boolean
                Get
                    Return CBool(Me("IsValid"))
                End Get
            End Property

            ''' <summary>
            ''' VisNavReport hides a node whose norm IsValid but not IsSelected; the views need
            ''' Rebind to show a change.
            ''' </summary>
            Public Property IsSelected() As Boolean
                Get
                    Return CBool(Me("IsSelected"))
                End Get
                Set(ByVal value As Boolean)
                    Me("IsSelected") = value
                End Set
            End Property
        End Class
    End Class

End Namespace
