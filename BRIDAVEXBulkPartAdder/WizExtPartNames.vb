' Expands every source file into one variant per combination of extended property values, filling
' the shared MultiInfo data source with variant definitions, property values and per-language
' names. UpdateReport reads each file's stream and property manager, copies the file's own values
' into each variant, then adds the chosen extended values and substitutes them into the file's
' part name pattern. File names come either from that pattern or from the source part file name
' plus a suffix that is advanced while the database lookup rejects the name. Going back stores
' only the edited common pattern, while going forward clears and rebuilds all variants.
Imports AlleVia.Common
Imports AlleVia.Common.Streams
Imports AlleVia.Common.Streams.STREAM_TYPE
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document


''' Wizard step for extended assembly part names
Public Class WizExtPartNames
    Inherits WizardStep
    ''' <summary>
    ''' UpdateReport casts the control back to ExtPartNames to read txtCommon and chkGenFilenames,
    ''' so the control must be of that type.
    ''' </summary>
    Protected Overrides Function CreateControl() As Control
        Return New ExtPartNames
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return Singleton(Of LRS).Instance("bpwExtPartNames", "#<bpwExtPartNames>") + " [" + Report.EndCategory + " - " + Report.rowHeader.partVersion + "]"
        End Get
    End Property

    Public Overrides Function GetNextStep(ByVal sht As StepHashTable) As WizardStep
        Return sht(GetType(WizPartValStep))
    End Function

    ''' <summary>
    ''' Going back is confirmed first; any answer other than Yes returns Nothing instead of the
    ''' value step.
    ''' </summary>
    Public Overrides Function GetPrevStep(ByVal sht As StepHashTable) As WizardStep
        If MsgBox(Singleton(Of LRS).Instance("bpaConfirmGoBack", "#<bpaConfirmGoBack>"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, LogMan.strApp) <> MsgBoxResult.Yes Then Return Nothing
        Return sht(GetType(WizExtValueStep))
    End Function

    Public Overrides ReadOnly Property FixedControl() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The common pattern is saved before the onPrev check, so the edit is kept in both directions.
    ''' </summary>
    Public Overrides Function UpdateReport(ByVal onPrev As Boolean) As Boolean
        Report.ext.Header.FirstOrDefault.strCommonPattern = CType(Control, ExtPartNames).txtCommon.Text
        If onPrev Then Return True
        ' cnt is the number of value combinations per file, the product of each extended
        ' property's value count: counts 3 and 2 give 6, and with no extended properties it stays
        ' 1.
        Dim cnt As Integer = 1
        For Each ep As ExtPropSet.PropsRow In Report.ext.Props
            cnt *= ep.nExtValCount
        Next
        Dim mi As MultiInfo = Report.DataSource
        ' All variants are rebuilt here, so the existing ones are cleared before any file is read.
        mi.ClearVars()
        For i As Integer = 0 To Report.SourceFiles.Count - 1
            Dim fileName As String = Report.SourceFiles.Keys(i)
            Dim doc As Document.StdDocument = Report.SourceFiles(fileName)
            Dim si As New SMAPInfo()
            Dim pm As New Document.PropMan
            Try
                ' Files still in their original status are read from their SourceFP, and the
                ' others from the key under which the report holds them.
                If doc.StatusID = BRIDAVEX.Base.STATUS.lsOriginal Then
                    Dim fp As String = BRIDAVEX.Base.FileServer.DownloadForRead(doc.SourceFP)
                    si.Read(fp, True, False, False)
                    pm.ReadFile(fp)
                Else
                    Dim fp As String = BRIDAVEX.Base.FileServer.DownloadForRead(fileName)
                    si.Read(fp, True, False, False)
                    pm.ReadFile(fp)
                End If
            Catch ex As Exception
                ' A read failure is logged, and the file is still processed with whatever si and
                ' pm hold.
                BulkPartApp.bpa.Log(ex)
            End Try
            Dim ss As SingleStream
            ' Multi-stream files use the stream of the document's own variant, and that variant's
            ' group properties are merged into pm so that the custom and standard lookups below
            ' see them.
            Select Case si.nStreamType
                Case STREAM_SINGLE
                    ss = si.ss
                Case STREAM_MULTI
                    ss = si.ms(doc.iVariant)
                    If si.gs IsNot Nothing Then si.gs.AddPropsTo(pm, doc.iVariant)
                Case Else
                    Throw New InvalidSmapInfoException(fileName)
            End Select
            ' nSuffix restarts at 0 for each file and only grows while that file's variants are
            ' named.
            Dim nSuffix As Integer = 0
            For j As Integer = 0 To cnt - 1
                ' Ids stay unique across files: with cnt 6, file 1's combination j 2 gets id 8.
                Dim varid As Integer = i * cnt + j
                Dim vardef As MultiInfoSet.VarDefRow = mi.VarDef.AddVarDefRow(varid, "1", "", fileName, doc.SourceFP)
                For Each pdr As MultiInfoSet.PropDefRow In mi.PropDef
                    Dim pc As PROP_CLASS = CType(pdr.nPropClass, PROP_CLASS)
                    Select Case pc
                        Case PROP_CLASS.PC_UNIT_PROP, PROP_CLASS.PC_UNIT_VARPROP, PROP_CLASS.PC_SET_PROP, PROP_CLASS.PC_OPTION_PROP
                            If Not Guids.IsEmptyGuid(pdr.guidProp) Then
                                Try
                                    ' Characteristic values are found by GUID in the file's
                                    ' property set, using the document's variant for multi streams
                                    ' and variant 0 otherwise; a failed lookup leaves no value for
                                    ' that property.
                                    Dim pi As PropItem = si.pm(si.pm.FindPropGUID(pdr.guidProp), IIf(si.nStreamType = STREAM_MULTI, doc.iVariant, 0), si.nAnyLang())
                                    If pi IsNot Nothing Then mi.PropVals.AddPropValsRow(pdr, vardef, pi.strDisplayValue)
                                Catch te As Exception

                                End Try
                            End If
                        Case PROP_CLASS.PC_CUSTOM_PROP
                            Dim propNamesRow As MultiInfoSet.PropNamesRow = mi.PropNames.FindByidPropidLang(pdr.idProp, Report.Lang)
                            If (propNamesRow IsNot Nothing) AndAlso (Len(propNamesRow.strName) > 0) AndAlso (pm.HasCustom(propNamesRow.strName)) Then
                                ' Version and dataset name are compared case-insensitively against
                                ' their localized names and are not copied.
                                If propNamesRow.strName.ToLower <> Singleton(Of LRS).Instance("strVersion", "Version").ToLower AndAlso propNamesRow.strName.ToLower <> Singleton(Of LRS).Instance("strDataSetName", "Dataset Name").ToLower Then
                                    mi.PropVals.AddPropValsRow(pdr, vardef, pm.Custom(propNamesRow.strName))
                                End If
                            End If
                        Case PROP_CLASS.PC_STD_PROP
                            ' Standard and CAD property ids are offsets from their class base, so
                            ' subtracting the base gives the FILE_ID or CAD_ID.
                            Dim idStd As FILE_ID = CType((pdr.idProp - PROP_CLASS.PC_STD_PROP), FILE_ID)
                            mi.PropVals.AddPropValsRow(pdr, vardef, pm.Std(idStd))
                        Case PROP_CLASS.PC_CAD_PROP
                            Dim idPar As CAD_ID = CType((pdr.idProp - PROP_CLASS.PC_CAD_PROP), CAD_ID)
                            ' On the managed platform only the document name is taken from the CAD
                            ' data, and every other CAD property gets an empty value.
                            If (Not Settings.ManagedPlatform) Or (idPar = CAD_ID.PR_AUTOCAD_DOCUMENTNAME) Then
                                mi.PropVals.AddPropValsRow(pdr, vardef, pm.Cad(idPar))
                            Else
                                mi.PropVals.AddPropValsRow(pdr, vardef, "")
                            End If
                    End Select
                Next
                Dim cnt_loc As Integer = cnt
                Dim strPattern As String = Report.ext.PartNames.FindBy_strOrigFileName(fileName).strNewPartNamePattern
                For Each ext As ExtPropSet.PropsRow In Report.ext.Props
                    ' j is read as a mixed-radix number with the first extended property as the
                    ' most significant digit, and cnt_loc shrinks by each property's count. With
                    ' counts 3 and 2 (cnt 6) and j 4, the first idVal is (4 mod 6) \ 2 = 2,
                    ' cnt_loc becomes 2, and the second idVal is (4 mod 2) \ 1 = 0.
                    Dim idVal As Integer = (j Mod cnt_loc) \ (cnt_loc \ ext.nExtValCount)
                    Dim valText As String = ""
                    Dim ev As ExtPropSet.ExtPropValRow = Report.ext.ExtPropVal.FindBy_idProp_idVal(ext._idProp, idVal)
                    If ev IsNot Nothing Then valText = ev.strValue
                    ' A value already taken from the file for this property is kept, and the
                    ' extended value is stored only where none exists.
                    If mi.PropVals.FindByidPropidVar(ext._idProp, vardef.idVar) Is Nothing Then mi.PropVals.AddPropValsRow(mi.PropDef.FindByidProp(ext._idProp), vardef, valText)
                    Dim s As String = "[" + ext.strName + "]"
                    ' The part name uses the value's norm code when it has one, while the stored
                    ' property value stays the plain text; a missing value turns the placeholder
                    ' into an empty string.
                    If (ev IsNot Nothing) AndAlso (Len(ev.strNormCode) > 0) Then
                        valText = ev.strNormCode
                    End If
                    strPattern = strPattern.Replace(s, valText)
                    cnt_loc = cnt_loc \ ext.nExtValCount
                Next
                ' This closes the gaps that empty placeholders leave behind, however many are side by side.
                strPattern = Text.RegularExpressions.Regex.Replace(strPattern, " {2,}", " ").Trim

                ' Raises nSuffix until the database returns "#" both for the candidate name and
                ' for that name with the header version appended. nSuffix is shared across
                ' languages, so a later language can push it past a value an earlier language
                ' accepted.
                For Each ldr As MultiInfoSet.LangDefRow In mi.LangDef
                    Dim ldd As LangData = ss.LD(ldr.idLang)
                    Do
                        Dim strFilename As String = Base.FileServer.GetFileNameWithoutExtension(ldd.strPartFileName()).Replace("_v" + ss.SH.strPartVersion, "") + "_" + Report.GetVarSuffix(nSuffix)
                        If Settings.AddVersion Then strFilename += "_v" + Report.Header(0).partVersion
                        If DB.DBDoc.GetDocFilepathByFilename(strFilename) = "#" Then
                            strFilename += "_v" + Report.Header(0).partVersion
                            If DB.DBDoc.GetDocFilepathByFilename(strFilename) = "#" Then Exit Do
                        End If
                        nSuffix += 1
                    Loop
                Next

                For Each lr As MultiInfoSet.LangDefRow In mi.LangDef
                    Dim ldd As LangData = ss.LD(lr.idLang)
                    Dim partFile As String = ldd.strPartFileName
                    ' An empty part file name in a language falls back to the default language's.
                    If (Len(partFile) = 0) Then partFile = ss.LD(Language.LANG_DEF).strPartFileName
                    Dim strFilename As String = ""
                    Dim patname As String = ""

                    ' Only the report language uses the pattern as built, and other languages swap
                    ' the original part name in it for their own part name without shortcuts.
                    If lr.idLang = Report.Lang Then
                        patname = strPattern
                    Else
                        patname = strPattern.Replace(Report.ext.PartNames.FindBy_strOrigFileName(fileName).strOldPartName, Document.DefCharSet.RemoveShortcuts(ldd.strPartName))
                    End If

                    ' Generated names come from the report-language pattern for every language.
                    ' For Latin UI languages only allowed characters are kept, and otherwise only
                    ' forbidden ones are dropped. Each run of rejected characters becomes one
                    ' underscore, so "x", two rejected characters, then "y" gives "x_y".
                    If (CType(Control, ExtPartNames).chkGenFilenames.Checked And (Len(strPattern) > 0)) Then
                        strFilename = ""
                        For Each c As Char In strPattern
                            If LRS.IsLangLatin(Singleton(Of LRS).Instance.Language()) Then
                                If BRIDAVEX.Base.FileServer.ALLOWED_PATH_PART.IndexOf(c) >= 0 Then
                                    strFilename += c
                                ElseIf Not strFilename.EndsWith("_") Then
                                    strFilename += "_"
                                End If
                            Else
                                If BRIDAVEX.Base.FileServer.FORBIDDEN_PATH_PART.IndexOf(c) < 0 Then
                                    strFilename += c
                                ElseIf Not strFilename.EndsWith("_") Then
                                    strFilename += "_"
                                End If
                            End If
                        Next
                    Else
                        ' Without generated names, the file name is the part file name minus its
                        ' version tag, plus the variant suffix found above.
                        strFilename = Base.FileServer.GetFileNameWithoutExtension(partFile.Replace("_v" + ss.SH.strPartVersion, "")) + "_" + Report.GetVarSuffix(nSuffix)
                    End If
                    ' The extension is taken from the source file.
                    strFilename = Base.FileServer.AddExtension(strFilename, BRIDAVEX.Base.FileServer.GetExtensionName(fileName))
                    mi.VarNames.AddVarNamesRow(vardef, lr, ldd.strPartFolder(), strFilename, patname)
                Next
                ' Advancing here makes the next combination's suffix search start above the suffix
                ' just used.
                nSuffix += 1
            Next
        Next
        ' Raised once, after the variants of all files exist.
        mi.OnVarsChanged()
        Return True
    End Function
End Class
