Imports System.Text
Imports Siemens.Automation.Setup.RaSetup
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.Tools

''' <summary>
''' Checks the installer's answer-file, option-file, reboot-copy and INI handling. Each test writes
''' a small bundle into a test folder, reads its products, changes their selection, paths or user
''' data, writes a file, and then reads it back into a freshly read product set or INI reader.
''' TwoProducts builds the shared bundle: a Setups.ini and two product files, where product A's
''' setup parameters name an option file inside the bundle folder. The reboot test uses a fixed file
''' outside the test folder, so it keeps that file's earlier bytes and restores them afterwards. The
''' SeCon test swaps the checker for a shell script, so it needs chmod and /bin/sh.
''' </summary>
Public Class AnswerFileTests

    ''' <summary>Setups.ini and two products; product A names its option file in the test folder.</summary>
    Private Shared Function TwoProducts() As TestBundle
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Answer bundle" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Answer" & vbCrLf)
        ' The option file path gets backslashes so it reads like a Windows path. The option-file
        ' test expects the same backslash form inside Parameters, where it stands in place of
        ' [OPFILEFULLPATH].
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0", more:="SetupFileParameters=/OF:""[OPFILEFULLPATH]"" /q" & vbCrLf &
                     "[OPFILE]" & vbCrLf & "OPFileFullPath=" & Path.Combine(bundle.Folder, "A", "OPFILE.TXT").Replace("/"c, "\"c) & vbCrLf))
        bundle.Write("B/ProductB.ssf", TestBundle.Product("PRODB", "Product B", "1.0"))
        Return bundle
    End Function

    <Fact>
    Public Sub RecordedAnswerFileIsUtf16AndSelectsTheSameProductsWhenRead()
        Dim bundle = TwoProducts()
        Dim recorded = bundle.ReadProducts()
        recorded.SsfMain.SsfProducts2.ListSsfParams("PRODA").Selected = True
        recorded.SsfMain.SsfProducts2.ListSsfParams("PRODA").DefaultPath.DestinationDrive = "D:"
        recorded.SsfMain.SsfProducts2.ListSsfParams("PRODA").DefaultPath.DestinationPath = "D:\Apps\A"
        ' B is deselected when recording but selected in the silent set before reading. The final
        ' assertion then shows that the answer file overrides the preset selection instead of
        ' leaving it alone.
        recorded.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected = False
        ' A non-ASCII name checks that the text survives a UTF-16 round trip.
        recorded.UserName = "Jürgen"
        SilentModeUnicode.CreateAutoIni(bundle.Folder, recorded)
        Dim answerFile = Path.Combine(bundle.Folder, "Ra_Auto.ini")
        ' FF FE is the UTF-16 little-endian byte order mark; only the first two bytes are
        ' compared.
        Assert.Equal({&HFF, &HFE}, IO.File.ReadAllBytes(answerFile).Take(2).Select(Function(b) CInt(b)))

        Dim silent = bundle.ReadProducts()
        silent.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected = True
        Assert.True(SilentModeUnicode.ReadAutoIni(answerFile, silent, False))

        Assert.True(silent.SsfMain.SsfProducts2.ListSsfParams("PRODA").Selected)
        Assert.Equal("D:\Apps\A", silent.SsfMain.SsfProducts2.ListSsfParams("PRODA").DefaultPath.DestinationPath)
        Assert.False(silent.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected)
        Assert.Equal("Jürgen", silent.UserName)
        ' CdTitle is shared state. After reading, it holds the Title from the BUNDLE section of
        ' Setups.ini.
        Assert.Equal("Answer bundle", SilentModeUnicode.CdTitle)
    End Sub

    <Fact>
    Public Sub ProductsAfterOneWithoutDestinationPathAreRecordedToo()
        Dim bundle = TwoProducts()
        Dim recorded = bundle.ReadProducts()
        ' A has no destination path and comes before B. The test checks that recording goes on
        ' past A, so B's selection still reaches the answer file.
        recorded.SsfMain.SsfProducts2.ListSsfParams("PRODA").DefaultPath.DestinationPath = ""
        recorded.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected = True
        SilentModeUnicode.CreateAutoIni(bundle.Folder, recorded)

        Dim silent = bundle.ReadProducts()
        Assert.True(SilentModeUnicode.ReadAutoIni(Path.Combine(bundle.Folder, "Ra_Auto.ini"), silent, False))

        Assert.True(silent.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected)
    End Sub

    <Fact>
    Public Sub OptionFileCarriesTheSetupRequestsAndReturnsTheSetupResults()
        Dim bundle = TwoProducts()
        Dim data = bundle.ReadProducts()
        ' The option file is written for the product set here, A, whose OPFILE path was fixed in
        ' TwoProducts.
        data.ActualInstallSsfProduct = data.SsfMain.SsfProducts2.ListSsfParams("PRODA")
        data.UserName = "Anna"
        Dim optionFile As New OptionFileProduct
        Dim opFile = Path.Combine(bundle.Folder, "A", "OPFILE.TXT")

        optionFile.CreateOptionFile(data)
        Dim requests As New IniFile2
        requests.Load(opFile)
        Assert.Equal("Product A", requests.GetKeyValue("Description", "ProductDescription"))
        Assert.Equal("/OF:""" & opFile.Replace("/"c, "\"c) & """ /q", requests.GetKeyValue("Description", "Parameters"))
        Assert.Equal("Anna", requests.GetKeyValue("SETUPREQUESTS", "NameOfUser"))

        ' The product's setup answers in the same file, key by key as the profile API writes.
        Dim setup As New IniFile With {.FullPath = opFile, .SectionName = "RESULTS"}
        setup.PutString("SetupSucceeded", "1")
        setup.PutString("RebootRequested", "1")
        setup.PutString("StartOnEnd1", "Tool.exe")
        setup.PutString("ParaStartOnEnd1", "/Run")
        ' Results come back lower-cased: "Tool.exe" and "/Run" are read as "tool.exe" and "/run".
        ' RebootRequested is read as a number, while SetupSucceeded stays a string. Key suffix 1
        ' maps to index 0, and optionFile(0) gives that program's parameters.
        optionFile.ReadOptionFileResults()
        Assert.Equal("1", optionFile.SetupSucceeded)
        Assert.Equal(1, optionFile.RebootRequested)
        Assert.Equal("tool.exe", optionFile.StartOnEndProgram(0))
        Assert.Equal("/run", optionFile(0))
    End Sub

    <Fact>
    Public Sub RebootCopyOfTheProductsIsReadAfterARestart()
        Dim bundle = TwoProducts()
        Dim beforeReboot = bundle.ReadProducts()
        beforeReboot.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected = True
        beforeReboot.SsfMain.SsfProducts2.ForRebootSettings.ListOfInstallActions.Add("PRODB")
        ' This is a fixed path under common application data that a real setup on the machine may
        ' also use. That is why its bytes are kept and written back in Finally.
        Dim copyFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Siemens", "Automation", "Logfiles", "Setup", "RS", "RASETUP_Reboot.bin")
        Dim kept As Byte() = If(IO.File.Exists(copyFile), IO.File.ReadAllBytes(copyFile), Nothing)
        Try
            ' Deleting the file first means GetCopy can only find the copy written by this test.
            IO.File.Delete(copyFile)
            SerializerHandling.CreateCopy(beforeReboot.SsfMain.SsfProducts2, SerializerHandling.NameOfFile.Reboot)
            Dim afterReboot = bundle.ReadSetupsIni()

            Dim products = SerializerHandling.GetCopy(afterReboot, SerializerHandling.NameOfFile.Reboot)

            ' The copy is a new object that keeps the selection, title and install actions. Its
            ' products point back to afterReboot as their main template data, so those links are
            ' set again on reading.
            Assert.NotSame(afterReboot.SsfMain.SsfProducts2, products)
            Assert.True(products.ListSsfParams("PRODB").Selected)
            Assert.Equal("Product B", products.ListSsfParams("PRODB").ActualLanguageDepent.Title)
            Assert.Equal({"PRODB"}, products.ForRebootSettings.ListOfInstallActions)
            Assert.Same(afterReboot, products.ListSsfParams("PRODA").MainTemplateData)
        Finally
            ' The file is restored to what it was, or removed if it did not exist before the test.
            If kept IsNot Nothing Then IO.File.WriteAllBytes(copyFile, kept) Else IO.File.Delete(copyFile)
        End Try
    End Sub

    <Fact>
    Public Sub KeyWrittenIntoAUtf16AnswerFileKeepsItUtf16AndLandsInItsSection()
        ' A unique folder per run keeps repeated or parallel runs from sharing the answer file.
        Dim folder = Path.Combine(Path.GetTempPath(), "answer-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim answerFile = Path.Combine(folder, "Ra_Auto.ini")
        ' Encoding.Unicode writes a byte order mark, so the file is UTF-16 before IniFile touches
        ' it.
        IO.File.WriteAllText(answerFile, "[GENERAL]" & vbCrLf & "IdName=Jürgen" & vbCrLf & "[RESULT]" & vbCrLf & "ContinueAfterReboot=False" & vbCrLf, Encoding.Unicode)

        ' As /setcontinueafterreboot sets the entry (MainSetContinueAfterReboot).
        Dim raAutoIni As New IniFile
        raAutoIni.FullPath = answerFile
        raAutoIni.SectionName = "RESULT"
        ' True.ToString gives "True", which is the value checked below.
        raAutoIni.PutString("ContinueAfterReboot", True.ToString)
        raAutoIni.SectionName = "GENERAL"
        raAutoIni.PutString("IdCompany", "Müller")

        ' The file must still be UTF-16 after two writes into two different sections.
        Assert.Equal({&HFF, &HFE}, IO.File.ReadAllBytes(answerFile).Take(2).Select(Function(b) CInt(b)))
        Dim read As New IniFile2
        read.Load(answerFile)
        Assert.Equal("True", read.GetKeyValue("RESULT", "ContinueAfterReboot"))
        Assert.Equal("Jürgen", read.GetKeyValue("GENERAL", "IdName"))
        Assert.Equal("Müller", read.GetKeyValue("GENERAL", "IdCompany"))
    End Sub

    <Fact>
    Public Sub IniFile2SavesSectionsAndKeysInTheOrderAdded()
        Dim file = Path.Combine(Path.GetTempPath(), "order-" & Guid.NewGuid().ToString("N") & ".ini")
        Dim ini As New IniFile2
        ini.AddSection("B").AddKey("2").Value = "x"
        ini.AddSection("A")
        ' Section names match without regard to case. "b" adds to the existing [B], so key 1
        ' follows key 2 there.
        ini.AddSection("b").AddKey("1").Value = "y"
        ' A key added without a value is saved bare, with no "=".
        ini.AddSection("C").AddKey("Item", withValue:=False)
        ini.RemoveSection(ini.GetSection("A"))
        ' After removing A, adding it again places it last in the file.
        ini.AddSection("A").AddKey("Z").Value = "z"

        ini.Save(file, Encoding.Unicode, True, False)

        Assert.Equal({"[B]", "2=x", "1=y", "[C]", "Item", "[A]", "Z=z"}, IO.File.ReadAllLines(file))
    End Sub

    ''' <summary>SeCon answers in its OPFILE.INI: a stand-in writes the RESULTS section with two numbered feature messages.</summary>
    <Fact>
    Public Sub SeconFeatureMessagesAreTakenFromTheNumberedResultKeys()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Secon bundle" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Secon" & vbCrLf)
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0", more:="[SECON]" & vbCrLf & "XML_1=firewall.xml" & vbCrLf))
        bundle.Write("A/firewall.xml", "<Security/>")
        ' The script writes a RESULTS section with CRLF line ends into the file named by its first
        ' argument. The numbered keys CriticalFeatureErrorMessage1 and 2 become indexes 0 and 1.
        bundle.Write("SeCon.sh", "#!/bin/sh" & vbLf & "printf '[RESULTS]\r\nCriticalError=0\r\nCriticalErrorMessage=\r\nCriticalFeatureErrorMessage1=Port 102 stays closed\r\nCriticalFeatureErrorMessage2=Share stays off\r\n' > ""$1""" & vbLf)
        ' chmod makes the script executable; this step works only where chmod exists.
        Process.Start("chmod", "+x """ & Path.Combine(bundle.Folder, "SeCon.sh") & """").WaitForExit()
        Dim data = bundle.ReadProducts()
        ' PSecon is a shared instance, so pointing SeconExe at the script changes it for the rest
        ' of the test run.
        StaticClasses.PublicInstances.PSecon.SeconExe = Path.Combine(bundle.Folder, "SeCon.sh")

        ' The check runs at the Before moment and passes, since the script reports
        ' CriticalError=0.
        Assert.True(StaticClasses.PublicInstances.PSecon.CheckAfterBeforFeatures(data.SsfMain.SsfProducts2.ListSsfParams("PRODA"), Secon.SeconInstallationMoment.Before))

        Assert.Equal("Port 102 stays closed", StaticClasses.PublicInstances.PSecon(0))
        Assert.Equal("Share stays off", StaticClasses.PublicInstances.PSecon(1))
    End Sub

End Class
