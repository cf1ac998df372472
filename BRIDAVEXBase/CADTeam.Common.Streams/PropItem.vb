Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' A property of a part in a stream: its definition (variable, unit class and unit, label, flags) and its
    ''' value or values. Numbers are kept in the base unit of the class and shown in the item's unit.
    ''' </summary>
    Public Class PropItem

        ''' <summary>The property's position in the stream.</summary>
        Public iProp As Integer
        ''' <summary>The part of a multi stream the value belongs to.</summary>
        Public iPart As Integer
        Public strVariable As String = ""
        Public strUnitClass As String = ""
        Public strUnit As String = ""
        Public strLabel As String = ""
        ''' <summary>The name in the language the item was read in.</summary>
        Public strName As String = ""
        Public nFlags As PROP_FLAG
        Public nMultiValClass As MULTI_VAL_CLASS = MULTI_VAL_CLASS.MVC_SINGLEVAL
        ''' <summary>The values: Double in the base unit, or String.</summary>
        Protected m_values As New List(Of Object)

        ''' <summary>The separator of the values of a multi-value property.</summary>
        Public Const VALUE_SEPARATOR As Char = ";"c

        Public Sub New()
        End Sub

        ''' <summary>The item of property <paramref name="iProp"/> of part <paramref name="iPart"/>, in unit <paramref name="nUnit"/>.</summary>
        Public Sub New(ByVal iProp As Integer, ByVal iPart As Integer, ByVal nUnit As UNIT)
            Me.iProp = iProp
            Me.iPart = iPart
            Me.nUnit = nUnit
        End Sub

        ''' <summary>The unit class: the named one, else the class that has the item's unit.</summary>
        Public ReadOnly Property UnitClass() As UNIT_CLASS
            Get
                If Len(strUnitClass) > 0 Then Return UnitMan.UnitClassFromString(strUnitClass)
                Return UnitMan.UnitClassOfUnit(strUnit)
            End Get
        End Property

        ''' <summary>The unit as a member of its class.</summary>
        Public Property nUnit() As UNIT
            Get
                Return UnitMan.UnitFromString(UnitClass, strUnit)
            End Get
            Set(ByVal value As UNIT)
                strUnit = UnitMan.UnitToString(UnitClass, value)
            End Set
        End Property

        ''' <summary>Sets value <paramref name="i"/>, given in the base unit of the class.</summary>
        Public Sub setVal(ByVal value As Double, ByVal i As Integer)
            While m_values.Count <= i
                m_values.Add(Nothing)
            End While
            m_values(i) = value
        End Sub

        ''' <summary>Sets the value or values from their text in the item's unit (or with a unit of the class after each number).</summary>
        Public Sub setDisplayValue(ByVal s As String)
            m_values.Clear()
            Dim parts As String() = If(nMultiValClass = MULTI_VAL_CLASS.MVC_MULTIVAL, If(s, "").Split(VALUE_SEPARATOR), New String() {s})
            For Each p As String In parts
                Dim fmt As VAL_FORMAT
                Dim v As Object = UnitMan.ValueFromStringAndUnit(p, UnitClass, nUnit, fmt)
                m_values.Add(v)
            Next
        End Sub

        ''' <summary>The value or values written in the item's unit.</summary>
        Public Function strDisplayValue() As String
            Return String.Join(VALUE_SEPARATOR & " ", m_values.Select(Function(v) If(TypeOf v Is Double, UnitMan.FormatValue(CDbl(v), UnitClass, nUnit), CStr(v))))
        End Function

        ''' <summary>The values as the streams store them: Double in the base unit, or String.</summary>
        Friend ReadOnly Property Values() As List(Of Object)
            Get
                Return m_values
            End Get
        End Property

    End Class

End Namespace
