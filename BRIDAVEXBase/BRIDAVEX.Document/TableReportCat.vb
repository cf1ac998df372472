Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' The categories of a CatDict as a table (dsCatReo.Cat), the data source of a category tree: one row a
    ''' category version, its view sorted by branch and version.
    ''' </summary>
    Public Class TableReportCat

        Public Event BeginLoadData()
        Public Event EndLoadData()
        ''' <summary>Raised when the table has been filled again; <c>Data</c> is the table.</summary>
        Public Event ReportDataChanged(ByVal Data As Object)

        ''' <summary>
        ''' One dataset is made per report and reused, so Data returns the same table after each
        ''' Rebind and a grid bound to it stays bound.
        ''' </summary>
        Private ReadOnly m_Set As New dsCatReo
        Private m_Source As CatDict

        ''' <summary>The rows (a dsCatReo.CatDataTable).</summary>
        Public ReadOnly Property Data() As DataTable
            Get
                Return m_Set.Cat
            End Get
        End Property

        ''' <summary>The categories shown; setting it fills the table.</summary>
        Public Property DataSource() As CatDict
            Get
                Return m_Source
            End Get
            Set(ByVal value As CatDict)
                m_Source = value
                ' Setting DataSource always refills the table; Nothing leaves it empty.
                Rebind()
            End Set
        End Property

        ''' <summary>Fills the table from DataSource again.</summary>
        Public Sub Rebind()
            ' BeginLoadData and EndLoadData bracket the refill, so listeners can suspend their
            ' work while rows are cleared and added.
            RaiseEvent BeginLoadData()
            ' The old rows must go first: id_cat is the primary key, so adding a category that is
            ' already there would throw.
            m_Set.Cat.Clear()
            If m_Source IsNot Nothing Then
                For Each c As Category In m_Source
                    ' The values follow the column order. c.ID is passed both as id_cat and as
                    ' subcat, so each row starts out showing its own data until the viewer sets
                    ' subcat. SortVersion is the integer of the version in GUIDVer, and two
                    ' categories with the same ID in the CatDict would break the key.
                    m_Set.Cat.AddCatRow(c.ID, c.Branch, c.Specification, c.GUIDVer.GUID, CInt(c.Norma), CInt(c.Catalog), c.GUIDVer.Version.ToInteger, c.ID)
                Next
            End If
            ' Only the view is sorted; the rows stay in insertion order. Rows with Branch A and
            ' versions 2 and 1 and a Branch B row show as A/1, A/2, B/1.
            m_Set.Cat.DefaultView.Sort = "Branch, SortVersion"
            ' The argument is the same table that Data returns.
            RaiseEvent ReportDataChanged(Data)
            RaiseEvent EndLoadData()
        End Sub

    End Class

    ''' <summary>The rows of a TableReportCat.</summary>
    Public Class dsCatReo
        Inherits DataSet

        Public Sub New()
            MyBase.New()
            Me.DataSetName = "dsCatReo"
            Me.Tables.Add(New CatDataTable)
        End Sub

        Public ReadOnly Property Cat() As CatDataTable
            Get
                Return CType(Me.Tables("Cat"), CatDataTable)
            End Get
        End Property

        ''' <summary>
        ''' A category version: id_cat (key), Branch, Spec, aGUID, norm (NORM_ID), catalog (CATALOG_ID),
        ''' SortVersion (SmapVersion's integer) and subcat, the ID whose data a tree node shows (the viewer sets it).
        ''' </summary>
        Public Class CatDataTable
            Inherits TypedTableBase(Of CatRow)

            Public Sub New()
                Me.TableName = "Cat"
                ' Columns.Add returns the new column, so id_cat is added as the first column and
                ' made the primary key in one step.
                Me.PrimaryKey = New DataColumn() {Me.Columns.Add("id_cat", GetType(Integer))}
                Me.Columns.Add("Branch", GetType(String))
                Me.Columns.Add("Spec", GetType(String))
                Me.Columns.Add("aGUID", GetType(String))
                Me.Columns.Add("norm", GetType(Integer))
                Me.Columns.Add("catalog", GetType(Integer))
                Me.Columns.Add("SortVersion", GetType(Integer))
                Me.Columns.Add("subcat", GetType(Integer))
            End Sub

            Public Function AddCatRow(ByVal id_cat As Integer, ByVal Branch As String, ByVal Spec As String, ByVal aGUID As String, ByVal norm As Integer, ByVal catalog As Integer, ByVal SortVersion As Integer, ByVal subcat As Integer) As CatRow
                ' Rows.Add places the values by column position, and the cast holds because
                ' NewRowFromBuilder creates CatRow rows.
                Return CType(Me.Rows.Add(id_cat, Branch, Spec, aGUID, norm, catalog, SortVersion, subcat), CatRow)
            End Function

            ''' <summary>
            ''' Looks the row up through the id_cat primary key and returns Nothing when no row has
            ''' this id.
            ''' </summary>
            Public Function FindByid_cat(ByVal id_cat As Integer) As CatRow
                Return CType(Me.Rows.Find(id_cat), CatRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New CatRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(CatRow)
            End Function
        End Class

        ''' <summary>A category version.</summary>
        Public Class CatRow
            Inherits DataRow

            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public ReadOnly Property id_cat() As Integer
                Get
                    Return CInt(Me("id_cat"))
                End Get
            End Property

            Public ReadOnly Property Branch() As String
                Get
                    Return CStr(Me("Branch"))
                End Get
            End Property

            Public ReadOnly Property Spec() As String
                Get
                    Return CStr(Me("Spec"))
                End Get
            End Property

            Public ReadOnly Property aGUID() As String
                Get
                    Return CStr(Me("aGUID"))
                End Get
            End Property

            Public ReadOnly Property norm() As Integer
                Get
                    Return CInt(Me("norm"))
                End Get
            End Property

            Public ReadOnly Property catalog() As Integer
                Get
                    Return CInt(Me("catalog"))
                End Get
            End Property

            Public ReadOnly Property SortVersion() As Integer
                Get
                    Return CInt(Me("SortVersion"))
                End Get
            End Property

            ''' <summary>
            ''' subcat is the only writable column accessor, so a tree node can be pointed at
            ''' another ID's data.
            ''' </summary>
            Public Property subcat() As Integer
                Get
                    Return CInt(Me("subcat"))
                End Get
                Set(ByVal value As Integer)
                    Me("subcat") = value
                End Set
            End Property
        End Class
    End Class

End Namespace
