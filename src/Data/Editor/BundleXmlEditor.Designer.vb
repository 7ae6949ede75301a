Namespace Data.Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BundleXmlEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxProductXMLPath = New System.Windows.Forms.TextBox()
        Me.ButtonRead = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.TextBoxBundleName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxXMLVersion = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonReset = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ProductXML1 = New Siemens.Automation.Setup.RaSetup.ProductXML()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControlSSFCode = New System.Windows.Forms.TabControl()
        Me.TabPageSSFCodeProduct = New System.Windows.Forms.TabPage()
        Me.UscSSFCodeListProduct = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscSSFCodeList()
        Me.TabPageSSFCodePackage = New System.Windows.Forms.TabPage()
        Me.UscSSFCodeListPackage = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscSSFCodeList()
        Me.TabControlProperties = New System.Windows.Forms.TabControl()
        Me.TabPageDependencies = New System.Windows.Forms.TabPage()
        Me.UscDependencies1 = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscDependencies()
        Me.TabPageUpdateDependencies = New System.Windows.Forms.TabPage()
        Me.UscListSSFCodeAddRemoveUpdate = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscListSSFCodeAddRemove()
        Me.TabPageUninstallDependencies = New System.Windows.Forms.TabPage()
        Me.UscListSSFCodeAddRemoveUninstall = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscListSSFCodeAddRemove()
        Me.TabPagePackageIncludeSSFCodes = New System.Windows.Forms.TabPage()
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscListSSFCodeAddRemove()
        Me.TabPageLanguageDependent = New System.Windows.Forms.TabPage()
        Me.UscPackageLanguageDependent1 = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscPackageLanguageDependent()
        Me.TabPagePackageSettings = New System.Windows.Forms.TabPage()
        Me.UscPackageSettings1 = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscPackageSettings()
        Me.TabPageTerms = New System.Windows.Forms.TabPage()
        Me.UscTerm1 = New Siemens.Automation.Setup.RaSetup.Data.Editor.uscTerm()
        CType(Me.ProductXML1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControlSSFCode.SuspendLayout()
        Me.TabPageSSFCodeProduct.SuspendLayout()
        Me.TabPageSSFCodePackage.SuspendLayout()
        Me.TabControlProperties.SuspendLayout()
        Me.TabPageDependencies.SuspendLayout()
        Me.TabPageUpdateDependencies.SuspendLayout()
        Me.TabPageUninstallDependencies.SuspendLayout()
        Me.TabPagePackageIncludeSSFCodes.SuspendLayout()
        Me.TabPageLanguageDependent.SuspendLayout()
        Me.TabPagePackageSettings.SuspendLayout()
        Me.TabPageTerms.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Bundle.xml path"
        '
        'TextBoxProductXMLPath
        '
        Me.TextBoxProductXMLPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxProductXMLPath.Location = New System.Drawing.Point(6, 24)
        Me.TextBoxProductXMLPath.Name = "TextBoxProductXMLPath"
        Me.TextBoxProductXMLPath.Size = New System.Drawing.Size(1153, 20)
        Me.TextBoxProductXMLPath.TabIndex = 6
        Me.TextBoxProductXMLPath.Text = "E:\Test\bundle.xml"
        '
        'ButtonRead
        '
        Me.ButtonRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRead.Location = New System.Drawing.Point(1165, 23)
        Me.ButtonRead.Name = "ButtonRead"
        Me.ButtonRead.Size = New System.Drawing.Size(76, 20)
        Me.ButtonRead.TabIndex = 8
        Me.ButtonRead.Text = "Read"
        Me.ButtonRead.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSave.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSave.Location = New System.Drawing.Point(1247, 23)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(76, 20)
        Me.ButtonSave.TabIndex = 9
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = False
        '
        'TextBoxBundleName
        '
        Me.TextBoxBundleName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxBundleName.Location = New System.Drawing.Point(6, 62)
        Me.TextBoxBundleName.Name = "TextBoxBundleName"
        Me.TextBoxBundleName.Size = New System.Drawing.Size(1047, 20)
        Me.TextBoxBundleName.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Bundlename"
        '
        'TextBoxXMLVersion
        '
        Me.TextBoxXMLVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxXMLVersion.Location = New System.Drawing.Point(1059, 62)
        Me.TextBoxXMLVersion.Name = "TextBoxXMLVersion"
        Me.TextBoxXMLVersion.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxXMLVersion.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(1056, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "XML Version"
        '
        'ButtonReset
        '
        Me.ButtonReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReset.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonReset.Location = New System.Drawing.Point(1247, 49)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(76, 20)
        Me.ButtonReset.TabIndex = 14
        Me.ButtonReset.Text = "Reset"
        Me.ButtonReset.UseVisualStyleBackColor = False
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonClose.Location = New System.Drawing.Point(1247, 75)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(76, 20)
        Me.ButtonClose.TabIndex = 15
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'ProductXML1
        '
        Me.ProductXML1.DataSetName = "ProductXML"
        Me.ProductXML1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 117)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControlSSFCode)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControlProperties)
        Me.SplitContainer1.Size = New System.Drawing.Size(1330, 677)
        Me.SplitContainer1.SplitterDistance = 333
        Me.SplitContainer1.TabIndex = 4
        '
        'TabControlSSFCode
        '
        Me.TabControlSSFCode.Controls.Add(Me.TabPageSSFCodeProduct)
        Me.TabControlSSFCode.Controls.Add(Me.TabPageSSFCodePackage)
        Me.TabControlSSFCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlSSFCode.Location = New System.Drawing.Point(0, 0)
        Me.TabControlSSFCode.Name = "TabControlSSFCode"
        Me.TabControlSSFCode.SelectedIndex = 0
        Me.TabControlSSFCode.Size = New System.Drawing.Size(333, 677)
        Me.TabControlSSFCode.TabIndex = 1
        '
        'TabPageSSFCodeProduct
        '
        Me.TabPageSSFCodeProduct.Controls.Add(Me.UscSSFCodeListProduct)
        Me.TabPageSSFCodeProduct.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSSFCodeProduct.Name = "TabPageSSFCodeProduct"
        Me.TabPageSSFCodeProduct.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSSFCodeProduct.Size = New System.Drawing.Size(325, 651)
        Me.TabPageSSFCodeProduct.TabIndex = 0
        Me.TabPageSSFCodeProduct.Text = "Product"
        Me.TabPageSSFCodeProduct.UseVisualStyleBackColor = True
        '
        'UscSSFCodeListProduct
        '
        Me.UscSSFCodeListProduct.BundleXmlAdapter = Nothing
        Me.UscSSFCodeListProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscSSFCodeListProduct.ListType = Siemens.Automation.Setup.RaSetup.Data.Editor.uscSSFCodeList.SSFCodeListMode.Product
        Me.UscSSFCodeListProduct.Location = New System.Drawing.Point(3, 3)
        Me.UscSSFCodeListProduct.Name = "UscSSFCodeListProduct"
        Me.UscSSFCodeListProduct.Size = New System.Drawing.Size(319, 645)
        Me.UscSSFCodeListProduct.SSFCodeId = ""
        Me.UscSSFCodeListProduct.TabIndex = 2
        '
        'TabPageSSFCodePackage
        '
        Me.TabPageSSFCodePackage.Controls.Add(Me.UscSSFCodeListPackage)
        Me.TabPageSSFCodePackage.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSSFCodePackage.Name = "TabPageSSFCodePackage"
        Me.TabPageSSFCodePackage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSSFCodePackage.Size = New System.Drawing.Size(325, 651)
        Me.TabPageSSFCodePackage.TabIndex = 1
        Me.TabPageSSFCodePackage.Text = "Package"
        Me.TabPageSSFCodePackage.UseVisualStyleBackColor = True
        '
        'UscSSFCodeListPackage
        '
        Me.UscSSFCodeListPackage.BundleXmlAdapter = Nothing
        Me.UscSSFCodeListPackage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscSSFCodeListPackage.ListType = Siemens.Automation.Setup.RaSetup.Data.Editor.uscSSFCodeList.SSFCodeListMode.Package
        Me.UscSSFCodeListPackage.Location = New System.Drawing.Point(3, 3)
        Me.UscSSFCodeListPackage.Name = "UscSSFCodeListPackage"
        Me.UscSSFCodeListPackage.Size = New System.Drawing.Size(319, 645)
        Me.UscSSFCodeListPackage.SSFCodeId = ""
        Me.UscSSFCodeListPackage.TabIndex = 0
        '
        'TabControlProperties
        '
        Me.TabControlProperties.Controls.Add(Me.TabPageDependencies)
        Me.TabControlProperties.Controls.Add(Me.TabPageUpdateDependencies)
        Me.TabControlProperties.Controls.Add(Me.TabPageUninstallDependencies)
        Me.TabControlProperties.Controls.Add(Me.TabPagePackageIncludeSSFCodes)
        Me.TabControlProperties.Controls.Add(Me.TabPageLanguageDependent)
        Me.TabControlProperties.Controls.Add(Me.TabPagePackageSettings)
        Me.TabControlProperties.Controls.Add(Me.TabPageTerms)
        Me.TabControlProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlProperties.Location = New System.Drawing.Point(0, 0)
        Me.TabControlProperties.Name = "TabControlProperties"
        Me.TabControlProperties.SelectedIndex = 0
        Me.TabControlProperties.Size = New System.Drawing.Size(993, 677)
        Me.TabControlProperties.TabIndex = 0
        '
        'TabPageDependencies
        '
        Me.TabPageDependencies.Controls.Add(Me.UscDependencies1)
        Me.TabPageDependencies.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDependencies.Name = "TabPageDependencies"
        Me.TabPageDependencies.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDependencies.Size = New System.Drawing.Size(985, 651)
        Me.TabPageDependencies.TabIndex = 0
        Me.TabPageDependencies.Text = "Dependencies"
        Me.TabPageDependencies.UseVisualStyleBackColor = True
        '
        'UscDependencies1
        '
        Me.UscDependencies1.BundleXmlAdapter = Nothing
        Me.UscDependencies1.DependencyId = Nothing
        Me.UscDependencies1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscDependencies1.IsEditMode = False
        Me.UscDependencies1.IsListViewSSFCodesAction = False
        Me.UscDependencies1.ListViewSSFCodes = Nothing
        Me.UscDependencies1.Location = New System.Drawing.Point(3, 3)
        Me.UscDependencies1.Name = "UscDependencies1"
        Me.UscDependencies1.Size = New System.Drawing.Size(979, 645)
        Me.UscDependencies1.SSFCodeId = ""
        Me.UscDependencies1.TabIndex = 0
        '
        'TabPageUpdateDependencies
        '
        Me.TabPageUpdateDependencies.Controls.Add(Me.UscListSSFCodeAddRemoveUpdate)
        Me.TabPageUpdateDependencies.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUpdateDependencies.Name = "TabPageUpdateDependencies"
        Me.TabPageUpdateDependencies.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUpdateDependencies.Size = New System.Drawing.Size(985, 651)
        Me.TabPageUpdateDependencies.TabIndex = 1
        Me.TabPageUpdateDependencies.Text = "Update Dependencies"
        Me.TabPageUpdateDependencies.UseVisualStyleBackColor = True
        '
        'UscListSSFCodeAddRemoveUpdate
        '
        Me.UscListSSFCodeAddRemoveUpdate.BundleXmlAdapter = Nothing
        Me.UscListSSFCodeAddRemoveUpdate.DataTableName = Siemens.Automation.Setup.RaSetup.Data.BundleXmlAdapter.DataTableNames.UpdateDependencies
        Me.UscListSSFCodeAddRemoveUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscListSSFCodeAddRemoveUpdate.IsEditMode = False
        Me.UscListSSFCodeAddRemoveUpdate.ListViewSSFCodes = Nothing
        Me.UscListSSFCodeAddRemoveUpdate.Location = New System.Drawing.Point(3, 3)
        Me.UscListSSFCodeAddRemoveUpdate.Name = "UscListSSFCodeAddRemoveUpdate"
        Me.UscListSSFCodeAddRemoveUpdate.Size = New System.Drawing.Size(979, 645)
        Me.UscListSSFCodeAddRemoveUpdate.SSFCodeId = ""
        Me.UscListSSFCodeAddRemoveUpdate.SSFCodeTableFieldName = "UpdateSSFCode"
        Me.UscListSSFCodeAddRemoveUpdate.TabIndex = 0
        '
        'TabPageUninstallDependencies
        '
        Me.TabPageUninstallDependencies.Controls.Add(Me.UscListSSFCodeAddRemoveUninstall)
        Me.TabPageUninstallDependencies.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUninstallDependencies.Name = "TabPageUninstallDependencies"
        Me.TabPageUninstallDependencies.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUninstallDependencies.Size = New System.Drawing.Size(985, 651)
        Me.TabPageUninstallDependencies.TabIndex = 2
        Me.TabPageUninstallDependencies.Text = "Uninstall Dependencies"
        Me.TabPageUninstallDependencies.UseVisualStyleBackColor = True
        '
        'UscListSSFCodeAddRemoveUninstall
        '
        Me.UscListSSFCodeAddRemoveUninstall.BundleXmlAdapter = Nothing
        Me.UscListSSFCodeAddRemoveUninstall.DataTableName = Siemens.Automation.Setup.RaSetup.Data.BundleXmlAdapter.DataTableNames.UninstallDependencies
        Me.UscListSSFCodeAddRemoveUninstall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscListSSFCodeAddRemoveUninstall.IsEditMode = False
        Me.UscListSSFCodeAddRemoveUninstall.ListViewSSFCodes = Nothing
        Me.UscListSSFCodeAddRemoveUninstall.Location = New System.Drawing.Point(3, 3)
        Me.UscListSSFCodeAddRemoveUninstall.Name = "UscListSSFCodeAddRemoveUninstall"
        Me.UscListSSFCodeAddRemoveUninstall.Size = New System.Drawing.Size(979, 645)
        Me.UscListSSFCodeAddRemoveUninstall.SSFCodeId = ""
        Me.UscListSSFCodeAddRemoveUninstall.SSFCodeTableFieldName = "UninstallSSFCode"
        Me.UscListSSFCodeAddRemoveUninstall.TabIndex = 0
        '
        'TabPagePackageIncludeSSFCodes
        '
        Me.TabPagePackageIncludeSSFCodes.Controls.Add(Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes)
        Me.TabPagePackageIncludeSSFCodes.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePackageIncludeSSFCodes.Name = "TabPagePackageIncludeSSFCodes"
        Me.TabPagePackageIncludeSSFCodes.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePackageIncludeSSFCodes.Size = New System.Drawing.Size(985, 651)
        Me.TabPagePackageIncludeSSFCodes.TabIndex = 3
        Me.TabPagePackageIncludeSSFCodes.Text = "Include SSFCodes"
        Me.TabPagePackageIncludeSSFCodes.UseVisualStyleBackColor = True
        '
        'UscListSSFCodeAddRemovePackageIncludeSSFCodes
        '
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.BundleXmlAdapter = Nothing
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.DataTableName = Siemens.Automation.Setup.RaSetup.Data.BundleXmlAdapter.DataTableNames.PackageIncludeSSFCode
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.IsEditMode = False
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.ListViewSSFCodes = Nothing
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.Location = New System.Drawing.Point(3, 3)
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.Name = "UscListSSFCodeAddRemovePackageIncludeSSFCodes"
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.Size = New System.Drawing.Size(979, 645)
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.SSFCodeId = ""
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.SSFCodeTableFieldName = "SSFCode"
        Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.TabIndex = 0
        '
        'TabPageLanguageDependent
        '
        Me.TabPageLanguageDependent.Controls.Add(Me.UscPackageLanguageDependent1)
        Me.TabPageLanguageDependent.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLanguageDependent.Name = "TabPageLanguageDependent"
        Me.TabPageLanguageDependent.Size = New System.Drawing.Size(985, 651)
        Me.TabPageLanguageDependent.TabIndex = 4
        Me.TabPageLanguageDependent.Text = "Language-Dependent"
        Me.TabPageLanguageDependent.UseVisualStyleBackColor = True
        '
        'UscPackageLanguageDependent1
        '
        Me.UscPackageLanguageDependent1.BundleXmlAdapter = Nothing
        Me.UscPackageLanguageDependent1.DataTableName = Siemens.Automation.Setup.RaSetup.Data.BundleXmlAdapter.DataTableNames.PackageLanguageDependent
        Me.UscPackageLanguageDependent1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscPackageLanguageDependent1.IsEditMode = False
        Me.UscPackageLanguageDependent1.ListViewSSFCodes = Nothing
        Me.UscPackageLanguageDependent1.Location = New System.Drawing.Point(0, 0)
        Me.UscPackageLanguageDependent1.Name = "UscPackageLanguageDependent1"
        Me.UscPackageLanguageDependent1.Size = New System.Drawing.Size(985, 651)
        Me.UscPackageLanguageDependent1.SSFCodeId = ""
        Me.UscPackageLanguageDependent1.TabIndex = 0
        '
        'TabPagePackageSettings
        '
        Me.TabPagePackageSettings.Controls.Add(Me.UscPackageSettings1)
        Me.TabPagePackageSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePackageSettings.Name = "TabPagePackageSettings"
        Me.TabPagePackageSettings.Size = New System.Drawing.Size(985, 651)
        Me.TabPagePackageSettings.TabIndex = 5
        Me.TabPagePackageSettings.Text = "Settings"
        Me.TabPagePackageSettings.UseVisualStyleBackColor = True
        '
        'UscPackageSettings1
        '
        Me.UscPackageSettings1.BundleXmlAdapter = Nothing
        Me.UscPackageSettings1.DataTableName = Siemens.Automation.Setup.RaSetup.Data.BundleXmlAdapter.DataTableNames.PackageUnit
        Me.UscPackageSettings1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscPackageSettings1.IsEditMode = False
        Me.UscPackageSettings1.ListViewSSFCodes = Nothing
        Me.UscPackageSettings1.Location = New System.Drawing.Point(0, 0)
        Me.UscPackageSettings1.Name = "UscPackageSettings1"
        Me.UscPackageSettings1.Size = New System.Drawing.Size(985, 651)
        Me.UscPackageSettings1.SSFCodeId = ""
        Me.UscPackageSettings1.TabIndex = 0
        '
        'TabPageTerms
        '
        Me.TabPageTerms.Controls.Add(Me.UscTerm1)
        Me.TabPageTerms.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTerms.Name = "TabPageTerms"
        Me.TabPageTerms.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTerms.Size = New System.Drawing.Size(985, 651)
        Me.TabPageTerms.TabIndex = 6
        Me.TabPageTerms.Text = "Terms"
        Me.TabPageTerms.UseVisualStyleBackColor = True
        '
        'UscTerm1
        '
        Me.UscTerm1.BundleXmlAdapter = Nothing
        Me.UscTerm1.DataTableName = Siemens.Automation.Setup.RaSetup.Data.BundleXmlAdapter.DataTableNames.Terms
        Me.UscTerm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscTerm1.IsEditMode = False
        Me.UscTerm1.Location = New System.Drawing.Point(3, 3)
        Me.UscTerm1.Name = "UscTerm1"
        Me.UscTerm1.Size = New System.Drawing.Size(979, 645)
        Me.UscTerm1.SSFCodeId = Nothing
        Me.UscTerm1.TabIndex = 0
        '
        'BundleXmlEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1329, 795)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonReset)
        Me.Controls.Add(Me.TextBoxProductXMLPath)
        Me.Controls.Add(Me.TextBoxXMLVersion)
        Me.Controls.Add(Me.TextBoxBundleName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonRead)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "BundleXmlEditor"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bundle.xml Editor"
        CType(Me.ProductXML1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControlSSFCode.ResumeLayout(False)
        Me.TabPageSSFCodeProduct.ResumeLayout(False)
        Me.TabPageSSFCodePackage.ResumeLayout(False)
        Me.TabControlProperties.ResumeLayout(False)
        Me.TabPageDependencies.ResumeLayout(False)
        Me.TabPageUpdateDependencies.ResumeLayout(False)
        Me.TabPageUninstallDependencies.ResumeLayout(False)
        Me.TabPagePackageIncludeSSFCodes.ResumeLayout(False)
        Me.TabPageLanguageDependent.ResumeLayout(False)
        Me.TabPagePackageSettings.ResumeLayout(False)
        Me.TabPageTerms.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProductXML1 As Siemens.Automation.Setup.RaSetup.ProductXML
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxProductXMLPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRead As System.Windows.Forms.Button
    Friend WithEvents TabControlProperties As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDependencies As System.Windows.Forms.TabPage
    Friend WithEvents TabPageUpdateDependencies As System.Windows.Forms.TabPage
    Friend WithEvents TabPageUninstallDependencies As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents TextBoxBundleName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxXMLVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UscDependencies1 As Siemens.Automation.Setup.RaSetup.Data.Editor.uscDependencies
    Friend WithEvents UscListSSFCodeAddRemoveUpdate As Siemens.Automation.Setup.RaSetup.Data.Editor.uscListSSFCodeAddRemove
    Friend WithEvents UscListSSFCodeAddRemoveUninstall As Siemens.Automation.Setup.RaSetup.Data.Editor.uscListSSFCodeAddRemove
    Friend WithEvents TabControlSSFCode As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSSFCodeProduct As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSSFCodePackage As System.Windows.Forms.TabPage
    Friend WithEvents UscSSFCodeListProduct As Siemens.Automation.Setup.RaSetup.Data.Editor.uscSSFCodeList
    Friend WithEvents UscSSFCodeListPackage As Siemens.Automation.Setup.RaSetup.Data.Editor.uscSSFCodeList
    Friend WithEvents TabPagePackageIncludeSSFCodes As System.Windows.Forms.TabPage
    Friend WithEvents UscListSSFCodeAddRemovePackageIncludeSSFCodes As Siemens.Automation.Setup.RaSetup.Data.Editor.uscListSSFCodeAddRemove
    Friend WithEvents ButtonReset As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents TabPageLanguageDependent As System.Windows.Forms.TabPage
    Friend WithEvents UscPackageLanguageDependent1 As Siemens.Automation.Setup.RaSetup.Data.Editor.uscPackageLanguageDependent
    Friend WithEvents TabPagePackageSettings As System.Windows.Forms.TabPage
    Friend WithEvents UscPackageSettings1 As Siemens.Automation.Setup.RaSetup.Data.Editor.uscPackageSettings
    Friend WithEvents TabPageTerms As System.Windows.Forms.TabPage
    Friend WithEvents UscTerm1 As Siemens.Automation.Setup.RaSetup.Data.Editor.uscTerm

End Class
End Namespace
