' Wizard step with a VisNavEditor, placed between the part-values step and the write step. Both of
' those steps route here when the report's MyCatVer is set.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Public Class WizVisualStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New VisNavEditor
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwVisNav", "#<bpwVisNav>")
        End Get
    End Property

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizWriteStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizPartValStep))
    End Function

    Public Overrides Sub OnAfterLoad()
        Try
            ' Grows the form to at least 510 scaled by the Y screen ratio, so a ratio of 1.5 gives
            ' 765. Any error here is ignored.
            Const MinFormHeight As Integer = 510
            Dim fh As Integer = CInt(Core.GetScreenRatioY * MinFormHeight)
            If Control.FindForm.Height < fh Then Control.FindForm.Height = fh
        Catch ex As Exception

        End Try
    End Sub

End Class
