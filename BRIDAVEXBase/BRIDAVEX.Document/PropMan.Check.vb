Imports CADTeam.Common
Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    Partial Public Class PropMan

        ''' <summary>
        ''' True when <paramref name="name"/> can name a custom property: not empty, at most 255 characters, no
        ''' control characters, and neither a standard or CAD property's name nor one the product writes itself.
        ''' Otherwise the reason is logged through <paramref name="lm"/> and the result is False.
        ''' </summary>
        Public Shared Function CheckCustomName(ByVal name As String, ByVal lm As LogMan) As Boolean
            Dim s As String = If(name, "").Trim()
            Dim ok As Boolean = s.Length > 0 AndAlso s.Length <= 255 AndAlso Not s.Any(Function(c) Char.IsControl(c)) AndAlso
                Document.IsReportableProp(s) AndAlso
                Not StdProps.Any(Function(f) String.Equals(StdName(f), s, StringComparison.OrdinalIgnoreCase)) AndAlso
                Not CadProps.Any(Function(c) String.Equals(CadName(c), s, StringComparison.OrdinalIgnoreCase))
            If Not ok Then lm.Log(String.Format(Singleton(Of LRS).Instance("strInvalidCustomName", "'{0}' cannot be the name of a custom property."), name), MsgBoxStyle.Exclamation, LogMan.LOG_MODE.ERR_WARN, Nothing)
            Return ok
        End Function

    End Class

End Namespace
