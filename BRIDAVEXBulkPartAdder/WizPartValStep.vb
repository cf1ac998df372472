' Wizard step that edits per-part values in a PartValEdit grid and checks the resulting file names
' before moving on. It follows the category-properties step, or the extend part-names step when
' extending. It leads to the visual step when the report's MyCatVer is set, otherwise straight to
' the write step. Moving either way hides info on the host MainForm. Validation walks the part
' rows checking names, extensions and uniqueness, then defers to the report's empty-property
' check.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Public Class WizPartValStep
    Inherits WizardStep
    Protected Overrides Function CreateControl() As Control
        Return New PartValEdit
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwPartValues", "#<bpwPartValues>")
        End Get
    End Property

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        ' The hosting form must be a MainForm or the cast throws; info is hidden before either
        ' next step is returned.
        CType(Control.FindForm(), MainForm).HideInfo()
        If Report.MyCatVer Then
            Return sht(GetType(WizVisualStep))
        Else
            Return sht(GetType(WizWriteStep))
        End If
    End Function

    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        If Report.Mapping = InputMappingType.ExtendExisting Then
            ' Going back from extending asks for confirmation; any answer other than Yes returns
            ' Nothing and leaves the info shown.
            If MsgBox(Singleton(Of LRS).Instance("bpaConfirmGoBack", "#<bpaConfirmGoBack>"), vbExclamation Or vbYesNo, LogMan.strApp) <> vbYes Then Return Nothing
            CType(Control.FindForm(), MainForm).HideInfo()
            Return sht(GetType(WizExtPartNames))
        Else
            CType(Control.FindForm(), MainForm).HideInfo()
            Return sht(GetType(WizCatPropStep))
        End If
    End Function

    Public Overrides Function Validate(ByVal lm As LogMan) As Boolean
        ' Keys are lowercased file names, so uniqueness ignores case: 'Bolt.prt' followed by
        ' 'BOLT.PRT' fails on the second row.
        Dim parts As New Hashtable

        For Each row As SingleLangEditSet.PartValRow In Report.PartVal
            ' Rows with a negative part id skip every check below and are not added to the name
            ' set.
            If (row._idPart < 0) Then Continue For
            If Report.Mapping = InputMappingType.ExtendExisting Then
                ' When extending, the name is checked as a single path part. A result of 0 or more
                ' is the index of the first bad character.
                Dim posInvalidPathChar As Integer = FileServer.IsValidPathPart(row.strFileName, Settings.DefaultLanguage)
                If posInvalidPathChar >= 0 Then
                    lm.Log(Singleton(Of LRS).Instance("strInvalidPathChar", "#<strInvalidPathChar>") & ": '" & row.strFileName(posInvalidPathChar) &
                        "'" & vbCrLf & vbCrLf & row.strFileName, vbExclamation, LogMan.LOG_MODE.ALL, Nothing)
                    Return False
                End If
            Else
                Dim tmpFullPath As String = Nothing
                ' Outside extending, the whole name is checked as a path; the filled-in
                ' tmpFullPath is not used further here.
                If (Not FileServer.IsValidPath(row.strFileName, Settings.DefaultLanguage, tmpFullPath, 0, 0)) Then
                    lm.Log(Singleton(Of LRS).Instance("strInvalidPathChar", "#<strInvalidPathChar>") & vbCrLf & vbCrLf & row.strFileName, vbExclamation, LogMan.LOG_MODE.ALL, Nothing)
                    Return False
                End If
            End If

            ' Every part must carry the same extension as the path of the first variable
            ' definition, compared invariantly and ignoring case.
            If Not FileServer.GetExtensionName(row.strFileName).Equals(FileServer.GetExtensionName(Report.DataSource.VarDef.FirstOrDefault.strPath), StringComparison.InvariantCultureIgnoreCase) Then
                lm.Log(Singleton(Of LRS).Instance("bpaFileNameExtensionMismatch", "#<bpaFileNameExtensionMismatch>") & vbCrLf & vbCrLf & row.strFileName, vbExclamation, LogMan.LOG_MODE.ALL, Nothing)
                Return False
            End If
            Dim key As String = row.strFileName.ToLowerInvariant()
            If parts.ContainsKey(key) Then
                lm.Log(Singleton(Of LRS).Instance("bpaFileNamesNotUnique", "#<bpaFileNamesNotUnique>") & vbCrLf & vbCrLf & row.strFileName, vbExclamation, LogMan.LOG_MODE.ALL, Nothing)
                Return False
            End If
            parts.Add(key, row.strFileName)
        Next

        ' Reached only when every non-skipped row passed. The first failing row logs once and
        ' returns False, leaving later rows unchecked.
        Return Report.CheckEmptyProps(lm)
    End Function

    Public Overrides Sub OnAfterLoad()
        MyBase.OnAfterLoad()
        Try
            ' The grid is set up and then its view refreshed; a failure is logged instead of
            ' thrown.
            CType(Me.Control, PartValEdit).fxgPartVal.SetGrid()
            CType(Me.Control, PartValEdit).fxgPartVal.UpdateView()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

End Class
