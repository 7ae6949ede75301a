Option Strict Off
Option Explicit On

Partial Public Class ProductXML
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "ProductXML"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ProductXML.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableDependencies = New DependenciesDataTable()
        MyBase.Tables.Add(Me.tableDependencies)
        Me.tableDependencyTerms = New DependencyTermsDataTable()
        MyBase.Tables.Add(Me.tableDependencyTerms)
        Me.tableSSFCodes = New SSFCodesDataTable()
        MyBase.Tables.Add(Me.tableSSFCodes)
        Me.tableUpdateDependencies = New UpdateDependenciesDataTable()
        MyBase.Tables.Add(Me.tableUpdateDependencies)
        Me.tableUninstallDependencies = New UninstallDependenciesDataTable()
        MyBase.Tables.Add(Me.tableUninstallDependencies)
        Me.tableInfo = New InfoDataTable()
        MyBase.Tables.Add(Me.tableInfo)
        Me.tablePackageUnit = New PackageUnitDataTable()
        MyBase.Tables.Add(Me.tablePackageUnit)
        Me.tablePackageIncludeSSFCode = New PackageIncludeSSFCodeDataTable()
        MyBase.Tables.Add(Me.tablePackageIncludeSSFCode)
        Me.tablePackageLanguageDependent = New PackageLanguageDependentDataTable()
        MyBase.Tables.Add(Me.tablePackageLanguageDependent)
        Me.tableTreeView = New TreeViewDataTable()
        MyBase.Tables.Add(Me.tableTreeView)
        Me.tableUninstallOrder = New UninstallOrderDataTable()
        MyBase.Tables.Add(Me.tableUninstallOrder)
        Me.tableTerms = New TermsDataTable()
        MyBase.Tables.Add(Me.tableTerms)
        Me.tableOS = New OSDataTable()
        MyBase.Tables.Add(Me.tableOS)
        Me.tableOsItem = New OsItemDataTable()
        MyBase.Tables.Add(Me.tableOsItem)
        Me.tablePackageLanguageDependentTermMsg = New PackageLanguageDependentTermMsgDataTable()
        MyBase.Tables.Add(Me.tablePackageLanguageDependentTermMsg)
        Dim fkc As Global.System.Data.ForeignKeyConstraint
        fkc = New Global.System.Data.ForeignKeyConstraint("SSFCodes_Dependencies", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableDependencies.SSFCodeIdColumn})
        Me.tableDependencies.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("Dependencies_DependencyTerms", New Global.System.Data.DataColumn() {Me.tableDependencies.IdColumn}, New Global.System.Data.DataColumn() {Me.tableDependencyTerms.DependencyIdColumn})
        Me.tableDependencyTerms.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("SSFCodes_UpdateDependencies", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableUpdateDependencies.SSFCodeIdColumn})
        Me.tableUpdateDependencies.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("SSFCodes_UninstallDependencies", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableUninstallDependencies.SSFCodeIdColumn})
        Me.tableUninstallDependencies.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_PackageUnit", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageUnit.SSFCodeIdColumn})
        Me.tablePackageUnit.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_PackageIncludeSSFCode", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageIncludeSSFCode.SSFCodeIdColumn})
        Me.tablePackageIncludeSSFCode.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_PackageLanguageDependent", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageLanguageDependent.SSFCodeIdColumn})
        Me.tablePackageLanguageDependent.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_TreeView", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTreeView.SSFCodeIdColumn})
        Me.tableTreeView.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_UninstallOrder", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableUninstallOrder.SSFCodeIdColumn})
        Me.tableUninstallOrder.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_Terms", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTerms.SSFCodeIdColumn})
        Me.tableTerms.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_SSFCodes_OS", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableOS.SSFCodeIdColumn})
        Me.tableOS.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_OS_OsItem", New Global.System.Data.DataColumn() {Me.tableOS.IdColumn}, New Global.System.Data.DataColumn() {Me.tableOsItem.OSIdColumn})
        Me.tableOsItem.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_PackageLanguageDependent_PackageLanguageDependentTermMsg", New Global.System.Data.DataColumn() {Me.tablePackageLanguageDependent.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageLanguageDependentTermMsg.PLDIdColumn})
        Me.tablePackageLanguageDependentTermMsg.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.None
        Me.relationSSFCodes_Dependencies = New Global.System.Data.DataRelation("SSFCodes_Dependencies", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableDependencies.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationSSFCodes_Dependencies)
        Me.relationDependencies_DependencyTerms = New Global.System.Data.DataRelation("Dependencies_DependencyTerms", New Global.System.Data.DataColumn() {Me.tableDependencies.IdColumn}, New Global.System.Data.DataColumn() {Me.tableDependencyTerms.DependencyIdColumn}, false)
        Me.Relations.Add(Me.relationDependencies_DependencyTerms)
        Me.relationSSFCodes_UpdateDependencies = New Global.System.Data.DataRelation("SSFCodes_UpdateDependencies", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableUpdateDependencies.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationSSFCodes_UpdateDependencies)
        Me.relationSSFCodes_UninstallDependencies = New Global.System.Data.DataRelation("SSFCodes_UninstallDependencies", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableUninstallDependencies.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationSSFCodes_UninstallDependencies)
        Me.relationFK_SSFCodes_PackageUnit = New Global.System.Data.DataRelation("FK_SSFCodes_PackageUnit", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageUnit.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_PackageUnit)
        Me.relationFK_SSFCodes_PackageIncludeSSFCode = New Global.System.Data.DataRelation("FK_SSFCodes_PackageIncludeSSFCode", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageIncludeSSFCode.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_PackageIncludeSSFCode)
        Me.relationFK_SSFCodes_PackageLanguageDependent = New Global.System.Data.DataRelation("FK_SSFCodes_PackageLanguageDependent", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageLanguageDependent.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_PackageLanguageDependent)
        Me.relationFK_SSFCodes_TreeView = New Global.System.Data.DataRelation("FK_SSFCodes_TreeView", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTreeView.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_TreeView)
        Me.relationFK_SSFCodes_UninstallOrder = New Global.System.Data.DataRelation("FK_SSFCodes_UninstallOrder", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableUninstallOrder.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_UninstallOrder)
        Me.relationFK_SSFCodes_Terms = New Global.System.Data.DataRelation("FK_SSFCodes_Terms", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTerms.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_Terms)
        Me.relationFK_SSFCodes_OS = New Global.System.Data.DataRelation("FK_SSFCodes_OS", New Global.System.Data.DataColumn() {Me.tableSSFCodes.IdColumn}, New Global.System.Data.DataColumn() {Me.tableOS.SSFCodeIdColumn}, false)
        Me.Relations.Add(Me.relationFK_SSFCodes_OS)
        Me.relationFK_OS_OsItem = New Global.System.Data.DataRelation("FK_OS_OsItem", New Global.System.Data.DataColumn() {Me.tableOS.IdColumn}, New Global.System.Data.DataColumn() {Me.tableOsItem.OSIdColumn}, false)
        Me.Relations.Add(Me.relationFK_OS_OsItem)
        Me.relationFK_PackageLanguageDependent_PackageLanguageDependentTermMsg = New Global.System.Data.DataRelation("FK_PackageLanguageDependent_PackageLanguageDependentTermMsg", New Global.System.Data.DataColumn() {Me.tablePackageLanguageDependent.IdColumn}, New Global.System.Data.DataColumn() {Me.tablePackageLanguageDependentTermMsg.PLDIdColumn}, false)
        Me.Relations.Add(Me.relationFK_PackageLanguageDependent_PackageLanguageDependentTermMsg)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeDependencies() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeDependencyTerms() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeSSFCodes() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeUpdateDependencies() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeUninstallDependencies() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeInfo() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePackageUnit() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePackageIncludeSSFCode() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePackageLanguageDependent() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTreeView() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeUninstallOrder() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTerms() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeOS() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeOsItem() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePackageLanguageDependentTermMsg() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As ProductXML = New ProductXML()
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
    Partial Public Class DependenciesDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnId As Global.System.Data.DataColumn
        
        Private columnSSFCodeId As Global.System.Data.DataColumn
        
        Private columnCommand As Global.System.Data.DataColumn
        
        Private columnAdditionalType As Global.System.Data.DataColumn
        
        Private columnAdditionalSSFCode As Global.System.Data.DataColumn
        
        Private columnTargetSSFCode As Global.System.Data.DataColumn
        
        Private columnSequence As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Dependencies"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SSFCodeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSSFCodeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CommandColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCommand
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AdditionalTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdditionalType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AdditionalSSFCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdditionalSSFCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TargetSSFCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTargetSSFCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SequenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSequence
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As DependenciesRow
            Get
                Return CType(Me.Rows(index),DependenciesRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event DependenciesRowChanging As DependenciesRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event DependenciesRowChanged As DependenciesRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event DependenciesRowDeleting As DependenciesRowChangeEventHandler
        
    End Class
    
End Class
