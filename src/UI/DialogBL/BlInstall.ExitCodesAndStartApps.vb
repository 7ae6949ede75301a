' Evaluates how a component or MSI setup ended and runs the helper programs configured to start
' before or after a product, or at the end of the whole bundle. CheckExitCodeProcess stores the
' child process result in the shared field _setupStatusId, and CheckMsiExitCode reads that field
' afterwards to choose between a reboot, a critical-failure stop and a logged non-critical
' failure. CheckComponentResult instead reads the outcome that a component setup leaves in the
' registry. The start-app routines resolve each configured program against the bundle path, wait
' for it to finish, and then remove files, autostart links and registry values named by the same
' entry.
Imports System.IO
Imports System.Threading
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.PInvoke
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.Core.Tools


Namespace UI.DialogBL
Partial Friend NotInheritable Class BlInstall

#Region " Methods"

    ''' <summary>
    ''' Returns True when the component named by ssfCode reports success in its registry result
    ''' values; any exception, including a failing lookup of ssfCode in ListSsfParams, is logged and
    ''' gives False.
    ''' </summary>
    Private Function CheckComponentResult(ByRef ssfCode As String) As Boolean

        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim resultsSsfProduct As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams
        Dim setupOk As String = String.Empty
        Dim restart As String = String.Empty
        Dim subSetupEntry As String = String.Empty
        Dim logFile As String = String.Empty
        Dim is64CommonToolsInstall As Boolean

        Try
            resultsSsfProduct = _ssfProducts.ListSsfParams.Item(ssfCode)
            ' The component's declared platform decides which registry view is read, so a 64-bit
            ' component's results are looked up in the 64-bit view.
            If resultsSsfProduct.Component.OSPlatform = ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams.ComponentOSPlatform._64Bit Then
                is64CommonToolsInstall = True
            End If
            ' The path is set before the view so that all four GetValue calls below read the same
            ' key in the chosen view.
            reg.SetRegPath(Registry.KnownRegPath.SiemensSharedToolsCompSetup)    'set to default selected Common Tools Key
            reg.SetRegView(is64CommonToolsInstall)             'set regview depending on component platform
            setupOk = reg.GetValue(Registry.KnownRegStringValue.SetupSucceeded)
            restart = reg.GetValue(Registry.KnownRegStringValue.Restart)
            subSetupEntry = reg.GetValue(Registry.KnownRegStringValue.ComponentEntry)
            logFile = reg.GetValue(Registry.KnownRegStringValue.LogFile)

            CommonFunction.PrintLog("     Componente Returnvalues:")
            CommonFunction.PrintLog("     SetupSucceeded=" & setupOk)
            ' "-11" is only logged here as a start timeout; the final check below still counts it
            ' as a successful result.
            If setupOk = "-11" Then
                CommonFunction.PrintLog("     Timeout after start setup ")
            End If
            CommonFunction.PrintLog("     Restart=" & restart)
            CommonFunction.PrintLog("     ComponentEntry=" & subSetupEntry)
            CommonFunction.PrintLog("     Logfile=" & logFile)
            CommonFunction.PrintLog("     ")

            ' Only "1" raises the restart flag, and this method never clears it, so one component
            ' asking for a restart keeps it set for the rest of the run.
            If restart = "1" Then
                PublicVariable.PIsRestartRecommended = True
            End If

            ' Exactly "True", "1" or "-11" count as success; an empty or missing value, or any
            ' other text, returns False.
            If setupOk = "True" Or setupOk = "1" Or setupOk = "-11" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Acts only when _actualSSFCode starts with "MSIINST" or contains "CHK_EXITCODE", both
    ''' case-insensitive; for example "msiinst_abc" and "X_CHK_EXITCODE" qualify, while "X_MSIINST"
    ''' does not. It relies on _setupStatusId having been filled beforehand, for example by
    ''' CheckExitCodeProcess.
    ''' </summary>
    Private Sub CheckMsiExitCode()

        Dim rebootMessage As String
        Dim strMessage As String

        Try
            If _actualSSFCode.IndexOf("MSIINST", System.StringComparison.OrdinalIgnoreCase) = 0 _
            Or _actualSSFCode.IndexOf("CHK_EXITCODE", System.StringComparison.OrdinalIgnoreCase) <> -1 Then
                ' A reboot-required status restarts the machine only when MSIReboot in Setups.ini
                ' is true; the option file is removed first so it does not survive the restart.
                If _setupStatusId = MsiSuccessRebootRequieredId Then
                    rebootMessage = "Overwrite with Setups.ini->MSIReboot=" & _setupsIni.Params.Reboot.MsiReboot
                    CommonFunction.PrintLog(rebootMessage)
                    If _setupsIni.Params.Reboot.MsiReboot Then
                        _optionFileProduct.KillOpFile()
                        'ReStart
                        Reboot(True, False, "")
                    End If
                ElseIf _setupStatusId = MsiFatalErrorDuringInstallationId Then
                    ' Fatal errors and the other-codes branch below handle critical and
                    ' non-critical units the same way; only the reboot-required status is handled
                    ' differently.
                    If _ssfProductActual.DuringInstall.IsCriticalUnit = True Then
                        ' Critical Component faild
                        ' Clear Message
                        If PublicInstances.PCommandline.InvisibleMode = False AndAlso PublicInstances.PCommandline.UnderSmcControl = False Then
                            CustomMessageBox.Show(_criticalComponentFailedMessage1 & Environment.NewLine _
                            & _ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine & _
                            _criticalComponentFailedMessage2, "", MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.OkOnly)
                        End If
                        If PublicInstances.PCommandline.UnderSmcControl = True Then
                            strMessage = "Critical component: " & _criticalComponentFailedMessage1 & " " & _
                            _ssfProductActual.ActualLanguageDepent.Title & ". " & _
                            _criticalComponentFailedMessage2
                            InterfaceFor.SilentModeUnicode.WriteError(strMessage, "", True)
                        End If
                        strMessage = "CriticalComponent: " & _criticalComponentFailedMessage1 & Environment.NewLine _
                        & _ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine & _
                        _criticalComponentFailedMessage2
                        CommonFunction.PrintLog(strMessage)
                        ' PSetupsFailed grows by one indented title line per failed critical unit,
                        ' so several failures build up a list.
                        PublicVariable.PSetupsFailed = PublicVariable.PSetupsFailed & "   " & _
                        _ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine
                        'KillBL/Setup
                        _IsOkToClose = True

                    Else
                        ' This non-critical Component could`t install completely
                        _optionFileProduct.KillOpFile()
                        ' A non-critical failure only removes the option file and logs the title
                        ' and status code; installation carries on.
                        strMessage = _ssfProductActual.ActualLanguageDepent.Title & " couldn't installed. Error Code:" & _setupStatusId
                        CommonFunction.PrintLog(strMessage)
                    End If
                Else
                    ' Other errorcodes
                    If _ssfProductActual.DuringInstall.IsCriticalUnit = True Then
                        ' Critical Component failed

                        'Clear Message
                        If PublicInstances.PCommandline.InvisibleMode = False AndAlso PublicInstances.PCommandline.UnderSmcControl = False Then
                            ' Same handling as the fatal-error branch: the message box only when
                            ' neither invisible nor SMC-controlled, the SMC error write, the log
                            ' entry, the failure list and the close flag.
                            CustomMessageBox.Show(_criticalComponentFailedMessage1 & Environment.NewLine _
                            & _ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine & _
                            _criticalComponentFailedMessage2, "", MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.OkOnly)
                        End If
                        If PublicInstances.PCommandline.UnderSmcControl = True Then
                            strMessage = "Critical component: " & _criticalComponentFailedMessage1 & " " & _
                            _ssfProductActual.ActualLanguageDepent.Title & ". " & _
                            _criticalComponentFailedMessage2
                            InterfaceFor.SilentModeUnicode.WriteError(strMessage, "", True)
                        End If
                        strMessage = "CriticalComponent: " & _criticalComponentFailedMessage1 & Environment.NewLine _
                        & _ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine & _
                        _criticalComponentFailedMessage2
                        CommonFunction.PrintLog(strMessage)
                        PublicVariable.PSetupsFailed = PublicVariable.PSetupsFailed & "   " & _
                        _ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine
                        'KillBL/Setup
                        _IsOkToClose = True
                    Else
                        ' This non-critical Component could`t install completely

                        _optionFileProduct.KillOpFile()
                        strMessage = _ssfProductActual.ActualLanguageDepent.Title & " couldn't installed. Error Code:" & _setupStatusId
                        CommonFunction.PrintLog(strMessage)
                    End If
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets _setupStatusId to 0 when no process was started, to the exit code once it has exited,
    ''' and otherwise to StillActiveId. If reading the process throws, the field keeps its previous
    ''' value.
    ''' </summary>
    Private Sub CheckExitCodeProcess()

        Try
            If _process Is Nothing Then  'program not running
                _setupStatusId = 0
            Else
                If _process.HasExited Then
                    _setupStatusId = _process.ExitCode
                Else
                    _setupStatusId = StillActiveId
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the bundle-wide StartAppOnEnd entries from Setups.ini after installation. An entry runs
    ''' when it is allowed and its InstallType matches the current one or is All; a pure uninstall
    ''' skips the list entirely.
    ''' </summary>
    Private Sub CheckGlobalStartAppOnEnd()

        Dim param As String = String.Empty
        Dim resultStartOnEnd As String = String.Empty
        Dim ssfFullPath As String = String.Empty

        Try
            ' Forces the non-64 registry mode so the DeleteValue calls below work in that mode
            ' whatever an earlier step left set.
            Core.Tools.RegistryEx.Is64Mode = False
            If PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUninstall Then
                Return
            End If

            For Each startApp As ParameterFiles.StartAppOnItem In _setupsIni.Params.ListStartAppOnEnd
                If startApp.AllowedToInstall Then
                    If PublicVariable.PInstallType = startApp.InstallType OrElse startApp.InstallType = Tools.RsEnums.InstallType.All Then
                        ' The setup file is resolved against the bundle path, and the working
                        ' directory follows it. Unlike CheckProgramStartAppOnBegin, placeholders
                        ' are resolved only in the parameters, not in the file name.
                        ssfFullPath = PublicInstances.PFileDisk.CheckSetupFilePath(startApp.SetupFile, _setupsIni.Params.Bundle.BundlePath)
                        ChangeActualDir(ssfFullPath)
                        resultStartOnEnd = ssfFullPath
                        param = Placeholder2.CheckForPlaceholder(startApp.SetupFileParameters, False)
                        ' An empty resolved path skips both the launch and all the cleanup keys of
                        ' that entry.
                        If Not String.IsNullOrEmpty(resultStartOnEnd) Then
                            If PublicVariable.PIsTest Then
                                CommonFunction.PrintLogTest("BlInstall", "CheckGlobalStartAppOnEnd", "GetExitCodeProcess")
                            End If
                            CommonFunction.PrintLog("Global StartOnEnd=" & resultStartOnEnd & " " & param)
                            ' In invisible mode the window is always hidden; otherwise the entry's
                            ' SetupFileHideWindow decides. Either way the call waits for the
                            ' program to end before the cleanup steps run.
                            If PublicInstances.PCommandline.InvisibleMode Then
                                _shellAdapter.CallShellExeAndWait(_mainHWnd, resultStartOnEnd, param, True, False, , , , True)
                            Else
                                ' true/////Not HideWindow=True
                                _shellAdapter.CallShellExeAndWait(_mainHWnd, resultStartOnEnd, param, startApp.SetupFileHideWindow, False, , , , True)
                            End If
                            ' A failed deletion is only logged and does not stop the remaining
                            ' cleanup or the later entries.
                            If Not String.IsNullOrEmpty(startApp.DelExe) Then
                                If Not FileDisk.KillFile(startApp.DelExe) Then
                                    CommonFunction.PrintLog("In section: STARTAPPONEND the key: DelExe. The file can't be deleted.")
                                End If
                            End If
                            If Not String.IsNullOrEmpty(startApp.DelAutoStartLink) Then
                                PublicInstances.PFileDisk.RemoveFromStartFolder(startApp.DelAutoStartLink)
                            End If
                            If Not String.IsNullOrEmpty(startApp.DelRegistryValue) Then
                                CommonFunction.PrintLog("DelRegistryValue=" & startApp.DelRegistryValue)
                                Core.Tools.RegistryEx.DeleteValue(startApp.DelRegistryValue)
                            End If
                        End If
                    End If
                End If
            Next startApp
        Catch ex As Exception
            ' An exception ends the loop, so entries after the failing one are not run.
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the uninstall entry of the current product is gone, checking by MSI product
    ''' code as well when the product uninstalls over its upgrade code. Any exception gives False.
    ''' </summary>
    Private Function CheckIsUninstallParamDel() As Boolean

        Try
            ' Pauses through CommonFunction.Wait(5) before querying, so the check happens only
            ' after that delay.
            Call CommonFunction.Wait(5)
            If _ssfProductActual.Uninstall.OverUpgradeCode Then
                Return _uninstallEntries.CheckIsUninstallParamDel(_actualSSFCode, _ssfProductActual.Uninstall.ProductCodeMsi)
            Else
                Return _uninstallEntries.CheckIsUninstallParamDel(_actualSSFCode)
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the current product's StartAppOnBegin entries before it installs. For each allowed
    ''' entry it can first copy the SaveExe files to SaveExeTo, add an autostart link to the first
    ''' copied file, set a CurrentUser registry value and write a companion ini, and then it runs
    ''' the entry hidden and waits for it.
    ''' </summary>
    Private Sub CheckProgramStartAppOnBegin()

        Dim realParam As String = String.Empty
        Dim resultStartOnBegin As String = String.Empty
        Dim saveExeToStartOnBegin As String = String.Empty
        Dim saveExeString As String()
        Dim saveExeStringConcat As String = String.Empty
        Dim reg As Registry
        Dim iniFileSaveExe As Tools.IniFile
        Dim iniSaveExeExeName As String = String.Empty
        Dim propertiesSaveExe As Tools.ArrayString
        Dim logMessage As String

        Try
            If PublicVariable.PIsTest Then
                logMessage = "CheckProgramStartAppOnBegin Count=" & _ssfProductActual.ListStartAppOnBegin.Count
                CommonFunction.PrintLog(logMessage)
            End If
            If _ssfProductActual.ListStartAppOnBegin.Count = 0 Then
                Return
            End If

            For Each startApp As ParameterFiles.StartAppOnItem In _ssfProductActual.ListStartAppOnBegin
                If startApp IsNot Nothing Then
                    If startApp.AllowedToInstall Then
                        ' Placeholders are resolved in the file name before it is checked against
                        ' the bundle path; an empty result skips the whole entry.
                        resultStartOnBegin = PublicInstances.PFileDisk.CheckSetupFilePath(Placeholder2.CheckForPlaceholder(startApp.SetupFile, False), _setupsIni.Params.Bundle.BundlePath)
                        realParam = Placeholder2.CheckForPlaceholder(startApp.SetupFileParameters, False)

                        If Not String.IsNullOrEmpty(resultStartOnBegin) Then
                            saveExeToStartOnBegin = Placeholder2.CheckForPlaceholder(startApp.SaveExeTo, False)
                            propertiesSaveExe = startApp.SaveExe

                            ' Copying needs at least one SaveExe entry and a non-empty target
                            ' folder.
                            If (propertiesSaveExe.Count > 0) AndAlso (Not String.IsNullOrEmpty(saveExeToStartOnBegin)) Then
                                For intI As Integer = 0 To propertiesSaveExe.Count - 1
                                    saveExeStringConcat = propertiesSaveExe(intI)
                                    ' The text after the last backslash is taken as the file name.
                                    ' The target is built by plain concatenation, so SaveExeTo
                                    ' needs a trailing separator; for example, "C:\a\tool.exe"
                                    ' with "D:\keep\" is copied to "D:\keep\tool.exe".
                                    saveExeString = saveExeStringConcat.Split("\"c)
                                    ' Only the first entry's file name is remembered; it becomes
                                    ' the autostart link target and the base name of the ini file.
                                    ' The variable is declared outside the loop, so it carries
                                    ' over between entries.
                                    If intI = 0 Then
                                        iniSaveExeExeName = saveExeString(saveExeString.Length - 1)
                                    End If
                                    CommonFunction.PrintLog("Copy File '" & saveExeStringConcat & "' to '" & _
                                    saveExeToStartOnBegin & saveExeString(saveExeString.Length - 1))
                                    PublicInstances.PFileDisk.MakeDirectory(Path.Combine(saveExeToStartOnBegin, _
                                    saveExeString(saveExeString.Length - 1)))
                                    PublicInstances.PFileDisk.CopyFile(saveExeStringConcat, saveExeToStartOnBegin & _
                                    saveExeString(saveExeString.Length - 1))
                                Next
                            End If

                            If Not String.IsNullOrEmpty(startApp.SaveExeLinkToAutoStart) Then
                                ' The link is created only if the copied executable exists. With
                                ' an empty name, the check tests the folder path itself, which
                                ' File.Exists reports as false for a directory, so no link is
                                ' made.
                                If File.Exists(saveExeToStartOnBegin & iniSaveExeExeName) Then
                                    CommonFunction.PrintLog("Create Autostart Link " & startApp.SaveExeLinkToAutoStart & " to " & _
                                    saveExeToStartOnBegin & iniSaveExeExeName)
                                    PublicInstances.PFileDisk.AddToStartFolder(startApp.SaveExeLinkToAutoStart, saveExeToStartOnBegin & iniSaveExeExeName)
                                    If Not String.IsNullOrEmpty(startApp.RegistryKey) AndAlso Not String.IsNullOrEmpty(startApp.RegistryValueName) Then
                                        ' The registry step opens the key under CurrentUser in the
                                        ' non-64 view and writes the value only when the key
                                        ' already exists; otherwise it only logs a message.
                                        reg = New Registry(startApp.RegistryKey, RegistryEx.MsiRootKey.CurrentUser, Registry.RegView.ModeSameAsApplication)
                                        reg.SetRegView(False)
                                        If reg.KeyExists Then
                                            reg.SetValue(Of String)(startApp.RegistryValueName, startApp.RegistryValue)
                                            If startApp.SaveExeNeedIniFile Then
                                                iniFileSaveExe = New Tools.IniFile
                                                ' The ini file sits next to the copied file with
                                                ' ".ini" appended, for example
                                                ' "D:\keep\tool.exe.ini". It records the registry
                                                ' path and the full path of the link in the common
                                                ' startup folder, and its path is kept in
                                                ' PIniStartOn.
                                                iniFileSaveExe.FullPath = saveExeToStartOnBegin & iniSaveExeExeName & ".ini"
                                                iniFileSaveExe.SectionName = "General"
                                                iniFileSaveExe.PutString("RegistryKey", startApp.RegistryKey & "\" & startApp.RegistryValueName)
                                                iniFileSaveExe.PutString("AutoStartLink", Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonStartup), startApp.SaveExeLinkToAutoStart) & ".lnk")
                                                CommonFunction.PIniStartOn = saveExeToStartOnBegin & iniSaveExeExeName & ".ini"
                                            End If
                                        Else
                                            CommonFunction.PrintLog("The wrong stringformat in Section: StartOnBegin " & _
                                            "Value: RegistryKey of SaveExe: " & saveExeStringConcat)
                                        End If
                                    End If
                                End If
                            End If

                            CommonFunction.PrintLog("Product Start On Begin=" & resultStartOnBegin & " " & realParam)
                            ' The program is always started hidden, and only after the copy and
                            ' link steps, so it can rely on the files they set up.
                            _shellAdapter.CallShellExeAndWait(_mainHWnd, resultStartOnBegin, realParam, True, False, , , , True)
                        End If
                    End If
                End If
            Next startApp

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the current product's StartAppOnEnd entries after it installs and then applies the same
    ''' file, link and registry cleanup as the global variant. It does nothing while
    ''' RunningSetupIndex is negative.
    ''' </summary>
    Private Sub CheckProgramStartAppOnEnd()

        Dim resultStartOnEnd As String = String.Empty
        Dim realParam As String = String.Empty
        Dim actualDir As String = String.Empty
        Dim logMessage As String

        Try

            If RunningSetupIndex < 0 Then
                Return
            End If

            ' Sets the non-64 registry mode before any DeleteValue call in the loop.
            Core.Tools.RegistryEx.Is64Mode = False
            logMessage = "CheckProgramStartAppOnEnd strProductCode=" & _actualSSFCode
            CommonFunction.PrintLog(logMessage)

            For Each startApp As ParameterFiles.StartAppOnItem In _ssfProductActual.ListStartAppOnEnd
                ' Nothing entries are logged and skipped rather than ending the loop.
                If startApp Is Nothing Then
                    CommonFunction.PrintLog("CheckProgramStartAppOnEnd StartAppOnItem=IsNothing")
                Else
                    If startApp.AllowedToInstall Then
                        ' Only the parameters go through placeholder resolution; the file name is
                        ' resolved against the bundle path as it stands.
                        resultStartOnEnd = PublicInstances.PFileDisk.CheckSetupFilePath(startApp.SetupFile, _setupsIni.Params.Bundle.BundlePath)
                        actualDir = resultStartOnEnd
                        realParam = Placeholder2.CheckForPlaceholder(startApp.SetupFileParameters, False)

                        If Not String.IsNullOrEmpty(resultStartOnEnd) Then
                            CommonFunction.PrintLog("Product Start On End=" & resultStartOnEnd & " " & realParam)
                            ' Always hidden, unlike the global variant, and the call waits, so the
                            ' deletions below happen only after the program has finished.
                            _shellAdapter.CallShellExeAndWait(_mainHWnd, resultStartOnEnd, realParam, True, False, , , , True)
                            If Not String.IsNullOrEmpty(startApp.DelExe) Then
                                If Not FileDisk.KillFile(startApp.DelExe) Then
                                    CommonFunction.PrintLog("In Section: STARTAPPONEND the Key: DelExe. The file can't be deleted.")
                                End If
                            End If

                            If Not String.IsNullOrEmpty(startApp.DelAutoStartLink) Then
                                ' The result of removing the link is logged in both cases; a
                                ' failure does not stop the registry cleanup that follows.
                                If PublicInstances.PFileDisk.RemoveFromStartFolder(startApp.DelAutoStartLink) Then
                                    CommonFunction.PrintLog("In Section: STARTAPPONEND the Key: DelLinkAutoStart. The file " & startApp.DelAutoStartLink & " deleted.")
                                Else
                                    CommonFunction.PrintLog("In Section: STARTAPPONEND the Key: DelLinkAutoStart. The file " & startApp.DelAutoStartLink & " can't deleted.")
                                End If
                            End If

                            If Not String.IsNullOrEmpty(startApp.DelRegistryValue) Then
                                Core.Tools.RegistryEx.DeleteValue(startApp.DelRegistryValue)
                                CommonFunction.PrintLog("DelRegistry=" & startApp.DelRegistryValue)
                            End If
                        End If
                    End If
                End If
            Next startApp
        Catch ex As Exception
            ' An exception is logged and ends the loop, so the remaining entries of this product
            ' are not run.
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
