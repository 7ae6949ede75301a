Imports Microsoft.Win32
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Public Class UninstallTests

    ''' <summary>
    ''' The records the install writes for a product with an UninstallName are what the install type
    ''' page reads on the next start: the product is offered with the uninstall string of its Windows
    ''' uninstall key (Mono's registry; HKLM in the test's folder when this test is the first to use it).
    ''' </summary>
    <Fact>
    Public Sub RecordsWrittenAfterTheInstallOfferTheProductWithItsUninstallString()
        Dim bundle As New TestBundle
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(bundle.Folder, "registry"))
        Dim name As String = "UninstallTest" & Path.GetFileName(bundle.Folder)
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Uninstall test" & vbCrLf & "[UNINSTALL]" & vbCrLf & "PersistUninstallInfo=1" & vbCrLf &
                     "PersistRegKey=Software\" & name & vbCrLf & "[INSTALL_ORDER]" & vbCrLf & "ALPHA" & vbCrLf & "[UNINSTALL_ORDER]" & vbCrLf & "ALPHA" & vbCrLf)
        bundle.Write("A/Alpha.ssf", TestBundle.Product("ALPHA", "Alpha", "1.0", more:="[VERSION_SETTINGS]" & vbCrLf & "Release=1.0" & vbCrLf &
                                                       "[UNINSTALL_REG]" & vbCrLf & "UninstallName1=" & name & vbCrLf))
        Dim uninstallKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & name
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(uninstallKey)
            key.SetValue("DisplayName", "Alpha " & name)
            key.SetValue("UninstallString", "C:\Alpha\uninstall.exe /S")
        End Using
        Try
            Dim data As MainTemplateData = bundle.ReadProducts()
            Dim entries As New UninstallEntries(data)
            PublicInstances.PUnInstallProducts2 = New SsfProducts2 With {.MainTemplateData = data}

            entries.SetActualProductCode2UnInstallKey(data.SsfMain.SsfProducts2.ListSsfParams("ALPHA"))

            Assert.True(entries.GetUninstallInformation())
            Dim product = PublicInstances.PUnInstallProducts2.ListSsfParams("ALPHA")
            Assert.Equal("Alpha " & name, product.Uninstall.DisplayName)
            Assert.Equal("C:\Alpha\uninstall.exe", product.ActualLanguageDepent.SetupFile)
            Assert.Equal("/S", product.ActualLanguageDepent.SetupFileParameters.Trim())
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(uninstallKey, False)
            Registry.CurrentUser.DeleteSubKeyTree("Software\" & name, False)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a product for removal selects the components it removes with it, also after the
    ''' products page's dependency pass has handled a setup dependency of another type.
    ''' </summary>
    <Fact>
    Public Sub SelectingAProductForRemovalSelectsItsUninstallDependencyAfterADependencyPass()
        PublicInstances.PCommandline = New Siemens.Automation.Setup.RaSetup.ShellClasses.CommandLine
        Dim products As New SsfProducts2
        For Each code As String In {"OWNER", "GREYED", "REMOVER", "COMPONENT"}
            Dim product As New SsfProducts2.SsfProductParams With {.IsCheckTerm = True}
            product.Unit.SsfCode = code
            products.AddItem(product)
        Next
        products.ListSsfParams("OWNER").Selected = True
        products.ListSsfParams("OWNER").ListDependencies.Add(New SsfBaseParams.DependenciesItem With {.SSFCode = "GREYED", .Command = RsEnums.DependencyType.UncheckGrey})
        products.ListSsfParams("REMOVER").ListUninstallDependencies.Add("COMPONENT")
        Dim logic As New Siemens.Automation.Setup.RaSetup.UI.CheckBoxLogic With {.ListSsfFile = products}
        logic.CheckAllSetupDependencies()

        products.ListSsfParams("REMOVER").Selected = True
        logic.CheckUninstallDependencies("REMOVER", Nothing)

        Assert.True(products.ListSsfParams("COMPONENT").Selected)
        Assert.Equal(RsEnums.CheckBoxStatus.GreyChecked, products.ListSsfParams("COMPONENT").CheckBox)
    End Sub

End Class
