Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.DB
Imports BRIDAVEX.Document

''' <summary>
''' A database of documents on the SQL Server stand-in: screws, nuts and washers in three categories, with
''' characteristics (diameter and length in mm, thread), a file property, a custom property and the CAD material and
''' density, and their values for each document.
''' </summary>
Public Module DocTestDB

    Public Const SCREWS As Integer = 1, NUTS As Integer = 2, WASHERS As Integer = 3
    Public Const DIAMETER As Integer = 10, LENGTH As Integer = 11, THREAD As Integer = 12, TITLE As Integer = 301, MATERIAL As Integer = 354, DENSITY As Integer = 355, SUPPLIER As Integer = 400

    ''' <summary>Makes the database current, creating it on first use.</summary>
    Public Sub Use(ByVal fx As SqlServerFixture)
        fx.UseDatabase("Docs", Sub() Fill(fx))
    End Sub

    ''' <summary>Fills the new database; the documents' files are named in the fixture's data folder.</summary>
    Private Sub Fill(ByVal fx As SqlServerFixture)
        For Each c As String In {"Screws\Hex\ISO 4017", "Nuts\Hex\ISO 4032", "Washers\Flat\ISO 7089"}
            DBCon.Execute("INSERT INTO Categories (branch, version, guid) VALUES (@p0, 10000, @p1)", c, "{C" & c.Length & "}")
        Next
        ' id, class, unit class, unit, shortcut, English name, German name
        For Each p As Object() In {New Object() {DIAMETER, 10, 1, 1, "D", "Diameter", "Durchmesser"}, New Object() {LENGTH, 10, 1, 1, "L", "Length", "Länge"},
                                   New Object() {THREAD, 40, 3, 1, "", "Thread", "Gewinde"}, New Object() {TITLE, 300, 0, 0, "", "Title", "Titel"},
                                   New Object() {MATERIAL, 350, 0, 0, "", "Material", "Werkstoff"}, New Object() {DENSITY, 350, 0, 0, "", "Density", "Dichte"}, New Object() {SUPPLIER, 400, 0, 0, "", "Supplier", "Lieferant"}}
            DBCon.Execute("INSERT INTO Properties (id_prop, guid, smaptype, unitclass, unit, shortcut) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", p(0), "{P" & p(0) & "}", p(1), p(2), p(3), p(4))
            DBCon.Execute("INSERT INTO PropNames (id_prop, id_lang, name) VALUES (@p0, 9, @p1)", p(0), p(5))
            DBCon.Execute("INSERT INTO PropNames (id_prop, id_lang, name) VALUES (@p0, 7, @p1)", p(0), p(6))
        Next
        For Each cp As Integer() In {New Integer() {SCREWS, DIAMETER, LENGTH, THREAD, MATERIAL, DENSITY, SUPPLIER}, New Integer() {NUTS, DIAMETER, THREAD, MATERIAL, DENSITY}, New Integer() {WASHERS, DIAMETER, TITLE, MATERIAL, DENSITY}}
            For i As Integer = 1 To cp.Length - 1
                DBCon.Execute("INSERT INTO CatProps (id_cat, id_prop, position) VALUES (@p0, @p1, @p2)", cp(0), cp(i), i)
            Next
        Next
        ' category, part name, variant, then property id = value pairs
        For Each d As Object() In {New Object() {SCREWS, "ISO 4017 M6x20", 1, DIAMETER, "6", LENGTH, "20", THREAD, "M6", MATERIAL, "Steel", DENSITY, "7850 kg/m^3", SUPPLIER, "ACME"},
                                   New Object() {SCREWS, "ISO 4017 M8x30", 2, DIAMETER, "8", LENGTH, "30", THREAD, "M8", MATERIAL, "Steel", DENSITY, "7850 kg/m^3"},
                                   New Object() {SCREWS, "ISO 4017 M10x100", 3, DIAMETER, "10", LENGTH, "100", THREAD, "M10", SUPPLIER, "Bolt Co"},
                                   New Object() {NUTS, "ISO 4032 M6", 1, DIAMETER, "6", THREAD, "M6", MATERIAL, "Brass", DENSITY, "8500 kg/m^3"},
                                   New Object() {NUTS, "iso 4032 m8", 2, DIAMETER, "8", THREAD, "M8"},
                                   New Object() {WASHERS, "ISO 7089 6", 1, DIAMETER, "6.4", TITLE, "Washer 6"}}
            DBCon.Execute("INSERT INTO Documents (id_cat, filepath, partname, variant) VALUES (@p0, @p1, @p2, @p3)", d(0), IO.Path.Combine(fx.DataFolder, CStr(d(1)).Replace(" ", "_") & ".par"), d(1), d(2))
            Dim id As Integer = CInt(DBCon.Scalar("SELECT MAX(id_doc) FROM Documents"))
            For i As Integer = 3 To d.Length - 1 Step 2
                DBCon.Execute("INSERT INTO DocProps (id_doc, id_prop, value) VALUES (@p0, @p1, @p2)", id, d(i), d(i + 1))
            Next
        Next
    End Sub

    ''' <summary>A report over the documents of a category, with the category's properties, as a host makes it.</summary>
    Public Function CategoryReport(ByVal cat As Integer, Optional ByVal docs As DBDocArray = Nothing) As TableReport
        Dim tr As New TableReport
        tr.Pfilter.AddFrom(DBCache.CatProp.FindByID_CAT(cat))
        If docs Is Nothing Then docs = New MultiDocArray
        tr.DataSource = docs
        Dim f As New DocDNFTerm
        f.AddDocClause(DOCATTRIB.ID_CAT, Comparation.EQ, cat)
        docs.Filter.DocFilter.Add(f)
        docs.Filter.UpdateFilterContent()
        Return tr
    End Function

End Module
