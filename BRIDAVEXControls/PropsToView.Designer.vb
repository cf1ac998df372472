Partial Class PropsToView
    Inherits System.Windows.Forms.Form

    Protected psStorage As BRIDAVEX.Document.PropertyStorage

    'Форма переопределяет dispose для очистки списка компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropsToView))
        Me.psStorage = New BRIDAVEX.Document.PropertyStorage
        Me.ccButtons = New BRIDAVEX.Controls.Visibility.ContainerControl
        Me.btnOK = New System.Windows.Forms.Button
        Me.plvPropsToView = New BRIDAVEX.Controls.PropertyListView
        Me.lrPropsToView = New AlleVia.Common.LangRes(Me.components)
        CType(Me.psStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ccButtons.SuspendLayout()
        CType(Me.plvPropsToView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrPropsToView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'psStorage
        '
        Me.psStorage.DataSetName = "PropertyStorageSet"
        Me.psStorage.Locale = New System.Globalization.CultureInfo("en-US")
        Me.lrPropsToView.SetLRSable(Me.psStorage, AlleVia.Common.LRSOption.Self)
        Me.psStorage.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.psStorage.UseSetting = BRIDAVEX.Document.PropertyStorage.UseSettingEnum.Disabled
        '
        'ccButtons
        '
        Me.ccButtons.Controls.Add(Me.btnOK)
        Me.ccButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ccButtons.Location = New System.Drawing.Point(0, 385)
        Me.lrPropsToView.SetLRSable(Me.ccButtons, AlleVia.Common.LRSOption.Self)
        Me.ccButtons.MinSize = New System.Drawing.Size(25, 25)
        Me.ccButtons.Name = "ccButtons"
        Me.ccButtons.Size = New System.Drawing.Size(326, 48)
        Me.ccButtons.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(184, 10)
        Me.lrPropsToView.SetLRSable(Me.btnOK, AlleVia.Common.LRSOption.Self)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(128, 28)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "#OK"
        '
        'plvPropsToView
        '
        Me.plvPropsToView.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.plvPropsToView.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.plvPropsToView.AutoCompleteText = BRIDAVEX.Controls.ReportGrid.AutoCompleteEnum.NONE
        Me.plvPropsToView.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.plvPropsToView.ColumnInfo = "10,0,0,0,0,90,Columns:"
        Me.plvPropsToView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.plvPropsToView.ExtendAllCollsIfLast = False
        Me.plvPropsToView.ExtendLastCol = True
        Me.plvPropsToView.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.plvPropsToView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.plvPropsToView.HideColumns = CType(resources.GetObject("plvPropsToView.HideColumns"), System.Collections.Specialized.StringCollection)
        Me.plvPropsToView.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.plvPropsToView.Location = New System.Drawing.Point(0, 0)
        Me.lrPropsToView.SetLRSable(Me.plvPropsToView, AlleVia.Common.LRSOption.Self)
        Me.plvPropsToView.Name = "plvPropsToView"
        Me.plvPropsToView.Rows.DefaultSize = 18
        Me.plvPropsToView.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.RowRange
        Me.plvPropsToView.ShowSort = False
        Me.plvPropsToView.Size = New System.Drawing.Size(326, 385)
        Me.plvPropsToView.StyleInfo = resources.GetString("plvPropsToView.StyleInfo")
        Me.plvPropsToView.TabIndex = 1
        '
        'lrPropsToView
        '
        Me.lrPropsToView.CallInEndInit = False
        Me.lrPropsToView.ControlClass = "PropsToView"
        Me.lrPropsToView.Namespace = "BRIDAVEX.Controls"
        Me.lrPropsToView.Parent = Me
        '
        'PropsToView
        '
        Me.ClientSize = New System.Drawing.Size(326, 433)
        Me.Controls.Add(Me.plvPropsToView)
        Me.Controls.Add(Me.ccButtons)
        Me.lrPropsToView.SetLRSable(Me, AlleVia.Common.LRSOption.Self)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(200, 152)
        Me.Name = "PropsToView"
        Me.Text = "PropsToView"
        CType(Me.psStorage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ccButtons.ResumeLayout(False)
        CType(Me.plvPropsToView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrPropsToView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ccButtons As BRIDAVEX.Controls.Visibility.ContainerControl
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lrPropsToView As AlleVia.Common.LangRes
    Friend WithEvents plvPropsToView As BRIDAVEX.Controls.PropertyListView
End Class
