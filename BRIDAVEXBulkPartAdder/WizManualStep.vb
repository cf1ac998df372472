' Wizard step for manual input using a ManualOptions control, placed between the method step and
' the feature step.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Public Class WizManualStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New ManualOptions
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwManual", "#<bpwManual>")
        End Get
    End Property

    ''' <summary>
    ''' The cast holds because CreateControl in this class always returns a ManualOptions.
    ''' </summary>
    Protected ReadOnly Property ManualControl() As ManualOptions
        Get
            Return CType(Control, ManualOptions)
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizFeatureStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizMethodStep))
    End Function

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        ' Leaving is blocked while the data source has no variables: a message box is shown and
        ' False is returned.
        If DataSource.VarCount = 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaNoBulkFile", "#<bpaNoBulkFile>"), vbExclamation, LogMan.strApp)
            Return False
        End If
        Return True
    End Function

End Class
