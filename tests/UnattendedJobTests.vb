Imports System.Text

''' <summary>
''' The jobs that run without a user: each test starts Setup.exe with its switches on a small bundle
''' it writes (see WriteBundle) and checks what the job leaves behind and its exit code (the low
''' byte: 1641 is 105, 11641 is 121, 1001 is 233).
''' </summary>
Public Class UnattendedJobTests

    ''' <summary>
    ''' Setups.ini, a text resource and the products of letters, A and B by default (release 2.0). Each product setup, and
    ''' the dummy setup of the virtual installation, adds its product's letter to installed.txt. A
    ''' harmless ShutDown stand-in comes first in the folder and notes any restart in shutdown.txt.
    ''' productAMore ends A's file, after its [VERSION_SETTINGS] keys.
    ''' </summary>
    Private Shared Function WriteBundle(Optional ByVal productAMore As String = "", Optional ByVal letters As String = "AB") As SetupRun
        Dim run As New SetupRun
        Dim codes = String.Concat(letters.Select(Function(letter) "PROD" & letter & vbCrLf))
        run.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Unattended Test" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Unattended Test" & vbCrLf &
                  "[DIALOG_SETUPLANGUAGE]" & vbCrLf & "English=1" & vbCrLf & "[DIALOG_SETTINGS]" & vbCrLf & "DialogSplashTimeOut=0" & vbCrLf &
                  "[INSTALL_ORDER]" & vbCrLf & codes & "[PRODUCT_TREEVIEW]" & vbCrLf & codes)
        run.Write("Setup\en-US.rulf", "100=Administrator rights needed" & vbCrLf, unicode:=True)
        For Each letter As String In letters.Select(Function(c) c.ToString())
            run.Write(letter & "\" & letter & ".ssf", "[UNIT]" & vbCrLf & "FileType=PRODUCT" & vbCrLf & "SsfCode=PROD" & letter & vbCrLf & "SsfVersion=2.0" & vbCrLf &
                      "[ENGLISH]" & vbCrLf & "Title=Product " & letter & vbCrLf & "SetupFile=setup.sh" & vbCrLf & "SetupFileParameters=/OF:""[OPFILEFULLPATH]""" & vbCrLf &
                      "[OPFILE]" & vbCrLf & "OPFileFullPath=" & run.SwitchPathOf(letter & "\OPFILE.TXT") & vbCrLf &
                      "[DURING_INSTALL]" & vbCrLf & "ChkNetwork=0" & vbCrLf &
                      "[VERSION]" & vbCrLf & "FirstInstAction_1=PROD" & letter & vbCrLf & "DefaultAction_1=PROD" & letter & vbCrLf &
                      "[VERSION_SETTINGS]" & vbCrLf & "Release=2.0" & vbCrLf & "VersionReg1=HKEY_LOCAL_MACHINE\SOFTWARE\UnattendedTest\PROD" & letter & "\Version" & vbCrLf &
                      If(letter = "A", productAMore, ""))
            Script(run, letter & "\setup.sh", "echo " & letter & " >> '" & run.PathOf("installed.txt") & "'")
        Next
        ' The dummy's arguments: duration, option file, the answer it copies there, exit code.
        Script(run, "dummy.sh", "o=$(printf %s ""$2"" | tr '\\' /); r=$(printf %s ""$3"" | tr '\\' /); [ -f ""$r"" ] && cp ""$r"" ""$o""" & vbLf &
               "basename ""$(dirname ""$o"")"" >> '" & run.PathOf("installed.txt") & "'; exit ""$4""")
        Script(run, "ShutDown", "echo ""$*"" >> '" & run.PathOf("shutdown.txt") & "'")
        Return run
    End Function

    Private Shared Sub Script(ByVal run As SetupRun, ByVal relativePath As String, ByVal body As String)
        run.Write(relativePath, "#!/bin/sh" & vbLf & body & vbLf)
        Process.Start("chmod", "+x """ & run.PathOf(relativePath) & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' Starts the run while xdotool presses Space in its window every two seconds, which
    ''' presses the focused button (Next on the product page, OK in a message box).
    ''' </summary>
    Private Shared Function StartPressingNext(ByVal run As SetupRun, ByVal switches As String) As Integer
        Script(run, "press.sh", "while sleep 2; do xdotool search --name 'Setup$' key --window %1 space 2>/dev/null; done")
        Using presser As Process = Process.Start(run.PathOf("press.sh"))
            Try
                Return run.Start(switches)
            Finally
                presser.Kill()
            End Try
        End Using
    End Function

    Private Shared Function Installed(ByVal run As SetupRun) As String
        Return If(IO.File.Exists(run.PathOf("installed.txt")), IO.File.ReadAllText(run.PathOf("installed.txt")).Replace(vbLf, ""), "")
    End Function

    ''' <summary>Marks a product as installed in the given version, where the SSF's VersionReg1 looks (Mono's registry files).</summary>
    Private Shared Sub SeedInstalledVersion(ByVal run As SetupRun, ByVal code As String, ByVal version As String)
        run.Write("registry\LocalMachine\software\unattendedtest\" & code.ToLowerInvariant() & "\values.xml",
                  "<values>" & vbLf & "<value name=""Version"" type=""string"">" & version & "</value>" & vbLf & "</values>" & vbLf)
    End Sub

    Private Const AnswerAOnly As String = "[GENERAL]" & vbCrLf & "SetupLanguage=en" & vbCrLf & "InstallLanguage=en" & vbCrLf & "[DIALOGS]" & vbCrLf & "DialogDone=False" & vbCrLf &
                                          "[PRODA]" & vbCrLf & "Selected=True" & vbCrLf & "[PRODB]" & vbCrLf & "Selected=False" & vbCrLf

    <Fact>
    Public Sub SilentInstallRunsTheSetupsTheAnswerFileSelects()
        Dim run = WriteBundle("[MEASUREMENT]" & vbCrLf & "ProgramDiskspace=1" & vbCrLf)
        run.Write("answers\Ra_Auto.ini", AnswerAOnly)

        Assert.Equal(0, run.Start("/silent=" & run.SwitchPathOf("answers\Ra_Auto.ini") & " /nooscheck"))

        Assert.Equal("A", Installed(run))
    End Sub

    ''' <summary>A's first term line fails (a file that must exist is missing); the AND line after it holds.</summary>
    <Fact>
    Public Sub SilentInstallLeavesOutAProductWhoseFirstTermLineFailsThoughTheNextHolds()
        Dim run = WriteBundle("[TERMS]" & vbCrLf & "FILE]-[[RSEXEFOLDER]missing.txt]-[Exist]-[_]-[TermMsg0]-[1" & vbCrLf &
                              "FILE]-[[RSEXEFOLDER]Setups.ini]-[Exist]-[_]-[TermMsg0]-[1 AND FILE]-[[RSEXEFOLDER]dummy.sh]-[Exist]-[_]-[TermMsg0]-[1" & vbCrLf)
        run.Write("answers\Ra_Auto.ini", AnswerAOnly)

        run.Start("/silent=" & run.SwitchPathOf("answers\Ra_Auto.ini") & " /nooscheck")

        Assert.Equal("", Installed(run))
    End Sub

    <Fact>
    Public Sub SilentInstallEndsWith1001AndNotesItInTheAnswerFileWhenTheDriveIsTooSmall()
        Dim run = WriteBundle("[MEASUREMENT]" & vbCrLf & "ProgramDiskspace=999999999" & vbCrLf)
        run.Write("answers\Ra_Auto.ini", AnswerAOnly)

        Assert.Equal(1001 And &HFF, run.Start("/silent=" & run.SwitchPathOf("answers\Ra_Auto.ini") & " /nooscheck"))

        Assert.Equal("", Installed(run))
        Assert.Contains("ErrorCode=1001", IO.File.ReadAllText(run.PathOf("answers\Ra_Auto.ini")))
    End Sub

    <Fact>
    Public Sub OnlyUpdateInstallsOnlyTheProductsInstalledInAnOlderVersion()
        Dim run = WriteBundle()
        SeedInstalledVersion(run, "PRODA", "1.0")

        Assert.Equal(0, run.Start("/onlyupdate /nooscheck"))

        Assert.Equal("A", Installed(run))
    End Sub

    ''' <summary>
    ''' The virtual installation runs the dummy: A's answer asks for a restart now, B's for one at
    ''' the end; both requests stop at the virtual installation (no ShutDown call).
    ''' </summary>
    <Fact>
    Public Sub RebootModeContinuesWithTheNextProductAfterASetupAskedForARestart()
        Dim run = WriteBundle()
        run.Write("virtual.ini", "[Settings]" & vbCrLf & "DummySetup=dummy.sh" & vbCrLf & "DefaultDuration=0" & vbCrLf & "DefaultOPFileReturn=none.txt" & vbCrLf &
                  "ExceptionProductCodes=PRODA;PRODB" & vbCrLf & "[PRODA]" & vbCrLf & "OPFileReturn=restartnow.txt" & vbCrLf & "[PRODB]" & vbCrLf & "OPFileReturn=restartlater.txt" & vbCrLf)
        run.Write("restartnow.txt", "[RESULTS]" & vbCrLf & "SetupSucceeded=1" & vbCrLf & "RebootRequested=3" & vbCrLf)
        run.Write("restartlater.txt", "[RESULTS]" & vbCrLf & "SetupSucceeded=1" & vbCrLf & "RebootRequested=1" & vbCrLf)
        run.Write("Ra_Auto.ini", AnswerAOnly.Replace("[PRODB]" & vbCrLf & "Selected=False", "[PRODB]" & vbCrLf & "Selected=True"))

        Assert.Equal(11641 And &HFF, run.Start("/virtualinstinifilename=virtual.ini /nooscheck"))
        Assert.Equal("A", Installed(run))

        Assert.Equal(1641 And &HFF, run.Start("/RebootMode /virtualinstinifilename=virtual.ini /nooscheck"))
        Assert.Equal("AB", Installed(run))
        Assert.False(IO.File.Exists(run.PathOf("shutdown.txt")))
    End Sub

    ''' <summary>
    ''' After the restart only the first setup applies its exception: C, the second, gets the
    ''' default answer (no restart) instead of its own restart request.
    ''' </summary>
    <Fact>
    Public Sub RebootModeAppliesTheExceptionOnlyToTheFirstSetupAfterTheRestart()
        Dim run = WriteBundle(letters:="ABC")
        run.Write("virtual.ini", "[Settings]" & vbCrLf & "DummySetup=dummy.sh" & vbCrLf & "DefaultDuration=0" & vbCrLf & "DefaultOPFileReturn=none.txt" & vbCrLf &
                  "ExceptionProductCodes=PRODA;PRODB;PRODC" & vbCrLf & "[PRODA]" & vbCrLf & "OPFileReturn=restartnow.txt" & vbCrLf & "[PRODB]" & vbCrLf & "OPFileReturn=restartlater.txt" & vbCrLf &
                  "[PRODC]" & vbCrLf & "OPFileReturn=restartnow.txt" & vbCrLf)
        run.Write("restartnow.txt", "[RESULTS]" & vbCrLf & "SetupSucceeded=1" & vbCrLf & "RebootRequested=3" & vbCrLf)
        run.Write("restartlater.txt", "[RESULTS]" & vbCrLf & "SetupSucceeded=1" & vbCrLf & "RebootRequested=1" & vbCrLf)
        run.Write("Ra_Auto.ini", AnswerAOnly.Replace("[PRODB]" & vbCrLf & "Selected=False", "[PRODB]" & vbCrLf & "Selected=True" & vbCrLf & "[PRODC]" & vbCrLf & "Selected=True"))

        Assert.Equal(11641 And &HFF, run.Start("/virtualinstinifilename=virtual.ini /nooscheck"))
        Assert.Equal("A", Installed(run))

        Assert.Equal(1641 And &HFF, run.Start("/RebootMode /virtualinstinifilename=virtual.ini /nooscheck"))
        Assert.Equal("ABC", Installed(run))
    End Sub

    <Fact>
    Public Sub SetContinueAfterRebootSetsTheResultKeyInTheAnswerFile()
        Dim run = WriteBundle()
        run.Write("answers\Ra_Auto.ini", "[GENERAL]" & vbCrLf & "SetupLanguage=en" & vbCrLf & "[RESULT]" & vbCrLf & "ContinueAfterReboot=False" & vbCrLf)

        Assert.Equal(0, run.Start("/setcontinueafterreboot /SilentMode=" & run.SwitchPathOf("answers\Ra_Auto.ini")))

        Dim answers = IO.File.ReadAllText(run.PathOf("answers\Ra_Auto.ini"))
        Assert.Contains("ContinueAfterReboot=True", answers)
        Assert.Contains("SetupLanguage=en", answers)
    End Sub

    <Fact>
    Public Sub CopyAllParametersToCopiesTheParameterFilesWithTheirFolders()
        Dim run = WriteBundle()

        Assert.Equal(0, run.Start("/copyallparametersto=" & run.SwitchPathOf("copy")))

        Assert.True(IO.File.Exists(run.PathOf("copy\Setups.ini")))
        Assert.True(IO.File.Exists(run.PathOf("copy\A\A.ssf")))
        Assert.True(IO.File.Exists(run.PathOf("copy\B\B.ssf")))
        Assert.True(IO.File.Exists(run.PathOf("copy\Setup\en-US.rulf")))
        Assert.False(IO.File.Exists(run.PathOf("copy\A\setup.sh")))
    End Sub

    <Fact>
    Public Sub ClientFileRecordsTheAnswerFileForThatClientNextToIt()
        Dim run = WriteBundle("AlwaysInstall=1" & vbCrLf)
        run.Write("client\pc7.ini", "[GENERAL]" & vbCrLf & "Bundle=Unattended Test" & vbCrLf & "ComputerName=PC7" & vbCrLf & "UserName=Anna" & vbCrLf &
                  "CompanyName=ACME" & vbCrLf & "TermCheck=True" & vbCrLf & "[INSTALLEDPRODUCTS]" & vbCrLf & "Version0=PRODA;1.0;" & vbCrLf)

        ' The product page waits for Next (A is preselected); /autoendreboot ends without the Done page.
        Assert.Equal(0, StartPressingNext(run, "/clientfile=" & run.SwitchPathOf("client\pc7.ini") & " /nooscheck /autoendreboot"))

        Dim answers = IO.File.ReadAllText(run.PathOf("client\Ra_Auto.ini"))
        Assert.Contains("IdName=Anna", answers)
        Assert.Contains("IdCompany=ACME", answers)
        Assert.Matches("\[PRODA\][^\[]*Selected=True", answers)
    End Sub

    <Fact>
    Public Sub ClientFileWithoutItsBundleIsRefusedWithExitCode1()
        Dim run = WriteBundle()
        run.Write("client\pc8.ini", "[GENERAL]" & vbCrLf & "ComputerName=PC8" & vbCrLf & "UserName=Bob" & vbCrLf)

        ' The refusal is a message box; OK ends the run.
        Assert.Equal(1, StartPressingNext(run, "/clientfile=" & run.SwitchPathOf("client\pc8.ini") & " /nooscheck"))

        Assert.False(IO.File.Exists(run.PathOf("client\Ra_Auto.ini")))
    End Sub

    <Fact>
    Public Sub CheckClientWritesTheClientFileWithItsSections()
        Dim run = WriteBundle()
        SeedInstalledVersion(run, "PRODA", "1.0")
        Directory.CreateDirectory(run.PathOf("client"))

        Assert.Equal(0, run.Start("/checkclient=" & run.SwitchPathOf("client\pc.ini") & " /nooscheck"))

        Dim client = IO.File.ReadAllText(run.PathOf("client\pc.ini"))
        Assert.Contains("[GENERAL]" & vbCrLf & "Bundle=Unattended Test", client)
        Assert.Contains("[INSTALLEDPRODUCTS]" & vbCrLf & "Version0=PRODA;1.0;", client)
        Assert.Contains("[OS]", client)
        Assert.Matches("\[TARGETDRIVES\]\r\nDrive0=C:;[1-9]", client)
    End Sub

    ''' <summary>
    ''' Before the restart A asks for, the two values named in [REBOOT_REGISTRY_SAVE_RESTORE] are moved
    ''' to the saved copies; they share a value name but sit in different keys.
    ''' </summary>
    <Fact>
    Public Sub RestartKeepsASavedCopyOfEachListedValueThoughTwoShareAName()
        Dim run = WriteBundle(letters:="A")
        IO.File.AppendAllText(run.PathOf("Setups.ini"), "[REBOOT_REGISTRY_SAVE_RESTORE]" & vbCrLf & "SOFTWARE\ToolA\Run\Start" & vbCrLf & "SOFTWARE\ToolB\Run\Start" & vbCrLf)
        run.Write("virtual.ini", "[Settings]" & vbCrLf & "DummySetup=dummy.sh" & vbCrLf & "DefaultDuration=0" & vbCrLf & "DefaultOPFileReturn=restartnow.txt" & vbCrLf & "ExceptionProductCodes=PRODA" & vbCrLf)
        run.Write("restartnow.txt", "[RESULTS]" & vbCrLf & "SetupSucceeded=1" & vbCrLf & "RebootRequested=3" & vbCrLf)
        run.Write("Ra_Auto.ini", AnswerAOnly)
        For Each tool As String In {"a", "b"}
            run.Write("registry\LocalMachine\software\tool" & tool & "\run\values.xml", "<values>" & vbLf & "<value name=""Start"" type=""string"">" & tool & ".exe</value>" & vbLf & "</values>" & vbLf)
        Next

        Assert.Equal(11641 And &HFF, run.Start("/virtualinstinifilename=virtual.ini /nooscheck"))

        Dim saved = IO.File.ReadAllText(run.PathOf("registry\LocalMachine\software\siemens\rahmensetup\saveother\values.xml"))
        Assert.Contains("a.exe%%SOFTWARE\ToolA\Run\Start", saved)
        Assert.Contains("b.exe%%SOFTWARE\ToolB\Run\Start", saved)
    End Sub

End Class
