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
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As HeaderRow
            Get
                Return CType(Me.Rows(index),HeaderRow)
            End Get
        End Property
        
        Public Function AddHeaderRow(ByVal partVersion As String, ByVal partDate As String, ByVal strCatalog As String, ByVal strNorm As String, ByVal guidCat As String, ByVal strVNC As String, ByVal strPreviewCode As String) As HeaderRow
            Return CType(Me.Rows.Add(partVersion, partDate, strCatalog, strNorm, guidCat, strVNC, strPreviewCode),HeaderRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnpartVersion = MyBase.Columns("partVersion")
            Me.columnpartDate = MyBase.Columns("partDate")
            Me.columnstrCatalog = MyBase.Columns("strCatalog")
            Me.columnstrNorm = MyBase.Columns("strNorm")
            Me.columnguidCat = MyBase.Columns("guidCat")
            Me.columnstrVNC = MyBase.Columns("strVNC")
            Me.columnstrPreviewCode = MyBase.Columns("strPreviewCode")
        End Sub
        
        Private Sub InitClass()
            For Each name As String In New String() {"partVersion", "partDate", "strCatalog", "strNorm", "guidCat", "strVNC", "strPreviewCode"}
                MyBase.Columns.Add(name, GetType(String))
            Next
            Me.InitVars
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New HeaderRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(HeaderRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent HeaderRowChanged(Me, New HeaderRowChangeEvent(CType(e.Row,HeaderRow), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent HeaderRowChanging(Me, New HeaderRowChangeEvent(CType(e.Row,HeaderRow), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent HeaderRowDeleted(Me, New HeaderRowChangeEvent(CType(e.Row,HeaderRow), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent HeaderRowDeleting(Me, New HeaderRowChangeEvent(CType(e.Row,HeaderRow), e.Action))
        End Sub
    End Class
    
    '''<summary>
    '''The property definitions: one row per property of the parts, keyed by idProp.
    '''</summary>
    Partial Public Class PropDefDataTable
        Inherits Global.System.Data.TypedTableBase(Of PropDefRow)
        
        Private columnidProp As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "PropDef"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idPropColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidProp
            End Get
        End Property
        
        Public Function AddPropDefRow(ByVal idProp As Integer, ByVal nPropClass As Integer, ByVal strUnitClass As String, ByVal strUnit As String, ByVal strVariable As String, ByVal strLabel As String, ByVal guidProp As String, ByVal strDescription As String, ByVal nFlags As Integer) As PropDefRow
            Return CType(Me.Rows.Add(idProp, nPropClass, strUnitClass, strUnit, strVariable, strLabel, guidProp, strDescription, nFlags),PropDefRow)
        End Function
        
        Public Function FindByidProp(ByVal idProp As Integer) As PropDefRow
            Return CType(Me.Rows.Find(idProp),PropDefRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidProp = MyBase.Columns("idProp")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idProp", GetType(Integer))
            MyBase.Columns.Add("nPropClass", GetType(Integer))
            For Each name As String In New String() {"strUnitClass", "strUnit", "strVariable", "strLabel", "guidProp", "strDescription"}
                MyBase.Columns.Add(name, GetType(String))
            Next
            MyBase.Columns.Add("nFlags", GetType(Integer))
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidProp}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PropDefRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PropDefRow)
        End Function
    End Class
    
    '''<summary>
    '''The name of each property in each language, keyed by idProp and idLang.
    '''</summary>
    Partial Public Class PropNamesDataTable
        Inherits Global.System.Data.TypedTableBase(Of PropNamesRow)
        
        Private columnidProp As Global.System.Data.DataColumn
        
        Private columnidLang As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "PropNames"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idPropColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidProp
            End Get
        End Property
        
        Public ReadOnly Property idLangColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidLang
            End Get
        End Property
        
        Public Function AddPropNamesRow(ByVal parentPropDefRowByPropDefPropNames As PropDefRow, ByVal parentLangDefRowByLangDefPropNames As LangDefRow, ByVal strName As String) As PropNamesRow
            Return CType(Me.Rows.Add(parentPropDefRowByPropDefPropNames.idProp, parentLangDefRowByLangDefPropNames.idLang, strName),PropNamesRow)
        End Function
        
        Public Function FindByidPropidLang(ByVal idProp As Integer, ByVal idLang As Integer) As PropNamesRow
            Return CType(Me.Rows.Find(New Object() {idProp, idLang}),PropNamesRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidProp = MyBase.Columns("idProp")
            Me.columnidLang = MyBase.Columns("idLang")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idProp", GetType(Integer))
            MyBase.Columns.Add("idLang", GetType(Integer))
            MyBase.Columns.Add("strName", GetType(String))
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidProp, Me.columnidLang}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PropNamesRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PropNamesRow)
        End Function
    End Class
    
    '''<summary>
    '''The variants, one row per part to write, keyed by idVar. strPath is the source file and
    '''strOutputPath the file written for it.
    '''</summary>
    Partial Public Class VarDefDataTable
        Inherits Global.System.Data.TypedTableBase(Of VarDefRow)
        
        Private columnidVar As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "VarDef"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idVarColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidVar
            End Get
        End Property
        
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As VarDefRow
            Get
                Return CType(Me.Rows(index),VarDefRow)
            End Get
        End Property
        
        Public Function AddVarDefRow(ByVal idVar As Integer, ByVal strPriority As String, ByVal guidPart As String, ByVal strPath As String, ByVal strOutputPath As String) As VarDefRow
            Return CType(Me.Rows.Add(idVar, strPriority, guidPart, strPath, strOutputPath),VarDefRow)
        End Function
        
        Public Function FindByidVar(ByVal idVar As Integer) As VarDefRow
            Return CType(Me.Rows.Find(idVar),VarDefRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidVar = MyBase.Columns("idVar")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idVar", GetType(Integer))
            For Each name As String In New String() {"strPriority", "guidPart", "strPath", "strOutputPath"}
                MyBase.Columns.Add(name, GetType(String))
            Next
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidVar}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New VarDefRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(VarDefRow)
        End Function
    End Class
    
    '''<summary>
    '''The value of each property for each variant, keyed by idProp and idVar.
    '''</summary>
    Partial Public Class PropValsDataTable
        Inherits Global.System.Data.TypedTableBase(Of PropValsRow)
        
        Private columnidProp As Global.System.Data.DataColumn
        
        Private columnidVar As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "PropVals"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idPropColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidProp
            End Get
        End Property
        
        Public ReadOnly Property idVarColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidVar
            End Get
        End Property
        
        Public Function AddPropValsRow(ByVal parentPropDefRowByPropDefPropVals As PropDefRow, ByVal parentVarDefRowByVarDefPropVals As VarDefRow, ByVal strVal As String) As PropValsRow
            Return CType(Me.Rows.Add(parentPropDefRowByPropDefPropVals.idProp, parentVarDefRowByVarDefPropVals.idVar, strVal),PropValsRow)
        End Function
        
        Public Function FindByidPropidVar(ByVal idProp As Integer, ByVal idVar As Integer) As PropValsRow
            Return CType(Me.Rows.Find(New Object() {idProp, idVar}),PropValsRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidProp = MyBase.Columns("idProp")
            Me.columnidVar = MyBase.Columns("idVar")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idProp", GetType(Integer))
            MyBase.Columns.Add("idVar", GetType(Integer))
            MyBase.Columns.Add("strVal", GetType(String))
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidProp, Me.columnidVar}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PropValsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PropValsRow)
        End Function
    End Class
    
    '''<summary>
    '''The folder, file and part name of each variant in each language, keyed by idVar and idLang.
    '''</summary>
    Partial Public Class VarNamesDataTable
        Inherits Global.System.Data.TypedTableBase(Of VarNamesRow)
        
        Private columnidVar As Global.System.Data.DataColumn
        
        Private columnidLang As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "VarNames"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idVarColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidVar
            End Get
        End Property
        
        Public ReadOnly Property idLangColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidLang
            End Get
        End Property
        
        Public Function AddVarNamesRow(ByVal parentVarDefRowByVarDefVarNames As VarDefRow, ByVal parentLangDefRowByLangDefVarNames As LangDefRow, ByVal strFolder As String, ByVal strFile As String, ByVal strName As String) As VarNamesRow
            Return CType(Me.Rows.Add(parentVarDefRowByVarDefVarNames.idVar, parentLangDefRowByLangDefVarNames.idLang, strFolder, strFile, strName),VarNamesRow)
        End Function
        
        Public Function FindByidVaridLang(ByVal idVar As Integer, ByVal idLang As Integer) As VarNamesRow
            Return CType(Me.Rows.Find(New Object() {idVar, idLang}),VarNamesRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidVar = MyBase.Columns("idVar")
            Me.columnidLang = MyBase.Columns("idLang")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idVar", GetType(Integer))
            MyBase.Columns.Add("idLang", GetType(Integer))
            For Each name As String In New String() {"strFolder", "strFile", "strName"}
                MyBase.Columns.Add(name, GetType(String))
            Next
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidVar, Me.columnidLang}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New VarNamesRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(VarNamesRow)
        End Function
    End Class
    
    '''<summary>
    '''The languages, with the category name and specification in each, keyed by idLang.
    '''</summary>
    Partial Public Class LangDefDataTable
        Inherits Global.System.Data.TypedTableBase(Of LangDefRow)
        
        Private columnidLang As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "LangDef"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idLangColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidLang
            End Get
        End Property
        
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As LangDefRow
            Get
                Return CType(Me.Rows(index),LangDefRow)
            End Get
        End Property
        
        Public Function AddLangDefRow(ByVal idLang As Integer, ByVal strCatName As String, ByVal strCatSpec As String) As LangDefRow
            Return CType(Me.Rows.Add(idLang, strCatName, strCatSpec),LangDefRow)
        End Function
        
        Public Function FindByidLang(ByVal idLang As Integer) As LangDefRow
            Return CType(Me.Rows.Find(idLang),LangDefRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidLang = MyBase.Columns("idLang")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idLang", GetType(Integer))
            MyBase.Columns.Add("strCatName", GetType(String))
            MyBase.Columns.Add("strCatSpec", GetType(String))
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidLang}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New LangDefRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LangDefRow)
        End Function
    End Class
    
    '''<summary>
    '''Settings of the feature type (BC class, piping pair count) as text, keyed by the property
    '''class and a number within it.
    '''</summary>
    Partial Public Class FeatPropsDataTable
        Inherits Global.System.Data.TypedTableBase(Of FeatPropsRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "FeatProps"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public Function AddFeatPropsRow(ByVal idPropClass As Integer, ByVal idFeatProp As Integer, ByVal strVal As String) As FeatPropsRow
            Return CType(Me.Rows.Add(idPropClass, idFeatProp, strVal),FeatPropsRow)
        End Function
        
        Public Function FindByidPropClassidFeatProp(ByVal idPropClass As Integer, ByVal idFeatProp As Integer) As FeatPropsRow
            Return CType(Me.Rows.Find(New Object() {idPropClass, idFeatProp}),FeatPropsRow)
        End Function
        
        '''<summary>
        '''This table keeps no column fields; the data set calls this for every table.
        '''</summary>
        Friend Sub InitVars()
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idPropClass", GetType(Integer))
            MyBase.Columns.Add("idFeatProp", GetType(Integer))
            MyBase.Columns.Add("strVal", GetType(String))
            Me.PrimaryKey = New Global.System.Data.DataColumn() {MyBase.Columns("idPropClass"), MyBase.Columns("idFeatProp")}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New FeatPropsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(FeatPropsRow)
        End Function
    End Class
    
    '''<summary>
    '''The input of each variant from a worksheet or a family master: idVar plus one String column
    '''per sheet column or family variable, added at run time.
    '''</summary>
    Partial Public Class InputMapDataTable
        Inherits Global.System.Data.TypedTableBase(Of InputMapRow)
        
        Private columnidVar As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "InputMap"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        
        Public ReadOnly Property idVarColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnidVar
            End Get
        End Property
        
        Public Function AddInputMapRow(ByVal parentVarDefRowByVarDef_InputMap As VarDefRow) As InputMapRow
            Return CType(Me.Rows.Add(parentVarDefRowByVarDef_InputMap.idVar),InputMapRow)
        End Function
        
        Public Function NewInputMapRow() As InputMapRow
            Return CType(Me.NewRow,InputMapRow)
        End Function
        
        Public Function FindByidVar(ByVal idVar As Integer) As InputMapRow
            Return CType(Me.Rows.Find(idVar),InputMapRow)
        End Function
        
        Friend Sub InitVars()
            Me.columnidVar = MyBase.Columns("idVar")
        End Sub
        
        Private Sub InitClass()
            MyBase.Columns.Add("idVar", GetType(Integer))
            Me.InitVars
            Me.PrimaryKey = New Global.System.Data.DataColumn() {Me.columnidVar}
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New InputMapRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(InputMapRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class HeaderRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property partVersion() As String
            Get
                Return CType(Me("partVersion"),String)
            End Get
            Set
                Me("partVersion") = value
            End Set
        End Property
        
        Public Property partDate() As String
            Get
                Return CType(Me("partDate"),String)
            End Get
            Set
                Me("partDate") = value
            End Set
        End Property
        
        Public Property strCatalog() As String
            Get
                Return CType(Me("strCatalog"),String)
            End Get
            Set
                Me("strCatalog") = value
            End Set
        End Property
        
        Public Property strNorm() As String
            Get
                Return CType(Me("strNorm"),String)
            End Get
            Set
                Me("strNorm") = value
            End Set
        End Property
        
        Public Property guidCat() As String
            Get
                Return CType(Me("guidCat"),String)
            End Get
            Set
                Me("guidCat") = value
            End Set
        End Property
        
        Public Property strVNC() As String
            Get
                Return CType(Me("strVNC"),String)
            End Get
            Set
                Me("strVNC") = value
            End Set
        End Property
        
        Public Property strPreviewCode() As String
            Get
                Return CType(Me("strPreviewCode"),String)
            End Get
            Set
                Me("strPreviewCode") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class PropDefRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property idProp() As Integer
            Get
                Return CType(Me("idProp"),Integer)
            End Get
            Set
                Me("idProp") = value
            End Set
        End Property
        
        Public Property nPropClass() As Integer
            Get
                Return CType(Me("nPropClass"),Integer)
            End Get
            Set
                Me("nPropClass") = value
            End Set
        End Property
        
        Public Property strUnitClass() As String
            Get
                Return CType(Me("strUnitClass"),String)
            End Get
            Set
                Me("strUnitClass") = value
            End Set
        End Property
        
        Public Property strUnit() As String
            Get
                Return CType(Me("strUnit"),String)
            End Get
            Set
                Me("strUnit") = value
            End Set
        End Property
        
        Public Property strVariable() As String
            Get
                Return CType(Me("strVariable"),String)
            End Get
            Set
                Me("strVariable") = value
            End Set
        End Property
        
        Public Property strLabel() As String
            Get
                Return CType(Me("strLabel"),String)
            End Get
            Set
                Me("strLabel") = value
            End Set
        End Property
        
        Public Property guidProp() As String
            Get
                Return CType(Me("guidProp"),String)
            End Get
            Set
                Me("guidProp") = value
            End Set
        End Property
        
        Public Property nFlags() As Integer
            Get
                Return CType(Me("nFlags"),Integer)
            End Get
            Set
                Me("nFlags") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class PropNamesRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property idProp() As Integer
            Get
                Return CType(Me("idProp"),Integer)
            End Get
            Set
                Me("idProp") = value
            End Set
        End Property
        
        Public Property strName() As String
            Get
                Return CType(Me("strName"),String)
            End Get
            Set
                Me("strName") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class VarDefRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property idVar() As Integer
            Get
                Return CType(Me("idVar"),Integer)
            End Get
            Set
                Me("idVar") = value
            End Set
        End Property
        
        Public Property strPriority() As String
            Get
                Return CType(Me("strPriority"),String)
            End Get
            Set
                Me("strPriority") = value
            End Set
        End Property
        
        Public Property guidPart() As String
            Get
                Return CType(Me("guidPart"),String)
            End Get
            Set
                Me("guidPart") = value
            End Set
        End Property
        
        Public Property strPath() As String
            Get
                Return CType(Me("strPath"),String)
            End Get
            Set
                Me("strPath") = value
            End Set
        End Property
        
        Public Property strOutputPath() As String
            Get
                Return CType(Me("strOutputPath"),String)
            End Get
            Set
                Me("strOutputPath") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class PropValsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property strVal() As String
            Get
                Return CType(Me("strVal"),String)
            End Get
            Set
                Me("strVal") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class VarNamesRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property strFolder() As String
            Get
                Return CType(Me("strFolder"),String)
            End Get
            Set
                Me("strFolder") = value
            End Set
        End Property
        
        Public Property strFile() As String
            Get
                Return CType(Me("strFile"),String)
            End Get
            Set
                Me("strFile") = value
            End Set
        End Property
        
        Public Property strName() As String
            Get
                Return CType(Me("strName"),String)
            End Get
            Set
                Me("strName") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class LangDefRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property idLang() As Integer
            Get
                Return CType(Me("idLang"),Integer)
            End Get
            Set
                Me("idLang") = value
            End Set
        End Property
        
        Public Property strCatName() As String
            Get
                Return CType(Me("strCatName"),String)
            End Get
            Set
                Me("strCatName") = value
            End Set
        End Property
        
        Public Property strCatSpec() As String
            Get
                Return CType(Me("strCatSpec"),String)
            End Get
            Set
                Me("strCatSpec") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class FeatPropsRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property strVal() As String
            Get
                Return CType(Me("strVal"),String)
            End Get
            Set
                Me("strVal") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class InputMapRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property idVar() As Integer
            Get
                Return CType(Me("idVar"),Integer)
            End Get
            Set
                Me("idVar") = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class HeaderRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As HeaderRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As HeaderRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As HeaderRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    Public Delegate Sub HeaderRowChangeEventHandler(ByVal sender As Object, ByVal e As HeaderRowChangeEvent)
End Class
