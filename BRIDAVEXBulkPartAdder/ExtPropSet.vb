''' <summary>
''' The extension of existing parts: which properties are added, their values, and the name pattern of
''' each source file. It is saved and loaded as XML without schema (the extension template), so the
''' table and column names below are the file format.
''' </summary>
Public Class ExtPropSet
    Inherits DataSet

    ''' <summary>
    ''' Each table is created under the fixed name that its typed accessor below looks up. The
    ''' relation is added last because it needs the _idProp columns of both Props and ExtPropVal to
    ''' exist already.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "ExtPropSet"
        Me.Tables.Add(New HeaderDataTable)
        Me.Tables.Add(New PropsDataTable)
        Me.Tables.Add(New ExtPropValDataTable)
        Me.Tables.Add(New PartNamesDataTable)
        ' A relation only: the template load renumbers _idProp in both tables one after the other
        ' (SingleLangEditReport.LoadExt), which a foreign key constraint would refuse or cascade twice.
        Me.Relations.Add("Props_ExtPropVal", Me.Props.Columns("_idProp"), Me.ExtPropVal.Columns("_idProp"), False)
    End Sub

    Public ReadOnly Property Header() As HeaderDataTable
        Get
            ' Each accessor looks up its table by the name set in that table's constructor.
            ' Renaming a TableName therefore breaks this lookup as well as the template files
            ' already saved.
            Return CType(Me.Tables("Header"), HeaderDataTable)
        End Get
    End Property

    Public ReadOnly Property Props() As PropsDataTable
        Get
            Return CType(Me.Tables("Props"), PropsDataTable)
        End Get
    End Property

    Public ReadOnly Property ExtPropVal() As ExtPropValDataTable
        Get
            Return CType(Me.Tables("ExtPropVal"), ExtPropValDataTable)
        End Get
    End Property

    Public ReadOnly Property PartNames() As PartNamesDataTable
        Get
            Return CType(Me.Tables("PartNames"), PartNamesDataTable)
        End Get
    End Property

    ''' <summary>
    ''' The category and version the template belongs to and the common part name pattern; row 0 only.
    ''' </summary>
    Public Class HeaderDataTable
        Inherits TypedTableBase(Of HeaderRow)

        Public Sub New()
            Me.TableName = "Header"
            ' Rows.Add maps its values by position, so this column order must match the parameter
            ' order of AddHeaderRow. For example, the call ("g", "v", "p", True) puts "p" into
            ' strCommonPattern.
            Me.Columns.Add("guidCat", GetType(String))
            Me.Columns.Add("partVersion", GetType(String))
            Me.Columns.Add("strCommonPattern", GetType(String))
            ' HeaderRow has no typed property for this column, so callers such as the part-names
            ' page read and write it by its name.
            Me.Columns.Add("bGenFileNames", GetType(Boolean))
        End Sub

        Public Function AddHeaderRow(ByVal guidCat As String, ByVal partVersion As String, ByVal strCommonPattern As String, ByVal bGenFileNames As Boolean) As HeaderRow
            ' Rows.Add creates the row through NewRowFromBuilder, so the returned DataRow is a
            ' HeaderRow and this cast succeeds.
            Return CType(Me.Rows.Add(guidCat, partVersion, strCommonPattern, bGenFileNames), HeaderRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' This override and GetRowType make every row of this table a HeaderRow. That includes
            ' rows created while the XML is read.
            Return New HeaderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(HeaderRow)
        End Function
    End Class

    ''' <summary>
    ''' The added properties, keyed by _idProp (the MultiInfo property id), with the number of values
    ''' each takes and whether it goes into the part name.
    ''' </summary>
    Public Class PropsDataTable
        Inherits TypedTableBase(Of PropsRow)

        Public Sub New()
            Me.TableName = "Props"
            ' AddPropsRow passes its eight values in this exact column order.
            Me.Columns.Add("_idProp", GetType(Integer))
            Me.Columns.Add("_nPropClass", GetType(Integer))
            Me.Columns.Add("strName", GetType(String))
            Me.Columns.Add("nExtValCount", GetType(Integer))
            Me.Columns.Add("bAddToPartName", GetType(Boolean))
            ' These three string columns follow bAddToPartName in this order, which matches the
            ' last three parameters of AddPropsRow.
            For Each name As String In New String() {"strVariable", "strUnitClass", "strUnit"}
                Me.Columns.Add(name, GetType(String))
            Next
            ' The key makes _idProp unique, so adding a second row with the same id throws a
            ' ConstraintException. Rows.Find, used by FindBy_idProp, needs this key.
            Me.PrimaryKey = New DataColumn() {Me.Columns("_idProp")}
        End Sub

        Public ReadOnly Property nExtValCountColumn() As DataColumn
            Get
                Return Me.Columns("nExtValCount")
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As PropsRow
            Get
                ' The index is the row's position in Rows, not its _idProp. For example, Item(0)
                ' is the first row even when that row's _idProp is 42; use FindBy_idProp to look a
                ' row up by its id.
                Return CType(Me.Rows(index), PropsRow)
            End Get
        End Property

        Public Function AddPropsRow(ByVal _idProp As Integer, ByVal _nPropClass As Integer, ByVal strName As String, ByVal nExtValCount As Integer, ByVal bAddToPartName As Boolean, ByVal strVariable As String, ByVal strUnitClass As String, ByVal strUnit As String) As PropsRow
            Return CType(Me.Rows.Add(_idProp, _nPropClass, strName, nExtValCount, bAddToPartName, strVariable, strUnitClass, strUnit), PropsRow)
        End Function

        Public Function FindBy_idProp(ByVal _idProp As Integer) As PropsRow
            ' Rows.Find returns Nothing when no row has the id, and CType passes Nothing through,
            ' so a missing property gives Nothing rather than an exception.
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
    ''' The values of each added property, keyed by _idProp and _idVal (0 to nExtValCount - 1), with
    ''' the norm code that replaces the value in part names.
    ''' </summary>
    Public Class ExtPropValDataTable
        Inherits TypedTableBase(Of ExtPropValRow)

        Public Sub New()
            Me.TableName = "ExtPropVal"
            Me.Columns.Add("_idProp", GetType(Integer))
            Me.Columns.Add("_idVal", GetType(Integer))
            Me.Columns.Add("strValue", GetType(String))
            Me.Columns.Add("strNormCode", GetType(String))
            ' The key is the pair of values. A property with id 5 and three values has the keys
            ' (5,0), (5,1) and (5,2); adding (5,1) a second time throws.
            Me.PrimaryKey = New DataColumn() {Me.Columns("_idProp"), Me.Columns("_idVal")}
        End Sub

        Public Function AddExtPropValRow(ByVal parentPropsRowByProps_ExtPropVal As PropsRow, ByVal _idVal As Integer, ByVal strValue As String, ByVal strNormCode As String) As ExtPropValRow
            ' The new row takes only the parent's _idProp value. Because the relation has no
            ' constraints, that equal value is the only link between the two rows.
            Return CType(Me.Rows.Add(parentPropsRowByProps_ExtPropVal._idProp, _idVal, strValue, strNormCode), ExtPropValRow)
        End Function

        Public Function FindBy_idProp_idVal(ByVal _idProp As Integer, ByVal _idVal As Integer) As ExtPropValRow
            ' Rows.Find on a two-column key takes the values in the key's column order: _idProp
            ' first, then _idVal.
            Return CType(Me.Rows.Find(New Object() {_idProp, _idVal}), ExtPropValRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ExtPropValRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ExtPropValRow)
        End Function
    End Class

    ''' <summary>
    ''' For each source file, its part name and the pattern of the new part names.
    ''' </summary>
    Public Class PartNamesDataTable
        Inherits TypedTableBase(Of PartNamesRow)

        Public Sub New()
            Me.TableName = "PartNames"
            For Each name As String In New String() {"strOrigFileName", "strOldPartName", "strNewPartNamePattern"}
                Me.Columns.Add(name, GetType(String))
            Next
            ' The key allows one row per source file. String keys follow the DataSet's
            ' CaseSensitive setting, which is False by default, so "A.par" and "a.par" count as
            ' the same file.
            Me.PrimaryKey = New DataColumn() {Me.Columns("strOrigFileName")}
        End Sub

        Public Function AddPartNamesRow(ByVal strOrigFileName As String, ByVal strOldPartName As String, ByVal strNewPartNamePattern As String) As PartNamesRow
            Return CType(Me.Rows.Add(strOrigFileName, strOldPartName, strNewPartNamePattern), PartNamesRow)
        End Function

        Public Function FindBy_strOrigFileName(ByVal strOrigFileName As String) As PartNamesRow
            ' Returns Nothing when no row has that file name.
            Return CType(Me.Rows.Find(strOrigFileName), PartNamesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartNamesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(PartNamesRow)
        End Function
    End Class

    ''' <summary>
    ''' The header row.
    ''' </summary>
    Public Class HeaderRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            ' The constructor is Friend, so rows are created only through the table's
            ' NewRowFromBuilder.
            MyBase.New(rb)
        End Sub

        Public Property guidCat() As String
            Get
                ' CType of DBNull to String throws InvalidCastException. A header row loaded from
                ' XML without a guidCat element therefore makes this getter throw instead of
                ' returning Nothing. The other getters behave the same way.
                Return CType(Me("guidCat"), String)
            End Get
            Set(ByVal value As String)
                Me("guidCat") = value
            End Set
        End Property

        Public Property partVersion() As String
            Get
                Return CType(Me("partVersion"), String)
            End Get
            Set(ByVal value As String)
                Me("partVersion") = value
            End Set
        End Property

        Public Property strCommonPattern() As String
            Get
                Return CType(Me("strCommonPattern"), String)
            End Get
            Set(ByVal value As String)
                Me("strCommonPattern") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An added property.
    ''' </summary>
    Public Class PropsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property _idProp() As Integer
            Get
                ' A null _idProp throws InvalidCastException here, because DBNull does not convert
                ' to Integer.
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

        Public Property strName() As String
            Get
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property

        ''' <summary>
        ''' For a property with values, this count is the number of its ExtPropVal rows, numbered 0
        ''' to nExtValCount - 1.
        ''' </summary>
        Public Property nExtValCount() As Integer
            Get
                Return CType(Me("nExtValCount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nExtValCount") = value
            End Set
        End Property

        Public Property bAddToPartName() As Boolean
            Get
                ' A null column throws InvalidCastException here instead of reading as False.
                Return CType(Me("bAddToPartName"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bAddToPartName") = value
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
    ''' A value of an added property.
    ''' </summary>
    Public Class ExtPropValRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        ''' <summary>
        ''' _idVal is read by its column name, because this row type has typed properties for these
        ''' three columns only.
        ''' </summary>
        Public Property _idProp() As Integer
            Get
                Return CType(Me("_idProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                ' _idProp is part of the key. Setting it to an id that already has a row with the
                ' same _idVal throws a ConstraintException, and the row then belongs to the Props
                ' row with the new id.
                Me("_idProp") = value
            End Set
        End Property

        Public Property strValue() As String
            Get
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property

        Public Property strNormCode() As String
            Get
                Return CType(Me("strNormCode"), String)
            End Get
            Set(ByVal value As String)
                Me("strNormCode") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The names of one source file.
    ''' </summary>
    Public Class PartNamesRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        ''' <summary>
        ''' strOrigFileName, the table's key, has no typed property here and is read by its column
        ''' name.
        ''' </summary>
        Public Property strOldPartName() As String
            Get
                Return CType(Me("strOldPartName"), String)
            End Get
            Set(ByVal value As String)
                Me("strOldPartName") = value
            End Set
        End Property

        Public Property strNewPartNamePattern() As String
            Get
                Return CType(Me("strNewPartNamePattern"), String)
            End Get
            Set(ByVal value As String)
                ' Edits to this value from the part-names grid go straight into this column,
                ' because the grid is bound to this table.
                Me("strNewPartNamePattern") = value
            End Set
        End Property
    End Class
End Class
