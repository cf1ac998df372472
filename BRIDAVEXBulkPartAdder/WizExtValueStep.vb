' Wizard step where the values of each extended property are entered. Its UpdateReport rebuilds
' the common part name pattern from the original part name placeholder and the properties marked
' for the part name, stores it in the ExtPropSet header and regenerates the per-file patterns.
' Validate refuses more value combinations than Report.ExtMaxVariants.
Imports AlleVia.Common
Imports BRIDAVEX.Base



Public Class WizExtValueStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New ExtPropValues
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwExtValues", "#<bpwExtValues>") + " [" + Report.EndCategory + " - " + Report.rowHeader.partVersion + "]"
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizExtPartNames))
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizExtPropStep))
    End Function

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' onPrev is not checked, so the pattern is rebuilt in both directions.
    ''' </summary>
    Public Overrides Function UpdateReport(ByVal onPrev As Boolean) As Boolean
        Dim pat As String = "[" + SingleLangEditReport.strOrigPN + "]"
        For Each pr As ExtPropSet.PropsRow In Report.ext.Props
            If pr.bAddToPartName Then
                Dim propId As Integer = Document.DefCharSet.GetPropID(pr.strName, Report.Lang)
                ' A property with a shortcut takes the place of its "%shortcut%" marker when the
                ' pattern contains it. With no marker in the pattern, no shortcut, the shortcut
                ' "#" or no property id, its placeholder is appended instead.
                If propId >= 0 Then
                    Dim pshrt As String = Document.DefCharSet.merk.prp.FindByid_prop(propId).shortcut
                    If (Len(pshrt) > 0) AndAlso (pshrt <> "#") Then
                        Dim shrt As String = "%" + Document.DefCharSet.merk.prp.FindByid_prop(propId).shortcut + "%"
                        If pat.IndexOf(shrt) >= 0 Then
                            pat = pat.Replace(shrt, " [" + pr.strName + "] ")
                        Else
                            pat = pat + " [" + pr.strName + "]"
                        End If
                    Else
                        pat = pat + " [" + pr.strName + "]"
                    End If
                Else
                    pat = pat + " [" + pr.strName + "]"
                End If
            End If
        Next
        ' Leftover shortcut markers are stripped, and one Replace pass turns each double space
        ' into one, so three spaces become two.
        pat = Document.DefCharSet.RemoveShortcuts(pat).Replace("  ", " ")
        ' The header row is created once and its common pattern is overwritten afterwards, which
        ' replaces any edit made on the part names step.
        If Report.ext.Header.Rows.Count = 0 Then
            Report.ext.Header.AddHeaderRow(Report.DataSource.CatGUID, Report.DataSource.PartVersion, pat, False)
        Else
            Report.ext.Header.FirstOrDefault.strCommonPattern = pat
        End If
        Report.GenerateExtPatterns(Report.ext.Header.FirstOrDefault.strCommonPattern)
        Return True
    End Function
    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        ' A Double, so a product past the Integer range is still refused with the warning.
        Dim vars As Double = 1
        For Each ep As ExtPropSet.PropsRow In Report.ext.Props
            ' Three properties with 10 values each give 1000 combinations.
            vars *= ep.nExtValCount
        Next
        If vars > Report.ExtMaxVariants Then
            lm.Log(Singleton(Of LRS).Instance("bpaExtTooManyVariants", "#<bpaExtTooManyVariants>") + vbCrLf + vbCrLf + vars.ToString, MsgBoxStyle.Exclamation, LogMan.LOG_MODE.ERR_WARN, Nothing)
            Return False
        End If
        Return True
    End Function


End Class
