' Wizard step with a FeatureSelect control that always leads to the category-properties step; its
' previous step depends on the report's mapping.
Imports AlleVia.Common
Public Class WizFeatureStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New FeatureSelect
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwFeatures", "#<bpwFeatures>")
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizCatPropStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        ' Goes back to the input step the method step chose: None to manual, WorkSheet to Excel,
        ' FamilyOfParts to family. ExtendExisting and any other value give Nothing.
        Select Case Report.Mapping
            Case InputMappingType.None
                Return sht(GetType(WizManualStep))
            Case InputMappingType.WorkSheet
                Return sht(GetType(WizExcelStep))
            Case InputMappingType.FamilyOfParts
                Return sht(GetType(WizFamilyStep))
            Case Else
                Return Nothing
        End Select
    End Function

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
