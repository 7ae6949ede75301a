Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.Editor
Imports Siemens.Automation.Setup.RaSetup.Tools

Public Class EditorTests

    <Fact>
    Public Sub BundleXmlSavedWithNewCodesDependencyAndPackageTextIsReadBackBySsfMain()
        ' A new-format Setups.ini, two products, and a bundle.xml in the ProductXML namespace that
        ' holds only the Info block.
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Editor bundle" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Editor" & vbCrLf)
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0"))
        bundle.Write("B/ProductB.ssf", TestBundle.Product("PRODB", "Product B", "1.0"))
        bundle.Write("bundle.xml", "<ProductXML xmlns=""http://tempuri.org/ProductXML.xsd""><Info><BundleName>Editor bundle</BundleName></Info></ProductXML>")
        Dim bundleXml = Path.Combine(bundle.Folder, "bundle.xml")

        ' The rows as the editor's controls add them: a product and a package code, a dependency
        ' of the product, and a package text under the editor's language name.
        Dim adapter As New BundleXmlAdapter
        Assert.True(adapter.ReadXML(bundleXml))
        ' GetNewDataRow creates a row of the named table; the row joins that table only through
        ' AddDataRow.
        Dim product = adapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.SSFCodes)
        product("SSFCode") = "PRODA"
        product("Is64Bit") = False
        adapter.AddDataRow(BundleXmlAdapter.DataTableNames.SSFCodes, product)
        Dim package = adapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.SSFCodes)
        package("SSFCode") = "PACK"
        package("IsPackage") = True
        adapter.AddDataRow(BundleXmlAdapter.DataTableNames.SSFCodes, package)
        Dim dependency = adapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.Dependencies)
        ' The product's Id is read after AddDataRow and stored as the dependency's SSFCodeId; this
        ' link ties the dependency to PRODA.
        dependency("SSFCodeId") = product("Id")
        dependency("Sequence") = "1"
        ' Command is stored as text; "Force" is expected to be read back as DependencyType.Force.
        dependency("Command") = "Force"
        dependency("TargetSSFCode") = "PRODB"
        adapter.AddDataRow(BundleXmlAdapter.DataTableNames.Dependencies, dependency)
        Dim text = adapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependent)
        text("SSFCodeId") = package("Id")
        ' The language is stored as the editor enum's name, FRENCH, and is expected to be read
        ' back as LanguageAvailableId.French.
        text("Language") = uscPackageLanguageDependent.Languages.FRENCH.ToString()
        text("Title") = "Paquet"
        adapter.AddDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependent, text)
        ' bundle.xml is overwritten in place, so ReadProducts reads the edited rows.
        Assert.True(adapter.WriteXML(bundleXml))

        Dim data = bundle.ReadProducts()

        ' For bundle.xml data the dependency is read into ListDependencies, not
        ' ListSetupDependencies.
        Dim dependencyRead = Assert.Single(data.SsfMain.SsfProducts2.ListSsfParams("PRODA").ListDependencies)
        Assert.Equal("PRODB", dependencyRead.SSFCode)
        Assert.Equal(RsEnums.DependencyType.Force, dependencyRead.Command)
        Assert.Equal("Paquet", data.SsfMain.SsfPackages2.ListSsfParams("PACK").ListLanguageDependentSections(RsEnums.LanguageAvailableId.French).Title)
    End Sub

End Class
