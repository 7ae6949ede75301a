Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("ProductXML"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class ProductXML
    Inherits Global.System.Data.DataSet
    
    Private tableDependencies As DependenciesDataTable
    
    Private tableDependencyTerms As DependencyTermsDataTable
    
    Private tableSSFCodes As SSFCodesDataTable
    
    Private tableUpdateDependencies As UpdateDependenciesDataTable
    
    Private tableUninstallDependencies As UninstallDependenciesDataTable
    
    Private tableInfo As InfoDataTable
    
    Private tablePackageUnit As PackageUnitDataTable
    
    Private tablePackageIncludeSSFCode As PackageIncludeSSFCodeDataTable
    
    Private tablePackageLanguageDependent As PackageLanguageDependentDataTable
    
    Private tableTreeView As TreeViewDataTable
    
    Private tableUninstallOrder As UninstallOrderDataTable
    
    Private tableTerms As TermsDataTable
    
    Private tableOS As OSDataTable
    
    Private tableOsItem As OsItemDataTable
    
    Private tablePackageLanguageDependentTermMsg As PackageLanguageDependentTermMsgDataTable
    
    Private relationSSFCodes_Dependencies As Global.System.Data.DataRelation
    
    Private relationDependencies_DependencyTerms As Global.System.Data.DataRelation
    
    Private relationSSFCodes_UpdateDependencies As Global.System.Data.DataRelation
    
    Private relationSSFCodes_UninstallDependencies As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_PackageUnit As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_PackageIncludeSSFCode As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_PackageLanguageDependent As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_TreeView As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_UninstallOrder As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_Terms As Global.System.Data.DataRelation
    
    Private relationFK_SSFCodes_OS As Global.System.Data.DataRelation
    
    Private relationFK_OS_OsItem As Global.System.Data.DataRelation
    
    Private relationFK_PackageLanguageDependent_PackageLanguageDependentTermMsg As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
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
            If (Not (ds.Tables("Dependencies")) Is Nothing) Then
                MyBase.Tables.Add(New DependenciesDataTable(ds.Tables("Dependencies")))
            End If
            If (Not (ds.Tables("DependencyTerms")) Is Nothing) Then
                MyBase.Tables.Add(New DependencyTermsDataTable(ds.Tables("DependencyTerms")))
            End If
            If (Not (ds.Tables("SSFCodes")) Is Nothing) Then
                MyBase.Tables.Add(New SSFCodesDataTable(ds.Tables("SSFCodes")))
            End If
            If (Not (ds.Tables("UpdateDependencies")) Is Nothing) Then
                MyBase.Tables.Add(New UpdateDependenciesDataTable(ds.Tables("UpdateDependencies")))
            End If
            If (Not (ds.Tables("UninstallDependencies")) Is Nothing) Then
                MyBase.Tables.Add(New UninstallDependenciesDataTable(ds.Tables("UninstallDependencies")))
            End If
            If (Not (ds.Tables("Info")) Is Nothing) Then
                MyBase.Tables.Add(New InfoDataTable(ds.Tables("Info")))
            End If
            If (Not (ds.Tables("PackageUnit")) Is Nothing) Then
                MyBase.Tables.Add(New PackageUnitDataTable(ds.Tables("PackageUnit")))
            End If
            If (Not (ds.Tables("PackageIncludeSSFCode")) Is Nothing) Then
                MyBase.Tables.Add(New PackageIncludeSSFCodeDataTable(ds.Tables("PackageIncludeSSFCode")))
            End If
            If (Not (ds.Tables("PackageLanguageDependent")) Is Nothing) Then
                MyBase.Tables.Add(New PackageLanguageDependentDataTable(ds.Tables("PackageLanguageDependent")))
            End If
            If (Not (ds.Tables("TreeView")) Is Nothing) Then
                MyBase.Tables.Add(New TreeViewDataTable(ds.Tables("TreeView")))
            End If
            If (Not (ds.Tables("UninstallOrder")) Is Nothing) Then
                MyBase.Tables.Add(New UninstallOrderDataTable(ds.Tables("UninstallOrder")))
            End If
            If (Not (ds.Tables("Terms")) Is Nothing) Then
                MyBase.Tables.Add(New TermsDataTable(ds.Tables("Terms")))
            End If
            If (Not (ds.Tables("OS")) Is Nothing) Then
                MyBase.Tables.Add(New OSDataTable(ds.Tables("OS")))
            End If
            If (Not (ds.Tables("OsItem")) Is Nothing) Then
                MyBase.Tables.Add(New OsItemDataTable(ds.Tables("OsItem")))
            End If
            If (Not (ds.Tables("PackageLanguageDependentTermMsg")) Is Nothing) Then
                MyBase.Tables.Add(New PackageLanguageDependentTermMsgDataTable(ds.Tables("PackageLanguageDependentTermMsg")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Dependencies() As DependenciesDataTable
        Get
            Return Me.tableDependencies
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DependencyTerms() As DependencyTermsDataTable
        Get
            Return Me.tableDependencyTerms
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SSFCodes() As SSFCodesDataTable
        Get
            Return Me.tableSSFCodes
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property UpdateDependencies() As UpdateDependenciesDataTable
        Get
            Return Me.tableUpdateDependencies
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property UninstallDependencies() As UninstallDependenciesDataTable
        Get
            Return Me.tableUninstallDependencies
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Info() As InfoDataTable
        Get
            Return Me.tableInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PackageUnit() As PackageUnitDataTable
        Get
            Return Me.tablePackageUnit
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PackageIncludeSSFCode() As PackageIncludeSSFCodeDataTable
        Get
            Return Me.tablePackageIncludeSSFCode
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PackageLanguageDependent() As PackageLanguageDependentDataTable
        Get
            Return Me.tablePackageLanguageDependent
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TreeView() As TreeViewDataTable
        Get
            Return Me.tableTreeView
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property UninstallOrder() As UninstallOrderDataTable
        Get
            Return Me.tableUninstallOrder
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Terms() As TermsDataTable
        Get
            Return Me.tableTerms
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property OS() As OSDataTable
        Get
            Return Me.tableOS
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property OsItem() As OsItemDataTable
        Get
            Return Me.tableOsItem
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PackageLanguageDependentTermMsg() As PackageLanguageDependentTermMsgDataTable
        Get
            Return Me.tablePackageLanguageDependentTermMsg
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As ProductXML = CType(MyBase.Clone,ProductXML)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Dependencies")) Is Nothing) Then
                MyBase.Tables.Add(New DependenciesDataTable(ds.Tables("Dependencies")))
            End If
            If (Not (ds.Tables("DependencyTerms")) Is Nothing) Then
                MyBase.Tables.Add(New DependencyTermsDataTable(ds.Tables("DependencyTerms")))
            End If
            If (Not (ds.Tables("SSFCodes")) Is Nothing) Then
                MyBase.Tables.Add(New SSFCodesDataTable(ds.Tables("SSFCodes")))
            End If
            If (Not (ds.Tables("UpdateDependencies")) Is Nothing) Then
                MyBase.Tables.Add(New UpdateDependenciesDataTable(ds.Tables("UpdateDependencies")))
            End If
            If (Not (ds.Tables("UninstallDependencies")) Is Nothing) Then
                MyBase.Tables.Add(New UninstallDependenciesDataTable(ds.Tables("UninstallDependencies")))
            End If
            If (Not (ds.Tables("Info")) Is Nothing) Then
                MyBase.Tables.Add(New InfoDataTable(ds.Tables("Info")))
            End If
            If (Not (ds.Tables("PackageUnit")) Is Nothing) Then
                MyBase.Tables.Add(New PackageUnitDataTable(ds.Tables("PackageUnit")))
            End If
            If (Not (ds.Tables("PackageIncludeSSFCode")) Is Nothing) Then
                MyBase.Tables.Add(New PackageIncludeSSFCodeDataTable(ds.Tables("PackageIncludeSSFCode")))
            End If
            If (Not (ds.Tables("PackageLanguageDependent")) Is Nothing) Then
                MyBase.Tables.Add(New PackageLanguageDependentDataTable(ds.Tables("PackageLanguageDependent")))
            End If
            If (Not (ds.Tables("TreeView")) Is Nothing) Then
                MyBase.Tables.Add(New TreeViewDataTable(ds.Tables("TreeView")))
            End If
            If (Not (ds.Tables("UninstallOrder")) Is Nothing) Then
                MyBase.Tables.Add(New UninstallOrderDataTable(ds.Tables("UninstallOrder")))
            End If
            If (Not (ds.Tables("Terms")) Is Nothing) Then
                MyBase.Tables.Add(New TermsDataTable(ds.Tables("Terms")))
            End If
            If (Not (ds.Tables("OS")) Is Nothing) Then
                MyBase.Tables.Add(New OSDataTable(ds.Tables("OS")))
            End If
            If (Not (ds.Tables("OsItem")) Is Nothing) Then
                MyBase.Tables.Add(New OsItemDataTable(ds.Tables("OsItem")))
            End If
            If (Not (ds.Tables("PackageLanguageDependentTermMsg")) Is Nothing) Then
                MyBase.Tables.Add(New PackageLanguageDependentTermMsgDataTable(ds.Tables("PackageLanguageDependentTermMsg")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableDependencies = CType(MyBase.Tables("Dependencies"),DependenciesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDependencies) Is Nothing) Then
                Me.tableDependencies.InitVars
            End If
        End If
        Me.tableDependencyTerms = CType(MyBase.Tables("DependencyTerms"),DependencyTermsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDependencyTerms) Is Nothing) Then
                Me.tableDependencyTerms.InitVars
            End If
        End If
        Me.tableSSFCodes = CType(MyBase.Tables("SSFCodes"),SSFCodesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSSFCodes) Is Nothing) Then
                Me.tableSSFCodes.InitVars
            End If
        End If
        Me.tableUpdateDependencies = CType(MyBase.Tables("UpdateDependencies"),UpdateDependenciesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUpdateDependencies) Is Nothing) Then
                Me.tableUpdateDependencies.InitVars
            End If
        End If
        Me.tableUninstallDependencies = CType(MyBase.Tables("UninstallDependencies"),UninstallDependenciesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUninstallDependencies) Is Nothing) Then
                Me.tableUninstallDependencies.InitVars
            End If
        End If
        Me.tableInfo = CType(MyBase.Tables("Info"),InfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tableInfo) Is Nothing) Then
                Me.tableInfo.InitVars
            End If
        End If
        Me.tablePackageUnit = CType(MyBase.Tables("PackageUnit"),PackageUnitDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackageUnit) Is Nothing) Then
                Me.tablePackageUnit.InitVars
            End If
        End If
        Me.tablePackageIncludeSSFCode = CType(MyBase.Tables("PackageIncludeSSFCode"),PackageIncludeSSFCodeDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackageIncludeSSFCode) Is Nothing) Then
                Me.tablePackageIncludeSSFCode.InitVars
            End If
        End If
        Me.tablePackageLanguageDependent = CType(MyBase.Tables("PackageLanguageDependent"),PackageLanguageDependentDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackageLanguageDependent) Is Nothing) Then
                Me.tablePackageLanguageDependent.InitVars
            End If
        End If
        Me.tableTreeView = CType(MyBase.Tables("TreeView"),TreeViewDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTreeView) Is Nothing) Then
                Me.tableTreeView.InitVars
            End If
        End If
        Me.tableUninstallOrder = CType(MyBase.Tables("UninstallOrder"),UninstallOrderDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUninstallOrder) Is Nothing) Then
                Me.tableUninstallOrder.InitVars
            End If
        End If
        Me.tableTerms = CType(MyBase.Tables("Terms"),TermsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTerms) Is Nothing) Then
                Me.tableTerms.InitVars
            End If
        End If
        Me.tableOS = CType(MyBase.Tables("OS"),OSDataTable)
        If (initTable = true) Then
            If (Not (Me.tableOS) Is Nothing) Then
                Me.tableOS.InitVars
            End If
        End If
        Me.tableOsItem = CType(MyBase.Tables("OsItem"),OsItemDataTable)
        If (initTable = true) Then
            If (Not (Me.tableOsItem) Is Nothing) Then
                Me.tableOsItem.InitVars
            End If
        End If
        Me.tablePackageLanguageDependentTermMsg = CType(MyBase.Tables("PackageLanguageDependentTermMsg"),PackageLanguageDependentTermMsgDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackageLanguageDependentTermMsg) Is Nothing) Then
                Me.tablePackageLanguageDependentTermMsg.InitVars
            End If
        End If
        Me.relationSSFCodes_Dependencies = Me.Relations("SSFCodes_Dependencies")
        Me.relationDependencies_DependencyTerms = Me.Relations("Dependencies_DependencyTerms")
        Me.relationSSFCodes_UpdateDependencies = Me.Relations("SSFCodes_UpdateDependencies")
        Me.relationSSFCodes_UninstallDependencies = Me.Relations("SSFCodes_UninstallDependencies")
        Me.relationFK_SSFCodes_PackageUnit = Me.Relations("FK_SSFCodes_PackageUnit")
        Me.relationFK_SSFCodes_PackageIncludeSSFCode = Me.Relations("FK_SSFCodes_PackageIncludeSSFCode")
        Me.relationFK_SSFCodes_PackageLanguageDependent = Me.Relations("FK_SSFCodes_PackageLanguageDependent")
        Me.relationFK_SSFCodes_TreeView = Me.Relations("FK_SSFCodes_TreeView")
        Me.relationFK_SSFCodes_UninstallOrder = Me.Relations("FK_SSFCodes_UninstallOrder")
        Me.relationFK_SSFCodes_Terms = Me.Relations("FK_SSFCodes_Terms")
        Me.relationFK_SSFCodes_OS = Me.Relations("FK_SSFCodes_OS")
        Me.relationFK_OS_OsItem = Me.Relations("FK_OS_OsItem")
        Me.relationFK_PackageLanguageDependent_PackageLanguageDependentTermMsg = Me.Relations("FK_PackageLanguageDependent_PackageLanguageDependentTermMsg")
    End Sub
    
End Class
