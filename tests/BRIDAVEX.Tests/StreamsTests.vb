Imports System.IO
Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.Cad.CadServer
Imports BRIDAVEX.Document

''' <summary>
''' The metadata streams and file properties of part files, written and read back the way the Bulk Part Adder
''' writes a part (MultiInfo.ToSingleStream, ToMultiStream, WriteVar) and reads one (ReadFileProps,
''' WizExtPartNames); then the rules the grids and steps rest on.
''' </summary>
Public Class StreamsTests

    ''' <summary>
    ''' Each test makes a fresh empty stream file with a unique .par name in the temp folder and
    ''' deletes it at its end.
    ''' </summary>
    Private Shared Function NewPartFile() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "h5_" & Guid.NewGuid().ToString("N") & ".par")
        StreamFile.CreateFile(path)
        Return path
    End Function

    <Fact>
    Public Sub SingleStream_WrittenIntoPartFile_ReadsBack()
        Dim path As String = NewPartFile()
        ' As MultiInfo.ToSingleStream and WriteVar build it.
        Dim si As New SMAPInfo
        ' A single stream holds one part: the header takes the version and norm, LangInfo the
        ' category branch per language, and PartLangInfo the part's name and file name under part
        ' index 0.
        si.nStreamType = STREAM_TYPE.STRT_SINGLE
        si.ss.SH.strPartVersion = "2"
        si.ss.SH.nNormID = NORM_ID.DIN
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Fasteners\Bolts\Hex", "")
        si.ids.PartLangInfo.AddPartLangInfoRow(0, Language.English, "Bolt M8", "bolt_m8.par", "")
        si.ids.PartInfo.AddPartInfoRow(0, "1", "")
        Dim pi As New PropItem
        ' The property is a CAD distance in unit 1, shown as "25"; its English name goes into the
        ' property data set's Lang table under its iProp.
        pi.strUnitClass = UnitMan.UnitClassToString(UNIT_CLASS.UCLS_CADDISTANCE)
        pi.nUnit = CType(1, UNIT)
        pi.setDisplayValue("25")
        si.pm.AddItem(pi)
        si.pm.pds.Lang.AddLangRow(pi.iProp, Language.English, "Length")
        Dim lh As LangHeader = si.ss.LH(Language.English)
        ' An empty category spec is set to the deepest category level: "Fasteners\Bolts\Hex" has 3
        ' levels, and level 2 is "Hex", which is what is read back.
        If Len(lh.strCatSpec) < 1 Then lh.strCatSpec = lh.getCatLevels(lh.getCatLevelSum - 1)
        ' Check must pass before the stream is written.
        Assert.True(si.Check)
        ' The property keeps the catalog's GUID; the category and the part, which lack one, get theirs.
        Dim guid As String = "{6B29FC40-CA47-1067-B31D-00DD010662DA}"
        ' The property's GUID is set before AssignGUIDs so that it is kept; AssignGUIDs logs to a
        ' RecordLog, so no message box opens.
        si.pm.guidProp(0) = guid
        GUIDS.DataGuide.dg.AssignGUIDs(si, New RecordLog)
        si.Write(path)

        ' As WizExtPartNames reads it.
        Dim back As New SMAPInfo()
        back.Read(path, True, False, False)
        Assert.Equal(STREAM_TYPE.STREAM_SINGLE, back.nStreamType)
        Assert.Equal("Bolt M8", back.ss.LD(Language.English).strPartName)
        ' The part file name written for English is read back under LANG_DEF.
        Assert.Equal("bolt_m8.par", back.ss.LD(Language.LANG_DEF).strPartFileName())
        Assert.Equal("Hex", back.ss.LH(Language.English).strCatSpec)
        Assert.Equal(NORM_ID.DIN, back.ss.SH.nNormID)
        Assert.Equal("2", back.ss.SH.strPartVersion)
        Assert.False(Guids.IsEmptyGuid(back.ss.SH.guidCat))
        Assert.False(Guids.IsEmptyGuid(back.ids.PartInfo.Rows(0)("guidPart").ToString()))
        ' The property is found by its GUID given in lower case, then picked by property index,
        ' part 0 and any language.
        Dim item As PropItem = back.pm(back.pm.FindPropGUID(guid.ToLower()), 0, back.nAnyLang())
        Assert.Equal("25", item.strDisplayValue)
        Assert.Equal("Length", item.strName)
        ' The empty GUID matches no property, and a single stream is read without a generic
        ' stream.
        Assert.Null(back.pm(back.pm.FindPropGUID(Guids.EMPTY_GUID), 0, back.nAnyLang()))
        Assert.Null(back.gs)
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub MultiStream_KeepsEachPartsValuesAndFileProps()
        Dim path As String = NewPartFile()
        ' As MultiInfo.ToMultiStream builds it: the same property i in every part ifi.
        Dim si As New SMAPInfo(STREAM_TYPE.STRT_MULTI)
        si.gs = New GenStream
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Fasteners\Nuts", "Nuts")
        For ifi As Integer = 0 To 1
            si.ids.PartLangInfo.AddPartLangInfoRow(ifi, Language.English, "Nut " & ifi, "nut" & ifi & ".par", "")
            si.ids.PartInfo.AddPartInfoRow(ifi, "1", "")
            Dim pi As New PropItem(0, ifi, 0)
            pi.strUnit = "mm"
            pi.setDisplayValue(CStr(10 + ifi))
            si.pm.SetItem(pi)
            If ifi = 0 Then si.pm.pds.Lang.AddLangRow(pi.iProp, Language.English, "Width")
            Dim p As New PropMan
            p.NewStd(FILE_ID.TITLE, "Nut " & ifi)
            p.NewCustom("Supplier", "ACME " & ifi)
            si.gs.SetPropsFrom(p, ifi)
        Next
        Assert.True(si.Check)
        si.Write(path)

        ' As WizExtPartNames reads a family part: its variant of the stream and of the generic stream.
        Dim back As New SMAPInfo()
        back.Read(path, True, False, False)
        Assert.Equal(STREAM_TYPE.ST_FOP_MultiStream, back.nStreamType)
        Assert.Equal(2, back.ms.nPartCount)
        Assert.Equal("Nut 1", back.ms(1).LD(Language.English).strPartName)
        ' Part 1's value was written as 10 + 1, so it reads back as "11".
        Assert.Equal("11", back.pm(0, 1, Language.English).strDisplayValue)
        Dim pm As New PropMan
        ' AddPropsTo copies only part 1's file properties into the new PropMan, so its title and
        ' supplier come back.
        back.gs.AddPropsTo(pm, 1)
        Assert.Equal("Nut 1", pm.Std(FILE_ID.TITLE))
        Assert.Equal("ACME 1", pm.Custom("Supplier"))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub PartProperties_WrittenAndReadBack()
        Dim path As String = NewPartFile()
        ' As WriteVar writes a part's properties.
        Dim pm As New PropMan
        pm.NewStd(FILE_ID.TITLE, "Bolt")
        pm.NewCad(CAD_ID.CAD_REVISION, "")
        ' Setting the same CAD property twice keeps the second value: "B" is read back.
        pm.NewCad(CAD_ID.CAD_REVISION, "B")
        pm.NewCustom("Supplier", "ACME")
        pm.NewCustom("Version", "")
        ' Custom names are compared without regard to case, so "supplier" clashes with "Supplier"
        ' and throws.
        Assert.Throws(Of ArgumentException)(Sub() pm.NewCustom("supplier", "x"))
        CADMan.WriteAllProps(path, pm, True, False)

        ' As MultiInfo.ReadFileProps reads it.
        Dim back As New PropMan
        CADMan.ReadAllProps(back, path, True)
        Assert.Equal("Bolt", back.Std(FILE_ID.TITLE))
        ' A standard property never set reads back as an empty string.
        Assert.Equal("", back.Std(FILE_ID.AUTHOR))
        Assert.Equal("B", back.Cad(CAD_ID.CAD_REVISION))
        Dim custom As String() = back.Cast(Of PropValTwin).Where(Function(p) p.SmapTyp = PROP_CLASS.PCLS_CUSTOM AndAlso Document.Document.IsReportableProp(p.Name)).Select(Function(p) p.Name & "=" & p.strVal).ToArray()
        ' Among the reportable custom properties only Supplier comes back; the empty Version does
        ' not.
        Assert.Equal({"Supplier=ACME"}, custom)
        ' As EditPropGrid checks a new custom property's name.
        Dim lm As New RecordLog
        ' Supplier is accepted, while Title and a blank name are refused; each refusal logs one
        ' text, hence 2.
        Assert.True(PropMan.CheckCustomName("Supplier", lm))
        Assert.False(PropMan.CheckCustomName("Title", lm))
        Assert.False(PropMan.CheckCustomName(" ", lm))
        Assert.Equal(2, lm.Texts.Count)
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub CategoryBranches_SplitAndJoinAtTheSeparator()
        ' Branches are split at the backslash: a one-level branch is its own last category and has
        ' an empty parent.
        Assert.Equal("Hex", SMAPInfo.GetLastCat("Fasteners\Bolts\Hex"))
        Assert.Equal("Fasteners", SMAPInfo.GetLastCat("Fasteners"))
        Assert.Equal("Fasteners\Bolts", SMAPInfo.GetParentCatBranch("Fasteners\Bolts\Hex"))
        Assert.Equal("", SMAPInfo.GetParentCatBranch("Fasteners"))
        ' BuildCatBranch puts the separator in only when both sides are non-empty.
        Assert.Equal("Fasteners\Bolts\V2", SMAPInfo.BuildCatBranch("Fasteners\Bolts", "V2"))
        Assert.Equal("V2", SMAPInfo.BuildCatBranch("", "V2"))
        Assert.Equal("Fasteners", SMAPInfo.BuildCatBranch("Fasteners", ""))
    End Sub

    <Fact>
    Public Sub Units_ConvertAndFormatAsTheGridsShowThem()
        ' As EditPartGrid shows a family variable (CAD units) in the property's unit.
        Dim prop As New PropItem
        prop.strUnit = "mm"
        prop.nMultiValClass = MULTI_VAL_CLASS.MVC_MULTIVAL
        ' The stored value is in metres, shown in the property's unit: 0.0254 m is "25.4" mm.
        prop.setVal(0.0254, 0)
        Assert.Equal("25.4", prop.strDisplayValue())
        ' In a multi-value text each item is converted on its own: "1in" becomes 25.4, and the
        ' bare 2 stays in mm.
        prop.setDisplayValue("1in; 2")
        Assert.Equal("25.4; 2", prop.strDisplayValue())
        ' As EditPropertyGrid validates a value against its unit.
        Dim fmt As New VAL_FORMAT
        ' "50 cm" as a CAD distance in unit 1 gives 0.5, and fmt reports the integer form of the
        ' number.
        Assert.Equal(0.5, CDbl(UnitMan.ValueFromStringAndUnit("50 cm", UNIT_CLASS.UCLS_CADDISTANCE, CType(1, UNIT), fmt)), 9)
        Assert.Equal(VAL_FORMAT.VF_INTEGER, fmt)
        ' A text that is no number throws FormatException for a distance, but a text-class value
        ' is returned as given.
        Assert.Throws(Of FormatException)(Function() UnitMan.ValueFromStringAndUnit("ten", UNIT_CLASS.UCLS_CADDISTANCE, UNIT.UN_DEFAULT_UNIT, fmt))
        Assert.Equal("abc", UnitMan.ValueFromStringAndUnit("abc", UNIT_CLASS.TEXT_U, UNIT.TEXT_U, fmt))
        ' As EditPropGrid fills its combos and resets a unit.
        Dim uc As UNIT_CLASS = UnitMan.UnitClassFromString(UnitMan.UnitClassToString(UNIT_CLASS.UCLS_ANGLE))
        Assert.Equal(UNIT_CLASS.UCLS_ANGLE, uc)
        ' The default angle unit is "deg", all its units are joined with '|', and the text class
        ' has a single unit of variable type TEXT_V.
        Assert.Equal("deg", UnitMan.UnitToString(uc, UNIT.UN_DEFAULT_UNIT))
        Assert.Equal("deg|rad", UnitMan.AllUnitStrings(uc))
        Assert.Single(UnitMan.AllUnits(UNIT_CLASS.TEXT_U))
        Assert.Equal(VAR_TYPE.TEXT_V, UnitMan.UnitClassVarType(UNIT_CLASS.TEXT_U))
    End Sub

    <Fact>
    Public Sub NormStrings_RoundTripAndRefuseUnknown()
        ' CatPropEditor lists NormToString(0..19) and takes the index as the norm, so all differ.
        Dim names As String() = Enumerable.Range(0, 20).Select(Function(i) StreamHeader.NormToString(CType(i, NORM_ID))).ToArray()
        Assert.Equal(20, names.Distinct().Count())
        Assert.Equal("", names(0))
        For i As Integer = 0 To 19
            Assert.Equal(CType(i, NORM_ID), StreamHeader.NormFromString(names(i)))
        Next
        ' NormFromString ignores case, and an unknown name or a bare number such as "25" throws.
        Assert.Equal(NORM_ID.DIN, StreamHeader.NormFromString("din"))
        Assert.ThrowsAny(Of Exception)(Function() StreamHeader.NormFromString("NoSuchNorm"))
        Assert.ThrowsAny(Of Exception)(Function() StreamHeader.NormFromString("25"))
    End Sub

End Class
