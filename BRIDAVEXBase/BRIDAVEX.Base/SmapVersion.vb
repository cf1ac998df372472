Imports System.Globalization

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' A category version. Its text is "major" or "major.minor" (minor below 10000; "" for no version), its
    ''' integer form major * 10000 + minor, the form the database stores and sorts ("2.5" is 20005, "3" is 30000).
    ''' </summary>
    Public Class SmapVersion

        Private Const MINOR_RANGE As Integer = 10000
        Private ReadOnly m_Value As Integer

        Public Sub New(ByVal value As Integer)
            If value < 0 Then Throw New ArgumentOutOfRangeException("value")
            m_Value = value
        End Sub

        ''' <summary>The version of a text; throws a FormatException when the text is not a version.</summary>
        Public Sub New(ByVal text As String)
            Dim s As String = If(text, "").Trim()
            If s.Length = 0 Then Return
            Dim parts() As String = s.Split("."c)
            Dim major, minor As Integer
            If parts.Length > 2 OrElse Not Integer.TryParse(parts(0), NumberStyles.None, CultureInfo.InvariantCulture, major) _
                OrElse major >= Integer.MaxValue \ MINOR_RANGE _
                OrElse (parts.Length = 2 AndAlso (Not Integer.TryParse(parts(1), NumberStyles.None, CultureInfo.InvariantCulture, minor) OrElse minor >= MINOR_RANGE)) Then
                Throw New FormatException(text)
            End If
            m_Value = major * MINOR_RANGE + minor
        End Sub

        Public Function ToInteger() As Integer
            Return m_Value
        End Function

        Public Overrides Function ToString() As String
            If m_Value = 0 Then Return ""
            If m_Value Mod MINOR_RANGE = 0 Then Return CStr(m_Value \ MINOR_RANGE)
            Return CStr(m_Value \ MINOR_RANGE) & "." & CStr(m_Value Mod MINOR_RANGE)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is SmapVersion AndAlso DirectCast(obj, SmapVersion).m_Value = m_Value
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_Value
        End Function

    End Class

End Namespace
