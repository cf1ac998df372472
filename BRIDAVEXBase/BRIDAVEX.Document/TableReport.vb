Imports System.Globalization
Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>The ids of the properties a report shows, in their order, each once.</summary>
    Public Class PropFilter
        Inherits List(Of Integer)

        ''' <summary>Adds the property ids of <paramref name="ids"/> (integers) that the filter does not hold yet.</summary>
        Public Sub AddFrom(ByVal ids As IEnumerable)
            For Each id As Object In ids
                If Not Contains(CInt(id)) Then Add(CInt(id))
            Next
        End Sub

    End Class

    ''' <summary>
    ''' A table (Data) for a grid. Over a set of documents (an I_DocEnumerable such as a MultiDocArray or a Pager): a
    ''' row per document with its id (id_doc), its part name and file (DOC_PARTNAME, DOC_FILEPATH) and a column per
    ''' property of Pfilter, named by the property's id and captioned with its name, beside a Boolean column
    ''' NUM_&lt;id&gt; that tells which values are numbers. A PropertyStorage, when set, chooses which of these
    ''' properties are shown and in which order. Over a PropertyStorage: its table of properties. Data is filled
    ''' again when the documents or the storage change, or when onRepFilterChanged is called.
    ''' </summary>
    Public Class TableReport

        Public Event BeginLoadData()
        Public Event EndLoadData()
        ''' <summary>Raised when Data has been filled again (it may be another table then).</summary>
        Public Event ReportDataChanged(ByVal data As Object)

        Public Const ID_COLUMN As String = "id_doc"
        Public Const NUM_PREFIX As String = "NUM_"
        Public ReadOnly Pfilter As New PropFilter
        ''' <summary>With DisplayUnits the captions of the property columns name the property's unit.</summary>
        Public DisplayUnits As Boolean
        ''' <summary>The property the documents were last sorted by (0 for none).</summary>
        Public SortPropID As Integer

        Private m_Data As DataTable
        Private m_Source As Object
        Private WithEvents m_Docs As DBDocArray
        Private WithEvents m_Storage As PropertyStorage

        Public ReadOnly Property Data() As DataTable
            Get
                Return m_Data
            End Get
        End Property

        ''' <summary>The documents (an I_DocEnumerable) or a PropertyStorage shown; setting it fills Data.</summary>
        Public Property DataSource() As Object
            Get
                Return m_Source
            End Get
            Set(ByVal value As Object)
                m_Source = value
                m_Docs = TryCast(value, DBDocArray)
                If TypeOf value Is PropertyStorage Then m_Storage = CType(value, PropertyStorage)
                onRepFilterChanged()
            End Set
        End Property

        ''' <summary>The storage that chooses the shown properties and their order (Nothing: all of Pfilter).</summary>
        Public Property PropertyStorage() As PropertyStorage
            Get
                Return m_Storage
            End Get
            Set(ByVal value As PropertyStorage)
                m_Storage = value
                If m_Source IsNot Nothing Then onRepFilterChanged()
            End Set
        End Property

        Private Sub m_Docs_DocumentsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_Docs.DocumentsChanged
            onRepFilterChanged()
        End Sub

        Private Sub m_Storage_StorageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_Storage.StorageChanged
            If m_Source IsNot m_Storage Then onRepFilterChanged()
        End Sub

        ''' <summary>The ids of the properties of the report, before PropertyStorage chooses among them.</summary>
        Protected Overridable Function GetPropIDs() As List(Of Integer)
            Return New List(Of Integer)(Pfilter)
        End Function

        ''' <summary>Fills Data again from DataSource, Pfilter and PropertyStorage.</summary>
        Public Sub onRepFilterChanged()
            If TypeOf m_Source Is PropertyStorage Then
                RaiseEvent BeginLoadData()
                m_Data = m_Storage.Prop
                m_Data.DefaultView.Sort = m_Storage.Prop.OrderColumn.ColumnName
                RaiseEvent ReportDataChanged(m_Data)
                RaiseEvent EndLoadData()
                Return
            End If
            Dim ids As List(Of Integer) = GetPropIDs()
            If m_Storage IsNot Nothing Then ids = m_Storage.Choose(ids)
            Dim t As New DataTable("Report")
            t.Columns.Add(ID_COLUMN, GetType(Integer))
            t.Columns.Add("DOC_" & DOCATTRIB.PARTNAME.ToString, GetType(String)).Caption = Singleton(Of LRS).Instance("strPartName", "Part name")
            t.Columns.Add("DOC_" & DOCATTRIB.FILEPATH.ToString, GetType(String)).Caption = Singleton(Of LRS).Instance("strFilePath", "File")
            For Each id As Integer In ids
                Dim p As PropDef = DBCache.Properties(id)
                If p Is Nothing Then Continue For
                Dim unit As String = If(p.UnitClass = UNIT_CLASS.UCLS_NONE OrElse p.UnitClass = UNIT_CLASS.TEXT_U, "", UnitMan.UnitToString(p.UnitClass, p.Unit))
                t.Columns.Add(CStr(id), GetType(String)).Caption = p.Name & If(DisplayUnits AndAlso unit <> "", " [" & unit & "]", "")
                t.Columns.Add(NUM_PREFIX & id, GetType(Boolean)).DefaultValue = False
            Next
            If m_Data Is Nothing OrElse Not SameColumns(m_Data, t) Then m_Data = t
            RaiseEvent BeginLoadData()
            m_Data.BeginLoadData()
            m_Data.Clear()
            If TypeOf m_Source Is IEnumerable Then
                For Each de As DictionaryEntry In CType(m_Source, IEnumerable)
                    Dim doc As I_Document = CType(de.Value, I_Document)
                    Dim r As DataRow = m_Data.NewRow()
                    r(ID_COLUMN) = doc.ID
                    If TypeOf doc Is DBDocument Then
                        r("DOC_PARTNAME") = CType(doc, DBDocument).PartName
                        r("DOC_FILEPATH") = CType(doc, DBDocument).DisplayPath
                    End If
                    For Each pv As PropValTwin In doc.Properties
                        If Not m_Data.Columns.Contains(CStr(pv.idProp)) Then Continue For
                        r(CStr(pv.idProp)) = pv.strVal
                        r(NUM_PREFIX & pv.idProp) = Double.TryParse(pv.strVal, NumberStyles.Float, CultureInfo.InvariantCulture, Nothing)
                    Next
                    m_Data.Rows.Add(r)
                Next
            End If
            m_Data.EndLoadData()
            m_Data.AcceptChanges()
            RaiseEvent ReportDataChanged(m_Data)
            RaiseEvent EndLoadData()
        End Sub

        Private Shared Function SameColumns(ByVal a As DataTable, ByVal b As DataTable) As Boolean
            If a.Columns.Count <> b.Columns.Count Then Return False
            For i As Integer = 0 To a.Columns.Count - 1
                If a.Columns(i).ColumnName <> b.Columns(i).ColumnName OrElse a.Columns(i).Caption <> b.Columns(i).Caption Then Return False
            Next
            Return True
        End Function

    End Class

    ''' <summary>A report over documents of several categories: its properties are those of the documents' categories, then those of Pfilter.</summary>
    Public Class ReportDocumentsCategories
        Inherits TableReport

        Protected Overrides Function GetPropIDs() As List(Of Integer)
            Dim ids As New PropFilter
            If TypeOf DataSource Is IEnumerable Then
                For Each de As DictionaryEntry In CType(DataSource, IEnumerable)
                    ids.AddFrom(DBCache.CatProp.FindByID_CAT(CType(de.Value, I_Document).ID_Cat))
                Next
            End If
            ids.AddFrom(Pfilter)
            Return ids
        End Function

    End Class

End Namespace
