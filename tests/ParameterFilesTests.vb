Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles

''' <summary>
''' Parameter files are written to a temp bundle and read with the program's own readers, as a start
''' with that bundle would read them.
''' </summary>
Public Class ParameterFilesTests

    <Fact>
    Public Sub SsfReadTakesTheProductFilesOfTheBundleWithCodeTitleAndVersion()
        Dim bundle As New TestBundle
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0"))
        ' B is written as UTF-16 so the ü in its title is read back intact.
        bundle.Write("B/ProductB.ssf", TestBundle.Product("PRODB", "Produkt B ü", "2.1"), unicode:=True)
        ' C has FileType PACKAGE and D has no [UNIT] section; the key assertion below shows that
        ' neither is taken as product data.
        bundle.Write("C/Package.ssf", TestBundle.Product("PACKC", "Package C", "1.0", "PACKAGE"))
        bundle.Write("D/NoUnit.ssf", "[ENGLISH]" & vbCrLf & "Title=No unit" & vbCrLf)
        Dim read As New SsfRead

        ' The result must be True even though two of the files are not products.
        Assert.True(read.ReadSsfFiles(bundle.Folder, 3, SetupsIni2.SetupsIniParams.SortSsfFiles.Ascending))

        Assert.Equal({"PRODA", "PRODB"}, read.ListProductData.Keys.OrderBy(Function(code) code))
        Assert.Equal("Produkt B ü", read.ListProductData("PRODB").English.Title)
        Assert.Equal("2.1", read.ListProductData("PRODB").Unit.SsfVersion)
        Assert.Equal("Product A", read.ListProductData("PRODA").English.Title)
    End Sub

    <Fact>
    Public Sub SetupsIniWithoutBundleSectionIsTheOldFormat()
        Dim bundle As New TestBundle
        ' Bundle=1 here is a key inside [SETTINGS], not a section, so this file still reads with
        ' Bundle as Nothing.
        bundle.Write("Old/Setups.ini", "[SETTINGS]" & vbCrLf & "CdTitle=Old bundle" & vbCrLf & "Bundle=1" & vbCrLf)
        ' The section is written [Bundle] in mixed case and as UTF-16, and it is still found.
        bundle.Write("Setups.ini", "[Bundle]" & vbCrLf & "Title=New bundle" & vbCrLf, unicode:=True)

        Assert.Null(Serialization.Read(Of SetupsIniData)(Path.Combine(bundle.Folder, "Old", "Setups.ini")).Bundle)
        Dim data = bundle.ReadSetupsIni()
        Assert.Equal("New bundle", data.Setupsini2.Params.Bundle.Title)
    End Sub

    <Fact>
    Public Sub SetupsIniBackgroundCaptionColorBlackIsBlack()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Colour" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Colour" & vbCrLf &
                     "[BACKGROUND]" & vbCrLf & "CaptionColor=Black" & vbCrLf)

        Assert.Equal(SetupsIni2.SetupsIniParams.BackgroundCaptionColor.Black, bundle.ReadSetupsIni().Setupsini2.Params.Background.CaptionColor)
    End Sub

    <Fact>
    Public Sub SetupsIniWithoutEnglishKeepsTheSectionWhenTheChosenLanguageIsMissing()
        Dim bundle As New TestBundle
        ' The file has no [ENGLISH] section, only German.
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=German only" & vbCrLf & "[GERMAN]" & vbCrLf & "AppTitle=Deutsch" & vbCrLf)
        Dim setupsIni = bundle.ReadSetupsIni().Setupsini2
        setupsIni.SetLanguageDepent("German")

        ' French is missing, so the German section chosen before stays in place.
        setupsIni.SetLanguageDepent("French")

        Assert.Equal("Deutsch", setupsIni.Params.ActualLanguageDepent.AppTitle)
    End Sub

    <Fact>
    Public Sub SetupsIniStartAppInstallTypeIsReadAsTheConverterWritesIt()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Start" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Start" & vbCrLf &
                     "[STARTAPP_ONEND]" & vbCrLf & "SetupFile_1=tool.exe" & vbCrLf & "InstallType_1=OnlyUpdate" & vbCrLf)

        ' The numbered _1 keys describe one start entry, and the text OnlyUpdate maps to the enum
        ' value.
        Assert.Equal(Siemens.Automation.Setup.RaSetup.Tools.RsEnums.InstallType.OnlyUpdate, bundle.ReadSetupsIni().Setupsini2.Params.ListStartAppOnEnd.Single().InstallType)
    End Sub

    <Fact>
    Public Sub SetupsIniChineseSectionIsChosenByTheChineseLocaleName()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Chinese" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=English" & vbCrLf &
                     "[CHINESE]" & vbCrLf & "AppTitle=Chinese" & vbCrLf)
        Dim setupsIni = bundle.ReadSetupsIni().Setupsini2

        ' As the unattended setup passes the Chinese setup language.
        setupsIni.SetLanguageDepent(Siemens.Automation.Setup.RaSetup.UI.Language.LanguageEnums.LanguageApiValues.China.ToString)

        Assert.Equal("Chinese", setupsIni.Params.ActualLanguageDepent.AppTitle)
    End Sub

    <Fact>
    Public Sub ProductStartAppInstallTypeIsReadAsTheConverterWritesIt()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Start" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Start" & vbCrLf)
        ' The same [STARTAPP_ONEND] keys inside a product file are read into that product's list.
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0", more:="[STARTAPP_ONEND]" & vbCrLf & "SetupFile_1=tool.exe" & vbCrLf & "InstallType_1=OnlyUpdate" & vbCrLf))

        Assert.Equal(Siemens.Automation.Setup.RaSetup.Tools.RsEnums.InstallType.OnlyUpdate, bundle.ReadProducts().SsfMain.SsfProducts2.ListSsfParams("PRODA").ListStartAppOnEnd.Single().InstallType)
    End Sub

    <Fact>
    Public Sub OsDefaultKeyAlsoSupportsWin11AndWin2022WithoutABaseConfiguration()
        Dim bundle As New TestBundle
        bundle.Write("Os.ini", "[OS]" & vbCrLf & "Default=1" & vbCrLf)
        Dim iniFile As New Siemens.Automation.Setup.RaSetup.Tools.IniFile With {.FullPath = Path.Combine(bundle.Folder, "Os.ini")}
        Dim osTerm As New Siemens.Automation.Setup.RaSetup.ParameterFiles.Common.OsTermItem

        ' The file gives only Default=1 under [OS], with no per-OS keys.
        osTerm.GetOsSection(iniFile)

        ' Default=1 turns on Win10X64, and also Win11 and Win2022.
        Assert.True(osTerm.Win10X64)
        Assert.True(osTerm.Win11)
        Assert.True(osTerm.Win2022)
    End Sub

    <Fact>
    Public Sub PlaceholderKeepsTheBackslashAfterATokenItDoesNotKnow()
        ' The system-root token of old bundles; the built placeholders name it [SYSTEMDRIVE].
        Assert.Equal("[SYSTEMROOT]\Data", Siemens.Automation.Setup.RaSetup.StaticClasses.Placeholder2.CheckForPlaceholder("[SYSTEMROOT]\Data"))
    End Sub

    <Fact>
    Public Sub PlaceholderKeepsTheBackslashAfterTheInstallFolder()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Folder" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Folder" & vbCrLf)
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0"))
        Dim product = bundle.ReadProducts().SsfMain.SsfProducts2.ListSsfParams("PRODA")
        ' The destination is set after reading so that [INSTALLFOLDER] resolves to a known value.
        product.DefaultPath.DestinationPath = "C:\Prog"
        ' ActualSsfProduct is shared state and stays set for any later caller in the same process.
        Siemens.Automation.Setup.RaSetup.StaticClasses.Placeholder2.ActualSsfProduct = product

        ' "[INSTALLFOLDER]\bin" resolves to "C:\Prog" followed by the kept "\bin".
        Assert.Equal("C:\Prog\bin", Siemens.Automation.Setup.RaSetup.StaticClasses.Placeholder2.CheckForPlaceholder("[INSTALLFOLDER]\bin"))
    End Sub

End Class
