Imports System.Xml.Linq

''' <summary>
''' The wizard jobs: each test starts Setup.exe with its switches on a small bundle it writes (see
''' WriteBundle). Where a job needs a user, xdotool clicks the program's windows under the test's X
''' display: Mono gives each button an X window named by its text.
''' </summary>
Public Class WizardJobTests

    ''' <summary>
    ''' Setups.ini with one setup language (that page moves on by itself, no welcome page, so the run
    ''' stops first at the product page), the button texts, and product A whose setup adds "A" to
    ''' installed.txt. With answers, answers\Ra_Auto.ini selects A.
    ''' </summary>
    Private Shared Function WriteBundle(Optional ByVal answers As Boolean = False) As SetupRun
        Dim run As New SetupRun
        run.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Wizard Test" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Wizard Test" & vbCrLf &
                  "[DIALOG_SETUPLANGUAGE]" & vbCrLf & "English=1" & vbCrLf & "[DIALOG_SETTINGS]" & vbCrLf & "DialogSplashTimeOut=0" & vbCrLf &
                  "[PRODUCT_TREEVIEW]" & vbCrLf & "PRODA" & vbCrLf & "[INSTALL_ORDER]" & vbCrLf & "PRODA" & vbCrLf)
        run.Write("Setup\en-US.rulf", "102=&Next >" & vbCrLf & "147=&Finish" & vbCrLf & "346=&Help" & vbCrLf, unicode:=True)
        run.Write("A\A.ssf", "[UNIT]" & vbCrLf & "FileType=PRODUCT" & vbCrLf & "SsfCode=PRODA" & vbCrLf & "SsfVersion=1.0" & vbCrLf &
                  "[ENGLISH]" & vbCrLf & "Title=Product A" & vbCrLf & "SetupFile=setup.sh" & vbCrLf & "[DURING_INSTALL]" & vbCrLf & "ChkNetwork=0" & vbCrLf)
        Script(run, "A\setup.sh", "echo A >> '" & run.PathOf("installed.txt") & "'; sleep 1")
        If answers Then
            run.Write("answers\Ra_Auto.ini", "[GENERAL]" & vbCrLf & "SetupLanguage=en" & vbCrLf & "[PRODA]" & vbCrLf & "Selected=True" & vbCrLf, unicode:=True)
        End If
        Return run
    End Function

    Private Shared Sub Script(ByVal run As SetupRun, ByVal relativePath As String, ByVal body As String)
        run.Write(relativePath, "#!/bin/sh" & vbLf & body & vbLf)
        Process.Start("chmod", "+x """ & run.PathOf(relativePath) & """").WaitForExit()
    End Sub

    Private Shared Function Installed(ByVal run As SetupRun) As String
        Return If(IO.File.Exists(run.PathOf("installed.txt")), IO.File.ReadAllText(run.PathOf("installed.txt")).Replace(vbLf, ""), "")
    End Function

    ''' <summary>Waits until a window named name (a regular expression) shows, then runs the xdotool action on it (%1).</summary>
    Private Shared Sub WaitForWindow(ByVal name As String, Optional ByVal action As String = "")
        Using xdotool As Process = Process.Start(New ProcessStartInfo("xdotool", "search --sync --onlyvisible --name """ & name & """ " & action) With {.UseShellExecute = False})
            If Not xdotool.WaitForExit(60000) Then
                xdotool.Kill()
                Throw New TimeoutException("No window " & name)
            End If
        End Using
    End Sub

    Private Shared Sub Click(ByVal name As String, Optional ByVal x As Integer = 10, Optional ByVal y As Integer = 10)
        WaitForWindow(name, "mousemove --window %1 " & x & " " & y & " click 1")
    End Sub

    Private Shared Sub WaitFor(ByVal fullPath As String)
        Dim timer As Stopwatch = Stopwatch.StartNew()
        While Not IO.File.Exists(fullPath)
            If timer.Elapsed.TotalSeconds > 60 Then Throw New TimeoutException("No file " & fullPath)
            Threading.Thread.Sleep(200)
        End While
    End Sub

    ''' <summary>Starts Setup.exe with /autosystemtest and more switches and returns the status file it writes; the run is then ended.</summary>
    Private Shared Function AutoSystemTest(ByVal run As SetupRun, ByVal switches As String) As XDocument
        Using setup = run.Launch("/nooscheck /NoBackground " & switches & "/autosystemtest=" & run.SwitchPathOf("status.xml"))
            Try
                WaitFor(run.PathOf("status.xml"))
                Threading.Thread.Sleep(500)
            Finally
                setup.Kill()
            End Try
        End Using
        Return XDocument.Load(run.PathOf("status.xml"))
    End Function

    ''' <summary>Starts Setup.exe, does what the user does, and returns the exit code; a run that goes on is ended.</summary>
    Private Shared Function RunWithUser(ByVal run As SetupRun, ByVal switches As String, ByVal user As Action) As Integer
        Using setup = run.Launch(switches)
            Try
                user()
                If Not setup.WaitForExit(60000) Then Throw New TimeoutException("Setup.exe " & switches & " did not end")
                Return setup.ExitCode
            Finally
                If Not setup.HasExited Then setup.Kill()
            End Try
        End Using
    End Function

    ''' <summary>The product page shows (its Help button); A's check box is the state image at 40, 88 of the dialog.</summary>
    Private Shared Sub SelectProductA()
        WaitForWindow("^&Help$")
        Threading.Thread.Sleep(1000)
        Click("^Wizard Test$", 40, 88)
        Click("^&Next >$")
    End Sub

    <Fact>
    Public Sub InteractiveWizardInstallsTheProductSelectedInTheTree()
        Dim run = WriteBundle()

        Assert.Equal(0, RunWithUser(run, "/nooscheck /NoBackground", Sub()
                                                                         SelectProductA()
                                                                         WaitFor(run.PathOf("installed.txt"))
                                                                         Click("^&Finish$")
                                                                     End Sub))

        Assert.Equal("A", Installed(run))
    End Sub

    <Fact>
    Public Sub RecordModeWritesTheSelectionToAUnicodeAnswerFileAndInstallsNothing()
        Dim run = WriteBundle()
        Directory.CreateDirectory(run.PathOf("record"))

        Assert.Equal(0, RunWithUser(run, "/nooscheck /NoBackground /recordmode=" & run.SwitchPathOf("record\"), Sub()
                                                                                                                  SelectProductA()
                                                                                                                  Click("^&Finish$")
                                                                                                              End Sub))

        Dim answers = IO.File.ReadAllBytes(run.PathOf("record\Ra_Auto.ini"))
        Assert.Equal(New Byte() {&HFF, &HFE}, answers.Take(2).ToArray())
        Assert.Contains("[PRODA]" & vbCrLf & "DestinationDrive=", Text.Encoding.Unicode.GetString(answers))
        Assert.Contains("Selected=True", Text.Encoding.Unicode.GetString(answers))
        Assert.Equal("", Installed(run))
    End Sub

    ''' <summary>The hidden dialog keeps running to the end: no restart is prepared (RunOnce) for the rest.</summary>
    <Fact>
    Public Sub InvisibleModeInstallsTheAnsweredProductsAndPreparesNoRestart()
        Dim run = WriteBundle(answers:=True)

        Assert.Equal(0, run.Start("/nooscheck /invisiblemode /silent=" & run.SwitchPathOf("answers\Ra_Auto.ini")))

        Assert.Equal("A", Installed(run))
        Assert.False(Directory.Exists(run.PathOf("registry\LocalMachine\software\microsoft\windows\currentversion\runonce")))
    End Sub

    ''' <summary>The network check is on by default; a setup file without ".exe" is tested as it is named.</summary>
    <Fact>
    Public Sub SetupFileWithoutExeRunsWhenTheNetworkCheckIsOn()
        Dim run = WriteBundle(answers:=True)
        run.Write("A\A.ssf", "[UNIT]" & vbCrLf & "FileType=PRODUCT" & vbCrLf & "SsfCode=PRODA" & vbCrLf & "SsfVersion=1.0" & vbCrLf &
                  "[ENGLISH]" & vbCrLf & "Title=Product A" & vbCrLf & "SetupFile=setup.sh" & vbCrLf)

        Assert.Equal(0, run.Start("/nooscheck /invisiblemode /silent=" & run.SwitchPathOf("answers\Ra_Auto.ini")))

        Assert.Equal("A", Installed(run))
    End Sub

    <Fact>
    Public Sub VirtualInstallationRunsTheDummyInsteadOfTheSetup()
        Dim run = WriteBundle(answers:=True)
        run.Write("virtual.ini", "[Settings]" & vbCrLf & "DummySetup=dummy.sh" & vbCrLf & "DefaultDuration=0" & vbCrLf & "DefaultOPFileReturn=none.txt" & vbCrLf)
        Script(run, "dummy.sh", "echo dummy >> '" & run.PathOf("installed.txt") & "'; sleep 1")

        Assert.Equal(0, run.Start("/nooscheck /invisiblemode /silent=" & run.SwitchPathOf("answers\Ra_Auto.ini") & " /virtualinstinifilename=virtual.ini"))

        Assert.Equal("dummy", Installed(run))
    End Sub

    <Fact>
    Public Sub AutoSystemTestWritesTheProductStatusWhenTheProductPageShows()
        Dim run = WriteBundle()
        Dim products = AutoSystemTest(run, "").Root.Element("Products")
        Assert.Equal("1", products.Element("Count").Value)
        Dim item = products.Element("ListProducts").Element("Item")
        Assert.Equal("PRODA", item.Element("ProductCode").Value)
        Assert.Equal("False", item.Element("Selected").Value)
        Assert.Equal("True", item.Element("CanBeInstalled").Value)
    End Sub

    ''' <summary>Mono has no startup folder: the desktop's autostart folder stands for it. Without Setups.ini the run ends at once.</summary>
    <Fact>
    Public Sub RaStarterInTheStartupFolderIsStartedAtEveryStart()
        Dim run As New SetupRun
        Script(run, "home\.config\autostart\RaStarter.lnk", "echo started >> '" & run.PathOf("started.txt") & "'")

        Assert.Equal(0, run.Start("/nooscheck"))

        WaitFor(run.PathOf("started.txt"))
    End Sub

    ''' <summary>The program asks to reconnect the network (message box "Setup"); Cancel ends the run.</summary>
    <Fact>
    Public Sub MissingSetupsIniInTheBundlePathIsReportedAndCancelEndsTheRun()
        Dim run = WriteBundle()
        Directory.CreateDirectory(run.PathOf("empty"))

        Assert.Equal(0, RunWithUser(run, "/nooscheck /NoBackground /bundlepath=" & run.SwitchPathOf("empty"), Sub()
                                                                                                               WaitForWindow("^Setup$")
                                                                                                               Click("^Cancel$")
                                                                                                           End Sub))

        Assert.Equal("", Installed(run))
    End Sub

    ''' <summary>
    ''' An uninstall record stored under an upgrade code stands for the product its virtual section names
    ''' with ExistProdCode: the record is kept, not deleted as one whose product is gone.
    ''' </summary>
    <Fact>
    Public Sub VirtualInstallationKeepsTheUninstallRecordOfTheProductItsSectionNames()
        Dim run = WriteBundle(answers:=True)
        IO.File.AppendAllText(run.PathOf("Setups.ini"), "[UNINSTALL]" & vbCrLf & "PersistUninstallInfo=1" & vbCrLf & "PersistRegKey=Software\WizardTest" & vbCrLf &
                              "[UNINSTALL_ORDER]" & vbCrLf & "UPGX" & vbCrLf)
        run.Write("virtual.ini", "[Settings]" & vbCrLf & "DummySetup=dummy.sh" & vbCrLf & "DefaultDuration=0" & vbCrLf & "DefaultOPFileReturn=none.txt" & vbCrLf &
                  "[SettingsUninstall]" & vbCrLf & "Count=1" & vbCrLf & "UpgradeCode1=UPGX" & vbCrLf & "[UPGX]" & vbCrLf & "ExistProdCode=EXISTX" & vbCrLf)
        Script(run, "dummy.sh", "true")
        Dim records = "home\.mono\registry\CurrentUser\software\wizardtest\values.xml"
        run.Write(records, "<values>" & vbLf & "<value name=""ProdCode_UPGX"" type=""string"">1.0</value>" & vbLf &
                  "<value name=""UPGX_Uninstall_UpgradeCode"" type=""string"">UPGX</value>" & vbLf & "</values>" & vbLf)

        Assert.Equal(0, run.Start("/nooscheck /invisiblemode /silent=" & run.SwitchPathOf("answers\Ra_Auto.ini") & " /virtualinstinifilename=virtual.ini"))

        Assert.Contains("ProdCode_UPGX", IO.File.ReadAllText(run.PathOf(records)))
    End Sub

    ''' <summary>A package of bundle.xml whose select term holds (Setups.ini exists) is the one selected.</summary>
    <Fact>
    Public Sub AutoSystemTestShowsThePackageWhoseSelectTermHoldsSelected()
        Dim run = WriteBundle()
        run.Write("bundle.xml", "<ProductXML xmlns=""http://tempuri.org/ProductXML.xsd""><SSFCodes><Id>1</Id><SSFCode>PACK</SSFCode><IsPackage>true</IsPackage></SSFCodes>" &
                  "<PackageUnit><Id>1</Id><SSFCodeId>1</SSFCodeId><SelectTerm>FILE]-[[RSEXEFOLDER]Setups.ini]-[Exist]-[_]-[TermMsg0]-[1</SelectTerm></PackageUnit>" &
                  "<PackageLanguageDependent><Id>1</Id><SSFCodeId>1</SSFCodeId><Language>English</Language><Title>Package</Title></PackageLanguageDependent></ProductXML>")
        Dim item = AutoSystemTest(run, "/bundlepath=" & run.SwitchPathOf("") & " ").Root.Element("Packages").Element("ListProducts").Element("Item")
        Assert.Equal("PACK", item.Element("ProductCode").Value)
        Assert.Equal("True", item.Element("Selected").Value)
    End Sub

End Class
