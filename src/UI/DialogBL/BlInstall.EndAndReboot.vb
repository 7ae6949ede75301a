' Finishes an installation run: it merges option-file security XML entries into the current
' product, runs the end-of-setup sequence, prepares a cancel, saves state for a reboot between
' setups and runs a silent MSI uninstall. PrepareToAbord sets the cancel flag and then calls
' PrepareEndForm. PrepareEndForm does its finishing work only once per instance, but hands control
' on at every call. Reboot records resume data (RunOnce entry, serialized products, saved registry
' entries) before it reboots or hands the reboot to SMC, and then ends the process. The methods
' share the instance fields _ssfProductActual, RunningSetupIndex, _IsOkToClose and PIsCancel.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfProducts2
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams.SectionDomain
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Microsoft.Win32
Imports System.Xml
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicVariable
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports System.Runtime.InteropServices

Namespace UI.DialogBL
    Partial Friend NotInheritable Class BlInstall

#Region "Variables"

#End Region

#Region "Actions"
        ''' <summary>
        ''' Merges each option-file XML entry into the actual product's Secon list, keyed on full
        ''' path. A matching entry gets its InstallDir and CommonDir overwritten. An entry with no
        ''' match is added with CheckTermResult True, and its option-file item is flagged the same
        ''' way. For example, with A already listed and B not, A is updated and B is appended.
        ''' </summary>
        Private Sub LookForSeconXmlFilesInOpResults()
            Dim wasChanged As Boolean
            Try
                ' The count is used as a Boolean, so zero skips the loop and any other count
                ' enters it.
                If _optionFileProduct.SsfProductSeconXmLs.XmlCount Then
                    For i As Integer = 0 To _optionFileProduct.SsfProductSeconXmLs.XmlCount - 1
                        Dim xml As SsfProductParams.SeconSecurityXML
                        For Each item As SsfProductParams.SeconSecurityXML In _ssfProductActual.Secon.ListSecurityXML.Values
                            ' The ordinal, case-insensitive compare treats "C:\A.xml" and
                            ' "c:\a.xml" as the same entry.
                            If String.Equals(item.XmlFullpath, _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlFullpath, StringComparison.OrdinalIgnoreCase) Then
                                PrintLog("Change for XML " & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlFullpath)
                                PrintLog("Change InstallDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir)
                                item.InstallDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir
                                PrintLog("Change CommonDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir)
                                item.CommonDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir
                                wasChanged = True
                                ' Only the first match is updated; later duplicates in the actual
                                ' list stay unchanged.
                                Exit For
                            End If
                        Next
                        ' wasChanged lives outside the outer loop. The reset in the Else branch is
                        ' what stops one match from marking every later option-file entry as
                        ' matched.
                        If wasChanged = False Then
                            _optionFileProduct.SsfProductSeconXmLs.XmlItemCheckTermResult(i) = True
                            PrintLog("Add XML " & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlFullpath)
                            xml = _ssfProductActual.Secon.AddXmlFile(_optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlFullpath)
                            xml.CheckTermResult = True
                            PrintLog("With InstallDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir)
                            xml.InstallDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir
                            PrintLog("With CommonDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir)
                            xml.CommonDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir
                        Else
                            wasChanged = False
                        End If
                    Next
                End If
            Catch ex As Exception
                ' The exception is logged and swallowed, and entries already merged before the
                ' failure stay changed.
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Ends the setup: it shows the end status, updates the license repository, optionally
        ''' transfers licenses, runs the end checks and writes the SMC result. It then moves to the
        ''' next dialog step or raises InstallFinished.
        ''' </summary>
        Private Sub PrepareEndForm()
            ' This Static local keeps its value between calls on the same instance. A second call,
            ' such as PrepareToAbord after a normal end, skips the whole block and only repeats
            ' the handoff.
            Static _isFormEnd As Boolean
            Try
                ' ReSharper disable once RedundantCheckBeforeAssignment
                If Not _isFormEnd Then
                    _isFormEnd = True
                    ' The flag is set before any further step, so closing is permitted even if a
                    ' later step throws.
                    _IsOkToClose = True
                    FormEndStatus()
                    ' Lets the window repaint the end status before the repository update runs.
                    Application.DoEvents()
                    'Update Repository
                    PLicenseManager.UpdateRepository()

                    'Transfer Xml to LicenseManager
                    If Not PCommandline.SilentMode AndAlso Not PIsCancel Then
                        ' The else branch also logs when handling is not None but the installation
                        ' is unattended, so the message text does not cover every case that
                        ' reaches it.
                        If _setupsIni.Params.License.Handling <> RsEnums.LicenseManagerHandling.None AndAlso Not IsUnattendedInstallation Then
                            PLicenseManager.TransferXmlToLicenseManager(_ssfProducts.GetFirstProduct.License.LicenseDrive,
                                                                        _ssfProducts.GetFirstProduct.License.LicenseDestDrive,
                                                                        _setupsIni.Params.License.ALMCaption,
                                                                        _setupsIni.Params.DialogSettings.ImageTop,
                                                                        _mainTemplateData.MainDialog.Handle.ToInt32,
                                                                        _mainTemplateData.HomePath)
                        Else
                            PrintLog("LicenseManagerHandling is in this bundle -1. No licensing for this bundle. Setting is in Setups.ini.")
                        End If
                    End If
                    Application.DoEvents()

                    ' These three calls run even in silent mode or after a cancel, because they
                    ' sit outside the license condition but inside the run-once guard.
                    CheckGlobalStartAppOnEnd()
                    EndEnviromentSettingsNoZoneChecks()
                    CheckComponenteInstallations()


                    ''Set failure text after setup
                    If PCommandline.UnderSmcControl Then
                        ' A finished run counts as failed when PSetupsFailed holds text, and as
                        ' successful otherwise. A cancel writes the cancel text and error code
                        ' "1002" instead.
                        If PIsCancel = False Then
                            If Not String.IsNullOrEmpty(PSetupsFailed) Then
                                SilentModeUnicode.WriteSuccess(False)
                                ' Line breaks are replaced with spaces so that a multi-line
                                ' failure list is stored as a single ini value.
                                SilentModeUnicode.WriteErrorGeneral(PSetupsFailed.Replace(Environment.NewLine, " "))
                                SilentModeUnicode.SaveIniFile()
                            Else
                                SilentModeUnicode.WriteSuccess(True)
                            End If
                        Else
                            SilentModeUnicode.WriteSuccess(False)
                            SilentModeUnicode.WriteErrorGeneral(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.UserCancelledSetup))
                            SilentModeUnicode.WriteErrorCode("1002")
                            SilentModeUnicode.SaveIniFile()
                        End If
                    End If
                End If
                ' This line and the handoff below run on every call, including repeat calls that
                ' skipped the guarded block.
                Application.DoEvents()

                'End Form or go to DialogStep 
                If _dcInstallation IsNot Nothing Then
                    ' With a dialog controller, control passes to the next dialog step; otherwise
                    ' the host is notified through InstallFinished.
                    _dcInstallation.CallNextDialog()
                Else
                    RaiseEvent InstallFinished()
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Closing is allowed here only when no start-on-end programs are pending and a restart is
        ''' recommended. PIsCancel is then set before PrepareEndForm, so its first run reports a
        ''' cancel; if it has already run, the cancel does not change the SMC result.
        ''' </summary>
        Private Sub PrepareToAbord()
            Try
                If CheckForStartOnEndPrograms() = False Then
                    If PIsRestartRecommended Then
                        _IsOkToClose = True
                    End If
                End If
                PIsCancel = True
                PrepareEndForm()
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Saves everything needed to resume after a reboot, then reboots or defers the reboot to
        ''' SMC, and ends the process. With isCallSameSetup, the current setup is queued to run
        ''' again with extra parameters. With isProductIndex, only the RunOnce entry is written
        ''' before saving.
        ''' </summary>
        Private Sub Reboot(Optional ByRef isProductIndex As Boolean = False, Optional ByRef isCallSameSetup As Boolean = False, Optional ByRef paramAfterReboot As String = "")
            Dim rebootRun As New SystemClasses.RebootRun
            Dim ssfCodeToModify As String = String.Empty
            Try
                ' Stops the timer before any state is changed or saved.
                SetTimerEnabled(False)
                'Restart the actual SSF Code to have all variables for the reboot
                If isCallSameSetup Then
                    PrintLog("Debug: Changed Runningindex in Reboot")
                    ' Stepping the index back makes the resumed run repeat this setup. If the
                    ' index was 0 it becomes -1, and the parameters go to the first ActionList
                    ' code instead of _actualSSFCode.
                    RunningSetupIndex -= 1
                    If RunningSetupIndex = -1 Then
                        ssfCodeToModify = _ssfMain.ActionList(0)
                    Else
                        ssfCodeToModify = _actualSSFCode
                    End If
                    ' The trimmed parameter is appended after a space, so "/a" plus " /b " becomes
                    ' "/a /b". A second call appends it again.
                    _ssfProducts.ListSsfParams(ssfCodeToModify).ActualLanguageDepent.SetupFileParameters += " " + paramAfterReboot.Trim()
                    WriteRegRunOnce()
                Else
                    'Go in here only if not "RunExe(paramAfterReboot...............) run later". 
                    PrintLog("Ra->Rebootwish ProductCode=" & _actualSSFCode)
                    PrintLog("Ra->Reboot Status:")
                    If _dcInstallation IsNot Nothing Then
                        PrintLog("Ra->  Position=" & _dcInstallation.InstallList.ActualPositionSSFCode)
                    End If
                    PrintLog("Ra->  RunningSetupIndex=" & RunningSetupIndex)
                    PrintLog("Ra->  RunningSetupFileName=" & _runningSetupFileName)
                    PrintLog("Ra->  SetupStatus=" & _setupStatusId)
                    If _lastVisibleProduct IsNot Nothing Then
                        PrintLog("Ra->  LastVisibleSSFCode=" & _lastVisibleProduct.Unit.SsfCode)
                        PrintLog("Ra->  IconInstall=" & _lastVisibleProduct.DuringInstall.IconInstall.ToString)
                    End If

                    'Set Actionlist as shown last for at least one step (BE SURE TO GO IN HERE ONLY IF NOT RunExe(paramAfterReboot...............) run later.)
                    If Not IsNothing(_lastVisibleProduct) Then
                        ' If the last product shown in the list is not the one requesting the
                        ' reboot and still shows Run or Point, it is switched to Ok so that it
                        ' appears finished after the resume.
                        If String.Equals(_lastVisibleProduct.Unit.SsfCode, _actualSSFCode, StringComparison.OrdinalIgnoreCase) = False Then
                            If _lastVisibleProduct.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Run OrElse _
                                _lastVisibleProduct.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Point Then
                                _lastVisibleProduct.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Ok
                            End If
                        End If
                    End If

                    If isProductIndex Then
                        WriteRegRunOnce()
                    Else

                        'Actionlist increase at the end of reboot handling, rebootwish product is at actual position, next product is at next position
                        If RunningSetupIndex <= _ssfMain.ActionList.Count AndAlso _ssfMain.ActionList.Count > 1 Then
                            If _ssfProductActual IsNot Nothing AndAlso _ssfProductActual.DuringInstall.HideInstallList = False Then
                                PrintLog("Ra->  Reboot change status if product is visible:")
                                If _dcInstallation IsNot Nothing Then
                                    PrintLog("Ra->  new Position=" & _dcInstallation.InstallList.ActualPositionSSFCode)
                                End If
                                PrintLog("Ra->  new RunningSetupIndex=" & RunningSetupIndex)
                                PrintLog("Debug: Changed Runningindex in Reboot2")
                                WriteRegRunOnce()
                            Else
                                PrintLog("Ra->Reboot change status if product is not visible:")
                                If _dcInstallation IsNot Nothing Then
                                    PrintLog("Ra->  new Position=" & _dcInstallation.InstallList.ActualPositionSSFCode)
                                End If
                                PrintLog("Ra->  new RunningSetupIndex=" & RunningSetupIndex)
                                PrintLog("Ra->  set RebootAfterInstall=False")
                                If _ssfProductActual IsNot Nothing Then
                                    _ssfProductActual.DuringInstall.RebootAfterInstall = False
                                End If
                            End If
                            WriteRegRunOnce()
                        Else
                            WriteRegRunOnce()
                        End If
                    End If
                End If

                'Set Action list as shown last
                PrintLog("Ra->Step visible products=" & VisibleProductsStep)
                PrintLog("Ra->Count visible products=" & VisibleProductsCount)

                'Register run
                SaveRebootSettings()
                SerializerHandling.CreateCopy(_ssfProducts, SerializerHandling.NameOfFile.Reboot)
                rebootRun.SaveRunEntries(_setupsIni.Params.RebootRegistryRunSaveRestore.ListRebootRegistryRunSaveRestore)
                rebootRun.SaveOtherEntries(_setupsIni.Params.RebootRegistrySaveRestore.ListRebootRegistrySaveRestore)

                ' Under SMC control the system is not rebooted here. SMC is given RebootBetween,
                ' HomePath plus "Setup.exe", the /RebootMode /undersmccontrol /SilentMode and
                ' /SetupsIniPath arguments, and ContinueAfterReboot False.
                If PCommandline.UnderSmcControl Then
                    SilentModeUnicode.WriteReboot(SilentModeUnicode.Reboot.RebootBetween)
                    SilentModeUnicode.WriteRebootCall(_mainTemplateData.HomePath & "Setup.exe")
                    SilentModeUnicode.WriteRebootCallParameter("/RebootMode /undersmccontrol /SilentMode=" &
                                                          PCommandline.RaAutoFullPath & " /SetupsIniPath=" & _setupsIni.Params.Bundle.BundlePath)
                    SilentModeUnicode.WriteContinueAfterReboot(False)
                    SilentModeUnicode.SaveIniFile()
                Else
                    ' The reboot message is shown only when none of auto reboot, invisible mode or
                    ' auto between-reboot is set.
                    If Not PIsAutoReboot AndAlso _
                       Not PCommandline.InvisibleMode AndAlso _
                       Not PCommandline.AutoBetweenReboot Then
                        CustomMessageBox.Show(_rebootMessage, _setupsIni.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                    PSystemExtensions.RebootSystem(_setupsIni.Params.Reboot.DelFileBeforeReboot)
                End If
                ' Closing is blocked before the process is ended through KillApplication.
                _IsOkToClose = False
                KillApplication(11641)
            Catch ex As Exception
                ' If an earlier step throws, the error is only logged and the process keeps
                ' running without a reboot.
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the current product with msiexec and waits for it to finish. It then deletes the
        ''' RA uninstall entries for the product's upgrade code, so those entries are removed only
        ''' after msiexec has exited.
        ''' </summary>
        Private Sub RunMsiUninstall()
            Dim exeFile As String = String.Empty
            Dim exePara As String = String.Empty
            Try
                _isRunDeinstall = True
                PIsAlreadyUninstalled = False
                ' The install list shows the uninstall text only for products whose list is not
                ' hidden and only when a dialog controller exists.
                If _ssfProductActual.DuringInstall.HideInstallList = False Then
                    If _dcInstallation IsNot Nothing Then
                        _dcInstallation.InstallList.PositionChangeText(Controls.InstallListText.Uninstall)
                    End If
                End If

                PrintLog(Environment.NewLine + "------------- b e g i n - u n i n s t a l l - m s i ------------")

                ' PSystemDir is joined without a separator, so it must already end with one.
                exeFile = PSystemDir + "MSIExec.exe"
                ' This builds, for example, "/x {code} ADS_DEINST=1 /qn " followed by
                ' AddParameter. /qn runs msiexec with no user interface.
                exePara = "/x " & _ssfProductActual.Uninstall.ProductCodeMsi & " ADS_DEINST=1 /qn " &
                            _ssfProductActual.Uninstall.AddParameter

                PrintLog("Uninstall guid     : " & _ssfProductActual.Uninstall.ProductCodeMsi)
                PrintLog("Uninstall file     : " & exeFile)
                PrintLog("Uninstall parameter: " & exePara)
                _shellAdapter.CallShellExeAndWait(_mainHWnd, exeFile, exePara, False, False, "", False, False, True)

                'Delete Uninstall entries
                _uninstallEntries.DelRsUninstallEntriesUpgradeCode(_ssfProductActual.Unit.VersionIni.UpgradeCode)

                PrintLog("--------------- e n d - u n i n s t a l l - m s i ------------" + Environment.NewLine)
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub
#End Region

    End Class
End Namespace
