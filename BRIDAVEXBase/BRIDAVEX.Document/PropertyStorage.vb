Imports CADTeam.Common
Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>
    ''' Which properties a document list shows and in which order: a row of table Prop per property (its id,
    ''' GUID, class and name, whether it is Visible, its Order). AcceptChanges makes the changes count: the reports
    ''' that use the storage show them (StorageChanged). With UseSetting Enabled the storage is kept in a file
    ''' between sessions.
    ''' </summary>
    Public Class PropertyStorage
        Inherits DataSet

        Public Enum UseSettingEnum
            Disabled
            Enabled
        End Enum

        ''' <summary>Raised by OnEditRequest: the user asks to choose the properties to view.</summary>
        Public Event EditRequest As EventHandler
        ''' <summary>Raised when changes have been accepted.</summary>
        Public Event StorageChanged As EventHandler

        Private m_UseSetting As UseSettingEnum

        Public Sub New()
            MyBase.New()
            Me.DataSetName = "PropertyStorageSet"
            Me.Tables.Add(New PropDataTable)
        End Sub

        Public ReadOnly Property Prop() As PropDataTable
            Get
                Return CType(Me.Tables("Prop"), PropDataTable)
            End Get
        End Property

        ''' <summary>Enabled reads the storage's file (if there is one); AcceptChanges then writes it.</summary>
        Public Property UseSetting() As UseSettingEnum
            Get
                Return m_UseSetting
            End Get
            Set(ByVal value As UseSettingEnum)
                m_UseSetting = value
                If value = UseSettingEnum.Enabled AndAlso FileServer.FileExists(SettingPath) Then
                    Prop.Clear()
                    FileServer.ReadXML(Me, SettingPath, XmlReadMode.IgnoreSchema)
                    MyBase.AcceptChanges()
                End If
            End Set
        End Property

        Private ReadOnly Property SettingPath() As String
            Get
                Return FileServer.BuildPath(FileServer.GetTempDirectory(), DataSetName & ".xml")
            End Get
        End Property

        Public Sub OnEditRequest()
            RaiseEvent EditRequest(Me, EventArgs.Empty)
        End Sub

        Public Shadows Sub AcceptChanges()
            MyBase.AcceptChanges()
            If m_UseSetting = UseSettingEnum.Enabled Then FileServer.WriteXML(Me, SettingPath, XmlWriteMode.IgnoreSchema)
            RaiseEvent StorageChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Moves property <paramref name="fromPropID"/> to the place of <paramref name="toPropID"/> (the properties
        ''' between move one place towards the old place) and accepts the change. Nothing when either is not stored.
        ''' </summary>
        Public Sub ChangeOrder(ByVal fromPropID As Integer, ByVal toPropID As Integer)
            Dim rows As List(Of PropRow) = Prop.Rows.Cast(Of PropRow).OrderBy(Function(r) r.Order).ToList()
            Dim a As Integer = rows.FindIndex(Function(r) r.id_prop = fromPropID)
            Dim b As Integer = rows.FindIndex(Function(r) r.id_prop = toPropID)
            If a < 0 OrElse b < 0 OrElse a = b Then Return
            Dim moved As PropRow = rows(a)
            rows.RemoveAt(a)
            rows.Insert(b, moved)
            For i As Integer = 0 To rows.Count - 1
                rows(i).Order = i
            Next
            AcceptChanges()
        End Sub

        ''' <summary>
        ''' Of <paramref name="ids"/>, those to show in their order: a property not stored yet is stored (visible,
        ''' after the others).
        ''' </summary>
        Public Function Choose(ByVal ids As IEnumerable(Of Integer)) As List(Of Integer)
            For Each id As Integer In ids
                If Prop.FindByid_prop(id) Is Nothing AndAlso DBCache.Properties(id) IsNot Nothing Then
                    Dim p As PropDef = DBCache.Properties(id)
                    Prop.Rows.Add(id, p.GUIDProp, CInt(p.SmapType), p.Name, True, Prop.Rows.Count).AcceptChanges()
                End If
            Next
            Return ids.Select(Function(id) Prop.FindByid_prop(id)).Where(Function(r) r IsNot Nothing AndAlso r.Visible).OrderBy(Function(r) r.Order).Select(Function(r) r.id_prop).ToList()
        End Function

        ''' <summary>The stored properties, keyed by id_prop.</summary>
        Public Class PropDataTable
            Inherits TypedTableBase(Of PropRow)

            Public Sub New()
                Me.TableName = "Prop"
                Me.Columns.Add("id_prop", GetType(Integer))
                Me.Columns.Add("GUID", GetType(String))
                Me.Columns.Add("SMAPType", GetType(Integer))
                Me.Columns.Add("DisplayName", GetType(String)).Caption = Singleton(Of LRS).Instance("strProperty", "Property")
                Me.Columns.Add("Visible", GetType(Boolean)).Caption = Singleton(Of LRS).Instance("strVisible", "Visible")
                Me.Columns.Add("Order", GetType(Integer))
                Me.PrimaryKey = New DataColumn() {Me.Columns("id_prop")}
            End Sub

            Public ReadOnly Property id_propColumn() As DataColumn
                Get
                    Return Me.Columns("id_prop")
                End Get
            End Property

            Public ReadOnly Property GUIDColumn() As DataColumn
                Get
                    Return Me.Columns("GUID")
                End Get
            End Property

            Public ReadOnly Property SMAPTypeColumn() As DataColumn
                Get
                    Return Me.Columns("SMAPType")
                End Get
            End Property

            Public ReadOnly Property DisplayNameColumn() As DataColumn
                Get
                    Return Me.Columns("DisplayName")
                End Get
            End Property

            Public ReadOnly Property OrderColumn() As DataColumn
                Get
                    Return Me.Columns("Order")
                End Get
            End Property

            Public Function FindByid_prop(ByVal id_prop As Integer) As PropRow
                Return CType(Me.Rows.Find(id_prop), PropRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New PropRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(PropRow)
            End Function
        End Class

        ''' <summary>A stored property.</summary>
        Public Class PropRow
            Inherits DataRow

            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public ReadOnly Property id_prop() As Integer
                Get
                    Return CInt(Me("id_prop"))
                End Get
            End Property

            Public ReadOnly Property Visible() As Boolean
                Get
                    Return CBool(Me("Visible"))
                End Get
            End Property

            Public Property Order() As Integer
                Get
                    Return CInt(Me("Order"))
                End Get
                Set(ByVal value As Integer)
                    Me("Order") = value
                End Set
            End Property
        End Class

    End Class

End Namespace
