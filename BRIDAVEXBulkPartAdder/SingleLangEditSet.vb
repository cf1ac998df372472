''' <summary>
''' The wizard's view of a MultiInfo in one language: the header, the properties and one row per part
''' (SingleLangEditReport fills and reads it). PartVal holds the fixed part columns first and then one
''' String column per property, added and removed at run time from SingleLangEditReport.FIRST_PROP_COL on.
''' </summary>
Public Class SingleLangEditSet
    Inherits DataSet

    ''' <summary>
    ''' The three tables are added here and the accessors below look them up by TableName, so each
    ''' table constructor's TableName must match its accessor's string. With a mismatch,
    ''' Tables(name) returns Nothing, the accessor returns Nothing, and the caller fails on first
    ''' use.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "SingleLangEditSet"
        Me.Tables.Add(New HeaderDataTable)
        Me.Tables.Add(New PropsDataTable)
        Me.Tables.Add(New PartValDataTable)
    End Sub

    Public ReadOnly Property Header() As HeaderDataTable
        Get
            Return CType(Me.Tables("Header"), HeaderDataTable)
        End Get
    End Property

    Public ReadOnly Property Props() As PropsDataTable
        Get
            Return CType(Me.Tables("Props"), PropsDataTable)
        End Get
    End Property

    Public ReadOnly Property PartVal() As PartValDataTable
        Get
            Return CType(Me.Tables("PartVal"), PartValDataTable)
        End Get
    End Property

    ''' <summary>
    ''' The category and version of the parts; row 0 only.
    ''' </summary>
    Public Class HeaderDataTable
        Inherits TypedTableBase(Of HeaderRow)

        Public Sub New()
            Me.TableName = "Header"
            ' All nine header columns are String, including partDate and guidCat, so any
            ' conversion to a date or GUID happens outside this table. The order of this array is
            ' the order AddHeaderRow relies on.
            For Each name As String In New String() {"partVersion", "partDate", "strCatalog", "strNorm", "guidCat", "strVNC", "strCatBranch", "strCatSpec", "strPreviewCode"}
                Me.Columns.Add(name, GetType(String))
            Next
        End Sub

        ''' <summary>
        ''' This default property lets callers write Header(0). An index at or past Rows.Count
        ''' throws from the rows collection rather than returning Nothing.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As HeaderRow
            Get
                Return CType(Me.Rows(index), HeaderRow)
            End Get
        End Property

        Public Function AddHeaderRow(ByVal partVersion As String, ByVal partDate As String, ByVal strCatalog As String, ByVal strNorm As String, ByVal guidCat As String, ByVal strVNC As String, ByVal strCatBranch As String, ByVal strCatSpec As String, ByVal strPreviewCode As String) As HeaderRow
            ' Rows.Add assigns the values by column position, so the parameter order must follow
            ' the array in New. The new row is built through NewRowFromBuilder, which is why the
            ' cast to HeaderRow holds.
            Return CType(Me.Rows.Add(partVersion, partDate, strCatalog, strNorm, guidCat, strVNC, strCatBranch, strCatSpec, strPreviewCode), HeaderRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, so every row in the table is a HeaderRow.
        ''' The casts in Item and AddHeaderRow depend on this override.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New HeaderRow(builder)
        End Function

        ''' <summary>
        ''' This tells the DataTable which row class to use when it builds typed row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(HeaderRow)
        End Function
    End Class

    ''' <summary>
    ''' The properties in the report language, keyed by _idProp (the MultiInfo property id); _nSort is
    ''' the grid order.
    ''' </summary>
    Public Class PropsDataTable
        Inherits TypedTableBase(Of PropsRow)

        Public Sub New()
            Me.TableName = "Props"
            ' _idProp, _nPropClass and _nSort are Integer and the four names in between are
            ' String. AddPropsRow passes its values in exactly this column order.
            Me.Columns.Add("_idProp", GetType(Integer))
            Me.Columns.Add("_nPropClass", GetType(Integer))
            For Each name As String In New String() {"strName", "strVariable", "strUnitClass", "strUnit"}
                Me.Columns.Add(name, GetType(String))
            Next
            Me.Columns.Add("_nSort", GetType(Integer))
            ' Setting _idProp as the primary key lets Rows.Find work. Adding a second row with the
            ' same _idProp throws a ConstraintException.
            Me.PrimaryKey = New DataColumn() {Me.Columns("_idProp")}
        End Sub

        Public Function AddPropsRow(ByVal _idProp As Integer, ByVal _nPropClass As Integer, ByVal strName As String, ByVal strVariable As String, ByVal strUnitClass As String, ByVal strUnit As String, ByVal _nSort As Integer) As PropsRow
            ' _nSort goes last because it is the last column added in New, after the four string
            ' columns.
            Return CType(Me.Rows.Add(_idProp, _nPropClass, strName, strVariable, strUnitClass, strUnit, _nSort), PropsRow)
        End Function

        Public Function FindBy_idProp(ByVal _idProp As Integer) As PropsRow
            ' Rows.Find returns Nothing when no row has the key, so callers must test for Nothing.
            Return CType(Me.Rows.Find(_idProp), PropsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(PropsRow)
        End Function
    End Class

    ''' <summary>
    ''' One row per part, keyed by _idPart (the variant id; -1 is the mapping row), then one column per
    ''' property named by SingleLangEditReport.GetPropColName.
    ''' </summary>
    Public Class PartValDataTable
        Inherits TypedTableBase(Of PartValRow)

        Public Sub New()
            Me.TableName = "PartVal"
            ' _idPart and the three string columns are the fixed part columns. Property columns
            ' are appended after them at run time.
            Me.Columns.Add("_idPart", GetType(Integer))
            For Each name As String In New String() {"strPriority", "strPartName", "strFileName"}
                Me.Columns.Add(name, GetType(String))
            Next
            ' The key on _idPart makes part ids unique, so the -1 mapping row can exist only once
            ' and a repeated id throws on add.
            Me.PrimaryKey = New DataColumn() {Me.Columns("_idPart")}
        End Sub

        Public Function AddPartValRow(ByVal _idPart As Integer, ByVal strPriority As String, ByVal strPartName As String, ByVal strFileName As String) As PartValRow
            ' Only the four fixed columns are filled here. Any property columns already added get
            ' their default value, which is DBNull since none sets a default, until the report
            ' writes them by name.
            Return CType(Me.Rows.Add(_idPart, strPriority, strPartName, strFileName), PartValRow)
        End Function

        Public Sub AddPartValRow(ByVal row As PartValRow)
            ' The row must come from NewPartValRow on this table. A row created by another table
            ' is rejected by Rows.Add.
            Me.Rows.Add(row)
        End Sub

        Public Function NewPartValRow() As PartValRow
            ' NewRow builds a detached row with the table's current columns, including property
            ' columns added so far. It is not in the table until AddPartValRow(row) is called.
            Return CType(Me.NewRow(), PartValRow)
        End Function

        Public Function FindBy_idPart(ByVal _idPart As Integer) As PartValRow
            ' This returns Nothing when no part has this id. Use -1 to get the mapping row.
            Return CType(Me.Rows.Find(_idPart), PartValRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartValRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(PartValRow)
        End Function
    End Class

    ''' <summary>
    ''' The header row.
    ''' </summary>
    Public Class HeaderRow
        Inherits DataRow

        ''' <summary>
        ''' This constructor is Friend, so HeaderRows are only created through
        ''' HeaderDataTable.NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property partVersion() As String
            Get
                ' Casting DBNull to String throws InvalidCastException, and HeaderRow has no
                ' IsNull helpers. Callers must check IsNull on the column before reading a header
                ' cell that may be empty.
                Return CType(Me("partVersion"), String)
            End Get
            Set(ByVal value As String)
                Me("partVersion") = value
            End Set
        End Property

        Public Property partDate() As String
            Get
                Return CType(Me("partDate"), String)
            End Get
            Set(ByVal value As String)
                Me("partDate") = value
            End Set
        End Property

        Public Property strCatalog() As String
            Get
                Return CType(Me("strCatalog"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatalog") = value
            End Set
        End Property

        Public Property strNorm() As String
            Get
                Return CType(Me("strNorm"), String)
            End Get
            Set(ByVal value As String)
                Me("strNorm") = value
            End Set
        End Property

        Public Property guidCat() As String
            Get
                Return CType(Me("guidCat"), String)
            End Get
            Set(ByVal value As String)
                Me("guidCat") = value
            End Set
        End Property

        Public Property strVNC() As String
            Get
                Return CType(Me("strVNC"), String)
            End Get
            Set(ByVal value As String)
                Me("strVNC") = value
            End Set
        End Property

        Public Property strCatBranch() As String
            Get
                Return CType(Me("strCatBranch"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatBranch") = value
            End Set
        End Property

        Public Property strCatSpec() As String
            Get
                Return CType(Me("strCatSpec"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatSpec") = value
            End Set
        End Property

        Public Property strPreviewCode() As String
            Get
                Return CType(Me("strPreviewCode"), String)
            End Get
            Set(ByVal value As String)
                Me("strPreviewCode") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A property row.
    ''' </summary>
    Public Class PropsRow
        Inherits DataRow

        ''' <summary>
        ''' PropsRows are only created through PropsDataTable.NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property _idProp() As Integer
            Get
                ' The Integer getters throw on DBNull as well. AddPropsRow always supplies
                ' _idProp, and the primary key rejects a null one.
                Return CType(Me("_idProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("_idProp") = value
            End Set
        End Property

        Public Property _nPropClass() As Integer
            Get
                Return CType(Me("_nPropClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("_nPropClass") = value
            End Set
        End Property

        ''' <summary>
        ''' The string getters of PropsRow throw on DBNull. A property added with Nothing for its
        ''' name, variable or unit cannot be read back through these getters.
        ''' </summary>
        Public Property strName() As String
            Get
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property

        Public Property strVariable() As String
            Get
                Return CType(Me("strVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strVariable") = value
            End Set
        End Property

        Public Property strUnitClass() As String
            Get
                Return CType(Me("strUnitClass"), String)
            End Get
            Set(ByVal value As String)
                Me("strUnitClass") = value
            End Set
        End Property

        Public Property strUnit() As String
            Get
                Return CType(Me("strUnit"), String)
            End Get
            Set(ByVal value As String)
                Me("strUnit") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A part row; its property columns are reached by name.
    ''' </summary>
    Public Class PartValRow
        Inherits DataRow

        ''' <summary>
        ''' PartValRows are only created through PartValDataTable.NewRowFromBuilder, including those
        ''' from NewPartValRow.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property _idPart() As Integer
            Get
                ' _idPart is the primary key, so it can never be DBNull in a row that is in the
                ' table. Changing it to an id another row already uses throws a
                ' ConstraintException.
                Return CType(Me("_idPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("_idPart") = value
            End Set
        End Property

        Public Property strPriority() As String
            Get
                ' This throws on DBNull. Check IsstrPriorityNull first for rows built with
                ' NewPartValRow whose fixed columns were left unset.
                Return CType(Me("strPriority"), String)
            End Get
            Set(ByVal value As String)
                Me("strPriority") = value
            End Set
        End Property

        Public Property strPartName() As String
            Get
                Return CType(Me("strPartName"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartName") = value
            End Set
        End Property

        Public Property strFileName() As String
            Get
                Return CType(Me("strFileName"), String)
            End Get
            Set(ByVal value As String)
                Me("strFileName") = value
            End Set
        End Property

        ''' <summary>
        ''' The three IsNull helpers cover only the fixed string columns. Property columns are read
        ''' through Me(columnName) and need their own DBNull check.
        ''' </summary>
        Public Function IsstrPriorityNull() As Boolean
            Return Me.IsNull("strPriority")
        End Function

        Public Function IsstrPartNameNull() As Boolean
            Return Me.IsNull("strPartName")
        End Function

        Public Function IsstrFileNameNull() As Boolean
            Return Me.IsNull("strFileName")
        End Function
    End Class
End Class
