Imports CADTeam.Common.Streams.Datasets

Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The stream of the coordinate systems (ports) of a piping part: for each system its position (X, Y, Z)
    ''' and its rotation (RX, RY, RZ).
    ''' </summary>
    Public Class PipingStream
        Inherits FeatureStream

        Private Shared ReadOnly AttrNames As String() = {"X", "Y", "Z", "RX", "RY", "RZ"}

        ''' <summary>The value of attribute <paramref name="attr"/> (0 to 5) of coordinate system <paramref name="cs"/>: a length in mm or an angle in degrees.</summary>
        Public Class DefaultPipingItem
            Inherits PropItem

            Public ReadOnly iCS As Integer
            Public ReadOnly nAttr As Integer

            Public Sub New(ByVal cs As Integer, ByVal attr As Integer)
                iCS = cs
                nAttr = attr
                strUnitClass = UnitMan.UnitClassToString(If(attr < 3, UNIT_CLASS.UCLS_CADDISTANCE, UNIT_CLASS.UCLS_ANGLE))
                nUnit = UNIT.UN_DEFAULT_UNIT
            End Sub
        End Class

        Public ReadOnly pps As New PipingStreamSet
        ''' <summary>The number of coordinate systems.</summary>
        Public ReadOnly nCSCount As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal nCSCount As Integer)
            Me.nCSCount = nCSCount
        End Sub

        Protected Overrides ReadOnly Property Data() As DataSet
            Get
                Return pps
            End Get
        End Property

        Protected Overrides ReadOnly Property StreamName() As String
            Get
                Return "PipingStream"
            End Get
        End Property

        ''' <summary>The name of coordinate system <paramref name="cs"/> (from 0): "CS1", "CS2"...</summary>
        Public Shared Function DefaultCSName(ByVal cs As Integer) As String
            Return "CS" & (cs + 1)
        End Function

        ''' <summary>The name of attribute <paramref name="attr"/> (0 to 5).</summary>
        Public Shared Function DefaultAttrName(ByVal attr As Integer) As String
            Return AttrNames(attr)
        End Function

        ''' <summary>Sets the value of an attribute of a coordinate system for the item's part.</summary>
        Public Sub SetItem(ByVal it As DefaultPipingItem)
            Dim attr As String = DefaultAttrName(it.nAttr)
            SetValue("idPart=" & it.iPart & " AND iCS=" & it.iCS & " AND strAttr='" & attr & "'", it, it.iPart, it.iCS, attr)
        End Sub

        ''' <summary>The values of part <paramref name="iPart"/> as a single stream.</summary>
        Public Function Separate(ByVal iPart As Integer) As PipingStream
            Return SeparateInto(Of PipingStream)(iPart)
        End Function

    End Class

End Namespace

Namespace CADTeam.Common.Streams.Datasets

    ''' <summary>The data of a piping stream.</summary>
    Public Class PipingStreamSet
        Inherits DataSet

        Public ReadOnly Var As New VarDataTable

        Public Sub New()
            MyBase.New("PipingStreamSet")
            Me.Tables.Add(Var)
        End Sub

        Public Class VarDataTable
            Inherits StreamTable(Of VarRow)
            Public Sub New()
                MyBase.New("Var", "idPart", GetType(Integer), "iCS", GetType(Integer), "strAttr", GetType(String), "strVal", GetType(String), "numVal", GetType(Double), "nValFormat", GetType(Integer))
            End Sub
            Public Function AddVarRow(ByVal idPart As Integer, ByVal iCS As Integer, ByVal strAttr As String, ByVal strVal As String, ByVal numVal As Double, ByVal nValFormat As Integer) As VarRow
                Return AddRow(idPart, iCS, strAttr, strVal, numVal, nValFormat)
            End Function
        End Class

        ''' <summary>The value of an attribute of a coordinate system of a part.</summary>
        Public Class VarRow
            Inherits DataRow
            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub
            Public ReadOnly Property iCS() As Integer
                Get
                    Return CInt(Me("iCS"))
                End Get
            End Property
            Public ReadOnly Property strAttr() As String
                Get
                    Return CStr(Me("strAttr"))
                End Get
            End Property
            Public ReadOnly Property strVal() As String
                Get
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
        End Class

    End Class

End Namespace
