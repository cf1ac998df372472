' Wizard step that shows a CatPropEditor between the feature step and the part-values step. Before
' the step loads, it makes the host form tall enough. Before the user leaves, it requires a chosen
' category branch and at least one characteristic in the data source. It then checks the branch's
' last category as a path part.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Public Class WizCatPropStep
    Inherits WizardStep

    Protected Overrides Function CreateControl() As Control
        Return New CatPropEditor
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwCatProp", "#<bpwCatProp>")
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizPartValStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizFeatureStep))
    End Function

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function OnBeforeLoad(ByVal parent As System.Windows.Forms.Form) As Boolean
        ' The form is only ever grown: with a Y screen ratio of 1.25 the minimum is CInt(500 *
        ' 1.25) = 625, and a form already 700 high is left unchanged.
        Const FormHeight As Integer = 500
        Dim fh As Integer = CInt(FormHeight * Core.GetScreenRatioY)
        If parent.Height < fh Then parent.Height = fh
        Return MyBase.OnBeforeLoad(parent)
    End Function

    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        ' The checks run in this order and stop at the first failure, each showing a message box
        ' and returning False.
        If Len(Report.rowHeader.strCatBranch) = 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaSelectCategory", "#<bpaSelectCategory>"), vbExclamation, LogMan.strApp)
            Return False
        End If
        If DataSource.CharCount = 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaAddChar", "#<bpaAddChar>"), vbExclamation, LogMan.strApp)
            Return False
        End If

        Try
            ' ValidatePathPart reports a bad category name by throwing; its message is shown after
            ' the category label and the step returns False.
            FileServer.ValidatePathPart(FileServer.PathFromNorm(Core.GetLastCat(Report.rowHeader.strCatBranch), False), Language.NULL, 32, 1, False)
        Catch ex As Exception
            MsgBox(Singleton(Of LRS).Instance("strCategory", "#<strCategory>") & ": " & ex.Message, vbExclamation, LogMan.strApp)
            Return False
        End Try
        Return True
    End Function

End Class
