Imports System.Reflection

Namespace CADTeam.Common.Streams.Datasets

    ''' <summary>A table of a stream's data set: its columns, and rows of type TRow.</summary>
    Public Class StreamTable(Of TRow As DataRow)
        Inherits DataTable

        ''' <summary>A table named <paramref name="name"/> with the columns given as name, type, name, type...</summary>
        Public Sub New(ByVal name As String, ByVal ParamArray columns As Object())
            ' The columns come in pairs: an odd element names a column and the next gives its
            ' type. An odd count makes the last columns(i + 1) throw.
            MyBase.New(name)
            For i As Integer = 0 To columns.Length - 1 Step 2
                Me.Columns.Add(CStr(columns(i)), CType(columns(i + 1), Type))
            Next
        End Sub

        Protected Overrides Function GetRowType() As Type
            ' Makes row arrays, such as those of GetChildRows, have element type TRow.
            Return GetType(TRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The binding flags reach non-public constructors, such as VarRow's Friend one. Each
            ' TRow needs a constructor taking a single DataRowBuilder.
            Return CType(Activator.CreateInstance(GetType(TRow), BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Object() {builder}, Nothing), DataRow)
        End Function

        ''' <summary>Adds a row with these values, in the order of the columns.</summary>
        Protected Function AddRow(ByVal ParamArray values As Object()) As TRow
            ' ItemArray fills the columns in their order before the row is added, so the
            ' constraints see the full row. More values than columns throw an ArgumentException.
            Dim r As TRow = CType(Me.NewRow(), TRow)
            r.ItemArray = values
            Me.Rows.Add(r)
            Return r
        End Function

    End Class

    ''' <summary>The part and category data of a metadata stream (SMAPInfo.ids).</summary>
    Public Class SMAPInfoSet
        Inherits DataSet

        ''' <summary>
        ''' Its rows are built through NewRow, as plain DataRows.
        ''' </summary>
        Public ReadOnly Header As New StreamTable(Of DataRow)("Header", "nStreamType", GetType(Integer), "strPartVersion", GetType(String), "nNormID", GetType(Integer), "dtPartDate", GetType(DateTime), "strVisNavCat", GetType(String), "nCatalogID", GetType(Integer), "guidCat", GetType(String), "strPreviewCode", GetType(String))
        Public ReadOnly LangInfo As New LangInfoDataTable
        Public ReadOnly PartLangInfo As New PartLangInfoDataTable
        Public ReadOnly PartInfo As New PartInfoDataTable

        Public Sub New()
            MyBase.New("SMAPInfoSet")
            ' Tables are added in this order, so each table's index in Tables follows it.
            Me.Tables.AddRange(New DataTable() {Header, LangInfo, PartLangInfo, PartInfo})
        End Sub

        ''' <summary>The category path and specification in each language.</summary>
        Public Class LangInfoDataTable
            Inherits StreamTable(Of DataRow)
            Public Sub New()
                ' DataGuide.AssignGUIDs selects rows by idLang and reads strCatPath to build the
                ' key of a category's GUID.
                MyBase.New("LangInfo", "idLang", GetType(Integer), "strCatPath", GetType(String), "strCatSpec", GetType(String))
            End Sub
            Public Function AddLangInfoRow(ByVal idLang As Language, ByVal strCatPath As String, ByVal strCatSpec As String) As DataRow
                ' The Language value is stored as its integer, so a filter must also use the
                ' number, as "idLang=" & CInt(...).
                Return AddRow(CInt(idLang), strCatPath, strCatSpec)
            End Function
        End Class

        ''' <summary>The name, file name and folder of each part in each language.</summary>
        Public Class PartLangInfoDataTable
            Inherits StreamTable(Of DataRow)
            Public Sub New()
                MyBase.New("PartLangInfo", "idPart", GetType(Integer), "idLang", GetType(Integer), "strPartName", GetType(String), "strPartFileName", GetType(String), "strPartFolder", GetType(String))
            End Sub
            Public Function AddPartLangInfoRow(ByVal idPart As Integer, ByVal idLang As Language, ByVal strPartName As String, ByVal strPartFileName As String, ByVal strPartFolder As String) As DataRow
                Return AddRow(idPart, CInt(idLang), strPartName, strPartFileName, strPartFolder)
            End Function
        End Class

        ''' <summary>The priority and GUID of each part.</summary>
        Public Class PartInfoDataTable
            Inherits StreamTable(Of DataRow)
            Public Sub New()
                ' DataGuide.AssignGUIDs rewrites guidPart in every row, giving a new GUID where it
                ' holds none or cannot be read.
                MyBase.New("PartInfo", "idPart", GetType(Integer), "strPriority", GetType(String), "guidPart", GetType(String))
            End Sub
            Public Function AddPartInfoRow(ByVal idPart As Integer, ByVal strPriority As String, ByVal guidPart As String) As DataRow
                Return AddRow(idPart, strPriority, guidPart)
            End Function
        End Class

    End Class

    ''' <summary>The properties of a metadata stream (SMAPInfo.pm.pds): definitions, values per part, names per language.</summary>
    Public Class PropSet
        Inherits DataSet

        ''' <summary>
        ''' guidProp is a string column.
        ''' </summary>
        Public ReadOnly Prop As New StreamTable(Of DataRow)("Prop", "iProp", GetType(Integer), "strVariable", GetType(String), "strUnitClass", GetType(String), "strUnit", GetType(String), "strLabel", GetType(String), "nFlags", GetType(Integer), "nMultiValClass", GetType(Integer), "guidProp", GetType(String))
        ''' <summary>
        ''' A value row is keyed by property, part and index, so one property may hold several
        ''' values per part.
        ''' </summary>
        Public ReadOnly Val As New StreamTable(Of DataRow)("Val", "iProp", GetType(Integer), "iPart", GetType(Integer), "iVal", GetType(Integer), "strVal", GetType(String), "numVal", GetType(Double))
        Public ReadOnly Lang As New LangDataTable

        Public Sub New()
            MyBase.New("PropSet")
            Me.Tables.AddRange(New DataTable() {Prop, Val, Lang})
        End Sub

        ''' <summary>The name of each property in each language.</summary>
        Public Class LangDataTable
            Inherits StreamTable(Of DataRow)
            Public Sub New()
                MyBase.New("Lang", "iProp", GetType(Integer), "idLang", GetType(Integer), "strName", GetType(String))
            End Sub
            Public Function AddLangRow(ByVal iProp As Integer, ByVal idLang As Language, ByVal strName As String) As DataRow
                ' The property index and the integer of the language identify a name; strName is
                ' the text in that language.
                Return AddRow(iProp, CInt(idLang), strName)
            End Function
        End Class

    End Class

End Namespace
