' Evaluates what a product setup left behind and decides what happens next: CheckResults reads the
' option file results, settles a success flag, updates uninstall entries and the version log,
' handles reboot requests, queues follow-up programs and finally runs the post-install Secon step
' through CheckSecon. CheckRunningSetupFileName takes the command held in _runningSetupFileName,
' works out which file it actually points at and tests whether that file can be reached. The
' functions share the class fields _ssfProductActual, _optionFileProduct, _isCritical and
' _isRunDeinstall. CheckResults sets _isCritical, and the whole post-install block depends on it.
Option Explicit On
Option Strict On


Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls

Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.Main

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfProducts2
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor

Namespace UI.DialogBL
#Region " BlInstall "


    Partial Friend NotInheritable Class BlInstall
        ''' <summary>
        ''' Returns False when the setup is judged failed (SetupSucceeded "0" or "2", or an empty
        ''' flag under the conditions on the failure branch) or when any exception escapes.
        ''' Otherwise it returns True, including for component units and terminated setups, whose
        ''' outcome is not reflected in the return value.
        ''' </summary>
        Private Function CheckResults() As Boolean
            Dim result As Boolean
            Dim startOnEndCounter As Integer
            Dim newSsfParam As SsfProductParams
            Dim notStartOnEndProgram As String = String.Empty
            Dim isNotAllowed As Boolean
            Dim workDir As String = String.Empty
            Dim productCode As String = String.Empty
            Try
                result = True
                ' Component units are judged by CheckComponentResult instead of the option file. A
                ' failure there only changes the caption and leaves the result True.
                If _ssfProductActual.Unit.FileType = SsfBaseUnitParams.FileTypes.Component AndAlso Not _ssfProductActual.Uninstall.OnlyUninstall Then
                    If Not CheckComponentResult(_ssfProductActual.Unit.SsfCode) Then
                        SetCaptionDontSucceeded(False)
                    End If
                ElseIf _ssfProductActual.DuringInstall.IsTermToInstall Then
                    ' A setup flagged IsTermToInstall gets no evaluation, and its option file is
                    ' just removed.
                    _optionFileProduct.KillOpFile()
                Else
                    ' The setup ini decides the encoding, so both readers fill the same
                    ' _optionFileProduct properties used below.
                    If _mainTemplateData.Setupsini2.Params.OPFile.UseUnicode Then
                        CommonFunction.PrintLog("OPFile is read in unicode", True)
                        _optionFileProduct.ReadOptionFileResults2()
                    Else
                        CommonFunction.PrintLog("OPFile is read in Ascii", True)
                        _optionFileProduct.ReadOptionFileResults()
                    End If
                    ' Restores the environment variable order captured before the setup started,
                    ' but only when a snapshot exists.
                    If _ssfProductActual.DuringInstall.ChkEnviromentVariableOrder AndAlso Not String.IsNullOrEmpty(_shellAdapter.BeforStatusEnviromentVariable) Then
                        CommonFunction.SetNewEnviromentVariableOrder(_shellAdapter.BeforStatusEnviromentVariable)
                    End If
                    If Not String.IsNullOrEmpty(_optionFileProduct.LicenseSource) Then
                        ' Only the first two characters are kept as the drive, so a source of
                        ' "D:\Licenses" becomes "D:". A destination shorter than two characters
                        ' would throw and end the whole check as failed.
                        _ssfProducts.GetFirstProduct().License.LicenseDrive = _optionFileProduct.LicenseSource.Substring(0, 2)
                        _ssfProducts.GetFirstProduct().License.LicenseDestDrive = _optionFileProduct.LicenseDestination.Substring(0, 2)
                        CommonFunction.PrintLog("Set LicenseSource=" & _ssfProducts.GetFirstProduct().License.LicenseDrive, True)
                        CommonFunction.PrintLog("Set LicenseDestination=" & _ssfProducts.GetFirstProduct().License.LicenseDestDrive, True)
                        ' A requested license switches every product in the list to OnlyRS
                        ' handling and clears its license drive, overriding the drive set just
                        ' above for the first product.
                        If Not String.IsNullOrEmpty(_optionFileProduct.LicenseRequested) Then
                            For Each ssfParam As SsfProductParams In _ssfProducts.ListSsfParams.Values
                                ssfParam.License.Handling = RsEnums.LicenseManagerHandling.OnlyRS
                                ssfParam.License.LicenseDrive = String.Empty
                            Next
                        End If
                    End If
                    ' A user cancel must not count as success, even if the option file reports
                    ' "1".
                    If _setupStatusId = MsiUserCancelId AndAlso _optionFileProduct.SetupSucceeded = "1" Then
                        _optionFileProduct.SetupSucceeded = "0"
                    End If
                    Try
                        ' ReturnError is a semicolon list of status ids that mean failure. For
                        ' example, "1603;1618" with a status of 1618 forces "0". A non-numeric
                        ' entry throws inside this inner Try, is logged, and skips the remaining
                        ' entries without stopping the check.
                        If Not String.IsNullOrEmpty(_ssfProductActual.DuringInstall.ReturnError) Then
                            Dim returnErrors As String() = Split(_ssfProductActual.DuringInstall.ReturnError, ";")
                            For returnErrorCounter As Integer = 0 To returnErrors.Length - 1
                                If _setupStatusId = Convert.ToInt32(returnErrors(returnErrorCounter)) Then
                                    _optionFileProduct.SetupSucceeded = "0"
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        CommonFunction.PrintLogError(ex, "")
                    End Try
                    ' IgnoreErrorFastSetups turns both "0" and an empty flag into "1", so the
                    ' failure branch below can no longer trigger for this product.
                    If (_ssfProductActual.DuringInstall.IgnoreErrorFastSetups AndAlso _optionFileProduct.SetupSucceeded = "0") OrElse (_ssfProductActual.DuringInstall.IgnoreErrorFastSetups AndAlso String.IsNullOrEmpty(_optionFileProduct.SetupSucceeded)) Then
                        CommonFunction.PrintLog("DuringInstall_IgnoreErrorFastSetups=true and Set SetupSucceeded=" & _optionFileProduct.SetupSucceeded & " to SetupSucceeded=1", True)
                        _optionFileProduct.SetupSucceeded = "1"
                    End If
                    ' An empty flag only counts as failure when a version ini is initialized, an
                    ' option file path is known and this is not an uninstall run. In every other
                    ' case an empty flag falls through to the success branch.
                    If _optionFileProduct.SetupSucceeded = "0" OrElse (String.IsNullOrEmpty(_optionFileProduct.SetupSucceeded) AndAlso _ssfProductActual.Unit.VersionIni.Initialized AndAlso Not String.IsNullOrEmpty(_optionFileProduct.OpFileFullPath) AndAlso Not _isRunDeinstall) Then
                        CommonFunction.PrintLog("VersionIni Path=" & _ssfProductActual.Unit.VersionIni.FullPath, True)
                        _isCritical = SetCaptionDontSucceeded(False)
                        CancelSeconFeatures()
                        result = False
                        If PublicInstances.PCommandline.UnderSmcControl Then
                            If Not String.IsNullOrEmpty(_optionFileProduct.ErrorMessage) Then
                                SilentModeUnicode.WriteError(_ssfProductActual.ActualLanguageDepent.Title & " ErrorNumber=" & _optionFileProduct.ErrorNumber & "ErrorMessage=" & _optionFileProduct.ErrorMessage, "", True)
                            Else
                                SilentModeUnicode.WriteError(_ssfProductActual.ActualLanguageDepent.Title, "", True)
                            End If
                        End If
                    ElseIf _optionFileProduct.SetupSucceeded = "2" Then
                        ' "2" makes the result False but skips the caption, the Secon feature
                        ' cancel and the error output of the "0" case.
                        result = False
                    Else
                        ' Success path: the install list text is cleared, and old uninstall
                        ' entries are removed either by upgrade code (plus any listed old entries)
                        ' or by the current SSF code.
                        If _dcInstallation IsNot Nothing Then
                            _dcInstallation.InstallList.PositionChangeText(Controls.InstallListText.Empty)
                        End If
                        If _ssfProductActual.Uninstall.OverUpgradeCode Then
                            _uninstallEntries.DelRsUninstallEntriesUpgradeCode(_ssfProductActual.Unit.VersionIni.UpgradeCode)
                            If Not String.IsNullOrEmpty(_ssfProductActual.Uninstall.DelOldUninstInfo) Then
                                _uninstallEntries.DelRsUninstallEntries(_ssfProductActual.Uninstall.DelOldUninstInfo)
                            End If
                        Else
                            _uninstallEntries.DelRsUninstallEntries(_actualSSFCode)
                        End If
                        ' With PersistUninstallInfo the product code of the current product is
                        ' written back to its uninstall key after the old entries were deleted.
                        If _setupsIni.Params.Uninstall.PersistUninstallInfo Then
                            _uninstallEntries.SetActualProductCode2UnInstallKey(_ssfProductActual)
                        End If
                    End If
                    ' Only successful or flag-less installs are logged, and never during an
                    ' uninstall run.
                    If (String.IsNullOrEmpty(_optionFileProduct.SetupSucceeded) OrElse _optionFileProduct.SetupSucceeded = "1") AndAlso Not _isRunDeinstall AndAlso _ssfProductActual.VersionSettings.LogProductVersion Then
                        ' The log object is created on first use, and the column header line is
                        ' written only at that moment, so it appears once per log.
                        If PublicInstances.PInstalledVersionLog Is Nothing Then
                            PublicInstances.PInstalledVersionLog = New InstalledVersionLog(_setupsIni.Params.Bundle.Title)
                            CommonFunction.PrintInstalledVerion(String.Format("{0,-12} | {1,-10} | {2,-60} | {3,-20} | {4,-30}", "Date", "Time", "Display Name", "SSF Code", "Version"), False)
                        End If
                        CommonFunction.PrintInstalledVerion(String.Format("{0,-12} | {1,-10} | {2,-60} | {3,-20} | {4,-30}", Now.ToString("dd.MM.yyyy"), Now.ToString("HH:mm:ss"), GetDisplayName(_ssfProductActual), _ssfProductActual.SSFCode, _ssfProductActual.VersionSettings.Release), False)
                    End If
                    ' The uninstall marker is reset here so that it affects only the current
                    ' result evaluation.
                    _isRunDeinstall = False
                    ' A critical failure skips the reboot handling, the follow-up programs and the
                    ' Secon XML lookup. The clean-up and Secon call after this block still run.
                    If Not _isCritical Then
                        CheckAuthorizationDone()
                        ' RebootAfterInstall overrides any value from the option file with 3, the
                        ' immediate-reboot-at-end case handled at the end of this function.
                        If _ssfProductActual.DuringInstall.RebootAfterInstall Then
                            _optionFileProduct.RebootRequested = 3
                            CommonFunction.PrintLog("Ra->RebootAfter set RebootRequest=3", True)
                        End If
                        Select Case _optionFileProduct.RebootRequested
                            Case 1
                                PublicVariable.PIsRestartRecommended = True
                            ' Case 2 reboots at once. The visible step counter is stepped back
                            ' (never below 0), and the parameter for after the reboot comes from
                            ' the option file.
                            Case 2
                                _optionFileProduct.KillOpFile()
                                If VisibleProductsStep > 0 Then
                                    VisibleProductsStep -= 1
                                End If
                                Reboot(False, True, _optionFileProduct.ParamAfterReboot)
                            ' Case 3 only marks icons as done here. The actual reboot happens
                            ' after Secon has run, further down.
                            Case 3
                                If _ssfProductActual.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Point Then
                                    _ssfProductActual.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Ok
                                End If
                                If _lastVisibleProduct IsNot Nothing Then
                                    _lastVisibleProduct.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Ok
                                End If
                        End Select
                        ' Each non-empty StartOnEndProgram entry is turned into a new product in
                        ' the action list unless one of the checks below blocks it. The default
                        ' indexer at the same index supplies the value compared with
                        ' SetupFileParameters.
                        For startOnEndCounter = 0 To _optionFileProduct.StartOnEndProgramCount() - 1
                            If Not String.IsNullOrEmpty(_optionFileProduct.StartOnEndProgram(startOnEndCounter)) Then
                                productCode = _actualSSFCode
                                isNotAllowed = False
                                CommonFunction.PrintLog("CheckResult StartOnEnd ProductCode=" & productCode, True)
                                ' An entry whose setup file and parameters both match, ignoring
                                ' case, an existing product is treated as already listed and is
                                ' neither checked further nor added.
                                For Each ssfParam As SsfProductParams In _ssfProducts.ListSsfParams.Values
                                    If String.Equals(_optionFileProduct.StartOnEndProgram(startOnEndCounter), ssfParam.ActualLanguageDepent.SetupFile, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(_optionFileProduct(startOnEndCounter), ssfParam.ActualLanguageDepent.SetupFileParameters, StringComparison.OrdinalIgnoreCase) Then
                                        CommonFunction.PrintLog("Already in the list: StartOnEndProgram=" & _optionFileProduct.StartOnEndProgram(startOnEndCounter) & " " & _optionFileProduct(startOnEndCounter), True)
                                        isNotAllowed = True
                                        Exit For
                                    End If
                                Next
                                If Not isNotAllowed Then
                                    CommonFunction.PrintLog("SSFCode=" & productCode & " ListNotStartOnEndPrograms.Count=" & CStr(_ssfProducts.ListSsfParams(productCode).ListNotStartOnEndExe.Count), True)
                                    ' A block list entry matches by substring anywhere in the
                                    ' program path, so "setup" also blocks "C:\x\mysetup.exe".
                                    ' Later entries only add log lines and never clear the flag.
                                    For Each notStartOnEndProgram In _ssfProducts.ListSsfParams(productCode).ListNotStartOnEndExe
                                        If _optionFileProduct.StartOnEndProgram(startOnEndCounter).IndexOf(notStartOnEndProgram, StringComparison.OrdinalIgnoreCase) <> -1 Then
                                            CommonFunction.PrintLog("     " & notStartOnEndProgram & " is not allowed to start according to SSF-file.", True)
                                            isNotAllowed = True
                                        ElseIf Not String.IsNullOrEmpty(notStartOnEndProgram) Then
                                            CommonFunction.PrintLog("notStartOnEndProgram=" & notStartOnEndProgram & "==.StartOnEndProgram(startOnEndCounter)=" & _optionFileProduct.StartOnEndProgram(startOnEndCounter), True)
                                        End If
                                    Next
                                    CommonFunction.PrintLog("SetupsIni ListNotStartOnEnd.Count=" & CStr(_setupsIni.Params.ListNotStartOnEnd.Count), True)
                                    For Each notStartOnEndProgram In _setupsIni.Params.ListNotStartOnEnd
                                        If _optionFileProduct.StartOnEndProgram(startOnEndCounter).IndexOf(notStartOnEndProgram, StringComparison.OrdinalIgnoreCase) <> -1 Then
                                            CommonFunction.PrintLog("     " & notStartOnEndProgram & " is not allowed to start according to Setups.ini.", True)
                                            isNotAllowed = True
                                        ElseIf Not String.IsNullOrEmpty(notStartOnEndProgram) Then
                                            CommonFunction.PrintLog("notStartOnEndProgram=" & notStartOnEndProgram & "==.StartOnEndProgram(startOnEndCounter)=" & _optionFileProduct.StartOnEndProgram(startOnEndCounter), True)
                                        End If
                                    Next
                                    ' In unattended mode CheckUnattendedInstallationAllowed has
                                    ' the last word and can re-allow a program blocked by the SSF
                                    ' or Setups.ini lists.
                                    If IsUnattendedInstallation Then
                                        If CheckUnattendedInstallationAllowed(_optionFileProduct.StartOnEndProgram(startOnEndCounter)) Then
                                            isNotAllowed = False
                                        Else
                                            isNotAllowed = True
                                        End If
                                    End If
                                    ' The new entry is created under the current SSF code in upper
                                    ' case with the loop index. Only its SsfCode is queued in the
                                    ' main action list.
                                    If Not isNotAllowed Then
                                        workDir = GetStartOnEndWorkDir(_optionFileProduct.StartOnEndProgram(startOnEndCounter), _ssfProducts.ListSsfParams(productCode))
                                        newSsfParam = _ssfProducts.CreateNewSsfParam(_optionFileProduct.StartOnEndProgram(startOnEndCounter), _optionFileProduct(startOnEndCounter), productCode.ToUpperInvariant(), startOnEndCounter, workDir, _mainTemplateData, True)
                                        _ssfMain.ActionList.Add(newSsfParam.Unit.SsfCode)
                                    End If
                                End If
                            End If
                            ' Each pass moves one entry on. The upper bound stops one below
                            ' StartOnEndProgramCount().
                        Next
                        ' Runs only for non-critical results, after the follow-up programs have
                        ' been queued.
                        LookForSeconXmlFilesInOpResults()
                    End If
                    ' The option file is removed before the end-of-install program check and the
                    ' post-install Secon run, whatever the result.
                    _optionFileProduct.KillOpFile()
                    CheckProgramStartAppOnEnd()
                    CheckSecon(Secon.SeconInstallationMoment.After)
                    ' Reboot request 3, whether from the option file or from RebootAfterInstall,
                    ' triggers the reboot only after Secon has finished.
                    If _optionFileProduct.RebootRequested = 3 Then
                        _optionFileProduct.KillOpFile()
                        Reboot(False, False, "")
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True without touching the file system in debug mode, for .msu commands, when
        ''' ChkNetwork is off, and for cmd.exe or msiexec.exe that were not resolved further.
        ''' Returns False for a wrong disc and on any exception, and otherwise returns whether the
        ''' extracted file exists.
        ''' </summary>
        Private Function CheckRunningSetupFileName() As Boolean
            Dim isWrongMedium As Boolean
            Dim result As Boolean
            Dim fileName As String = String.Empty
            Dim setupFileParameters As String = String.Empty
            Dim position As Integer
            Dim character As String = String.Empty
            Dim fileNameWithoutQuote As String = String.Empty
            Dim setupsIniFile As IniFile
            Dim mediaName As String = String.Empty
            Try
                If CommonFunction.IsInDebugMode Then
                    Return True
                End If
                ' Here only placeholders are resolved, for logging, and the file is not checked.
                If _runningSetupFileName.IndexOf(".msu", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Not _ssfProductActual.DuringInstall.ChkNetwork Then
                    _runningSetupFileName = Placeholder2.CheckForPlaceholder(_runningSetupFileName, False)
                    CommonFunction.PrintLog("Network Check: Can Access File=" & _runningSetupFileName, True)
                    Return True
                End If
                ' The position of ".exe" marks where the file name ends and the arguments start.
                position = _runningSetupFileName.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)
                If position = -1 Then
                    ' Without ".exe" the whole name, without surrounding quotes, is tested.
                    fileName = _runningSetupFileName.Trim(""""c)
                ElseIf _runningSetupFileName.Length - 1 >= position + 4 AndAlso String.Equals(_runningSetupFileName.Substring(position + 4, 1), """", StringComparison.OrdinalIgnoreCase) Then
                    ' For a quote right after ".exe" the name is cut out without its quotes. For
                    ' "\"C:\a\setup.exe\" /s", ".exe" is at 11, the text after the leading quote
                    ' is taken, and its first 14 (position + 3) characters give C:\a\setup.exe.
                    ' Without a leading quote, only the final character is removed and the first
                    ' position + 4 characters are kept.
                    fileNameWithoutQuote = _runningSetupFileName.Substring(0, _runningSetupFileName.Length - 1)
                    If _runningSetupFileName.StartsWith("""") Then
                        fileNameWithoutQuote = _runningSetupFileName.Substring(1)
                        fileName = fileNameWithoutQuote.Substring(0, position + 3)
                    Else
                        fileName = fileNameWithoutQuote.Substring(0, position + 4)
                    End If
                Else
                    ' Arguments after ".exe" are dropped, so "C:\x.exe /q" becomes "C:\x.exe".
                    fileName = _runningSetupFileName.Substring(0, position + 4)
                End If
                ' For msiexec the real file is the .msi named in the parameters. It is rebuilt by
                ' walking backwards from just before ".msi" until a "\" or "]" is met. For "/i
                ' [SOURCE]pkg.msi" the result is "pkg.msi". If neither character occurs, the loop
                ' ends at index 0 without appending ".msi", and if ".msi" is missing the name
                ' stays empty.
                If String.Equals(fileName, "msiexec.exe", StringComparison.OrdinalIgnoreCase) Then
                    setupFileParameters = _ssfProductActual.ActualLanguageDepent.SetupFileParameters
                    position = setupFileParameters.IndexOf(".msi", StringComparison.OrdinalIgnoreCase) - 1
                    fileName = String.Empty
                    For counter As Integer = position To 0 Step -1
                        character = setupFileParameters.Substring(counter, 1)
                        If character = "\" OrElse character = "]" Then
                            fileName &= ".msi"
                            If fileName.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then
                                fileName &= """"
                            End If
                            Exit For
                        End If
                        fileName = character & fileName
                    Next
                    ' Placeholders in the rebuilt .msi name are resolved before the existence
                    ' check.
                    fileName = Placeholder2.CheckForPlaceholder(fileName, False)
                ElseIf _runningSetupFileName.IndexOf("cmd.exe", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    ' For cmd.exe only the medium is checked: with a MediaID set and the bundle on
                    ' a CD-ROM drive, the [MEDIA] Name in the bundle's Setups.ini must equal the
                    ' MediaID, ignoring case. An empty Name is not treated as a mismatch.
                    If Not String.IsNullOrEmpty(_ssfProductActual.ActualLanguageDepent.MediaID) AndAlso PublicInstances.PFileDisk.IsDriveCdrom(_mainTemplateData.Setupsini2.Params.Bundle.BundlePath) Then
                        isWrongMedium = False
                        setupsIniFile = New IniFile()
                        setupsIniFile.FullPath = IO.Path.Combine(_mainTemplateData.Setupsini2.Params.Bundle.BundlePath, "Setups.ini")
                        setupsIniFile.SectionName = "MEDIA"
                        mediaName = setupsIniFile.GetString("Name", String.Empty, False)
                        If Not String.IsNullOrEmpty(mediaName) AndAlso Not String.Equals(_ssfProductActual.ActualLanguageDepent.MediaID, mediaName, StringComparison.OrdinalIgnoreCase) Then
                            CommonFunction.PrintLog("CMD.Exe-> SetupDiscID=" & _ssfProductActual.ActualLanguageDepent.MediaID, True)
                            CommonFunction.PrintLog("CMD.Exe-> Setupsini.Path=" & _mainTemplateData.Setupsini2.Params.Bundle.BundlePath, True)
                            CommonFunction.PrintLog("CMD.Exe-> It is not the right medium in the drive.", True)
                            CommonFunction.PrintLog("CMD.Exe-> Actual Setupsini.Media.Name=" & mediaName, True)
                            CommonFunction.PrintLog("CMD.Exe-> Actual Product.DiscName=" & _ssfProductActual.ActualLanguageDepent.MediaID, True)
                            isWrongMedium = True
                        End If
                    End If
                End If
                CommonFunction.PrintLog("Network Check: Can Access File=" & fileName, True)
                ' A wrong disc is the only path through this block that returns False without an
                ' exception.
                If isWrongMedium Then
                    CommonFunction.PrintLog("CMD.Exe-> Return value empty", True)
                    Return False
                End If
                ' Command interpreters and msiexec names left in fileName are accepted as
                ' reachable without an existence check.
                If fileName.IndexOf("cmd.exe", StringComparison.OrdinalIgnoreCase) <> -1 OrElse fileName.IndexOf("msiexec.exe", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    Return True
                End If
                result = IO.File.Exists(fileName)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True only when Secon actually ran for a product with at least one security XML
        ''' and reported no critical error. It returns False when SeconExecute declines or the list
        ''' is empty. Reboot requirements are acted on even after an error.
        ''' </summary>
        Private Function CheckSecon(ByRef installationMoment As Secon.SeconInstallationMoment) As Boolean
            Dim result As Boolean
            Try
                result = False
                If SeconExecute(_ssfProductActual) Then
                    CommonFunction.PrintLog("", True)
                    CommonFunction.PrintLog("Secon SecurityXML count=" & CStr(_ssfProductActual.Secon.ListSecurityXML.Count), True)
                    If _ssfProductActual.Secon.ListSecurityXML.Count <> 0 Then
                        CommonFunction.PrintLogSubHeader("Call Secon")
                        CommonFunction.PrintLog("  TimeStamp - Start Secon=" & String.Format("{0:T}", Now) & " (hh:mm:ss)" & Environment.NewLine, True)
                        PublicInstances.PSecon.CheckAfterBeforFeatures(_ssfProductActual, installationMoment)
                        ' A one-unit wait separates the Secon call from the end timestamp and the
                        ' checks of its state below.
                        CommonFunction.Wait(1)
                        CommonFunction.PrintLog("", True)
                        CommonFunction.PrintLog("TimeStamp - End Secon=" & String.Format("{0:T}", Now) & " (hh:mm:ss)", True)
                        ' A critical error marks the install critical and prepares the end form
                        ' only before installation. After installation it just leaves the result
                        ' False.
                        If PublicInstances.PSecon.ErrorOccured AndAlso PublicInstances.PSecon.CriticalError Then
                            If installationMoment = Secon.SeconInstallationMoment.Before Then
                                _isCritical = SetCaptionDontSucceeded(False)
                                PrepareEndForm()
                            End If
                        Else
                            result = True
                        End If
                        ' An immediate reboot first registers the RunOnce entry. Before
                        ' installation it also sets the skip flag and calls Reboot with its second
                        ' argument True, unlike the call after installation. "Later" only
                        ' recommends a restart.
                        If PublicInstances.PSecon.RebootRequirement = Secon.SeconRebootRequirement.Now Then
                            WriteRegRunOnce()
                            If installationMoment = Secon.SeconInstallationMoment.Before Then
                                PublicVariable.PIsRestartSeconBeforSkip = True
                                Reboot(False, True, "")
                            Else
                                Reboot(False, False, "")
                            End If
                        ElseIf PublicInstances.PSecon.RebootRequirement = Secon.SeconRebootRequirement.Later Then
                            PublicVariable.PIsRestartRecommended = True
                        End If
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                result = False
            End Try
            Return result
        End Function

    End Class
#End Region

End Namespace
