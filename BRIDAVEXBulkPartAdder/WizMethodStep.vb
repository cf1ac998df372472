' First wizard step, with an InputMethod control; the mapping set on the shared report decides
' which input step follows.
Imports AlleVia.Common
Public Class WizMethodStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New InputMethod
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwMethod", "#<bpawMethod>")
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        ' Maps None to manual, WorkSheet to Excel, FamilyOfParts to family and ExtendExisting to
        ' the extend selection step; any other value gives Nothing.
        Select Case Report.Mapping
            Case InputMappingType.None
                Return sht(GetType(WizManualStep))
            Case InputMappingType.WorkSheet
                Return sht(GetType(WizExcelStep))
            Case InputMappingType.FamilyOfParts
                Return sht(GetType(WizFamilyStep))
            Case InputMappingType.ExtendExisting
                Return sht(GetType(WizExtSelectStep))
            Case Else
                Return Nothing
        End Select
    End Function

    Public Overrides ReadOnly Property IsFirst() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Fixed topic that replaces the base class's mapping-based choice, so the mapping does not
    ''' affect help on this step.
    ''' </summary>
    Public Overrides ReadOnly Property HelpTopic() As String
        Get
            Return "DBA_BulkPartAdder.htm"
        End Get
    End Property
End Class
