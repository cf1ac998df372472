' Last wizard step, whose WriteLog control does its processing as soon as the step loads. It has
' no next step and no help text. It goes back to the visual or part-values step depending on
' MyCatVer.
Imports AlleVia.Common
Public Class WizWriteStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New WriteLog
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwWriteAddParts", "#<bpwWriteAddParts>")
        End Get
    End Property

    Public Overrides ReadOnly Property HelpText() As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        If Report.MyCatVer Then Return sht(GetType(WizVisualStep)) Else Return sht(GetType(WizPartValStep))
    End Function

    Public Overrides ReadOnly Property IsLast() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected ReadOnly Property WriteLogControl() As WriteLog
        Get
            Return CType(Control, WriteLog)
        End Get
    End Property

    Public Overrides Sub OnAfterLoad()
        MyBase.OnAfterLoad()
        ' Finish and Previous are disabled while Process runs. Finish returns only if Process
        ' gives True, and Previous returns afterwards unless Process throws.
        OnAllowFinishChanged(False)
        OnAllowPrevChanged(False)
        If WriteLogControl.Process() Then OnAllowFinishChanged(True)
        OnAllowPrevChanged(True)
    End Sub

End Class
