' Base for every wizard step, plus the table that creates and caches steps. Each step builds its
' own control in the constructor and forwards report access, rebinding and updating to that
' control, which must therefore implement I_SingleLangConsumer. StepHashTable hands out one
' instance per step type, creating it on first request and giving it the table's report, so steps
' obtained from it share one report. Steps pick their neighbours from that table and announce
' Finish and Previous changes through events.
Imports AlleVia.Common
Imports BRIDAVEX.Base

Public MustInherit Class WizardStep
    Implements I_SingleLangConsumer
    Protected m_control As Control
    Public StepNumber As Integer = 1

    Public MustOverride ReadOnly Property Name() As String

    Protected MustOverride Function CreateControl() As Control

    Public Sub New()
        ' CreateControl runs from the base constructor before any derived constructor body, so
        ' overrides must not depend on their own fields. The control is scaled by both screen
        ' ratios only when big fonts are enabled.
        m_control = CreateControl()
        If Core.BigFontsEnabled Then _
        m_control.Scale(New SizeF(Core.GetScreenRatioX, Core.GetScreenRatioY))
    End Sub

    Public ReadOnly Property Control() As Control
        Get
            Return m_control
        End Get
    End Property

    ''' <summary>
    ''' The control is cast implicitly to the interface, so a control that does not implement
    ''' I_SingleLangConsumer makes every member going through Consumer throw.
    ''' </summary>
    Protected ReadOnly Property Consumer() As I_SingleLangConsumer
        Get
            Return m_control
        End Get
    End Property

    Public Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            ' Gives Nothing when there is no control; DataSource below has no such check and needs
            ' both a control and a report.
            If (Not m_control Is Nothing) Then Return Consumer.Report
            Return Nothing
        End Get
        Set(ByVal Value As SingleLangEditReport)
            If (Not m_control Is Nothing) Then Consumer.Report = Value
        End Set
    End Property

    Public ReadOnly Property DataSource() As MultiInfo
        Get
            Return Consumer.Report.DataSource
        End Get
    End Property

    Public Overridable ReadOnly Property IsFirst() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsLast() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return Nothing
    End Function

    Public Overridable Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return Nothing
    End Function

    Public Overridable ReadOnly Property HelpText() As String
        Get
            ' The key comes from the runtime type's simple name. WizManualStep looks up
            ' bpaWizManualStep, then bpaWizManualStep2, and bpaWizManualStep3 only if the second
            ' is non-empty; a missing first key falls back to '#WizManualStep'.
            Dim sName As String = Me.GetType.ToString
            sName = sName.Substring(sName.LastIndexOf(".") + 1)
            Dim s As String = Singleton(Of LRS).Instance("bpa" & sName, "#" & sName)
            Dim s2 As String = Singleton(Of LRS).Instance("bpa" & sName & "2", "")
            If s2 > "" Then
                s &= "|" & s2
                s2 = Singleton(Of LRS).Instance("bpa" & sName & "3", "")
                If s2 > "" Then s &= "|" & s2
            End If

            ' Joined parts and any '|' inside the texts become line breaks, and each '(.)' becomes
            ' a new line indented two spaces with a Chr(149) marker.
            Return s.Replace("|", vbCrLf).Replace("(.)", vbCrLf & "  " & Chr(149) & " ")
        End Get
    End Property

    Public Overridable ReadOnly Property FixedControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        Consumer.RebindReport()
    End Sub

    Public Overridable Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        Return Consumer.UpdateReport(onPrev)
    End Function

    Public Overridable Sub OnAfterLoad()

    End Sub

    Public Overridable Function OnBeforeLoad(ByVal parent As Form) As Boolean
        Return True
    End Function

    Public Overridable Function Validate(ByVal lm As LogMan) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Raised through OnAllowFinishChanged and OnAllowPrevChanged so derived steps can switch
    ''' Finish and Previous while they work.
    ''' </summary>
    Public Event AllowFinishChaged(ByVal bAllow As Boolean)

    Protected Overridable Sub OnAllowFinishChanged(ByVal bAllow As Boolean)
        RaiseEvent AllowFinishChaged(bAllow)
    End Sub

    Public Event AllowPrevChaged(ByVal bAllow As Boolean)

    Protected Overridable Sub OnAllowPrevChanged(ByVal bAllow As Boolean)
        RaiseEvent AllowPrevChaged(bAllow)
    End Sub

    Public Overridable ReadOnly Property HelpTopic() As String
        Get
            ' Without a report the general topic is used; otherwise the mapping picks a per-input
            ' topic, and unknown values fall back to the general one.
            If Report Is Nothing Then Return "DBA_BulkPartAdder.htm"
            Select Case (Report.Mapping)
                Case InputMappingType.None
                    Return "DBA_BPA_Manual.htm"
                Case InputMappingType.FamilyOfParts
                    Return "DBA_BPA_FOP.htm"
                Case InputMappingType.WorkSheet
                    Return "DBA_BPA_XLS.htm"
                Case InputMappingType.ExtendExisting
                    Return "DBA_BPA_Extending.htm"
                Case Else
                    Return "DBA_BulkPartAdder.htm"
            End Select
        End Get
    End Property

End Class


''' <summary>
''' Steps are stored under the hash code of their type.
''' </summary>
Public Class StepHashTable
    Inherits Hashtable

    Private er As SingleLangEditReport
    Public Sub New(ByVal er As SingleLangEditReport)
        Me.er = er
    End Sub

    Public Overloads Sub Add(ByVal ws As WizardStep)
        ' Hashtable.Add throws on a key already present, so each step type can be added once; the
        ' step then receives the table's report.
        MyBase.Add(ws.GetType.GetHashCode, ws)
        ws.Report = er
    End Sub

    Public Overloads Default Property Item(ByVal typ As System.Type) As WizardStep
        Get
            If Contains(typ.GetHashCode) Then
                Return DirectCast(MyBase.Item(typ.GetHashCode), WizardStep)
            Else
                ' The first request for a type creates it by full name through its assembly, which
                ' needs a public parameterless constructor, and then registers it.
                Dim ws As WizardStep = DirectCast(typ.Assembly.CreateInstance(typ.FullName), WizardStep)
                Add(ws)
                Return ws
            End If
        End Get
        Set(ByVal Value As WizardStep)
            ' The setter ignores typ and keys the entry by the value's own type.
            Add(Value)
        End Set
    End Property

End Class


''' <summary>
''' WizMethodStep, WizFeatureStep and the base HelpTopic branch on these values.
''' </summary>
Public Enum InputMappingType
    None = 0
    FamilyOfParts = 1
    WorkSheet = 2
    ExtendExisting = -3
End Enum
