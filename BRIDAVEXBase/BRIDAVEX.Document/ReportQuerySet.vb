Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Document

    ''' <summary>The properties a query of a report can use: table Prop holds every property of the current database.</summary>
    Public Class ReportQuerySet
        Inherits DataSet

        Public Sub New()
            MyBase.New()
            Me.DataSetName = "ReportQuerySet"
            Me.Tables.Add(New PropDataTable)
            For Each de As DictionaryEntry In DBCache.Properties
                Dim p As PropDef = CType(de.Value, PropDef)
                Dim unit As String = If(p.UnitClass = UNIT_CLASS.UCLS_NONE OrElse p.UnitClass = UNIT_CLASS.TEXT_U, "", UnitMan.UnitToString(p.UnitClass, p.Unit))
                ' The unit text is left empty for unit classes UCLS_NONE and TEXT_U; otherwise it
                ' comes from UnitMan.UnitToString. If that returned "mm" for a property named
                ' Length, DisplayNameUnit would be "Length [mm]", and a property with no unit
                ' keeps just its name. The values follow the column order _ID, SMAP_Type,
                ' DisplayName, DisplayNameUnit, and a repeated p.ID would break the _ID primary
                ' key.
                Prop.Rows.Add(p.ID, CInt(p.SmapType), p.Name, p.Name & If(unit = "", "", " [" & unit & "]"))
            Next
            ' Marks the rows as unchanged, so GetChanges does not report the initial fill as added
            ' rows.
            Prop.AcceptChanges()
        End Sub

        Public ReadOnly Property Prop() As PropDataTable
            Get
                Return CType(Me.Tables("Prop"), PropDataTable)
            End Get
        End Property

        ''' <summary>A row a property: its id, class, name, and name with its unit.</summary>
        Public Class PropDataTable
            Inherits TypedTableBase(Of PropRow)

            Public Sub New()
                Me.TableName = "Prop"
                Me.Columns.Add("_ID", GetType(Integer))
                Me.Columns.Add("SMAP_Type", GetType(Integer))
                Me.Columns.Add("DisplayName", GetType(String))
                Me.Columns.Add("DisplayNameUnit", GetType(String))
                ' The primary key on _ID lets Rows.Find look rows up by property id.
                Me.PrimaryKey = New DataColumn() {Me.Columns("_ID")}
            End Sub

            Public ReadOnly Property _IDColumn() As DataColumn
                Get
                    Return Me.Columns("_ID")
                End Get
            End Property

            Public ReadOnly Property DisplayNameUnitColumn() As DataColumn
                Get
                    Return Me.Columns("DisplayNameUnit")
                End Get
            End Property

            ''' <summary>
            ''' This override and GetRowType make the table create PropRow rows, so its rows can be
            ''' cast to PropRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New PropRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(PropRow)
            End Function
        End Class

        ''' <summary>A property.</summary>
        Public Class PropRow
            Inherits DataRow

            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub

            ''' <summary>
            ''' Holds the integer value of the PropDef's SmapType, as stored by the constructor.
            ''' </summary>
            Public ReadOnly Property SMAP_Type() As Integer
                Get
                    Return CInt(Me("SMAP_Type"))
                End Get
            End Property
        End Class

    End Class

End Namespace
