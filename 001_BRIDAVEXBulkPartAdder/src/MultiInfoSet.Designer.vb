'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("MultiInfoSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class MultiInfoSet
    Inherits Global.System.Data.DataSet
    
    Private tableHeader As HeaderDataTable
    
    Private tablePropDef As PropDefDataTable
    
    Private tablePropNames As PropNamesDataTable
    
    Private tableVarDef As VarDefDataTable
    
    Private tablePropVals As PropValsDataTable
    
    Private tableVarNames As VarNamesDataTable
    
    Private tableLangDef As LangDefDataTable
    
    Private tableFeatProps As FeatPropsDataTable
    
    Private tableInputMap As InputMapDataTable
    
    Private relationLangDefPropNames As Global.System.Data.DataRelation
    
    Private relationPropDefPropNames As Global.System.Data.DataRelation
    
    Private relationVarDefPropVals As Global.System.Data.DataRelation
    
    Private relationPropDefPropVals As Global.System.Data.DataRelation
    
    Private relationLangDefVarNames As Global.System.Data.DataRelation
    
    Private relationVarDefVarNames As Global.System.Data.DataRelation
    
    Private relationVarDef_InputMap As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Header")) Is Nothing) Then
                MyBase.Tables.Add(New HeaderDataTable(ds.Tables("Header")))
            End If
            If (Not (ds.Tables("PropDef")) Is Nothing) Then
                MyBase.Tables.Add(New PropDefDataTable(ds.Tables("PropDef")))
            End If
            If (Not (ds.Tables("PropNames")) Is Nothing) Then
                MyBase.Tables.Add(New PropNamesDataTable(ds.Tables("PropNames")))
            End If
            If (Not (ds.Tables("VarDef")) Is Nothing) Then
                MyBase.Tables.Add(New VarDefDataTable(ds.Tables("VarDef")))
            End If
            If (Not (ds.Tables("PropVals")) Is Nothing) Then
                MyBase.Tables.Add(New PropValsDataTable(ds.Tables("PropVals")))
            End If
            If (Not (ds.Tables("VarNames")) Is Nothing) Then
                MyBase.Tables.Add(New VarNamesDataTable(ds.Tables("VarNames")))
            End If
            If (Not (ds.Tables("LangDef")) Is Nothing) Then
                MyBase.Tables.Add(New LangDefDataTable(ds.Tables("LangDef")))
            End If
            If (Not (ds.Tables("FeatProps")) Is Nothing) Then
                MyBase.Tables.Add(New FeatPropsDataTable(ds.Tables("FeatProps")))
            End If
            If (Not (ds.Tables("InputMap")) Is Nothing) Then
                MyBase.Tables.Add(New InputMapDataTable(ds.Tables("InputMap")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Header() As HeaderDataTable
        Get
            Return Me.tableHeader
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PropDef() As PropDefDataTable
        Get
            Return Me.tablePropDef
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PropNames() As PropNamesDataTable
        Get
            Return Me.tablePropNames
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property VarDef() As VarDefDataTable
        Get
            Return Me.tableVarDef
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PropVals() As PropValsDataTable
        Get
            Return Me.tablePropVals
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property VarNames() As VarNamesDataTable
        Get
            Return Me.tableVarNames
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property LangDef() As LangDefDataTable
        Get
            Return Me.tableLangDef
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property FeatProps() As FeatPropsDataTable
        Get
            Return Me.tableFeatProps
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property InputMap() As InputMapDataTable
        Get
            Return Me.tableInputMap
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As MultiInfoSet = CType(MyBase.Clone,MultiInfoSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Header")) Is Nothing) Then
                MyBase.Tables.Add(New HeaderDataTable(ds.Tables("Header")))
            End If
            If (Not (ds.Tables("PropDef")) Is Nothing) Then
                MyBase.Tables.Add(New PropDefDataTable(ds.Tables("PropDef")))
            End If
            If (Not (ds.Tables("PropNames")) Is Nothing) Then
                MyBase.Tables.Add(New PropNamesDataTable(ds.Tables("PropNames")))
            End If
            If (Not (ds.Tables("VarDef")) Is Nothing) Then
                MyBase.Tables.Add(New VarDefDataTable(ds.Tables("VarDef")))
            End If
            If (Not (ds.Tables("PropVals")) Is Nothing) Then
                MyBase.Tables.Add(New PropValsDataTable(ds.Tables("PropVals")))
            End If
            If (Not (ds.Tables("VarNames")) Is Nothing) Then
                MyBase.Tables.Add(New VarNamesDataTable(ds.Tables("VarNames")))
            End If
            If (Not (ds.Tables("LangDef")) Is Nothing) Then
                MyBase.Tables.Add(New LangDefDataTable(ds.Tables("LangDef")))
            End If
            If (Not (ds.Tables("FeatProps")) Is Nothing) Then
                MyBase.Tables.Add(New FeatPropsDataTable(ds.Tables("FeatProps")))
            End If
            If (Not (ds.Tables("InputMap")) Is Nothing) Then
                MyBase.Tables.Add(New InputMapDataTable(ds.Tables("InputMap")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableHeader = CType(MyBase.Tables("Header"),HeaderDataTable)
        If (initTable = true) Then
            If (Not (Me.tableHeader) Is Nothing) Then
                Me.tableHeader.InitVars
            End If
        End If
        Me.tablePropDef = CType(MyBase.Tables("PropDef"),PropDefDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePropDef) Is Nothing) Then
                Me.tablePropDef.InitVars
            End If
        End If
        Me.tablePropNames = CType(MyBase.Tables("PropNames"),PropNamesDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePropNames) Is Nothing) Then
                Me.tablePropNames.InitVars
            End If
        End If
        Me.tableVarDef = CType(MyBase.Tables("VarDef"),VarDefDataTable)
        If (initTable = true) Then
            If (Not (Me.tableVarDef) Is Nothing) Then
                Me.tableVarDef.InitVars
            End If
        End If
        Me.tablePropVals = CType(MyBase.Tables("PropVals"),PropValsDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePropVals) Is Nothing) Then
                Me.tablePropVals.InitVars
            End If
        End If
        Me.tableVarNames = CType(MyBase.Tables("VarNames"),VarNamesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableVarNames) Is Nothing) Then
                Me.tableVarNames.InitVars
            End If
        End If
        Me.tableLangDef = CType(MyBase.Tables("LangDef"),LangDefDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLangDef) Is Nothing) Then
                Me.tableLangDef.InitVars
            End If
        End If
        Me.tableFeatProps = CType(MyBase.Tables("FeatProps"),FeatPropsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFeatProps) Is Nothing) Then
                Me.tableFeatProps.InitVars
            End If
        End If
        Me.tableInputMap = CType(MyBase.Tables("InputMap"),InputMapDataTable)
        If (initTable = true) Then
            If (Not (Me.tableInputMap) Is Nothing) Then
                Me.tableInputMap.InitVars
            End If
        End If
        Me.relationLangDefPropNames = Me.Relations("LangDefPropNames")
        Me.relationPropDefPropNames = Me.Relations("PropDefPropNames")
        Me.relationVarDefPropVals = Me.Relations("VarDefPropVals")
        Me.relationPropDefPropVals = Me.Relations("PropDefPropVals")
        Me.relationLangDefVarNames = Me.Relations("LangDefVarNames")
        Me.relationVarDefVarNames = Me.Relations("VarDefVarNames")
        Me.relationVarDef_InputMap = Me.Relations("VarDef_InputMap")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "MultiInfoSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/MultiInfoSet.xsd"
        Me.Locale = New Global.System.Globalization.CultureInfo("en-US")
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableHeader = New HeaderDataTable()
        MyBase.Tables.Add(Me.tableHeader)
        Me.tablePropDef = New PropDefDataTable()
        MyBase.Tables.Add(Me.tablePropDef)
        Me.tablePropNames = New PropNamesDataTable()
        MyBase.Tables.Add(Me.tablePropNames)
        Me.tableVarDef = New VarDefDataTable()
        MyBase.Tables.Add(Me.tableVarDef)
        Me.tablePropVals = New PropValsDataTable()
        MyBase.Tables.Add(Me.tablePropVals)
        Me.tableVarNames = New VarNamesDataTable()
        MyBase.Tables.Add(Me.tableVarNames)
        Me.tableLangDef = New LangDefDataTable()
        MyBase.Tables.Add(Me.tableLangDef)
        Me.tableFeatProps = New FeatPropsDataTable()
        MyBase.Tables.Add(Me.tableFeatProps)
        Me.tableInputMap = New InputMapDataTable()
        MyBase.Tables.Add(Me.tableInputMap)
        Dim fkc As Global.System.Data.ForeignKeyConstraint = CType(Nothing,Global.System.Data.ForeignKeyConstraint)
        fkc = New Global.System.Data.ForeignKeyConstraint("LangDefPropNames", New Global.System.Data.DataColumn() {Me.tableLangDef.idLangColumn}, New Global.System.Data.DataColumn() {Me.tablePropNames.idLangColumn})
        Me.tablePropNames.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("PropDefPropNames", New Global.System.Data.DataColumn() {Me.tablePropDef.idPropColumn}, New Global.System.Data.DataColumn() {Me.tablePropNames.idPropColumn})
        Me.tablePropNames.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("VarDefPropVals", New Global.System.Data.DataColumn() {Me.tableVarDef.idVarColumn}, New Global.System.Data.DataColumn() {Me.tablePropVals.idVarColumn})
        Me.tablePropVals.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("PropDefPropVals", New Global.System.Data.DataColumn() {Me.tablePropDef.idPropColumn}, New Global.System.Data.DataColumn() {Me.tablePropVals.idPropColumn})
        Me.tablePropVals.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("LangDefVarNames", New Global.System.Data.DataColumn() {Me.tableLangDef.idLangColumn}, New Global.System.Data.DataColumn() {Me.tableVarNames.idLangColumn})
        Me.tableVarNames.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("VarDefVarNames", New Global.System.Data.DataColumn() {Me.tableVarDef.idVarColumn}, New Global.System.Data.DataColumn() {Me.tableVarNames.idVarColumn})
        Me.tableVarNames.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        Me.relationLangDefPropNames = New Global.System.Data.DataRelation("LangDefPropNames", New Global.System.Data.DataColumn() {Me.tableLangDef.idLangColumn}, New Global.System.Data.DataColumn() {Me.tablePropNames.idLangColumn}, false)
        Me.Relations.Add(Me.relationLangDefPropNames)
        Me.relationPropDefPropNames = New Global.System.Data.DataRelation("PropDefPropNames", New Global.System.Data.DataColumn() {Me.tablePropDef.idPropColumn}, New Global.System.Data.DataColumn() {Me.tablePropNames.idPropColumn}, false)
        Me.Relations.Add(Me.relationPropDefPropNames)
        Me.relationVarDefPropVals = New Global.System.Data.DataRelation("VarDefPropVals", New Global.System.Data.DataColumn() {Me.tableVarDef.idVarColumn}, New Global.System.Data.DataColumn() {Me.tablePropVals.idVarColumn}, false)
        Me.Relations.Add(Me.relationVarDefPropVals)
        Me.relationPropDefPropVals = New Global.System.Data.DataRelation("PropDefPropVals", New Global.System.Data.DataColumn() {Me.tablePropDef.idPropColumn}, New Global.System.Data.DataColumn() {Me.tablePropVals.idPropColumn}, false)
        Me.Relations.Add(Me.relationPropDefPropVals)
        Me.relationLangDefVarNames = New Global.System.Data.DataRelation("LangDefVarNames", New Global.System.Data.DataColumn() {Me.tableLangDef.idLangColumn}, New Global.System.Data.DataColumn() {Me.tableVarNames.idLangColumn}, false)
        Me.Relations.Add(Me.relationLangDefVarNames)
        Me.relationVarDefVarNames = New Global.System.Data.DataRelation("VarDefVarNames", New Global.System.Data.DataColumn() {Me.tableVarDef.idVarColumn}, New Global.System.Data.DataColumn() {Me.tableVarNames.idVarColumn}, false)
        Me.Relations.Add(Me.relationVarDefVarNames)
        Me.relationVarDef_InputMap = New Global.System.Data.DataRelation("VarDef_InputMap", New Global.System.Data.DataColumn() {Me.tableVarDef.idVarColumn}, New Global.System.Data.DataColumn() {Me.tableInputMap.idVarColumn}, false)
        Me.Relations.Add(Me.relationVarDef_InputMap)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializeHeader() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializePropDef() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializePropNames() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializeVarDef() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializePropVals() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializeVarNames() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializeLangDef() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializeFeatProps() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Function ShouldSerializeInputMap() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As MultiInfoSet = New MultiInfoSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class HeaderDataTable
        Inherits Global.System.Data.TypedTableBase(Of HeaderRow)
        
        Private columnpartVersion As Global.System.Data.DataColumn
        
        Private columnpartDate As Global.System.Data.DataColumn
        
        Private columnstrCatalog As Global.System.Data.DataColumn
        
        Private columnstrNorm As Global.System.Data.DataColumn
        
        Private columnguidCat As Global.System.Data.DataColumn
        
        Private columnstrVNC As Global.System.Data.DataColumn
        
        Private columnstrPreviewCode As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Header"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event HeaderRowChanging As HeaderRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event HeaderRowChanged As HeaderRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event HeaderRowDeleting As HeaderRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event HeaderRowDeleted As HeaderRowChangeEventHandler
        
    End Class
    
End Class
