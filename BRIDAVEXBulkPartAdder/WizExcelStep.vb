' Wizard step for worksheet input, reached from the method step and leading to the feature step.
' Its control is an ExcelOptions. Loading the step is refused unless that control manages to load
' a worksheet, and the refusal is reported through the application log.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Public Class WizExcelStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New ExcelOptions
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwExcel", "#<bpwExcel>")
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizFeatureStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizMethodStep))
    End Function

    Protected ReadOnly Property ExcelControl() As ExcelOptions
        Get
            Return CType(Control, ExcelOptions)
        End Get
    End Property

    Public Overrides Function OnBeforeLoad(ByVal parent As System.Windows.Forms.Form) As Boolean
        ' LoadExcel is tried each time the step is about to load. On False the host form is
        ' activated, a warning is logged, and the load is refused by returning False.
        If Not ExcelControl.LoadExcel Then
            parent.Activate()
            BulkPartApp.bpa.Log(Singleton(Of LRS).Instance("bpaNoExcelSheetSelected", "#<bpaNoExcelSheetSelected>"), vbExclamation, LogMan.LOG_MODE.ALL)
            Return False
        Else
            Return True
        End If
    End Function

End Class
