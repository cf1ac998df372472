Imports System.IO
Imports System.IO.Compression
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.BulkPartAdder
Imports C1.Win.C1FlexGrid
Imports CADTeam.Common
Imports CADTeam.Common.Streams

''' <summary>
''' The Bulk Part Adder's jobs driven as MainForm drives them (Next, Back, Finish and the pages' own controls) on a
''' database with the category Fasteners\Bolts (Diameter, Length) and part files of the CAD stand-in; then the checks
''' the steps make.
''' </summary>
<Collection("SqlServer")>
Public Class WizardTests

    ''' <summary>
    ''' Id of Fasteners\Bolts: Fill links its properties with id_cat 1, and SourceDocs files its
    ''' documents under the same id.
    ''' </summary>
    Private Const BOLTS As Integer = 1
    Private Shared m_Folder As String
    ''' <summary>
    ''' Ids of the documents SourceDocs inserts, kept in a shared field so every test that needs
    ''' them reuses one set instead of inserting more.
    ''' </summary>
    Private Shared m_Docs As Integer()
    ''' <summary>
    ''' One log shared by all tests and handed to each new BulkPartApp. The constructor empties it,
    ''' so Texts holds only the current test's messages.
    ''' </summary>
    Private Shared ReadOnly Logged As New RecordLog

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. It attaches the
    ''' fixture's Wizard database with Fill as its filler, replaces the shared app with one that
    ''' logs to Logged, and clears the log and the recorded message-box answers.
    ''' </summary>
    Public Sub New(ByVal fx As SqlServerFixture)
        fx.UseDatabase("Wizard", Sub() Fill(fx))
        BulkPartApp.bpa = New BulkPartApp With {.lm = Logged}
        Logged.Texts.Clear()
        ModalUI.Answered.Clear()
    End Sub

    ''' <summary>Fills the new database, and makes the part files and the family master in a folder of the fixture.</summary>
    Private Shared Sub Fill(ByVal fx As SqlServerFixture)
        ' The part files live under the fixture's data folder, and the generation and standard
        ' folders are set beneath them before any part is written.
        m_Folder = Path.Combine(fx.DataFolder, "wizard")
        Directory.CreateDirectory(m_Folder)
        Settings.SetValue("GenFolder", Path.Combine(m_Folder, "Gen"))
        Settings.SetValue("StandardFolder", Path.Combine(m_Folder, "Standard"))
        DBCon.Execute("INSERT INTO Languages (id_lang, isdefault) VALUES (9, 1)")
        ' Each entry holds id, smaptype and name: Diameter is property 1 with smaptype 10, and
        ' Length is property 2 with smaptype 20. The id doubles as the property's position in
        ' category 1.
        For Each p As Object() In {New Object() {1, 10, "Diameter"}, New Object() {2, 20, "Length"}}
            DBCon.Execute("INSERT INTO Properties (id_prop, guid, smaptype, unitclass, unit) VALUES (@p0, @p1, @p2, 1, 0)", p(0), PropGuid(CInt(p(0))), p(1))
            DBCon.Execute("INSERT INTO PropNames (id_prop, id_lang, name) VALUES (@p0, 9, @p1)", p(0), p(2))
            DBCon.Execute("INSERT INTO CatProps (id_cat, id_prop, position) VALUES (1, @p0, @p0)", p(0))
        Next
        ' Its navigation F.1 begins with the F node inserted next, which names it Fasteners in
        ' language 9.
        DBCon.Execute("INSERT INTO Categories (branch, version, guid, specification, navigation) VALUES ('Fasteners\Bolts', 10000, '{C1}', 'Hex bolts', 'F.1')")
        DBCon.Execute("INSERT INTO VisNavNodes (vnc, id_lang, text) VALUES ('F', 9, 'Fasteners')")
        For Each n As String In {"bolt_m6", "bolt_m8"}
            ' Two plain parts with the same title, material and supplier. The Steel material is
            ' checked later in a written file.
            Cad.Tool.NewPart(PartFile(n), {"Title=Bolt", "Material=Steel", "Supplier=ACME"})
        Next
        ' A family master with two members, each given as path:Name=value pairs. These are the
        ' values the family test maps into the part grid.
        Cad.Tool.Main({"newfamily", PartFile("flange"), PartFile("flange_1") & ":Diameter=0.05,Width=0.01", PartFile("flange_2") & ":Diameter=0.08,Width=0.012"})
    End Sub

    ''' <summary>
    ''' Builds a GUID from a one-digit id, which fills the 12-digit last group exactly: 1 gives
    ''' {00000000-0000-0000-0000-000000000001}.
    ''' </summary>
    Private Shared Function PropGuid(ByVal id As Integer) As String
        Return "{00000000-0000-0000-0000-00000000000" & id & "}"
    End Function

    Private Shared Function PartFile(ByVal name As String) As String
        Return Path.Combine(m_Folder, name & ".par")
    End Function

    Private Shared Sub Click(ByVal b As Button)
        TestUI.Raise(b, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Casts the wizard's current page, so an InvalidCastException when another page is showing
    ''' makes each call a check of where the wizard is as well.
    ''' </summary>
    Private Shared Function Page(Of T As Control)(ByVal frm As MainForm) As T
        Return CType(frm.cur.Control, T)
    End Function

    ''' <summary>A wizard for new parts, shown (the category trees select through their window).</summary>
    Private Shared Function NewWizard() As MainForm
        Dim frm As New MainForm
        frm.Init()
        frm.Show()
        Return frm
    End Function

    ''' <summary>Picks Fasteners\Bolts in the category page and goes on to the part values.</summary>
    Private Shared Sub ChooseBolts(ByVal frm As MainForm)
        Page(Of CatPropEditor)(frm).ctrCatEdit.SelectNode("Fasteners\Bolts")
        Click(frm.btnNext)
    End Sub

    ''' <summary>
    ''' Types a source name into the grid's mapping row (row 1) and raises AfterEdit as a user edit
    ''' would, so the mapping fills the column. Returns the part rows from row 2 to the end: with
    ''' two parts and four rows in all, that is rows 2 and 3.
    ''' </summary>
    Private Shared Function MappingValues(ByVal grid As EditPartGrid, ByVal col As String, ByVal input As String) As String()
        grid.Rows(1)(col) = input
        TestUI.Raise(grid, "OnAfterEdit", New RowColEventArgs(1, grid.Cols(col).Index))
        Return Enumerable.Range(2, grid.Rows.Count - 2).Select(Function(r) CStr(grid.Rows(r)(col))).ToArray()
    End Function

    ''' <summary>Two documents of the category in the database, written by the wizard's model (the extension's sources).</summary>
    Private Shared Function SourceDocs() As Integer()
        ' Built once, so later calls get the same documents and the same written files.
        If m_Docs Is Nothing Then
            Dim er As New SingleLangEditReport(Core.DbLanguage) With {.DataSource = New MultiInfo}
            er.DataSource.LoadVars({PartFile("bolt_m6"), PartFile("bolt_m8")})
            er.LoadCat(BOLTS)
            For Each row As SingleLangEditSet.PartValRow In er.PartVal
                ' _idPart 0 is bolt_m6 and gets 6, the other part gets 8, and Length is 30 for
                ' both, so no mandatory value is left empty.
                row("Diameter") = If(row._idPart = 0, "6", "8")
                row("Length") = "30"
            Next
            ' As the part values page and then the write page hand them on.
            er.UpdateVars()
            er.Update()
            ' The write must succeed, because the output paths read next come from it.
            Assert.True(er.DataSource.Write(Logged, InputMappingType.None))
            For Each v As MultiInfoSet.VarDefRow In er.DataSource.VarDef
                ' Each written file becomes a document of category 1 named Bolt plus its variant
                ' id, e.g. Bolt 0 and Bolt 1.
                DBCon.Execute("INSERT INTO Documents (id_cat, filepath, partname) VALUES (1, @p0, @p1)", v.strOutputPath, "Bolt " & v.idVar)
            Next
            ' Ordered by id, so the cached array follows insert order.
            m_Docs = DBCon.Table("SELECT id_doc FROM Documents ORDER BY id_doc").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
            er.Dispose()
        End If
        Return m_Docs
    End Function

    <Fact>
    Public Sub AddParts_FromChosenFiles_AsFastenersOfANewCategoryVersion()
        ' Inserted before the wizard opens so its category tree lists Fasteners\Nuts, and deleted
        ' once the tree has been filled.
        DBCon.Execute("INSERT INTO Categories (branch, version, guid) VALUES ('Fasteners\Nuts', 10000, '{C2}')")
        Using frm As MainForm = NewWizard()
            ' A category that is gone from the database by the time it is chosen.
            DBCon.Execute("DELETE FROM Categories WHERE branch = 'Fasteners\Nuts'")
            ' The files the file dialog gave, as the file page hands them to the data.
            frm.er.DataSource.LoadVars({PartFile("bolt_m6"), PartFile("bolt_m8")})
            ' Next from the input method page leads to the manual file page, which lists the
            ' loaded files in their order.
            Click(frm.btnNext)
            Assert.Equal({PartFile("bolt_m6"), PartFile("bolt_m8")}, Page(Of ManualOptions)(frm).lbxFiles.Items.Cast(Of String))
            Click(frm.btnNext)
            Page(Of FeatureSelect)(frm).rdbFastener.Checked = True
            Click(frm.btnNext)
            ' Queues a Yes answer for the next message box that the category selections bring up.
            ModalUI.AnswerMessageBox(DialogResult.Yes)
            Page(Of CatPropEditor)(frm).ctrCatEdit.SelectNode("Fasteners\Bolts")
            Page(Of CatPropEditor)(frm).ctrCatEdit.SelectNode("Fasteners\Nuts")
            ' Choosing the vanished Nuts logs exactly one message and, as the next asserts show,
            ' leaves Bolts as the report's category.
            Assert.Single(Logged.Texts)
            Assert.True(Page(Of CatPropEditor)(frm).UpdateReport(False))
            Assert.Equal("Fasteners\Bolts", frm.er.rowHeader.strCatBranch)
            Assert.True(frm.er.CheckMyCatVer(frm))
            ' Adds a characteristic to the category and names it Pitch, which is what gives the
            ' written parts a new category version.
            frm.er.Props.FindBy_idProp(frm.er.DataSource.AddChar().idProp).strName = "Pitch"
            Click(frm.btnNext)
            For Each row As SingleLangEditSet.PartValRow In frm.er.PartVal
                row("Pitch") = "1"
                row("Diameter") = If(row._idPart = 0, "6", "8")
                row("Length") = "30"
                row("Thread") = If(row._idPart = 0, "M6", "M8")
            Next
            Click(frm.btnNext)
            Assert.IsType(Of VisNavEditor)(frm.cur.Control)
            ' A standard tile, selected, is not renamed by a click on it.
            Dim nav As EditVisNavControl = Page(Of VisNavEditor)(frm).ctrVisNav
            nav.lvLevel.Items(0).Selected = True
            Assert.False(nav.lvLevel.LabelEdit)
            ' Next from the navigation page writes the parts; Finish then becomes enabled and
            ' closes the wizard with OK.
            Click(frm.btnNext)
            Assert.True(frm.btnFinish.Enabled)
            Click(frm.btnFinish)
            Assert.Equal(DialogResult.OK, frm.DialogResult)

            ' Written file names begin with the source names, and only the first seven characters,
            ' the length of bolt_m6, are compared.
            Assert.Equal({"bolt_m6", "bolt_m8"}, frm.FilesToLoad.Select(Function(f) FileServer.GetFileName(f).Substring(0, 7)))
            Dim written As String = frm.FilesToLoad(1)
            ' FilesToLoad(1) is bolt_m8's file, written under the custom parts folder.
            Assert.StartsWith(MultiInfo.CustomPartsFolder, written)
            Dim si As New SMAPInfo
            Assert.True(si.Read(written, True, False, False))
            Assert.Equal("2", si.ss.SH.strPartVersion)
            ' Looks Diameter up by the GUID of property 1 in any language; 8 is the value entered
            ' for bolt_m8.
            Dim diameter As PropItem = si.pm(si.pm.FindPropGUID(PropGuid(1)), 0, si.nAnyLang())
            Assert.Equal("8", diameter.strDisplayValue)
            ' Both parts of the new version carry one category GUID, and its new characteristic one GUID.
            Dim first As New SMAPInfo
            Assert.True(first.Read(frm.FilesToLoad(0), True, False, False))
            Assert.Equal(si.ss.SH.guidCat, first.ss.SH.guidCat)
            ' Compares the property GUIDs position by position, so both files must list the same
            ' properties in the same order.
            Assert.Equal(Enumerable.Range(0, si.pm.nPropSum).Select(Function(i) si.pm.guidProp(i)), Enumerable.Range(0, first.pm.nPropSum).Select(Function(i) first.pm.guidProp(i)))
            Dim pm As New Document.PropMan
            Cad.CadServer.CADMan.ReadAllProps(pm, written, True)
            ' The CAD material of the source part, Steel from Fill, is carried into the written
            ' file.
            Assert.Equal("Steel", pm.Cad(CAD_ID.CAD_MDL_MATERIAL))
            Assert.True(New BCStream().HasStream(written))
        End Using
    End Sub

    <Fact>
    Public Sub AddParts_FromFamilyMaster_MapsTheMembersVariables()
        Using frm As MainForm = NewWizard()
            Page(Of InputMethod)(frm).rdbFamily.Checked = True
            Click(frm.btnNext)
            ' As the browse button does; a damaged master chosen after it, with no CAD session running, ends the
            ' session started for it, turns the alerts back on and is refused by Next (which reads it again and logs
            ' only its error).
            Page(Of FamilyOptions)(frm).txtMaster.Text = PartFile("flange")
            Page(Of FamilyOptions)(frm).ReadFamilyInfo()
            ' Quitting the CAD session means the damaged master is read with none running, the
            ' case the asserts below cover.
            Cad.CadServer.CADMan.Quit()
            File.WriteAllText(PartFile("damaged"), "no part")
            Page(Of FamilyOptions)(frm).txtMaster.Text = PartFile("damaged")
            Page(Of FamilyOptions)(frm).ReadFamilyInfo()
            ' CAD_Get_Object returning False shows that the session started for the read was
            ' ended.
            Assert.False(Cad.CadServer.CADMan.CAD_Get_Object())
            Assert.True(Cad.CadServer.CADMan.DisplayAlerts)
            Click(frm.btnNext)
            Assert.IsType(Of FamilyOptions)(frm.cur.Control)
            ' Distinct lets the error from Next's second read repeat, while still allowing no
            ' other message.
            Assert.Single(Logged.Texts.Distinct())
            Page(Of FamilyOptions)(frm).txtMaster.Text = PartFile("flange")
            Page(Of FamilyOptions)(frm).ReadFamilyInfo()
            ' Two more Next clicks reach the category page that ChooseBolts expects.
            Click(frm.btnNext)
            Click(frm.btnNext)
            ChooseBolts(frm)
            Dim grid As EditPartGrid = Page(Of PartValEdit)(frm).fxgPartVal
            Assert.Equal(Core.GetPropColor(PROP_CLASS.PCLS_VARIANT), grid.Cols("Length").Style.BackColor)
            ' Maps the members' variables onto the grid columns: Diameter 0.05 and 0.08 come out
            ' as 50 and 80, and Width 0.01 and 0.012 as 10 and 12, a factor of 1000.
            Assert.Equal({"50", "80"}, MappingValues(grid, "Diameter", "Diameter"))
            Assert.Equal({"10", "12"}, MappingValues(grid, "Length", "Width"))
            Click(frm.btnNext)
            Assert.True(frm.btnFinish.Enabled)
            ' For a family, the files to load are the members themselves, and the family's target
            ' file exists after Next.
            Assert.Equal({"flange_1.par", "flange_2.par"}, frm.FilesToLoad.Select(Function(f) FileServer.GetFileName(f)))
            Assert.True(File.Exists(frm.er.TargetFOP))
        End Using
    End Sub

    <Fact>
    Public Sub AddParts_FromWorksheet_ColumnsByNamesRowOrLetter()
        Dim book As String = Path.Combine(m_Folder, "parts.xlsx")
        ' A header row (File, Diameter) and two data rows, which MakeWorkbook places in A1:B3.
        MakeWorkbook(book, {({"File", "Diameter"}), ({PartFile("bolt_m6"), "6"}), ({PartFile("bolt_m8"), "8"})})
        Using frm As MainForm = NewWizard()
            Page(Of InputMethod)(frm).rdbSheet.Checked = True
            ' With the workbook setting pointing at a file that does not exist, Next stays on the
            ' method page and logs only the no-sheet message.
            Settings.SetValue("ExcelWorkbook", Path.Combine(m_Folder, "missing.xlsx"))
            Click(frm.btnNext)
            Assert.IsType(Of InputMethod)(frm.cur.Control)
            Assert.Equal({Singleton(Of LRS).Instance("bpaNoExcelSheetSelected", "")}, Logged.Texts)

            Settings.SetValue("ExcelWorkbook", book)
            Click(frm.btnNext)
            Dim sheet As ExcelOptions = Page(Of ExcelOptions)(frm)
            Dim map As MultiInfoSet.InputMapDataTable = frm.er.DataSource.InputMap
            ' Without header names, rows 1 to 3 are all read as data. Columns are named by letter
            ' and the header row becomes variant 0, so column A of idVar 0 holds File.
            sheet.chkPropNames.Checked = False
            sheet.nudFirst.Value = 1
            sheet.nudLast.Value = 3
            Assert.True(sheet.UpdateReport(False))
            Assert.Equal({"idVar", "A", "B"}, map.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            Assert.Equal("File", map.FindByidVar(0)("A"))
            ' With header names, Next names the columns from row 1 and counts only the two data
            ' rows as variants.
            sheet.chkPropNames.Checked = True
            Click(frm.btnNext)
            Assert.Equal({"idVar", "File", "Diameter"}, map.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            Assert.Equal(2, frm.er.DataSource.VarCount)

            Click(frm.btnNext)
            ChooseBolts(frm)
            Dim grid As EditPartGrid = Page(Of PartValEdit)(frm).fxgPartVal
            ' strFileName takes the File column, so each variant points at the part file named in
            ' the sheet.
            Assert.Equal({PartFile("bolt_m6"), PartFile("bolt_m8")}, MappingValues(grid, "strFileName", "File"))
            Assert.Equal({"6", "8"}, MappingValues(grid, "Diameter", "Diameter"))
            ' UpdateVars copies the grid's file names into VarDef, where variant 1 now carries
            ' bolt_m8's path.
            frm.er.UpdateVars()
            Assert.Equal(PartFile("bolt_m8"), frm.er.DataSource.VarDef.FindByidVar(1).strPath)
        End Using
    End Sub

    <Fact>
    Public Sub ExtendParts_FromTheMethodPage_WritesParentParts()
        ' Makes sure the source documents exist; the test then finds them again through the
        ' category tree.
        Dim docs() As Integer = SourceDocs()
        Using frm As MainForm = NewWizard()
            Page(Of InputMethod)(frm).rdbExisting.Checked = True
            Click(frm.btnNext)
            Dim sel As ExtendOptions = Page(Of ExtendOptions)(frm)
            sel.ctrCatTree.SelectNode("Fasteners\Bolts")
            ' Selects rows 1 to 2 of column 0 in the part list, the two source parts.
            sel.ctrPartList.Select(sel.ctrPartList.GetCellRange(1, 0, 2, 0))
            Click(frm.btnNext)
            Assert.Equal(2, frm.er.SourceFiles.Count)
            ExtendByCoating(frm)
            ' Two sources times two Coating values give four parts, each named source plus value.
            ' They are sorted so the check does not depend on row order.
            Assert.Equal({"bolt_m6 black", "bolt_m6 zinc", "bolt_m8 black", "bolt_m8 zinc"}, frm.er.PartVal.Select(Function(r) r.strPartName).OrderBy(Function(n) n))
            ' Each extended part keeps its source's Diameter.
            Assert.Equal({"6", "6", "8", "8"}, frm.er.PartVal.Select(Function(r) CStr(r("Diameter"))).OrderBy(Function(d) d))
            Dim name As String = frm.er.PartVal(0).strFileName
            ' A leading | makes the first file name invalid, so Next must refuse and log a message
            ' that quotes the character.
            frm.er.PartVal(0).strFileName = "|" & name
            Logged.Texts.Clear()
            Click(frm.btnNext)
            Assert.StartsWith(Singleton(Of LRS).Instance("strInvalidPathChar", "") & ": '|'", Logged.Texts.Single())
            frm.er.PartVal(0).strFileName = name
            Click(frm.btnNext)
            Click(frm.btnNext)
            Assert.True(frm.btnFinish.Enabled)
            Dim si As New SMAPInfo
            Assert.True(si.Read(frm.FilesToLoad(0), True, False, False))
            ' The first file written is a parent part holding two parts.
            Assert.Equal(2, si.ms.nPartCount)
            Assert.StartsWith(MultiInfo.ParentPartsFolder, frm.FilesToLoad(0))
        End Using
    End Sub

    ''' <summary>Adds the characteristic Coating with the values zinc and black, and goes on to the part values.</summary>
    Private Shared Sub ExtendByCoating(ByVal frm As MainForm)
        ' AddChar returns the new characteristic's row; its id names the property in Props and
        ' keys its values below.
        Dim id As Integer = frm.er.DataSource.AddChar().idProp
        frm.er.Props.FindBy_idProp(id).strName = "Coating"
        Click(frm.btnNext)
        Dim grid As C1FlexGrid = Page(Of ExtPropValues)(frm).fxgProps
        ' Setting the value count to 2 and raising AfterEdit creates the value rows with idVal 0
        ' and 1, which are then given their texts.
        grid.Rows(1)("nExtValCount") = 2
        TestUI.Raise(grid, "OnAfterEdit", New RowColEventArgs(1, grid.Cols("nExtValCount").Index))
        frm.er.ext.ExtPropVal.FindBy_idProp_idVal(id, 0).strValue = "zinc"
        frm.er.ext.ExtPropVal.FindBy_idProp_idVal(id, 1).strValue = "black"
        Click(frm.btnNext)
        Click(frm.btnNext)
    End Sub

    <Fact>
    Public Sub ExtendParts_StartedByTheHost_OffersTheSavedTemplate()
        Dim docs() As Integer = SourceDocs()
        Dim cat As New Document.Category(BOLTS)
        ' Builds the node the host hands over from the category's branch, specification, id, GUID,
        ' norm, catalog and version.
        Dim cnode As New CatNode(cat.Branch, cat.Specification, cat.ID, cat.GUIDVer.GUID, cat.Norma, cat.Catalog, cat.GUIDVer.Version.ToInteger)
        ' Removes any template saved for {C1} version 10000, so the first pass starts without one.
        File.Delete(FileServer.BuildPath(FileServer.GetTempDirectory(), "ext_{C1}_10000.xml"))
        Using frm As New MainForm
            ' InitExt starts directly on the extension with the given documents, so the page shown
            ' first is the first page.
            frm.InitExt(cnode, docs)
            frm.Show()
            Assert.True(frm.cur.IsFirst)
            ExtendByCoating(frm)
            Click(frm.btnNext)
            Click(frm.btnNext)
            Assert.Equal(2, frm.FilesToLoad.Length)
        End Using
        ' As the host starts it again: the saved template is offered and taken; Back on the first page goes back to the host.
        Dim values As String() = Nothing, props As String() = Nothing
        ' Queues Yes for the question that offers the saved template; Answered must then hold
        ' exactly that one box.
        ModalUI.AnswerMessageBox(DialogResult.Yes)
        ' Runs when ExtendParts opens the wizard: it records the values and property names the
        ' template restored, then clicks Back on the first page.
        ModalUI.WhenShown(Function(f) TypeOf f Is MainForm,
                          Sub(f)
                              Dim frm As MainForm = CType(f, MainForm)
                              values = frm.er.ext.ExtPropVal.Select(Function(v) v.strValue).ToArray()
                              props = frm.er.Props.Select(Function(p) p.strName).ToArray()
                              Click(frm.btnBack)
                          End Sub)
        Assert.Equal(BulkPartApp.BulkAddResult.GoBack, BulkPartApp.bpa.ExtendParts(Nothing, cnode, docs))
        Assert.Single(ModalUI.Answered)
        Assert.Equal({"zinc", "black"}, values)
        Assert.Contains("Coating", props)
    End Sub

    <Fact>
    Public Sub PartValues_FileNamesAndMandatoryValues()
        Using frm As MainForm = NewWizard()
            frm.er.DataSource.LoadVars({PartFile("bolt_m6"), PartFile("bolt_m8")})
            ' Three Next clicks lead from the input method page to the category page.
            Click(frm.btnNext)
            Click(frm.btnNext)
            Click(frm.btnNext)
            ChooseBolts(frm)
            Dim rows() As SingleLangEditSet.PartValRow = frm.er.PartVal.ToArray()
            ' Sets the second part's file name, tries Next with an empty log, and returns the
            ' first line of the one message logged.
            Dim check = Function(name As String) As String
                            rows(1).strFileName = name
                            Logged.Texts.Clear()
                            Click(frm.btnNext)
                            Return Logged.Texts.Single().Split(CChar(vbCr))(0)
                        End Function
            ' Each case fails a different check: an invalid character, a .psm extension, a name
            ' equal to the first part's except for case, and last a valid name that still fails
            ' because Diameter and Length are empty.
            Assert.Equal(Singleton(Of LRS).Instance("strInvalidPathChar", ""), check("bolt|m8.par"))
            Assert.Equal(Singleton(Of LRS).Instance("bpaFileNameExtensionMismatch", ""), check("bolt_m8.psm"))
            Assert.Equal(Singleton(Of LRS).Instance("bpaFileNamesNotUnique", ""), check("BOLT_M6.par"))
            Assert.Equal(Singleton(Of LRS).Instance("bpaMandatoryValueEmpty", ""), check("bolt_m8.par"))
            Assert.IsType(Of PartValEdit)(frm.cur.Control)
            For Each row As SingleLangEditSet.PartValRow In rows
                row("Diameter") = "6"
                row("Length") = "30"
            Next
            Click(frm.btnNext)
            ' With the values filled, Next reaches the write log page.
            Assert.IsType(Of WriteLog)(frm.cur.Control)
            ' Back on the part values, one part is removed; the last one cannot be.
            Click(frm.btnBack)
            Dim edit As PartValEdit = Page(Of PartValEdit)(frm)
            ' Selects the second part row and removes it. Selecting the remaining row then leaves
            ' one variant, and removal is disabled.
            edit.fxgPartVal.Select(2, 1)
            edit.mnuRemovePartRow.PerformClick()
            edit.fxgPartVal.Select(1, 2)
            Assert.Equal(1, frm.er.DataSource.VarCount)
            Assert.False(edit.mnuRemovePartRow.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Steps_RefuseMissingFilesCategoryMembersAndTooManyVariants_CancelEndsTheWizard()
        ' Clicks Cancel as soon as AddParts shows its wizard, which must then report Cancel.
        ModalUI.WhenShown(Function(f) TypeOf f Is MainForm, Sub(f) Click(CType(f, MainForm).btnCancel))
        Assert.Equal(BulkPartApp.BulkAddResult.Cancel, BulkPartApp.bpa.AddParts(Nothing))
        Using frm As MainForm = NewWizard()
            Click(frm.btnNext)
            ' Next from the manual page with no files loaded shows a message, answered OK, and the
            ' wizard stays on that page.
            ModalUI.AnswerMessageBox(DialogResult.OK)
            Click(frm.btnNext)
            Assert.IsType(Of ManualOptions)(frm.cur.Control)
            Click(frm.btnBack)
            Page(Of InputMethod)(frm).rdbFamily.Checked = True
            Click(frm.btnNext)
            Dim fam As FamilyOptions = Page(Of FamilyOptions)(frm)
            fam.txtMaster.Text = PartFile("flange")
            fam.ReadFamilyInfo()
            ' Unchecks every family member, so the next Next logs the member-not-selected message.
            For Each r As DataRow In CType(fam.fxgMembers.DataSource, DataTable).Rows
                r(0) = False
            Next
            Click(frm.btnNext)
            ' Moves the master's write time a minute ahead before it is read again. With one
            ' member then checked, Next logs the member-status message and stays on the family
            ' page.
            File.SetLastWriteTimeUtc(PartFile("flange"), Date.UtcNow.AddMinutes(1))
            fam.ReadFamilyInfo()
            CType(fam.fxgMembers.DataSource, DataTable).Rows(0)(0) = True
            Click(frm.btnNext)
            Assert.Equal({"bpaFamilyMemberNotSelected", "bpaFamilyMemberStatus"}.Select(Function(k) Singleton(Of LRS).Instance(k, "")), Logged.Texts)
            Assert.IsType(Of FamilyOptions)(frm.cur.Control)
            ' Sets the master's time into the past, so later tests do not see the shifted time.
            File.SetLastWriteTimeUtc(PartFile("flange"), Date.UtcNow.AddMinutes(-10))
        End Using
        ' The only box answered in this part of the test is the no-files message from the manual
        ' page.
        Assert.Equal({"bpaNoBulkFile"}.Select(Function(k) Singleton(Of LRS).Instance(k, "")), ModalUI.Answered)

        Dim rep As New SingleLangEditReport(Core.DbLanguage) With {.DataSource = New MultiInfo, .ext = New ExtPropSet}
        ' Bound first while there is no extension property.
        Dim values As New WizExtValueStep With {.Report = rep}
        For i As Integer = 1 To 3
            rep.ext.Props.AddPropsRow(i, 10, "P" & i, 36, True, "", "", "")
        Next
        values.RebindReport()
        Logged.Texts.Clear()
        Assert.True(values.Validate(Logged))
        ' Raising the first property's value count to 37 makes the step refuse and log the
        ' too-many-variants message.
        values.Report.ext.Props(0).nExtValCount = 37
        Assert.False(values.Validate(Logged))
        Assert.StartsWith(Singleton(Of LRS).Instance("bpaExtTooManyVariants", ""), Logged.Texts.Single())
        rep.Dispose()
    End Sub

    <Fact>
    Public Sub CategoryStep_NeedsACategoryACharacteristicAndAValidName()
        Dim cat As New WizCatPropStep With {.Report = New SingleLangEditReport(Core.DbLanguage) With {.DataSource = New MultiInfo}}
        ' Three failures in turn: an empty branch asks for a category, Bolts without a
        ' characteristic asks for one, and a 33-character name is refused once a characteristic
        ' exists. Only that long branch exceeds 20 characters.
        For Each branch As String In {"", "Fasteners\Bolts", "Fasteners\" & New String("B"c, 33)}
            cat.Report.rowHeader.strCatBranch = branch
            If branch.Length > 20 Then cat.DataSource.AddChar()
            ModalUI.AnswerMessageBox(DialogResult.OK)
            Assert.False(cat.Validate(Logged))
        Next
        ' Answered texts are compared up to the first colon, since the name message adds detail
        ' after it.
        Assert.Equal({"bpaSelectCategory", "bpaAddChar", "strCategory"}.Select(Function(k) Singleton(Of LRS).Instance(k, "")), ModalUI.Answered.Select(Function(t) t.Split(":"c)(0)))
        cat.Report.rowHeader.strCatBranch = "Fasteners\Bolts"
        Assert.True(cat.Validate(Logged))
        ' Another report, disposed, leaves the shared categories to this one.
        Call New SingleLangEditReport(Core.DbLanguage).Dispose()
        Assert.Equal("Fasteners\Bolts", cat.Report.LoadCat(BOLTS).Branch)
        Assert.True(cat.DataSource.HasLang(Core.DbLanguage))

        ' The page's tree: a refused name ends the editing; a category named while a child is added, or renamed,
        ' keeps its child categories.
        Using f As New Form
            Dim tree As New CatTreeEditor
            f.Controls.Add(tree)
            f.Show()
            tree.Nodes.Add(New CatNode("Fasteners", "", BOLTS, "{C1}", 0, 0, 10000))
            ' Types into the tree's label edit box, the one TextBox the tree holds while a name is
            ' being edited.
            Dim enterName = Sub(name As String) tree.Controls.OfType(Of TextBox).Single().Text = name
            tree.AddCategoryToSelected()
            ' The name Fasteners is refused: the message answered OK ends the edit, and LabelEdit
            ' goes off.
            enterName("Fasteners")
            ModalUI.AnswerMessageBox(DialogResult.OK)
            tree.SelectedNode.EndEdit(False)
            Assert.False(tree.LabelEdit)
            ' The selected category is renamed Special while a child Hex is added under it, then
            ' renamed Specials; the child's branch must follow the rename.
            tree.EditSelectedCategory()
            enterName("Special")
            tree.AddCategoryToSelected()
            enterName("Hex")
            tree.SelectedNode.EndEdit(False)
            ' Nodes(1) is the second top-level node, the category named Special.
            tree.SelectedNode = CType(tree.Nodes(1), CatNode)
            tree.EditSelectedCategory()
            enterName("Specials")
            tree.SelectedNode.EndEdit(False)
            Assert.Equal("Specials\Hex", CType(tree.Nodes(1).Nodes(0), CatNode).CatBranch)
        End Using
        cat.Report.Dispose()
    End Sub

    ''' <summary>An .xlsx file whose first sheet holds <paramref name="rows"/> as text cells.</summary>
    Private Shared Sub MakeWorkbook(ByVal file As String, ByVal rows As String()())
        ' ZipFile.Open in Create mode fails on an existing file, so a workbook left by an earlier
        ' run is deleted first.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Const ns As String = "http://schemas.openxmlformats.org/"
        ' Each value is an inline string cell, so no shared-strings part is needed. Row i and
        ' column j give references such as B1 for i = 0, j = 1, with letters running only from A
        ' to Z.
        Dim cells As String = String.Concat(rows.Select(Function(r, i) "<row r=""" & (i + 1) & """>" & String.Concat(r.Select(Function(v, j) "<c r=""" & ChrW(65 + j) & (i + 1) & """ t=""inlineStr""><is><t>" & Security.SecurityElement.Escape(v) & "</t></is></c>")) & "</row>"))
        Using z As ZipArchive = ZipFile.Open(file, ZipArchiveMode.Create)
            ' The five parts a minimal workbook needs: content types, the package relation to the
            ' workbook, the workbook with one sheet named Parts, its relation to the sheet, and
            ' the sheet data.
            For Each part As String() In {
                ({"[Content_Types].xml", "<Types xmlns=""" & ns & "package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"}),
                ({"_rels/.rels", "<Relationships xmlns=""" & ns & "package/2006/relationships""><Relationship Id=""rId1"" Type=""" & ns & "officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"}),
                ({"xl/workbook.xml", "<workbook xmlns=""" & ns & "spreadsheetml/2006/main"" xmlns:r=""" & ns & "officeDocument/2006/relationships""><sheets><sheet name=""Parts"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"}),
                ({"xl/_rels/workbook.xml.rels", "<Relationships xmlns=""" & ns & "package/2006/relationships""><Relationship Id=""rId1"" Type=""" & ns & "officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"}),
                ({"xl/worksheets/sheet1.xml", "<worksheet xmlns=""" & ns & "spreadsheetml/2006/main""><sheetData>" & cells & "</sheetData></worksheet>"})}
                Using w As New StreamWriter(z.CreateEntry(part(0)).Open())
                    w.Write(part(1))
                End Using
            Next
        End Using
    End Sub

End Class
