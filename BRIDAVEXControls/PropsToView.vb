' Dialog for choosing which properties to show. Setting PropertyStorage binds it through a
' TableReport to the grid. OK accepts the storage's changes and only hides the form, while closing
' rejects pending changes and saves the form settings. Settings are restored in full on the first
' load and only the location on later loads, keyed by the owner's product name when an owner
' exists.
Imports BRIDAVEX.Document
Imports BRIDAVEX.Base
Imports AlleVia.Common
Imports System.ComponentModel
Public Class PropsToView

    Protected WithEvents trProps As Document.TableReport = New TableReport
    Protected ownerProductName As String = Application.ProductName
    Protected isLoaded As Boolean

    Public Sub New()
        Me.InitializeComponent()
        Me.plvPropsToView.HideColumns.Clear()
        ' Keeps the type, id, order and GUID columns out of the grid.
        Me.plvPropsToView.HideColumns.AddRange(New String() {psStorage.Prop.SMAPTypeColumn.ColumnName, psStorage.Prop.id_propColumn.ColumnName, psStorage.Prop.OrderColumn.ColumnName, psStorage.Prop.GUIDColumn.ColumnName})
    End Sub
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property PropertyStorage() As PropertyStorage
        Get
            Return Me.psStorage
        End Get
        Set(ByVal Value As PropertyStorage)
            Me.psStorage = Value
            Me.trProps.DataSource = Value
            Me.plvPropsToView.DataSource = trProps
            ' The setter expects a non-null value, since it reads psStorage.Prop right after
            ' assigning it.
            Me.plvPropsToView.Cols(Me.psStorage.Prop.DisplayNameColumn.ColumnName).AllowEditing = False
            Singleton(Of LRS).Instance.Load(Me.lrPropsToView)
        End Set
    End Property
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Cursor = Cursors.WaitCursor
        Threading.Thread.Sleep(66)
        psStorage.AcceptChanges()
        Me.Cursor = Cursors.Default
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Hide rather than Close keeps the form and its bindings for reuse, and OnClosing does not
        ' run here.
        Me.Hide()
    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Me.psStorage.RejectChanges()
        SaveSet(Me, ownerProductName)
        MyBase.OnClosing(e)
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.isLoaded Then
            ' When the form is shown again after Hide, only its location is restored.
            GetFormLocation2(Me, ownerProductName)
        Else
            If Me.Owner Is Nothing = False Then
                ownerProductName = Me.Owner.ProductName
            End If
            GetSet(Me, ownerProductName)
            isLoaded = True
        End If
    End Sub

    Private Sub trProps_ReportDataChanged(ByVal data As Object) Handles trProps.ReportDataChanged
        Singleton(Of LRS).Instance.Load(Me.lrPropsToView)
    End Sub
End Class
