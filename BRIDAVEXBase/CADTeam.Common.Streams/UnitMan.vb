Imports System.Globalization

Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The unit classes and their units: names, conversion between a unit and the class's base unit (metre,
    ''' radian), reading a value written with or without its unit, and writing a value in a unit. Values are
    ''' kept in the base unit and written with the invariant culture, so they read back the same everywhere.
    ''' </summary>
    Public Class UnitMan

        Private Class UnitDef
            Public ReadOnly Name As String
            Public ReadOnly Factor As Double
            Public Sub New(ByVal name As String, ByVal factor As Double)
                Me.Name = name
                Me.Factor = factor
            End Sub
        End Class

        Private Class ClassDef
            Public ReadOnly Name As String
            Public ReadOnly VarType As VAR_TYPE
            Public ReadOnly Units As UnitDef()
            Public Sub New(ByVal name As String, ByVal varType As VAR_TYPE, ByVal ParamArray units As UnitDef())
                Me.Name = name
                Me.VarType = varType
                Me.Units = units
            End Sub
        End Class

        Private Shared ReadOnly Classes As New Dictionary(Of UNIT_CLASS, ClassDef) From {
            {UNIT_CLASS.UCLS_NONE, New ClassDef("None", VAR_TYPE.TEXT_V, New UnitDef("-", 1), New UnitDef("", 1))},
            {UNIT_CLASS.UCLS_CADDISTANCE, New ClassDef("Length", VAR_TYPE.REAL_V, New UnitDef("mm", 0.001), New UnitDef("cm", 0.01), New UnitDef("m", 1), New UnitDef("in", 0.0254), New UnitDef("ft", 0.3048))},
            {UNIT_CLASS.UCLS_ANGLE, New ClassDef("Angle", VAR_TYPE.REAL_V, New UnitDef("deg", Math.PI / 180), New UnitDef("rad", 1))},
            {UNIT_CLASS.TEXT_U, New ClassDef("Text", VAR_TYPE.TEXT_V, New UnitDef("", 1))},
            {UNIT_CLASS.UC_CUSTOM_UNIT_CLASS, New ClassDef("Custom", VAR_TYPE.REAL_V)}}

        ''' <summary>The name of a unit class.</summary>
        Public Shared Function UnitClassToString(ByVal uc As UNIT_CLASS) As String
            Return Classes(uc).Name
        End Function

        ''' <summary>The unit class of a name; an empty or unknown name is no unit class.</summary>
        Public Shared Function UnitClassFromString(ByVal s As String) As UNIT_CLASS
            For Each kv As KeyValuePair(Of UNIT_CLASS, ClassDef) In Classes
                If String.Equals(kv.Value.Name, s, StringComparison.OrdinalIgnoreCase) Then Return kv.Key
            Next
            Return UNIT_CLASS.UCLS_NONE
        End Function

        ''' <summary>The names of all unit classes as a list for a grid's combo ("a|b|c").</summary>
        Public Shared ReadOnly Property AllUnitClassStrings() As String
            Get
                Return String.Join("|", Classes.Values.Select(Function(c) c.Name))
            End Get
        End Property

        ''' <summary>The units of a class.</summary>
        Public Shared Function AllUnits(ByVal uc As UNIT_CLASS) As UNIT()
            Return Enumerable.Range(1, Classes(uc).Units.Length).Select(Function(i) CType(i, UNIT)).ToArray()
        End Function

        ''' <summary>The names of the units of a class as a list for a grid's combo.</summary>
        Public Shared Function AllUnitStrings(ByVal uc As UNIT_CLASS) As String
            Return String.Join("|", Classes(uc).Units.Select(Function(u) u.Name))
        End Function

        ''' <summary>The type of the values of a unit class.</summary>
        Public Shared Function UnitClassVarType(ByVal uc As UNIT_CLASS) As VAR_TYPE
            Return Classes(uc).VarType
        End Function

        ''' <summary>The name of a unit of a class; UN_DEFAULT_UNIT is the class's first unit.</summary>
        Public Shared Function UnitToString(ByVal uc As UNIT_CLASS, ByVal u As UNIT) As String
            Dim d As UnitDef = GetUnit(uc, u)
            If d Is Nothing Then Return ""
            Return d.Name
        End Function

        ''' <summary>The unit of a class with this name; UN_DEFAULT_UNIT when the class has none of that name.</summary>
        Public Shared Function UnitFromString(ByVal uc As UNIT_CLASS, ByVal s As String) As UNIT
            Dim units As UnitDef() = Classes(uc).Units
            For i As Integer = 0 To units.Length - 1
                If units(i).Name = s Then Return CType(i + 1, UNIT)
            Next
            Return UNIT.UN_DEFAULT_UNIT
        End Function

        ''' <summary>The unit class that has a unit of this name (no unit class when none has it).</summary>
        Public Shared Function UnitClassOfUnit(ByVal s As String) As UNIT_CLASS
            For Each kv As KeyValuePair(Of UNIT_CLASS, ClassDef) In Classes
                If kv.Value.Units.Any(Function(u) u.Name = s) Then Return kv.Key
            Next
            Return UNIT_CLASS.UCLS_NONE
        End Function

        Private Shared Function GetUnit(ByVal uc As UNIT_CLASS, ByVal u As UNIT) As UnitDef
            Dim units As UnitDef() = Classes(uc).Units
            If units.Length = 0 Then Return Nothing
            If u = UNIT.UN_DEFAULT_UNIT Then Return units(0)
            If u < 1 OrElse u > units.Length Then Throw New ArgumentOutOfRangeException("u")
            Return units(u - 1)
        End Function

        ''' <summary>
        ''' Reads a value written in unit <paramref name="u"/> of class <paramref name="uc"/>, or with a unit of the
        ''' class after the number ("25 mm", "1in"), and gives it in the class's base unit. Text classes give the
        ''' text. <paramref name="fmt"/> tells whether an integer, a real or a text was written. Throws a
        ''' FormatException when the text is not a value of the class.
        ''' </summary>
        Public Shared Function ValueFromStringAndUnit(ByVal text As String, ByVal uc As UNIT_CLASS, ByVal u As UNIT, ByRef fmt As VAL_FORMAT) As Object
            Dim s As String = If(text, "").Trim()
            If UnitClassVarType(uc) = VAR_TYPE.TEXT_V AndAlso uc <> UNIT_CLASS.UCLS_NONE Then
                fmt = VAL_FORMAT.VF_TEXT
                Return s
            End If
            Dim unitDef As UnitDef = GetUnit(uc, u)
            ' A unit written after the number replaces the given unit; the longest name that fits is taken.
            Dim numPart As String = s
            For Each d As UnitDef In Classes(uc).Units.OrderByDescending(Function(x) x.Name.Length)
                If d.Name.Length > 0 AndAlso s.EndsWith(d.Name, StringComparison.Ordinal) Then
                    numPart = s.Substring(0, s.Length - d.Name.Length).Trim()
                    unitDef = d
                    Exit For
                End If
            Next
            Dim v As Double
            If Not Double.TryParse(numPart, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
                ' A class without units (no unit class) takes any text.
                If uc = UNIT_CLASS.UCLS_NONE Then
                    fmt = VAL_FORMAT.VF_TEXT
                    Return s
                End If
                Throw New FormatException(String.Format(Singleton(Of LRS).Instance("strInvalidValue", "'{0}' is not a value of {1}."), text, UnitClassToString(uc)))
            End If
            fmt = If(numPart.IndexOfAny(".eE".ToCharArray()) < 0, VAL_FORMAT.VF_INTEGER, VAL_FORMAT.VF_REAL)
            If unitDef Is Nothing Then Return v
            Return v * unitDef.Factor
        End Function

        ''' <summary>Writes a value given in the base unit of <paramref name="uc"/> as a number in unit <paramref name="u"/>.</summary>
        Public Shared Function FormatValue(ByVal value As Double, ByVal uc As UNIT_CLASS, ByVal u As UNIT) As String
            Dim d As UnitDef = GetUnit(uc, u)
            If d IsNot Nothing Then value /= d.Factor
            ' Twelve significant digits hide the rounding of the conversion (25.4 mm, not 25.400000000000002).
            Return Double.Parse(value.ToString("G12", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
