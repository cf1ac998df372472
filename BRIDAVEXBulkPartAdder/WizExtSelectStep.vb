Imports AlleVia.Common
Imports BRIDAVEX.Base


''' <summary>
''' Wizard step that shows an ExtendOptions page. In the chain, it sits between the method step and
''' the extension property step.
''' </summary>
Public Class WizExtSelectStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New ExtendOptions
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwExtSelect", "#<bpwExtSelect>")
        End Get
    End Property

    Protected ReadOnly Property ExtendControl() As ExtendOptions
        Get
            Return CType(Control, ExtendOptions)
        End Get
    End Property

    ''' <summary>
    ''' Steps are looked up by type in the shared step table. Each call returns the same instance
    ''' the table holds.
    ''' </summary>
    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizExtPropStep))
    End Function

    ''' <summary>
    ''' Going back from here asks for no confirmation, unlike the part-name step, because nothing is
    ''' built at this point.
    ''' </summary>
    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizMethodStep))
    End Function

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function OnBeforeLoad(ByVal parent As Form) As Boolean
        ' The minimum height is 500 scaled by the screen's Y ratio, and the form only ever grows
        ' here.
        Dim minHeight As Integer = CType(500 * Base.Core.GetScreenRatioY(), Integer)
        If parent.Height < minHeight Then
            parent.Height = minHeight
        End If
        ' The base OnBeforeLoad runs after any resize, and its result decides whether the load
        ' goes on.
        Return MyBase.OnBeforeLoad(parent)
    End Function
    ''' <summary>
    ''' At least one source file is required before moving on.
    ''' </summary>
    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        ' Only the count is checked here. The files themselves are opened later, when the
        ' part-name step builds its variants.
        If Report.SourceFiles.Count = 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaNoBulkFile", "#<bpaNoBulkFile>"), MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        End If
        Return True
    End Function
End Class
