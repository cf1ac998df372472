' Wizard step for family-of-parts input, placed between the method step and the feature step and
' using a FamilyOptions control. Validation needs a master entered and reads the family info if it
' has not been checked yet. It then turns the control's check status into a pass or a logged
' reason for failure.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Public Class WizFamilyStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New FamilyOptions
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwFamilyOfParts", "#<bpwFamilyOfParts>")
        End Get
    End Property

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizFeatureStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizMethodStep))
    End Function

    Protected ReadOnly Property FamilyControl() As FamilyOptions
        Get
            Return CType(Control, FamilyOptions)
        End Get
    End Property

    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        ' An empty master text fails before any family reading is attempted.
        If FamilyControl.txtMaster.Text.Length = 0 Then
            lm.Log(Singleton(Of LRS).Instance("bpaSelectFamilyMaster", "#<bpaSelectFamilyMaster>"), vbInformation, LogMan.LOG_MODE.ALL, Nothing)
            Return False
        End If
        ' Reading happens only while the status is UNCHECKED, so a status left by an earlier read
        ' is reused as is.
        If FamilyControl.CheckStatus = FamilyOptions.FAM_STATUS.UNCHECKED Then FamilyControl.ReadFamilyInfo()
        ' OK passes, while NOT_UPTODATE and NO_CHECKED each log their own warning and fail. Any
        ' other status reaches End Function without a Return, which gives the Boolean default
        ' False with no message.
        Select Case FamilyControl.CheckStatus
            Case FamilyOptions.FAM_STATUS.OK
                Return True
            Case FamilyOptions.FAM_STATUS.NOT_UPTODATE
                lm.Log(Singleton(Of LRS).Instance("bpaFamilyMemberStatus", "#<bpaFamilyMemberStatus>"), vbExclamation, LogMan.LOG_MODE.ALL, Nothing)
                Return False
            Case FamilyOptions.FAM_STATUS.NO_CHECKED
                lm.Log(Singleton(Of LRS).Instance("bpaFamilyMemberNotSelected", "#<bpaFamilyMemberNotSelected>"), vbExclamation, LogMan.LOG_MODE.ALL, Nothing)
                Return False
        End Select
    End Function

End Class
