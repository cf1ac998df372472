Imports CADTeam.Common.Streams.Datasets

Namespace CADTeam.Common.Streams

    ''' <summary>The stream of the basic characteristics of a fastener system part (bolt, nut, washer).</summary>
    Public Class BCStream
        Inherits FeatureStream

        Public Enum BC_CLASS
            BC_NONE = 0
            BC_BOLT = 1
            BC_NUT = 2
            BC_WASHER = 3
        End Enum

        ''' <summary>
        ''' The numeric value is stored as idAttr in the Var rows, so a renumbered member would no
        ''' longer match rows already written.
        ''' </summary>
        Public Enum BC_ATTR
            BCA_DIAMETER = 0
            BCA_LENGTH = 1
            BCA_THREAD = 2
            BCA_THICKNESS = 3
        End Enum

        ''' <summary>The value of an attribute, in its unit class: lengths in mm, the thread as text.</summary>
        Public Class BCItem
            Inherits PropItem

            ''' <summary>
            ''' Fixed by the constructor; SetItem turns it into the idAttr of the row.
            ''' </summary>
            Public ReadOnly nAttr As BC_ATTR

            Public Sub New(ByVal attr As BC_ATTR)
                nAttr = attr
                ' Only the thread is text; the diameter, length and thickness are CAD distances.
                strUnitClass = UnitMan.UnitClassToString(If(attr = BC_ATTR.BCA_THREAD, UNIT_CLASS.TEXT_U, UNIT_CLASS.UCLS_CADDISTANCE))
                nUnit = UNIT.UN_DEFAULT_UNIT
            End Sub
        End Class

        ''' <summary>
        ''' The one data set of the stream, returned through Data.
        ''' </summary>
        Public ReadOnly bcs As New BCDataSet

        Protected Overrides ReadOnly Property Data() As DataSet
            Get
                Return bcs
            End Get
        End Property

        Protected Overrides ReadOnly Property StreamName() As String
            Get
                Return "BCStream"
            End Get
        End Property

        ''' <summary>The attributes of a class of fastener.</summary>
        Public Shared Function ClassAttrs(ByVal bct As BC_CLASS) As BC_ATTR()
            ' BC_NONE or any other value gives an empty array. Each call returns a new array, so a
            ' caller may change it.
            Select Case bct
                Case BC_CLASS.BC_BOLT : Return {BC_ATTR.BCA_DIAMETER, BC_ATTR.BCA_LENGTH, BC_ATTR.BCA_THREAD}
                Case BC_CLASS.BC_NUT : Return {BC_ATTR.BCA_DIAMETER, BC_ATTR.BCA_THREAD, BC_ATTR.BCA_THICKNESS}
                Case BC_CLASS.BC_WASHER : Return {BC_ATTR.BCA_DIAMETER, BC_ATTR.BCA_THICKNESS}
                Case Else : Return New BC_ATTR() {}
            End Select
        End Function

        ''' <summary>The name of an attribute.</summary>
        Public Shared Function AttrToString(ByVal attr As BC_ATTR) As String
            ' Substring(4) drops the four-character "BCA_" prefix, so every member needs it. For
            ' example, BCA_DIAMETER gives "DIAMETER", then "D" & "iameter" = "Diameter".
            Dim s As String = attr.ToString().Substring(4)
            Return s.Substring(0, 1) & s.Substring(1).ToLower()
        End Function

        ''' <summary>Sets the value of an attribute for the item's part.</summary>
        Public Sub SetItem(ByVal it As BCItem)
            ' The filter selects the row of this part and attribute; for part 3 and BCA_THREAD it
            ' reads "idPart=3 AND idAttr=2".
            SetValue("idPart=" & it.iPart & " AND idAttr=" & CInt(it.nAttr), it, it.iPart, CInt(it.nAttr))
            ' Writes the unit into the last row of Var, so Var must hold a row once SetValue
            ' returns.
            bcs.Var.Rows(bcs.Var.Rows.Count - 1)("nUnit") = CInt(it.nUnit)
        End Sub

        ''' <summary>The values of part <paramref name="iPart"/> as a single stream.</summary>
        Public Function Separate(ByVal iPart As Integer) As BCStream
            ' Gives a new BCStream with the values of one part.
            Return SeparateInto(Of BCStream)(iPart)
        End Function

    End Class

End Namespace

Namespace CADTeam.Common.Streams.Datasets

    ''' <summary>The data of a fastener system stream.</summary>
    Public Class BCDataSet
        Inherits DataSet

        Public ReadOnly Var As New VarDataTable

        Public Sub New()
            MyBase.New("BCDataSet")
            Me.Tables.Add(Var)
        End Sub

        Public Class VarDataTable
            Inherits StreamTable(Of VarRow)
            Public Sub New()
                ' The column order is also the order AddVarRow passes its values in.
                MyBase.New("Var", "idPart", GetType(Integer), "idAttr", GetType(Integer), "strVal", GetType(String), "numVal", GetType(Double), "nValFormat", GetType(Integer), "nUnit", GetType(Integer))
            End Sub
            Public Function AddVarRow(ByVal idPart As Integer, ByVal idAttr As Integer, ByVal strVal As String, ByVal numVal As Double, ByVal nValFormat As Integer, ByVal nUnit As Integer) As VarRow
                Return AddRow(idPart, idAttr, strVal, numVal, nValFormat, nUnit)
            End Function
        End Class

        ''' <summary>The value of an attribute of a part.</summary>
        Public Class VarRow
            Inherits DataRow
            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub
            Public ReadOnly Property idAttr() As Integer
                Get
                    Return CInt(Me("idAttr"))
                End Get
            End Property
            Public ReadOnly Property strVal() As String
                Get
                    ' These getters throw when the column holds DBNull.
                    Return CStr(Me("strVal"))
                End Get
            End Property
            Public ReadOnly Property numVal() As Double
                Get
                    Return CDbl(Me("numVal"))
                End Get
            End Property
            Public ReadOnly Property nValFormat() As Integer
                Get
                    Return CInt(Me("nValFormat"))
                End Get
            End Property
            Public ReadOnly Property nUnit() As Integer
                Get
                    Return CInt(Me("nUnit"))
                End Get
            End Property
        End Class

    End Class

End Namespace
