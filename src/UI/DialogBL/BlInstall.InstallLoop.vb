' Runs the product installation as a polling loop that works through the action list one entry at
' a time. Initialize takes its references from the shared template data, loads the saved state
' when the run continues after a restart, and then starts the loop in one of two modes. In session
' 0 a sleep loop on the calling thread drives the passes, and otherwise a Windows Forms timer
' does. SetTimerEnabled and SetTimerIntervall hide the difference between the two modes. Each
' JobTimerTimer pass waits for the running setup to end and checks its result, then moves
' RunningSetupIndex on and starts the next product's uninstall or setup. SaveRebootSettings writes
' the loop position, status and parameters into the ForReboot settings for a run that continues
' after a restart.
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports Setup.Components.Miscellaneous
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Dumpfile
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogUI
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.Main.CommandLine
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.FileDisk
Imports System.Threading.Thread

Namespace UI.DialogBL

Partial Friend NotInheritable Class BlInstall

    ''' <summary>
    ''' Errors are logged and not rethrown, so a failed save does not stop the caller. Every list
    ''' below is appended to the new, empty ForReboot collections, so each save holds only the
    ''' current contents.
    ''' </summary>
    Private Sub SaveRebootSettings()
        Try
            'Save the Installation Status to SSF
            'set every thing else empty to store the Information about the installation status
            _ssfProducts.ForRebootSettings = New SsfProducts2.ForReboot
            ' RunningSetupIndex is the position in _ssfMain.ActionList that JobTimerTimer last
            ' moved to, and it is saved together with the action list copied further down.
            _ssfProducts.ForRebootSettings.InstallDialogSettings.RunningSetupIndex = RunningSetupIndex


            ' Without a dialog control there is no list view position, so this field keeps the
            ' default of the new ForReboot object.
            If _dcInstallation IsNot Nothing Then
                _ssfProducts.ForRebootSettings.InstallDialogSettings.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionSSFCode
            End If

            _ssfProducts.ForRebootSettings.InstallDialogSettings.SetupStatus = _setupStatusId
            _ssfProducts.ForRebootSettings.InstallDialogSettings.RunningSetupFileName = _runningSetupFileName
            _ssfProducts.ForRebootSettings.InstallDialogSettings.VisibleProductsStep = VisibleProductsStep
            _ssfProducts.ForRebootSettings.InstallDialogSettings.VisibleProductsCount = VisibleProductsCount
            _ssfProducts.ForRebootSettings.GeneralSettings.Cdtitle = _setupsIni.Params.Bundle.Title
            ' Records the local time at which the state was saved.
            _ssfProducts.ForRebootSettings.GeneralSettings.Interrupted = Now()


            _ssfProducts.ForRebootSettings.GeneralSettings.Discname = _setupsIni.Params.Media.Name
            _ssfProducts.ForRebootSettings.GeneralSettings.Version = _setupsIni.Params.OPFile.InstType & " " & _
                _setupsIni.Params.Bundle.PersistVersionItems.Value


            ' HomePath is joined directly to the assembly name, so it must already end with a
            ' separator: "C:\Inst\" plus "Setup" gives "C:\Inst\Setup.exe".
            _ssfProducts.ForRebootSettings.GeneralSettings.RasetupPath = _mainTemplateData.HomePath & _
                My.Application.Info.AssemblyName & ".exe"

            _ssfProducts.ForRebootSettings.ParameterSettings.DefaultLanguage = PDefaultLanguage
            _ssfProducts.ForRebootSettings.ParameterSettings.InstallType = PInstallType
            _ssfProducts.ForRebootSettings.ParameterSettings.SetupsFailed = PSetupsFailed
            _ssfProducts.ForRebootSettings.ParameterSettings.IsLicenseFailed = PIsLicenseFailed
            _ssfProducts.ForRebootSettings.ParameterSettings.IsRestartSeconBeforSkip = PIsRestartSeconBeforSkip
            _ssfProducts.ForRebootSettings.ParameterSettings.IsAlreadyUninstalled = PIsAlreadyUninstalled
            _ssfProducts.ForRebootSettings.ParameterSettings.IsNoOsCheck = PIsNoOsCheck
            _ssfProducts.ForRebootSettings.ParameterSettings.IsCommandOnlyUpdate = PCommandline.OnlyUpdate
            _ssfProducts.ForRebootSettings.ParameterSettings.IniStartOn = PIniStartOn
            _ssfProducts.ForRebootSettings.ParameterSettings.Username = _mainTemplateData.UserName
            _ssfProducts.ForRebootSettings.ParameterSettings.CompanyName = _mainTemplateData.CompanyName
            _ssfProducts.ForRebootSettings.ParameterSettings.Serialnumber = _mainTemplateData.SerialNumber
            _ssfProducts.ForRebootSettings.ParameterSettings.SeconResourcePath = _setupsIni.Params.Secon.ResourcePath
            _ssfProducts.ForRebootSettings.ParameterSettings.SqlSelectedinstance = PSqlDialogInfos.SelectedInstance
            _ssfProducts.ForRebootSettings.ParameterSettings.SqlX86 = PSqlDialogInfos.x86
            _ssfProducts.ForRebootSettings.ParameterSettings.InstallLanguages = PInstallLanguage
            _ssfProducts.ForRebootSettings.ParameterSettings.SelInstallLanguage = _mainTemplateData.SelInstallLanguage
            _ssfProducts.ForRebootSettings.ParameterSettings.SelInstallLanguageClassic = _mainTemplateData.SelInstallLanguageClassic
            _ssfProducts.ForRebootSettings.ParameterSettings.SetupsIniPath = _setupsIni.Params.Bundle.BundlePath
            _ssfProducts.ForRebootSettings.ParameterSettings.BundlePath = PCommandline.BundlePath

            _ssfProducts.ForRebootSettings.ParameterSettings.RAAutoIniFullPath = PCommandline.RaAutoFullPath
            _ssfProducts.ForRebootSettings.ParameterSettings.IsUnattendedInstall = PIsUnattendedInstall


            For Each _tmpList As String In SilentModeUnicode.ListOfPackages.GetList
                _ssfProducts.ForRebootSettings.ListOfPackages.Add(_tmpList)
            Next


            For Each _action As String In _mainTemplateData.SsfMain.ActionList.GetList
                _ssfProducts.ForRebootSettings.ListOfInstallActions.Add(_action)
            Next


            ' Component pool state is saved only when components are queued for installation.
            ' Otherwise the component lists stay empty.
            If PComponentenPool.ListInstall.Count > 0 Then

                Dim _item As ComponentRegItem

                ' Each start component is copied field by field into a new ComponentItem, so the
                ' saved record does not refer to the live ComponentRegItem.
                For Each _item In PComponentenPool.ListOfStartComponents.Values
                    Dim _componentItem As New SsfProducts2.ForReboot.ComponentItem
                    With _componentItem
                        .CanUninstall = _item.CanUninstall
                        .ComponentName = _item.ComponentName
                        .HasClient = _item.HasClient
                        .HasNoClient = _item.HasNoClient
                        .InstalledFromRS = _item.InstalledFromRs
                        .InstallIt = _item.InstallIt
                        .Is64Bit = _item.Is64Bit
                        .RegKeyName = _item.RegKeyName
                        .Release = _item.Release
                        .UninstallString = _item.UninstallString

                    End With
                    _ssfProducts.ForRebootSettings.ListOfComponents.Add(_componentItem)
                Next


                For Each _tmpList As String In PComponentenPool.ListOfPool.GetList

                    _ssfProducts.ForRebootSettings.ListOfComponentPool.Add(_tmpList)
                Next


                For Each _tmpList As String In PComponentenPool.ListInstall

                    _ssfProducts.ForRebootSettings.ListOfComponentPoolInstall.Add(_tmpList)
                Next


                For Each _tmpList As String In PComponentenPool.ListNotUninstall.GetList

                    _ssfProducts.ForRebootSettings.ListOfComponentPoolNotUninstall.Add(_tmpList)
                Next


                _ssfProducts.ForRebootSettings.ComponentPoolNoStartComponents = _
                   PComponentenPool.NoStartComponents


            End If

            '#########################################################
            'Modul  Save  Installationstatus 
            '#########################################################
            If Not String.IsNullOrEmpty(PIniStartOn) Then
                ' This happens only when an INI path was given and the file exists: its General
                ' section then gets the Reboot value, with 1 passed to PutBoolean.
                Dim _ini As New IniFile
                If File.Exists(PIniStartOn) Then
                    _ini.FullPath = PIniStartOn
                    _ini.SectionName = "General"
                    _ini.PutBoolean("Reboot", 1)
                End If
            End If

            Dim _tmp As String


            ' The separator line and the message mark in the log where the restart state was
            ' written.
            _tmp = "-------------------------------------------------------"
            PrintLog(_tmp, True)

            _tmp = "Installation Status Saved. Prepared for System Restart."


            PrintLog(_tmp, True)
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' The order matters, because the fields assigned first are read by LoadInstallationStatus,
    ''' SetTexts and the list setup that follows. In system-account mode StartInstallLoop returns
    ''' only when _isFinished is set, so Initialize blocks its caller for the whole installation.
    ''' </summary>
    Public Sub Initialize(ByRef dcInstallation As DcInstall, ByRef mainTemplateData As MainTemplateData, ByVal mainHWnd As Integer)

        Try
            _dcInstallation = dcInstallation
            _setupsIni = mainTemplateData.Setupsini2
            _ssfMain = mainTemplateData.SsfMain
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            _mainTemplateData = mainTemplateData
            _resources = mainTemplateData.Resources
            _mainHWnd = mainHWnd
            ' The UninstallEntries instance is used later by JobTimerTimer to remove registry
            ' uninstall entries after a successful uninstall.
            _uninstallEntries = New UninstallEntries(mainTemplateData)

            ' Session 0 on an NT platform switches the loop to the sleep-driven mode. The flag
            ' also decides what SetTimerEnabled and SetTimerIntervall change.
            If Process.GetCurrentProcess.SessionId = 0 AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                _isSystemAccount = True

            End If

            ' The saved status is loaded before the texts and the install list are built, so both
            ' show the restored position.
            If PIsContinuedAfterRestart Then

                LoadInstallationStatus()

                SilentModeUnicode.WriteContinueAfterReboot(True, True)
            End If

            SetTexts()

            InitializeIntern()
            CreateSharedPathKey()


            ShowToInstallPrograms()

            SetRegistryPackVersionKey()

            'write headline for installation start
            Dim _tmp As String

            _tmp = "Installation"

            PrintLogHeader(_tmp, False)

            DcomStartCheck()

            ' The feature check runs only on a fresh start. A run that continues after a restart
            ' skips it.
            If Not PIsContinuedAfterRestart Then

                PSecon.CheckAllFeaturesOfProducts(True)
            End If

            ' Setting _noProcessActive to True lets the first loop iteration call JobTimerTimer at
            ' once.
            If _isSystemAccount Then
                _noProcessActive = True
                StartInstallLoop()

            Else


                ' The first pass runs immediately. JobTimerTimer turns myTimer back on at its end
                ' unless the run is finished, so later passes come through TimerTick.
                JobTimerTimer()

            End If


        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' One pass of the install state machine. The timer is switched off first so that DoEvents or a
    ''' modal message box cannot start a second pass inside this one. Only the normal end of the
    ''' pass switches it back on.
    ''' </summary>
    Public Sub JobTimerTimer()
        ' After a runtime error the ErrLog handler logs it and resumes at the statement after the
        ' one that failed, so the pass goes on.
        On Error GoTo ErrLog
        SetTimerEnabled(False)

        ' This call comes before _setupStatusId is compared below.
        CheckExitCodeProcess()

        'make gui responsive
        Application.DoEvents()


        ' While the status equals StillActiveId the pass does nothing except turn the timer back
        ' on. The loop therefore polls at the interval last set through SetTimerIntervall.
        If _setupStatusId <> StillActiveId Then


            'check wheter windows task has terminated

            If Not _productExist.TaskWindowsExist(_mainTemplateData, _ssfProductActual) Then
                ' The result is evaluated only after the setup's task windows are gone as well.
                ' Until then each pass ends here and the next one checks again.
                Dim _tmp As String
                ' _ssfProductActual is Nothing before any product has been selected, so the return
                ' code and the result checks are skipped and the loop goes straight on to the next
                ' entry.
                If Not _ssfProductActual Is Nothing Then
                    'write empty line
                    _tmp = ""
                    PrintLog(_tmp, True)
                    _tmp = "Setup Return Code:" & _setupStatusId
                    PrintLog(_tmp, True)
                End If
                ' Only a nonzero return code leads to the MSI error check.
                If _setupStatusId <> 0 Then

                    'Check msi-error
                    CheckMsiExitCode()
                End If
                If Not _ssfProductActual Is Nothing Then
                    ' Products hidden from the install list never become _lastVisibleProduct.
                    If Not _ssfProductActual.DuringInstall.HideInstallList Then
                        _lastVisibleProduct = _ssfProductActual
                    End If

                    ' On installs, a failed CheckResults ends the whole run only when _isCritical
                    ' is set, and the Return leaves the timer switched off. A failure that is not
                    ' critical carries on with the next product.
                    If PInstallType <> RsEnums.InstallType.OnlyUninstall Then

                        ''check if skip or abord
                        CheckHoldAfterOrBefor(PCommandline.HoldAfter, False)

                        ''Zustandsabfrage
                        If Not CheckResults() Then
                            If _isCritical Then
                                PrepareEndForm()
                                Return
                            End If
                        End If

                    Else
                        ' On uninstall-only runs a successful uninstall removes the registry
                        ' entries, either for every entry with the product's upgrade code or for
                        ' the current SSF code. A failure only changes the caption.
                        If CheckIsUninstallParamDel() Then

                            'remove all entries for that Product in registry after success-full uninstall
                            If _ssfProductActual.Uninstall.OverUpgradeCode Then
                                ' logging
                                _tmp = "Uninstall Keys removed Upgradecode=" & _ssfProductActual.Uninstall.UpgradeCode
                                PrintLog(_tmp, True)

                                _uninstallEntries.DelRsUninstallEntriesUpgradeCode(_ssfProductActual.Uninstall.UpgradeCode)
                            Else
                                _uninstallEntries.DelRsUninstallEntries(_actualSSFCode)
                            End If


                            If _dcInstallation IsNot Nothing Then
                                _dcInstallation.InstallList.PositionChangeText(InstallListText.Empty)
                            End If
                        Else
                            SetCaptionDontSucceeded(False)
                        End If
                    End If
                End If

                ' Cancel is checked after the finished product has been evaluated and before the
                ' index moves on, so no further setup is started after a cancel.
                If CancelSetup Then
                    PrepareToAbord()
                    'logging
                    _tmp = "InstallAbord"
                    PrintLog(_tmp, True)

                    PrepareEndForm()
                    'end procedure
                    Return
                End If

                _tmp = "Debug: Changed Runningindex in Jobtimer"
                PrintLog(_tmp, True)

                ' When the index passes the last position the run ends: with 3 actions, index 2
                ' becomes 3, which is greater than Count - 1 = 2, and the else branch finishes.
                RunningSetupIndex += 1

                If RunningSetupIndex <= _ssfMain.ActionList.Count - 1 Then

                    ' The new product is stored in _mainTemplateData and in Placeholder2. _process
                    ' is cleared so that the handle of the previous setup is not polled again.
                    _actualSSFCode = _ssfMain.ActionList(RunningSetupIndex)
                    _ssfProductActual = _ssfProducts.ListSsfParams.Item(_actualSSFCode)
                    _process = Nothing
                    _mainTemplateData.ActualInstallSsfProduct = _ssfProductActual
                    Placeholder2.ActualSsfProduct = _ssfProductActual


                    ' When CheckTermToInstall is false the product is skipped in the branch
                    ' further down, and it still moves the list on.
                    If CheckTermToInstall() Then

                        ' With Test set the product only moves the list on. No uninstall, option
                        ' file or setup is run.
                        If Not Test Then

                            'Setzt den Komponenteninstallationsstand der alten ssf zurück, sonst hat man falschen comment in der liste
                            _ssfProductActual.DuringInstall.InstallationComment = String.Empty

                            ' _runningSetupFileName is what SaveRebootSettings stores as the
                            ' running setup file.
                            _runningSetupFileName = _ssfProductActual.ActualLanguageDepent.SetupFile

                            _tmp = String.Empty
                            PrintLog(_tmp, True)
                            'LOGGING 
                            _tmp = "Start " & _ssfProductActual.Unit.SsfCode & " - " & _ssfProductActual.ActualLanguageDepent.Title
                            PrintLogHeader(_tmp, False)

                            If Not _ssfProductActual.DuringInstall.HideInstallList Then
                                ' Item 0 gets image index 2 once, for the first visible product,
                                ' and only when ShowNodeSetting is on. The Test branch below does
                                ' this without checking ShowNodeSetting.
                                If _setupsIni.Params.DialogInstallation.ShowNodeSetting AndAlso Not IsFirstVisibleProductSet Then
                                    If _dcInstallation IsNot Nothing Then
                                        _dcInstallation.InstallList.Items(0).ImageIndex = 2
                                    End If
                                    IsFirstVisibleProductSet = True
                                End If

                                If _dcInstallation IsNot Nothing Then
                                    If PInstallType = RsEnums.InstallType.OnlyUninstall Then

                                        ' PositionNext is given False on uninstall-only runs and
                                        ' True otherwise. The same choice is made in the Test
                                        ' branch and in the skip branch.
                                        _dcInstallation.InstallList.PositionNext(False,
                                                                                 _ssfProductActual)
                                    Else


                                        _dcInstallation.InstallList.PositionNext(True,
                                                                                 _ssfProductActual)
                                    End If
                                End If
                                ' VisibleProductsStep counts only products shown in the list, and
                                ' it is saved with the reboot settings.
                                VisibleProductsStep += 1
                            End If

                            ' An existing earlier installation is uninstalled first unless
                            ' PIsAlreadyUninstalled is set. If RunUninstall leaves that flag set,
                            ' the pass ends right there, switching the timer back on unless the
                            ' run is finished, and the setup is not started in this pass.
                            If _ssfProductActual.Uninstall.UninstExist AndAlso _
                                Not PIsAlreadyUninstalled Then

                                RunUninstall()

                                If PIsAlreadyUninstalled Then
                                    If Not _isFinished Then
                                        SetTimerEnabled(True)
                                    End If
                                    Exit Sub

                                End If

                                If _dcInstallation IsNot Nothing Then
                                    _dcInstallation.InstallList.PositionChangeText(InstallListText.Install)
                                End If

                            Else
                                ' When the uninstall was already done and needs a reboot, both
                                ' uninstall flags are cleared before Reboot is requested.
                                If PIsAlreadyUninstalled AndAlso _ssfProductActual.Uninstall.UninstExistReboot Then
                                    _ssfProductActual.Uninstall.UninstExist = False
                                    _ssfProductActual.Uninstall.UninstExistReboot = False
                                    Reboot(True, False, "")
                                End If
                                ' The flag is cleared here so that the next product evaluates its
                                ' own uninstall state.
                                PIsAlreadyUninstalled = False
                            End If

                            ' A product that lists upgrade codes to uninstall runs
                            ' UninstallProductsList instead of a setup file.
                            If _ssfProductActual.ListUninstallUpgradecodes.Count <> 0 Then

                                If _dcInstallation IsNot Nothing Then
                                    _dcInstallation.InstallList.PositionChangeText(InstallListText.Uninstall)
                                End If

                                UninstallProductsList()

                            Else

                                ' The SSF code is compared, case-sensitively, with
                                ' "COMPONENTPOOL", so only an upper-case code selects the
                                ' component pool install.
                                If _ssfProductActual.Unit.SsfCode = "ComponentPool".ToUpperInvariant Then

                                    InstallComponentpool()


                                Else

                                    ' A missing setup file cancels the whole run, and Exit Sub
                                    ' leaves the timer switched off.
                                    If Not CheckSetupfileExist() Then
                                        PIsCancel = True
                                        PrepareEndForm()
                                        Exit Sub
                                    End If

                                    ' check if file is not a component => OptionFile must not be created
                                    If Not _ssfProductActual.Unit.FileType = SsfBaseUnitParams.FileTypes.Component Then
                                        If _mainTemplateData.Setupsini2.Params.OPFile.UseUnicode Then
                                            _tmp = "OPFile is in Unicode"
                                            PrintLog(_tmp, True)

                                            _optionFileProduct.CreateOptionFile2(_mainTemplateData)
                                        Else
                                            _tmp = "OPFile is in Ascii"
                                            PrintLog(_tmp, True)
                                            _optionFileProduct.CreateOptionFile(_mainTemplateData)
                                        End If

                                        _ssfProductActual.OPFile.OptionFileProduct = _optionFileProduct

                                    End If

                                    'alle program pfade tauschen im ssf file
                                    CheckProgramStartAppOnBegin()

                                    ' PIsRestartSeconBeforSkip skips the Before Secon check once
                                    ' and then clears itself, so the next product is checked
                                    ' again.
                                    If PIsRestartSeconBeforSkip Then
                                        PIsRestartSeconBeforSkip = False
                                    Else
                                        CheckSecon(RaSetup.InterfaceFor.Secon.SeconInstallationMoment.Before)
                                    End If

                                    ' The text is matched anywhere in the setup path, without
                                    ' regard to case, and regedit.exe gets the 2 second poll as
                                    ' well. For example, "C:\Windows\System32\cmd.exe /c a.bat"
                                    ' gives 2000 ms.
                                    If _ssfProductActual.ActualLanguageDepent.SetupFile.IndexOf("regedit.exe", StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                                        _ssfProductActual.ActualLanguageDepent.SetupFile.IndexOf("cmd.exe", StringComparison.OrdinalIgnoreCase) <> -1 Then
                                        'for cmd.exe files minimum timerintervall
                                        SetTimerIntervall(2000)
                                    Else
                                        'in other cases interval for all other setup files is set to 10 seconds
                                        SetTimerIntervall(10000)
                                    End If

                                    ' The hold-before prompt comes right before the start. The
                                    ' hold-after prompt comes in a later pass, once the result is
                                    ' known.
                                    CheckHoldAfterOrBefor(PCommandline.HoldBefore, True)

                                    ' The returned process is kept in _process, and later passes
                                    ' poll until the status is no longer StillActiveId.
                                    _process = RunSetup(_actualSSFCode)

                                End If
                            End If


                            ' The cancel button is enabled after a 10 second delay through
                            ' TimerEnableCancelButton. Once that method has set
                            ' _isCancelButtonInvisible to True, the delay is not started again.
                            If Not _isCancelButtonInvisible Then
                                If _dcInstallation IsNot Nothing Then
                                    '  timer is set to 10 sec
                                    _dcInstallation.TimerEnableCancelButton.Interval = 10000 '10Sek

                                    _dcInstallation.TimerEnableCancelButton.Enabled = True
                                End If
                            End If


                        Else

                            If Not _ssfProductActual.DuringInstall.HideInstallList Then
                                If Not IsFirstVisibleProductSet Then
                                    If _dcInstallation IsNot Nothing Then
                                        _dcInstallation.InstallList.Items(0).ImageIndex = 2
                                    End If

                                    IsFirstVisibleProductSet = True
                                End If

                                If _dcInstallation IsNot Nothing Then
                                    If PInstallType = RsEnums.InstallType.OnlyUninstall Then

                                        _dcInstallation.InstallList.PositionNext(False,
                                                                                 _ssfProductActual)
                                    Else


                                        _dcInstallation.InstallList.PositionNext(True,
                                                                                 _ssfProductActual)

                                    End If
                                End If

                            End If

                        End If

                        ' From here to the end of the procedure, errors are skipped silently and
                        ' are not logged.
                        On Error Resume Next

                        ' _isSetupJustStarted follows only whether a setup file is set, not
                        ' whether a setup was actually started, so it is also True in Test mode.
                        If Not String.IsNullOrEmpty(_ssfProductActual.ActualLanguageDepent.SetupFile) Then
                            _isSetupJustStarted = True
                        Else
                            _isSetupJustStarted = False
                        End If

                    Else 'Setup is not toInstall

                        ' Skipped products still move the list position, and
                        ' SetExcludedProductInfo records them.
                        If Not Me._dcInstallation Is Nothing Then
                            If PInstallType = RsEnums.InstallType.OnlyUninstall Then

                                _dcInstallation.InstallList.PositionNext(False,
                                                                         _ssfProductActual)
                            Else

                                _dcInstallation.InstallList.PositionNext(True,
                                                                         _ssfProductActual)
                            End If


                        End If

                        SetExcludedProductInfo()

                        'LOGGING 
                        _tmp = "Product " & _ssfProductActual.ActualLanguageDepent.Title & " is skipped."
                        PrintLog(_tmp, True)
                    End If

                Else 'no setup found

                    ' _isFinished stops StartInstallLoop and keeps the timer from being switched
                    ' back on below. _IsOkToClose is set only after PrepareEndForm.
                    _isFinished = True

                    PrepareEndForm()


                    _IsOkToClose = True
                End If
            End If

        End If

        ' Switches the timer back on for the next poll. The early exits above leave it off.
        If Not _isFinished Then
            SetTimerEnabled(True)

        End If

ExitJob:
        Return

ErrLog:
        PrintLogError("BlInstall", "JobTimerTimer", "", Nothing)
        Resume Next
        Resume ExitJob

    End Sub

    ''' <summary>
    ''' Enables the cancel button once. The event goes out with True, and then the flag and the
    ''' switched-off timer stop any repeat.
    ''' </summary>
    Public Sub TimerEnableCancelButton()
        Try

            If Not _isCancelButtonInvisible Then

                'this invokes all dialogs to enable cancel
                RaiseEvent EnableButtonCancel(True)
                _isCancelButtonInvisible = True

                If _dcInstallation IsNot Nothing Then
                    _dcInstallation.TimerEnableCancelButton.Enabled = False
                End If
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' In system-account mode _noProcessActive acts as the enabled flag that StartInstallLoop
    ''' reads.
    ''' </summary>
    Private Sub SetTimerEnabled(ByVal value As Boolean)
        If _isSystemAccount Then
            _noProcessActive = value
        Else
            myTimer.Enabled = value
        End If
    End Sub

    ''' <summary>
    ''' In system-account mode the value becomes the sleep time, in milliseconds, between loop
    ''' iterations.
    ''' </summary>
    Private Sub SetTimerIntervall(ByVal value As Integer)
        If _isSystemAccount Then
            _sleepTime = value
        Else
            myTimer.Interval = value
        End If
    End Sub

    ''' <summary>
    ''' Each iteration calls JobTimerTimer only while the loop is enabled and then sleeps
    ''' _sleepTime. JobTimerTimer turns the flag off at its start, so a pass cannot repeat until
    ''' that pass turns it back on. The loop ends after the iteration in which _isFinished becomes
    ''' True.
    ''' </summary>
    Private Sub StartInstallLoop()
        Do
            If _noProcessActive Then
                JobTimerTimer()
            End If
            Thread.Sleep(_sleepTime)
        Loop While Not _isFinished
    End Sub

    ''' <summary>
    ''' Handles the Forms timer in interactive mode. Errors inside JobTimerTimer are mostly handled
    ''' by its own handlers and do not reach the Catch.
    ''' </summary>
    Private Sub TimerTick(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles myTimer.Tick
        Try
            JobTimerTimer()
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The SSF code is upper-cased but the list entries are not, so only upper-case entries match.
    ''' The modal box holds the pass until OK is clicked, while the timer is already switched off.
    ''' An empty list does nothing.
    ''' </summary>
    Private Sub CheckHoldAfterOrBefor(ByVal listHold As List(Of String), ByVal isBefore As Boolean)
        Try
            If listHold.Count > 0 Then
                If listHold.Contains(_actualSSFCode.ToUpper()) Then
                    If isBefore Then
                        MsgBox("Hold before run setup SSFCode=" & _actualSSFCode.ToUpper() & " If you want to continue click OK Button.", MsgBoxStyle.OkOnly, "Rahmensetup Testmodus")
                    Else
                        MsgBox("Hold after run setup SSFCode=" & _actualSSFCode.ToUpper() & " If you want to continue click OK Button.", MsgBoxStyle.OkOnly, "Rahmensetup Testmodus")
                    End If
                End If
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' PSecon.CancelFeatures is called only for products that have security XML entries.
    ''' </summary>
    Private Sub CancelSeconFeatures()
        Try
            If _ssfProductActual.Secon.ListSecurityXML.Count <> 0 Then
                PSecon.CancelFeatures(_ssfProductActual)
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empty paths and UNC paths are left alone. The first three characters are treated as a drive
    ''' root such as "D:\". The last character of the path part is dropped before ChDir, so for
    ''' "D:\Setup\Prod\" the directory becomes "D:\Setup\Prod". A value shorter than 3 characters
    ''' throws, and the error is logged.
    ''' </summary>
    Private Sub ChangeActualDir(ByRef value As String)
        Dim _pathPart As String = String.Empty
        Try
            If Not String.IsNullOrEmpty(value) AndAlso Not value.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                Dim _tmp As String
                If Directory.Exists(value.Substring(0, 3)) Then
                    ChDrive(value.Substring(0, 1))
                Else
                    _tmp = "Can't change the drive=" & value.Substring(0, 3)
                    PrintLog(_tmp, True)
                End If

                _pathPart = PFileDisk.GetPathPart(value)

                If Not String.IsNullOrEmpty(_pathPart) Then
                    If Directory.Exists(_pathPart.Substring(0, _pathPart.Length - 1)) Then
                        ChDir(_pathPart.Substring(0, _pathPart.Length - 1))
                    Else
                        _tmp = "Can't change the directory=" & _pathPart
                        PrintLog(_tmp, True)
                    End If
                End If
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Licensing counts as failed only when AuthorizationDone is exactly "0", the product has a
    ''' license drive, and the setups ini does not ignore licensing failures. PIsLicenseFailed is
    ''' saved with the reboot settings.
    ''' </summary>
    Private Sub CheckAuthorizationDone()
        Try
            If Not String.IsNullOrEmpty(_optionFileProduct.AuthorizationDone) AndAlso _
                _optionFileProduct.AuthorizationDone = "0" AndAlso _
                Not String.IsNullOrEmpty(_ssfProductActual.License.LicenseDrive) AndAlso _
                Not _setupsIni.Params.Product.IgnoreFailLicensing Then
                PIsLicenseFailed = True
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The end client entries are read before the installations are checked. There is no error
    ''' handling here, so exceptions reach the caller.
    ''' </summary>
    Private Sub CheckComponenteInstallations()
        PComponentenPool.ReadEndClientEntries()
        PComponentenPool.CheckComponenteInstallations(_mainHWnd)
    End Sub


End Class
End Namespace
