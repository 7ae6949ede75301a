Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.RaSetup
Imports Siemens.Automation.Setup.RaSetup.Converter
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

''' <summary>
''' Each test writes an old-format bundle with ConvertOldBundle, converts it, then reads the folder
''' back as the program reads the new format, so the assertions see only what the converters left on
''' disk.
''' </summary>
Public Class ConvertTests

    ''' <summary>
    ''' Writes an old-format bundle (Setups.ini without BUNDLE, two product files, one package file,
    ''' Setups.cfg) and converts it with the steps of MainConvert.Initialize, without its message
    ''' boxes and its end of the process.
    ''' </summary>
    Private Shared Function ConvertOldBundle(Optional ByVal moreProductA As String = "") As TestBundle
        ' A new TestBundle means a new temp folder for each call, so no files carry over between
        ' tests; the PublicInstances objects set below are shared statics, so every call replaces
        ' them.
        Dim bundle As New TestBundle
        ' [SETTINGS] with no [BUNDLE] section is what makes this the old format; CdTitle later
        ' becomes the bundle title, and [NOTSTARTONEND] becomes ListNotStartOnEnd.
        bundle.Write("Setups.ini", "[SETTINGS]" & vbCrLf & "CdTitle=Old bundle" & vbCrLf & "Level=3" & vbCrLf &
                     "[ENGLISH]" & vbCrLf & "AppTitle=Old bundle EN" & vbCrLf &
                     "[NOTSTARTONEND]" & vbCrLf & "notepad.exe" & vbCrLf & "[UNINSTALLORDER]" & vbCrLf & "PRODB" & vbCrLf & "PRODA" & vbCrLf)
        ' moreProductA is inserted inside A's [ENGLISH] section, just before [SETUP_DEPENDENCIES],
        ' so any extra keys a test passes belong to the English section; the force dependency on
        ' PRODB is expected back as DependencyType.Force.
        bundle.Write("A/ProdA.ssf", "[General]" & vbCrLf & "FileType=ssf" & vbCrLf & "ProductCode=PRODA" & vbCrLf &
                     "[LANGUAGES]" & vbCrLf & "LanguageB=ENGLISH" & vbCrLf &
                     "[ENGLISH]" & vbCrLf & "Description=Product A" & vbCrLf & "SetupFile=setupA.exe" & vbCrLf & moreProductA &
                     "[SETUP_DEPENDENCIES]" & vbCrLf & "ProductCode1=PRODB" & vbCrLf & "Type1=force" & vbCrLf)
        ' FileType=component is still expected to be read back as a product under PRODB.
        bundle.Write("B/ProdB.ssf", "[General]" & vbCrLf & "FileType=component" & vbCrLf & "ProductCode=PRODB" & vbCrLf &
                     "[LANGUAGES]" & vbCrLf & "LanguageB=ENGLISH" & vbCrLf & "[ENGLISH]" & vbCrLf & "Description=Component B" & vbCrLf)
        ' FileType=collection is expected to come back as package PKG1, with its
        ' [PACKAGEPRODUCTLIST] codes kept in order; after conversion no P/Package.ssf remains,
        ' only P/Package.oldformat.
        bundle.Write("P/Package.ssf", "[General]" & vbCrLf & "FileType=collection" & vbCrLf & "ProductCode=PKG1" & vbCrLf &
                     "[LANGUAGES]" & vbCrLf & "LanguageB=ENGLISH" & vbCrLf & "[ENGLISH]" & vbCrLf & "Description=Package One" & vbCrLf &
                     "[PACKAGEPRODUCTLIST]" & vbCrLf & "PRODA" & vbCrLf & "PRODB" & vbCrLf)
        ' Two [IniFile] edits: the first sets Setups.ini's Path to %CD%, the second edits
        ' Other.ini; the converted Setups.cfg is expected to drop the first and renumber the
        ' second as 1.
        bundle.Write("Setups.cfg", "[General]" & vbCrLf & "ExeName=Setup.exe" & vbCrLf & "[IniFile]" & vbCrLf &
                     "FileName1=Setups.ini" & vbCrLf & "Section1=Settings" & vbCrLf & "Entry1=Path" & vbCrLf & "NewValue1=%CD%" & vbCrLf &
                     "FileName2=Other.ini" & vbCrLf & "Section2=S" & vbCrLf & "Entry2=K" & vbCrLf & "NewValue2=V" & vbCrLf)

        ' The shared objects the conversion reads, as InitializePublicObjects creates them.
        PublicVariable.PSystemDrive = PublicInstances.PFileDisk.GetSystemDrive()
        ' These are shared statics that the converters read, so they must be set before any Start
        ' call below.
        PublicInstances.POsExtensions = New SystemClasses.OsExtensions
        PublicInstances.PStringExtension = New StringExtension
        PublicInstances.PSecon = New InterfaceFor.Secon
        PublicInstances.PLicenseProductList = New InterfaceFor.ALM.LicenseProducts
        PublicInstances.PCommandline = New ShellClasses.CommandLine
        ' BundlePath is normalized the same way the program normalizes the /bundlepath value, so
        ' path checks see the same form.
        PublicInstances.PCommandline.BundlePath = SystemClasses.FileDisk.NormalizePath(bundle.Folder)
        PublicInstances.PSqlDialogInfos = New UI.SqlDialogInfos
        PublicInstances.PComponentenPool = New InterfaceFor.ComponentenPool

        ' Only the template's data is used here; the template itself is never initialized.
        Dim data As MainTemplateData = New MainTemplate().MainTemplateData
        Dim adapter As New BundleXmlAdapter
        Dim setupsIni As New ConvertSetupsIni, product As New ConvertProduct, package As New ConvertPackage, setupsCfg As New ConvertSetupsCfg
        ' Order matters: Setups.ini is read, converted and saved first; ConvertBlSearch then
        ' collects the product files into data.SsfMain, which the product and package converters
        ' consume. Both converters fill one shared adapter, so bundle.xml is written only after
        ' both have run. Setups.cfg is converted last, on its own.
        data.Setupsini.StartRead()
        setupsIni.Start(data.Setupsini)
        setupsIni.SaveNewIniFile(bundle.Folder)
        ' Call is needed because a VB statement cannot begin with a New expression.
        Call New ConvertBlSearch().Initialize(bundle.Folder, data)
        product.BundleXmlAdapter = adapter
        product.Start(data.SsfMain.SsfProducts, data.Setupsini.CdTitle)
        package.BundleXmlAdapter = adapter
        package.Start(data.SsfMain.SsfPackages, "")
        ' Writing bundle.xml before package.Start would leave out the package rows.
        adapter.WriteXML(Path.Combine(bundle.Folder, "bundle.xml"))
        setupsCfg.Start(Path.Combine(bundle.Folder, "Setups.cfg"))
        setupsCfg.SaveNewIniFile(bundle.Folder)
        Return bundle
    End Function

    <Fact>
    Public Sub ConvertedOldBundleIsReadAsNewFormatWithProductsPackageAndDependency()
        Dim bundle As TestBundle = ConvertOldBundle()

        ' An old-format Setups.ini left in place would end the process in InitSetupsIni.
        Assert.NotNull(Serialization.Read(Of SetupsIniData)(Path.Combine(bundle.Folder, "Setups.ini")).Bundle)
        ' ReadProducts builds fresh template data from disk, so nothing is carried over from the
        ' conversion objects.
        Dim data As MainTemplateData = bundle.ReadProducts()

        Assert.Equal("Old bundle", data.Setupsini2.Params.Bundle.Title)
        Assert.Equal({"notepad.exe"}, data.Setupsini2.Params.ListNotStartOnEnd)
        Dim products = data.SsfMain.SsfProducts2.ListSsfParams
        ' Ordering removes any dependence on dictionary order; PKG1 must not appear among the
        ' products.
        Assert.Equal({"PRODA", "PRODB"}, products.Keys.OrderBy(Function(code) code))
        Assert.Equal("Product A", products("PRODA").ListLanguageDependentSections(RsEnums.LanguageAvailableId.English).Title)
        ' EndsWith allows for a folder prefix on the SetupFile value that is read back.
        Assert.EndsWith("setupA.exe", products("PRODA").ListLanguageDependentSections(RsEnums.LanguageAvailableId.English).SetupFile)
        Assert.Equal("Component B", products("PRODB").ListLanguageDependentSections(RsEnums.LanguageAvailableId.English).Title)
        ' Assert.Single fails unless exactly one dependency was converted.
        Dim dependency = Assert.Single(products("PRODA").ListSetupDependencies)
        Assert.Equal("PRODB", dependency.SSFCode)
        Assert.Equal(RsEnums.DependencyType.Force, dependency.Command)
        Dim package = data.SsfMain.SsfPackages2.ListSsfParams("PKG1")
        Assert.Equal({"PRODA", "PRODB"}, package.ListIncludeSsfCode)
        Assert.Equal("Package One", package.ListLanguageDependentSections(RsEnums.LanguageAvailableId.English).Title)
    End Sub

    <Fact>
    Public Sub ConversionKeepsEachOldFileAsOldFormatWritesUnicodeAndDropsTheCdPathEdit()
        Dim folder As String = ConvertOldBundle().Folder

        ' Each old file is kept beside its new one under a .oldformat name: Setups.ini becomes
        ' SetupsIni.oldformat, ProdA.ssf becomes ProdA.oldformat, and Setups.cfg becomes
        ' SetupsCfg.oldformat.
        Assert.Contains("CdTitle=Old bundle", File.ReadAllText(Path.Combine(folder, "SetupsIni.oldformat")))
        Assert.Contains("FileType=ssf", File.ReadAllText(Path.Combine(folder, "A", "ProdA.oldformat")))
        Assert.Contains("FileType=collection", File.ReadAllText(Path.Combine(folder, "P", "Package.oldformat")))
        Assert.False(File.Exists(Path.Combine(folder, "P", "Package.ssf")))
        Assert.Contains("NewValue1=%CD%", File.ReadAllText(Path.Combine(folder, "SetupsCfg.oldformat")))
        ' FF FE is the UTF-16 little-endian byte-order mark; checking only the first two bytes
        ' shows that the rewritten files are Unicode.
        Assert.Equal(New Byte() {&HFF, &HFE}, File.ReadAllBytes(Path.Combine(folder, "Setups.ini")).Take(2))
        Assert.Equal(New Byte() {&HFF, &HFE}, File.ReadAllBytes(Path.Combine(folder, "A", "ProdA.ssf")).Take(2))
        Dim setupsCfg As String = File.ReadAllText(Path.Combine(folder, "Setups.cfg"))
        ' The Other.ini edit survives renumbered as 1, while no %CD% text remains anywhere.
        Assert.Contains("FileName1=Other.ini", setupsCfg)
        Assert.DoesNotContain("%CD%", setupsCfg)
    End Sub

    <Fact>
    Public Sub ConversionKeepsAnUnknownPathTokenWithItsCaseAndBackslash()
        ' The extra key lands in A's [ENGLISH] section; %ProgramData% is not a bracket token, and
        ' it must come through with its case and backslashes unchanged.
        Dim folder As String = ConvertOldBundle("SetupFileParameters=/log=%ProgramData%\Vendor\a.log" & vbCrLf).Folder

        Assert.Contains("SetupFileParameters=/log=%ProgramData%\Vendor\a.log", File.ReadAllText(Path.Combine(folder, "A", "ProdA.ssf")))
    End Sub

End Class
