' Wizard step where the user adds characteristics that the source category lacks; these become the
' extended properties that later steps turn into variants. Validate requires a category, at least
' one characteristic, a category name usable as a path part, and at least one characteristic
' outside the category. UpdateReport keeps the ExtPropSet rows in step with those characteristics
' by property id and name, adding new rows, refreshing matching ones and deleting stale ones. The
' category's GUIDs from GetCatPropGuids decide which properties count as extended.
Imports System.Collections.Specialized
Imports AlleVia.Common
Imports AlleVia.Common.Streams
Imports BRIDAVEX.Base

Public Class WizExtPropStep
    Inherits WizardStep
    ''' <summary>
    ''' When the constructor sets this, the step reports itself as the wizard's first step.
    ''' </summary>
    Public DirectLoaded As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ByVal direct As Boolean)
        DirectLoaded = direct
    End Sub

    Protected Overrides Function CreateControl() As Control
        Return New CatPropEditor
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwExtCatProp", "#<bpwExtCatProp>")
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizExtValueStep))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizExtSelectStep))
    End Function

    Public Overrides ReadOnly Property IsFirst As Boolean
        Get
            Return DirectLoaded
        End Get
    End Property


    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function OnBeforeLoad(ByVal parent As Form) As Boolean
        ' The minimum height scales with the screen, so a ratio of 1.5 gives 750.
        Dim minHeight As Integer = CType(500 * Base.Core.GetScreenRatioY(), Integer)
        If parent.Height < minHeight Then
            parent.Height = minHeight
        End If
        Return MyBase.OnBeforeLoad(parent)
    End Function

    Public ReadOnly Property CatPropControl() As CatPropEditor
        Get
            Return CType(Control, CatPropEditor)
        End Get
    End Property

    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        If Len(Report.rowHeader.strCatBranch) = 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaSelectCategory", "#<bpaSelectCategory>"), MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        End If
        If DataSource.CharCount = 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaAddChar", "#<bpaAddChar>"), MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        End If

        Try
            ' The last category of the branch, converted to a path part, must pass validation, and
            ' the exception message is shown to the user.
            Dim fprefix As String = Base.FileServer.PathFromNorm(Base.Core.GetLastCat(Report.rowHeader.strCatBranch), False)
            Base.FileServer.ValidatePathPart(fprefix, AlleVia.Common.Language.LANG_ENGLISH, 32, 1, False)
        Catch ex As Exception
            MsgBox(Singleton(Of LRS).Instance("strCategory", "#<strCategory>") + ": " + ex.Message, MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        End Try

        ' Passes as soon as one characteristic-class property has a GUID the source category does
        ' not define; if all of them are in the category there is nothing to extend.
        Dim sc As StringCollection = GetCatPropGuids(Report.SourceCatID)
        For Each pd As MultiInfoSet.PropDefRow In Report.DataSource.PropDef
            Dim pc As PROP_CLASS = CType(pd.nPropClass, PROP_CLASS)
            Select Case pc
                Case PROP_CLASS.PC_UNIT_PROP, PROP_CLASS.PC_UNIT_VARPROP, PROP_CLASS.PC_SET_PROP, PROP_CLASS.PC_OPTION_PROP
                    If Not sc.Contains(pd.guidProp) Then
                        Return True
                    End If
            End Select
        Next
        MsgBox(Singleton(Of LRS).Instance("bpaAddExtraChar", "#<bpaAddExtraChar>"), MsgBoxStyle.Exclamation, LogMan.strApp)
        Return False
    End Function

    Protected Function GetCatPropGuids(ByVal cat_id As Integer) As StringCollection
        Dim result As New StringCollection
        Dim cat As Document.Category
        ' A negative id denotes a super category with the negated id, so -7 opens SuperCategory 7.
        If (cat_id >= 0) Then
            cat = New Document.Category(cat_id)
        Else
            cat = New Document.SuperCategory(-cat_id)
        End If

        For Each mpr As Base.I_SMAPProperty In cat.Props
            ' A GUID that occurs more than once is kept once.
            If Not result.Contains(mpr.GUIDProp) Then
                result.Add(mpr.GUIDProp)
            End If
        Next
        Return result
    End Function

    Public Overrides Function UpdateReport(ByVal onPrev As Boolean) As Boolean
        ' Report.Update runs only after the base update succeeds, and ext is created on first use
        ' so that the loops below can rely on it.
        If Not MyBase.UpdateReport(onPrev) Then Return False
        Report.Update()
        If Report.ext Is Nothing Then
            Report.ext = New ExtPropSet
        End If
        Dim sc As StringCollection = GetCatPropGuids(Report.SourceCatID)
        For Each pd As MultiInfoSet.PropDefRow In Report.DataSource.PropDef
            Dim pc As PROP_CLASS = CType(pd.nPropClass, PROP_CLASS)
            Select Case pc
                Case PROP_CLASS.PC_UNIT_PROP, PROP_CLASS.PC_UNIT_VARPROP, PROP_CLASS.PC_SET_PROP, PROP_CLASS.PC_OPTION_PROP
                    If Not sc.Contains(pd.guidProp) Then
                        Dim pr As SingleLangEditSet.PropsRow = Report.Props.FindBy_idProp(pd.idProp)
                        Dim epr As ExtPropSet.PropsRow = Report.ext.Props.FindBy_idProp(pd.idProp)
                        ' A new or renamed property gets a fresh row with a value count of 1 and
                        ' is marked for the part name. An unchanged name keeps the user's count,
                        ' and only class, unit and variable are refreshed.
                        If (epr Is Nothing OrElse pr.strName <> epr.strName) Then
                            If Not epr Is Nothing Then epr.Delete()
                            Report.ext.Props.AddPropsRow(pd.idProp, pr._nPropClass, pr.strName, 1, True, pr.strVariable, pr.strUnitClass, pr.strUnit)
                        Else
                            epr._nPropClass = pr._nPropClass
                            epr.strUnitClass = pr.strUnitClass
                            epr.strUnit = pr.strUnit
                            epr.strVariable = pr.strVariable
                        End If
                    End If
            End Select
        Next
        ' Looping over the Select() array instead of the table lets rows be deleted inside the
        ' loop. A row is removed when its property is gone from the data source or its
        ' report-language name has changed.
        For Each epr As ExtPropSet.PropsRow In Report.ext.Props.Select()
            Dim pr As MultiInfoSet.PropDefRow = Report.DataSource.PropDef.FindByidProp(epr._idProp)
            If (pr Is Nothing) OrElse (Report.DataSource.PropNames.FindByidPropidLang(pr.idProp, Report.Lang).strName <> epr.strName) Then
                epr.Delete()
            End If
        Next
        Return True
    End Function
End Class
