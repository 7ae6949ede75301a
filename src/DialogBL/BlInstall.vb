' Installs or uninstalls a list of product codes one item at a time from a polling loop.
' JobTimerTimer is called by a WinForms timer tick, or by StartInstallLoop when running in session
' 0. Each call first evaluates the process started by the previous call and then starts the next
' item. Initialize must run first: it wires the shared template data, restores a saved position
' after a restart and prunes the action list. Per-item work flows through RunSetup,
' CheckMsiExitCode and CheckResults. These can append follow-up items, request a reboot that saves
' state in the dump file, or end the run through PrepareEndForm.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ForApps
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ShellClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports System.Timers
Namespace DialogBL
    ''' <summary>
    ''' Holds all per-run state in instance fields, so one instance covers one installation pass.
    ''' The polling methods read and update _runningSetupIndex, _ssfProductActual, _process and
    ''' _setupStatusId between calls.
    ''' </summary>
    Friend NotInheritable Class BlInstall

#Region "Variable"
        ''' <summary>
        ''' Code of the action-list item currently being handled. It is also the key for removing
        ''' uninstall entries, and CheckMsiExitCode reacts only when this code starts with MSIINST.
        ''' </summary>
        Private _actualProductCode As String = String.Empty
        ''' <summary>
        ''' Last processed product that is not hidden. Before a reboot or forced close, its Run or
        ''' Point icon becomes Ok when it differs from the current item, so the list shows it as
        ''' done after a restart.
        ''' </summary>
        Private _lastVisibleProduct As SsfProduct
        ''' <summary>
        ''' Localized message texts; they stay empty until SetTexts has run, so Initialize loads
        ''' them before anything can show a message.
        ''' </summary>
        Private _criticalComponentFailedMessage1 As String = String.Empty
        Private _criticalComponentFailedMessage2 As String = String.Empty
        ''' <summary>
        ''' Dialog control that owns the visible install list and the cancel-button timer. Every use
        ''' is guarded by a Nothing check, so the logic also runs without a dialog; PrepareEndForm
        ''' then raises InstallFinished instead of calling the next dialog.
        ''' </summary>
        Private WithEvents _dcInstallation As DcInstallation
        ''' <summary>
        ''' Saves the position in the action list, the status and the visible-product counters
        ''' before a reboot or forced close. LoadInstallationStatus reads them back when the run
        ''' continues after a restart.
        ''' </summary>
        Private WithEvents _dumpFile As DumpFile
        Private _fileCheckMessage As String = String.Empty
        Private _fileNotFoundMessage1 As String = String.Empty
        Private _fileNotFoundMessage2 As String = String.Empty
        Private _isAbordMsgVisible As Boolean
        ''' <summary>
        ''' Set to True once TimerEnableCancelButton has raised EnableButtonCancel(True); after that
        ''' JobTimerTimer no longer arms the enabling timer for later items. FormEndStatus resets it
        ''' to False.
        ''' </summary>
        Private _isCancelButtonInvisible As Boolean
        ''' <summary>
        ''' Set through SetCaptionDontSucceeded when a critical component fails. JobTimerTimer then
        ''' ends the run, and CheckResults skips reboot handling and follow-up items.
        ''' </summary>
        Private _isCritical As Boolean
        ''' <summary>
        ''' True when an uninstall ran for the current item. It stops CheckResults from treating an
        ''' empty SetupSucceeded as a failure, and CheckResults clears it again.
        ''' </summary>
        Private _isRunDeinstall As Boolean
        ''' <summary>
        ''' Records whether the item just started has a setup command. It is cleared when the first
        ''' exit-code sample taken right after the start reads StillActiveId.
        ''' </summary>
        Private _isSetupJustStarted As Boolean
        ''' <summary>
        ''' Window handle passed through to every ShellAdapter call and to the component pool check.
        ''' </summary>
        Private _mainHWnd As Integer
        ''' <summary>
        ''' Shared data of the main dialog. Initialize takes setups.ini, product data, resources and
        ''' the dump file from it, and JobTimerTimer publishes the current product back into it.
        ''' </summary>
        Private _mainTemplateData As MainTemplateData
        ''' <summary>
        ''' CreateOptionFile writes this file before a product starts, ReadOptionFileResults reads
        ''' the product's results afterwards, and KillOpFile removes it.
        ''' </summary>
        Private ReadOnly _optionFileProduct As New OptionFileProduct
        ''' <summary>
        ''' Process started without waiting for the current item. It is Nothing when the item ran
        ''' synchronously or had no setup file, and CheckExitCodeProcess reads that as exit code 0.
        ''' </summary>
        Private _process As Process
        ''' <summary>
        ''' Reports whether task windows of the current product are still open; JobTimerTimer waits
        ''' for them just as for a running process.
        ''' </summary>
        Private ReadOnly _productExist As New ProductExist
        Private _rebootMessage As String = String.Empty
        ''' <summary>
        ''' Registry instance shared by RunUninstallOld and SetRegistryPackVersionKey; each use sets
        ''' its own path before reading or writing.
        ''' </summary>
        Private ReadOnly _registry As New Registry
        Private _resources As Resources
        Private _runningSetupFileName As String = String.Empty
        ''' <summary>
        ''' Zero-based index into _ssfMain.ActionList of the item in progress. It is -1 before the
        ''' first item, and JobTimerTimer increments it before picking an item, so a restored value
        ''' N resumes at item N+1.
        ''' </summary>
        Private _runningSetupIndex As Integer
        Private _setupFailedMessage As String = String.Empty
        ''' <summary>
        ''' Parsed setups.ini of the bundle; it supplies the uninstall key, pack version, reboot,
        ''' Secon, SSC and start-on-end settings used throughout.
        ''' </summary>
        Private _setupsIni As SetupsIni
        ''' <summary>
        ''' Exit code of the current item's process: StillActiveId while it runs, 0 when no process
        ''' is tracked.
        ''' </summary>
        Private _setupStatusId As Integer
        ''' <summary>
        ''' Launcher shared by setups, uninstalls and start-on programs; CheckResults reads its
        ''' BeforStatusEnviromentVariable back after a setup.
        ''' </summary>
        Private ReadOnly _shellAdapter As ShellAdapter
        ''' <summary>
        ''' Holds the action list, the ordered product codes that JobTimerTimer walks through.
        ''' CheckVersionDependencies replaces this list and CheckResults can append to it.
        ''' </summary>
        Private _ssfMain As SsfMain
        ''' <summary>
        ''' Product of the current item; it is Nothing before the first pass and on the first pass
        ''' after a restart.
        ''' </summary>
        Private _ssfProductActual As SsfProduct
        ''' <summary>
        ''' Product lookup by code. For uninstalls InitializeIntern replaces it with the uninstall
        ''' product set, so every later Key lookup goes to that set.
        ''' </summary>
        Private _ssfProducts As SsfProducts
        ''' <summary>
        ''' Handles the setup's own uninstall entries below setups.ini UninstallKey.
        ''' </summary>
        Private ReadOnly _uninstallEntries As New UninstallEntries
        ''' <summary>
        ''' Ensures that the top list row's image is switched to index 2 only once, when the first
        ''' visible product starts.
        ''' </summary>
        Private IsFirstVisibleProductSet As Boolean
        ''' <summary>
        ''' Drives JobTimerTimer in an interactive session. Its interval is the polling period
        ''' between exit-code checks and is set per item by SetTimerIntervall.
        ''' </summary>
        Private WithEvents myTimer As New System.Windows.Forms.Timer ' for new job timer
        ''' <summary>
        ''' True when the process runs in session 0. The WinForms timer is then not used, and
        ''' StartInstallLoop polls on the calling thread instead.
        ''' </summary>
        Private _isSystemAccount As Boolean
        ''' <summary>
        ''' Delay in milliseconds between StartInstallLoop iterations in session 0.
        ''' SetTimerIntervall overwrites it with 2000 or 10000 for each item.
        ''' </summary>
        Private _sleepTime As Integer = 2000
        ''' <summary>
        ''' Ends StartInstallLoop and keeps JobTimerTimer from re-enabling polling. It is set on
        ''' normal completion, on an allowed close and by Reboot.
        ''' </summary>
        Private _isFinished As Boolean
        ''' <summary>
        ''' In session 0 this flag takes the role of the timer's Enabled state: SetTimerEnabled
        ''' writes it, and StartInstallLoop calls JobTimerTimer only while it is True.
        ''' </summary>
        Private _noProcessActive As Boolean

        ''' <summary>
        ''' Exit codes compared with _setupStatusId. StillActiveId marks a running process; the MSI
        ''' codes are handled in CheckMsiExitCode and CheckResults.
        ''' </summary>
        Private Const StillActiveId As Integer = 259
        Private Const MsiSuccessRebootRequieredId As Integer = 3010
        Private Const MsiUserCancelId As Integer = 1602
        Private Const MsiFatalErrorDuringInstallationId As Integer = 1603
#End Region
#Region "Properties"
        Public ReadOnly Property AbordMsgVisible() As Boolean
            Get
                Return _isAbordMsgVisible
            End Get
        End Property
        ''' <summary>
        ''' Reading this property has a side effect: it raises EnableButtonCancel with the current
        ''' flag before returning it, so a caller that polls it also refreshes the cancel button.
        ''' </summary>
        Public ReadOnly Property CancelButtonInvisible() As Boolean
            Get
                Dim temp = _isCancelButtonInvisible
                RaiseEvent EnableButtonCancel(_isCancelButtonInvisible)
                Return temp
            End Get
        End Property
#End Region
#Region "Public Function"

        ''' <summary>
        ''' Only the shell adapter is created here. All other collaborators come from Initialize,
        ''' which must be called before any other public member.
        ''' </summary>
        Public Sub New()
            _shellAdapter = New ShellAdapter
        End Sub

        ''' <summary>
        ''' Looks ahead from the current index for the first action-list item whose text contains
        ''' the start-on-end marker. If it finds one, it moves _runningSetupIndex there and returns
        ''' True, so a cancel does not end the form yet. Example: index 3 with the marker at item 5
        ''' moves the index to 5. The dialog's PositionNextStrikeThruAll is called whether or not an
        ''' item is found. An exception is logged and reported as True.
        ''' </summary>
        Public Function CheckForStartOnEndPrograms() As Boolean
            Dim i As Integer
            Try
                Dim returnValue = False
                ' The search starts at the current item, not the next one, so a current item that
                ' is itself the marker is found.
                For i = _runningSetupIndex To (_ssfMain.ActionList.Count - 1)
                    If Not String.IsNullOrEmpty(_ssfMain.ActionList.Item(i)) Then
                        If Not _ssfMain.ActionList.Item(i).IndexOf(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.AppStartOnEndBegin), _
                                                               StringComparison.OrdinalIgnoreCase) = -1 Then
                            _runningSetupIndex = i
                            returnValue = True
                            Exit For
                        End If
                    End If
                Next i
                If Not _dcInstallation Is Nothing Then
                    _dcInstallation.InstallList.PositionNextStrikeThruAll()
                End If
                Return returnValue
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckForStartOnEndPrograms", String.Empty, ex)
                Return True
            End Try
        End Function

        ''' <summary>
        ''' Handles a request to close the form. If closing is not yet allowed and unloadMode is
        ''' above 1, it saves enough state to resume the installation later. cancel becomes True
        ''' only under SMC control: the close is refused and polling is enabled again. In every
        ''' other case the close goes through and _isFinished is set.
        ''' </summary>
        Public Sub FormQueryUnload( _
        ByRef cancel As Boolean, _
        ByRef unloadMode As Short)
            Dim isCancel As Boolean
            Try
                ' Polling is stopped while the close is decided; it is restarted only if the close
                ' is refused.
                SetTimerEnabled(False) ' for job timer

                Application.DoEvents()
                ' In Test mode the close is always allowed and no state is saved.
                If Not Test Then
                    'new solution not run over RAHMENSETUP.EXE
                    If PublicVariable.PIsAlreadyReboot Then
                        cancel = False
                        CommonFunction.KillApplication()
                    End If

                    ' Once the run has reached its end, or a critical failure set IsOkToClose,
                    ' closing runs the normal end sequence instead of saving state.
                    If IsOkToClose Then
                        isCancel = False
                        PrepareEndForm()
                    Else
                        ' State is saved only for unloadMode values above 1; smaller values close
                        ' without writing a dump file.
                        If unloadMode > 1 Then
                            ' Under SMC control, the controller is asked to reboot and to call
                            ' Setup.exe with the arguments needed to continue, and a copy of the
                            ' Ra-Auto ini is kept in the temp folder. Otherwise WriteRegRunOnce
                            ' registers the setup to run again.
                            If PublicInstances.PCommandline.UnderSmcControl Then
                                isCancel = True
                                PublicInstances.PSilentMode.WriteReboot(SilentMode.Reboot.RebootBetween)
                                PublicInstances.PSilentMode.WriteRebootCall(PublicVariable.PHomePath & "Setup.exe")
                                PublicInstances.PSilentMode.WriteRebootCallParameter("/RebootMode /undersmccontrol /SilentMode=" & _
                                                                                     PublicInstances.PCommandline.RaAutoFullPath & _
                                                                                     " /SetupsIniPath=" & _
                                                                                     _setupsIni.Path)
                                ' False is written here, while Initialize writes True when it
                                ' continues after a restart.
                                PublicInstances.PSilentMode.WriteContinueAfterReboot(False)

                                CommonFunction.PrintLog("Ra-Auto.ini-> " & _
                                                        "CopyFile from " & PublicInstances.PSilentMode.FullPathRaAutoIni & _
                                                        " to " & Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "Ra_auto_Copy.ini"))
                                ' A failed copy is only logged; the close still proceeds.
                                If Not PublicInstances.PFileDisk.CopyFile( _
                                            PublicInstances.PSilentMode.FullPathRaAutoIni, _
                                            Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "Ra_auto_Copy.ini")) _
                                        Then
                                    CommonFunction.PrintLog("Ra-Auto.ini->Can't copy file")
                                End If
                            Else
                                WriteRegRunOnce()
                            End If

                            ' Marks the previous visible product as done in the saved state when
                            ' it is not the item still in progress, so after a resume the list
                            ' does not show it as running.
                            If Not IsNothing(_lastVisibleProduct) Then
                                If Not String.Equals(_lastVisibleProduct.ProductCode, _actualProductCode, StringComparison.OrdinalIgnoreCase) Then
                                    If _lastVisibleProduct.IconInstall = RsEnums.CheckBoxIcons.Run OrElse _lastVisibleProduct.IconInstall = RsEnums.CheckBoxIcons.Point Then
                                        _lastVisibleProduct.IconInstall = RsEnums.CheckBoxIcons.Ok
                                    End If
                                End If
                            End If

                            ' These are the same values that Reboot writes, so
                            ' LoadInstallationStatus can resume after either path.
                            _dumpFile.RunningSetupIndex = _runningSetupIndex
                            _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                            _dumpFile.SetupStatus = _setupStatusId
                            _dumpFile.RunningSetupFileName = _runningSetupFileName
                            _dumpFile.StepVisibleProducts = VisibleProductsStep
                            _dumpFile.CountVisibleProducts = VisibleProductsCount
                            _dumpFile.CreateDumpFile(_mainTemplateData)
                        End If
                    End If

                    ' cancel is ByRef, so this decides whether the caller's form actually closes.
                    cancel = isCancel
                    If isCancel Then
                        'for job timer
                        SetTimerEnabled(True)
                        Application.DoEvents()
                    Else
                        _isFinished = True
                    End If

                Else
                    cancel = False
                    _isFinished = True
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "FormQueryUnload", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Binds the instance to the shared template data and starts the run. The order matters.
        ''' The saved position must be loaded before InitializeIntern, which resets
        ''' _runningSetupIndex to -1 only when not continuing. ShowToInstallPrograms must come
        ''' afterwards so the list shows the restored icons. In session 0 this call blocks inside
        ''' StartInstallLoop until the run finishes; otherwise it makes one JobTimerTimer pass,
        ''' which arms the timer for all later passes.
        ''' </summary>
        Public Sub Initialize( _
            ByRef dcInstallation As DcInstallation, _
            ByRef mainTemplateData As MainTemplateData, _
            ByVal mainHWnd As Integer)
            Try

                _dcInstallation = dcInstallation
                _setupsIni = mainTemplateData.Setupsini
                _ssfMain = mainTemplateData.SsfMain
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _mainTemplateData = mainTemplateData
                _resources = mainTemplateData.Resources
                _dumpFile = mainTemplateData.Dumpfile
                _mainHWnd = mainHWnd

                ' Session 0 is the non-interactive services session, so polling there does not
                ' rely on the WinForms timer.
                If Process.GetCurrentProcess.SessionId = 0 Then 'SystemAccount 
                    _isSystemAccount = True
                End If

                ' After a restart, the dump file supplies position, status and counters, and the
                ' Ra-Auto ini is told that the run is continuing.
                If PublicVariable.PIsContinuedAfterRestart Then
                    LoadInstallationStatus()
                    PublicInstances.PSilentMode.WriteContinueAfterReboot(True)
                End If

                SetTexts()
                InitializeIntern()

                ' Ensures the SharedPath registry value exists before any product setup runs.
                CreateSharedPathKey()

                ShowToInstallPrograms()
                ' The pack version key is written at the start and again when the action list is
                ' exhausted.
                SetRegistryPackVersionKey()

                CommonFunction.PrintLogHeader("Installation")

                ' May call Reboot before any product is started; Reboot sets _isFinished and calls
                ' KillApplication.
                DcomStartCheck()

                'Check for multiple features of a product.
                If Not PublicVariable.PIsContinuedAfterRestart Then
                    PublicInstances.PSecon.CheckAllFeaturesOfProducts(_mainTemplateData, True)
                End If

                If _isSystemAccount Then 'SystemAccount

                    ' The flag must be True before the loop starts, or StartInstallLoop would only
                    ' sleep without ever calling JobTimerTimer.
                    _noProcessActive = True
                    StartInstallLoop()
                Else
                    ' One direct pass starts the first item. It ends by enabling myTimer, and the
                    ' timer's ticks make every later pass.
                    JobTimerTimer()
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "Initialize", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' One polling step of the install state machine. It stops polling and samples the exit
        ''' code of the current process. While the process still runs or TaskWindowsExist reports
        ''' windows, it only re-arms polling. Otherwise it evaluates the finished item, checks for
        ''' cancellation, advances _runningSetupIndex, then prepares and starts the next item. It
        ''' takes a first exit-code sample and re-arms polling unless _isFinished is set. Errors
        ''' jump to Err_Renamed, are logged without the exception object, and execution resumes
        ''' after the failing statement.
        ''' </summary>
        Public Sub JobTimerTimer()
            On Error GoTo Err_Renamed

            ' Stopping polling first keeps a second pass from running while a setup is launched or
            ' a message box is open.
            SetTimerEnabled(False)

            CheckExitCodeProcess()

            Application.DoEvents()

            ' While the process still runs or its task windows are open, this pass only re-arms
            ' polling at CheckFinished.
            If Not _setupStatusId = StillActiveId Then
                If _productExist.TaskWindowsExist(_mainTemplateData, _ssfProductActual) = False Then
                    If Not _ssfProductActual Is Nothing Then

                        CommonFunction.PrintLog("")
                        CommonFunction.PrintLog("Setup Return Code:" & _setupStatusId)
                    End If

                    ' Exit code 0 skips MSI code handling. Any other code goes to
                    ' CheckMsiExitCode, which acts only for MSIINST items.
                    If _setupStatusId <> 0 Then
                        CheckMsiExitCode()
                    End If

                    ' _ssfProductActual is Nothing on the very first pass and on the first pass
                    ' after a restart, so there is no previous item to evaluate then.
                    If Not _ssfProductActual Is Nothing Then

                        ' Hidden items never become _lastVisibleProduct.
                        If Not _ssfProductActual.HideInstall Then
                            _lastVisibleProduct = _ssfProductActual
                        End If
                        ' For installs, CheckResults reads the option-file results. A False result
                        ' ends the run only when the failure was marked critical.
                        If PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation Then
                            If CheckResults() = False Then
                                If _isCritical Then
                                    PrepareEndForm()
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' For uninstalls, success means the product's uninstall entry is gone
                            ' after a pause. The setup's own entries are then removed, by upgrade
                            ' code or by product code. If the entry is still there, the row is
                            ' shown as failed.
                            If CheckIsUninstallParamDel() Then
                                If _ssfProductActual.UninstallOverUpgradeCode Then
                                    CommonFunction.PrintLog("Uninstall Keys removed Upgradecode=" & _ssfProductActual.UninstallUpgradeCode)
                                    _uninstallEntries.DelRsUninstallEntriesUpgradeCode(_ssfProductActual.UninstallUpgradeCode, _setupsIni.UninstallKey)
                                Else
                                    _uninstallEntries.DelRsUninstallEntries(_actualProductCode, _setupsIni.UninstallKey)
                                End If

                                If Not _dcInstallation Is Nothing Then
                                    _dcInstallation.InstallList.PositionChangeText(InstallListText.Empty)
                                End If
                            Else
                                SetCaptionDontSucceeded()
                            End If
                        End If

                    End If

                    ' CancelSetup is examined only here, after the previous item has finished.
                    ' PrepareToAbord may then move on to start-on-end items instead of ending.
                    If CancelSetup Then
                        PrepareToAbord()
                        CommonFunction.PrintLog("InstallAbord")
                        PrepareEndForm()
                        Exit Sub
                    Else
                        'prepare for next product
                        _runningSetupIndex += 1

                        ' The index was just advanced. For example, after item 2 of a five-item
                        ' list it becomes 3, which is still within 0 to 4, so item 3 is loaded.
                        ' Past the end, the run is completed instead.
                        If _runningSetupIndex <= _ssfMain.ActionList.Count - 1 Then
                            _actualProductCode = _ssfMain.ActionList.Item(_runningSetupIndex)

                            _ssfProductActual = _ssfProducts.Key(_actualProductCode)
                            ' _process is cleared before the new item starts, so an item that runs
                            ' synchronously or is skipped reports exit code 0 on the next pass.
                            _process = Nothing
                            _mainTemplateData.ActualInstallSsfProduct = _ssfProductActual
                            PublicInstances.PPlaceholder.ActualSsfProduct = _ssfProductActual

                            ' CheckTermToInstall returns False when the product's registry
                            ' condition does not match; the item is then shown in italics and
                            ' skipped.
                            If CheckTermToInstall() Then

                                ' In Test mode no setup is run; only the list position moves.
                                If Not Test Then
                                    _ssfProductActual.InstallationComment = String.Empty

                                    ' The file name is kept for the file check, for error messages
                                    ' and for the dump file.
                                    _runningSetupFileName = _ssfProductActual.SetupFile
                                    CommonFunction.PrintLog(String.Empty)
                                    CommonFunction.PrintLogHeader("Start " & _ssfProductActual.ProductCode)

                                    If Not _ssfProductActual.HideInstall Then

                                        ' With a wait node at the top, its image is switched to
                                        ' index 2 when the first visible product starts;
                                        ' IsFirstVisibleProductSet keeps this from repeating.
                                        If _setupsIni.DialogInstallShowNodeSetting AndAlso IsFirstVisibleProductSet = False Then
                                            If Not _dcInstallation Is Nothing Then
                                                _dcInstallation.InstallList.Items(0).ImageIndex = 2
                                            End If
                                            IsFirstVisibleProductSet = True
                                        End If

                                        If Not _dcInstallation Is Nothing Then
                                            If PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation Then
                                                _dcInstallation.InstallList.PositionNext(False, _ssfProductActual)
                                            Else
                                                _dcInstallation.InstallList.PositionNext(True, _ssfProductActual)
                                            End If
                                        End If
                                        ' Counts the visible items started. RunSetup reports it
                                        ' together with VisibleProductsCount as the SMC progress
                                        ' step, for example 3/7.
                                        VisibleProductsStep += 1
                                    End If

                                    ' AutoDeinstall values 1 and 3 uninstall the old version
                                    ' before installing, and RunUninstall runs only if no
                                    ' uninstall has been recorded yet. If the flag is set after
                                    ' RunUninstall, this pass starts nothing and only re-arms
                                    ' polling. For value 3 with the flag already set, the value is
                                    ' changed to 2 and a reboot is made that keeps the current
                                    ' index.
                                    If (_ssfProductActual.AutoDeinstall = "1" OrElse _ssfProductActual.AutoDeinstall = "3") AndAlso _
                                                       (Not PublicVariable.PIsAlreadyDeinstalled) Then
                                        RunUninstall()
                                        If Not PublicVariable.PIsAlreadyDeinstalled Then
                                            If Not _dcInstallation Is Nothing Then
                                                _dcInstallation.InstallList.PositionChangeText(InstallListText.Install)
                                            End If
                                        Else
                                            GoTo CheckFinished
                                        End If
                                    Else
                                        If PublicVariable.PIsAlreadyDeinstalled AndAlso _ssfProductActual.AutoDeinstall = "3" Then
                                            _ssfProductActual.AutoDeinstall = "2"
                                            Reboot(True, False)
                                        End If
                                        PublicVariable.PIsAlreadyDeinstalled = False
                                    End If

                                    ' A product with an uninstall list only uninstalls the related
                                    ' products; no setup file is started for it.
                                    If _ssfProductActual.ListUninstallProducts.Count <> 0 Then

                                        If Not _dcInstallation Is Nothing Then
                                            _dcInstallation.InstallList.PositionChangeText(InstallListText.Uninstall)
                                        End If
                                        UninstallProductsList()
                                    Else
                                        ' The comparison is case-sensitive against COMPONENTPOOL,
                                        ' so only a product code stored in upper case matches.
                                        ' That item installs every pooled component instead of
                                        ' running a setup file.
                                        If _ssfProductActual.ProductCode = "ComponentPool".ToUpperInvariant Then
                                            InstallComponentpool()
                                        Else
                                            'Check if Setupfile (msi) exist
                                            If Not CheckSetupfileExist() Then
                                                ' If the setup file is missing and the user does not
                                                ' retry, the whole run is cancelled.
                                                PublicVariable.PIsCancel = True
                                                PrepareEndForm()
                                                Exit Sub
                                            Else
                                                ' Products that are not components get an option
                                                ' file before they start; CheckResults reads its
                                                ' results after the setup ends.
                                                If Not (_ssfProductActual.FileType = SsfProduct.FileTypes.Component) Then
                                                    _optionFileProduct.CreateOptionFile(_mainTemplateData)
                                                    _ssfProductActual.OpFile = _optionFileProduct
                                                End If
                                            End If


                                            ' Start-on-begin programs run, and are waited for,
                                            ' before the product's own setup starts.
                                            CheckProgramStartAppOnBegin()
                                            'go if product is not a misssetup and reboot driven (Secon, Dcom)

                                            If PublicVariable.PIsRestartSeconBeforSkip Then
                                                ' The flag is set when the Before stage of
                                                ' CheckSecon requested an immediate reboot. The
                                                ' Before stage is then skipped once and the flag is
                                                ' cleared.
                                                PublicVariable.PIsRestartSeconBeforSkip = False
                                            Else
                                                CheckSecon(Secon.SeconInstallationMoment.Before)
                                            End If

                                            ' Polling period: 2 s when the setup command involves
                                            ' regedit.exe or cmd.exe, 10 s otherwise. In session 0
                                            ' this value becomes the loop's sleep time instead of
                                            ' the timer interval.
                                            If _ssfProductActual.SetupFile.IndexOf("regedit.exe", StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                                                _ssfProductActual.SetupFile.IndexOf("cmd.exe", StringComparison.OrdinalIgnoreCase) <> -1 Then
                                                SetTimerIntervall(2000)
                                            Else
                                                SetTimerIntervall(10000)
                                            End If

                                            ' RunSetup returns a process only for setups started
                                            ' without waiting. Every other kind runs to completion
                                            ' inside RunSetup and returns Nothing.
                                            _process = RunSetup(_actualProductCode)

                                        End If

                                    End If
                                    ' Arms a 10 s timer that later enables the cancel button,
                                    ' unless the run is in invisible mode or the button was
                                    ' already enabled once.
                                    If Not _dcInstallation Is Nothing Then
                                        If Not PublicInstances.PCommandline.InvisibleMode AndAlso Not _isCancelButtonInvisible Then
                                            _dcInstallation.TimerEnableCancelButton.Interval = 10000
                                            _dcInstallation.TimerEnableCancelButton.Enabled = True
                                        End If
                                    End If
                                Else
                                    ' In Test mode the list still advances, so the dialog can be
                                    ' checked without running any setups.
                                    If Not _ssfProductActual.HideInstall Then
                                        If Not IsFirstVisibleProductSet Then
                                            If Not _dcInstallation Is Nothing Then
                                                _dcInstallation.InstallList.Items(0).ImageIndex = 2
                                            End If
                                            IsFirstVisibleProductSet = True
                                        End If

                                        If Not _dcInstallation Is Nothing Then
                                            If PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation Then
                                                _dcInstallation.InstallList.PositionNext(False, _ssfProductActual)
                                            Else
                                                _dcInstallation.InstallList.PositionNext(True, _ssfProductActual)
                                            End If
                                        End If
                                    End If
                                End If
                                ' From here on, a runtime error in this procedure continues with
                                ' the next statement instead of jumping to Err_Renamed.
                                On Error Resume Next

                                ' _isSetupJustStarted records only whether a setup command exists
                                ' for this item.
                                If _ssfProductActual.SetupFile IsNot Nothing AndAlso _ssfProductActual.SetupFile.Length > 0 Then
                                    _isSetupJustStarted = True
                                Else
                                    _isSetupJustStarted = False
                                End If

                            Else
                                ' Skipped items are shown in italics. Polling is still re-armed,
                                ' so the next item follows on the next pass.
                                If Not _dcInstallation Is Nothing Then
                                    _dcInstallation.InstallList.PositionItalic()
                                End If
                                CommonFunction.PrintLog("Product " & _ssfProductActual.Description & " is skipped.")

                            End If

                            ' For items whose code does not start with IE, the exit code is
                            ' sampled right after the start. If that sample reads StillActiveId,
                            ' the just-started flag is cleared.
                            If Not _ssfProductActual.ProductCode.StartsWith("IE", StringComparison.OrdinalIgnoreCase) Then
                                If PublicVariable.PIsTest Then
                                    CommonFunction.PrintLogTest("BlInstall", "JobTimerTimer", "GetExitCodeProcess")
                                End If

                                If Not _process Is Nothing Then
                                    _setupStatusId = _process.ExitCode
                                End If

                                If _isSetupJustStarted AndAlso _setupStatusId = StillActiveId Then
                                    _isSetupJustStarted = False
                                End If
                            End If
                        Else
                            ' The action list is exhausted: the pack version key is written again
                            ' and the end sequence runs. IsOkToClose is set so a later close
                            ' request does not save state.
                            SetRegistryPackVersionKey()
                            _isFinished = True
                            PrepareEndForm()
                            _IsOkToClose = True
                        End If
                    End If
                End If
            End If
' Every pass that neither finished nor exited early re-arms polling here, including passes that
' found the process still running.
CheckFinished:
            If Not _isFinished Then
                SetTimerEnabled(True)
            End If
ExitJob:
            Exit Sub
' Errors are logged without the exception object, and execution resumes at the statement after the
' one that failed.
Err_Renamed:
            CommonFunction.PrintLogError("BlInstall", "JobTimerTimer", String.Empty, Nothing)
            Resume Next
            Resume ExitJob
        End Sub

        ''' <summary>
        ''' Called when the dialog's cancel-button timer fires. It enables the cancel button once,
        ''' stops that timer, and sets the flag that keeps JobTimerTimer from arming it again for
        ''' later items.
        ''' </summary>
        Public Sub TimerEnableCancelButton()
            Try

                If Not _isCancelButtonInvisible Then
                    RaiseEvent EnableButtonCancel(True)
                    _isCancelButtonInvisible = True
                    If Not _dcInstallation Is Nothing Then
                        _dcInstallation.TimerEnableCancelButton.Enabled = False
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "TimerEnableCancelButton", String.Empty, ex)
            End Try
        End Sub

#End Region

        ''' <summary>
        ''' A single switch for polling in both modes, so callers do not need to know whether a
        ''' timer or StartInstallLoop drives JobTimerTimer.
        ''' </summary>
        Private Sub SetTimerEnabled(ByVal value As Boolean)
            If _isSystemAccount Then
                _noProcessActive = value
            Else
                myTimer.Enabled = value
            End If
        End Sub

        ''' <summary>
        ''' Same split as SetTimerEnabled, for the polling period in milliseconds.
        ''' </summary>
        Private Sub SetTimerIntervall(ByVal value As Integer)
            If _isSystemAccount Then
                _sleepTime = value
            Else
                myTimer.Interval = value
            End If
        End Sub

        ''' <summary>
        ''' Blocking poll loop for session 0. Every _sleepTime ms it calls JobTimerTimer while
        ''' polling is enabled, until _isFinished is set. It runs on the thread that called
        ''' Initialize, so that call returns only when the run is finished.
        ''' </summary>
        Private Sub StartInstallLoop()
            'repeat until _finished
            Do
                If _noProcessActive Then
                    JobTimerTimer()
                End If
                Threading.Thread.Sleep(_sleepTime)
            Loop Until _isFinished
        End Sub

        ''' <summary>
        ''' Tick handler of myTimer; each tick is one JobTimerTimer pass.
        ''' </summary>
        Private Sub TimerTick(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles myTimer.Tick
            JobTimerTimer()
        End Sub

        ''' <summary>
        ''' Called when a product setup failed. If the product lists Secon security XML files, their
        ''' features are cancelled through the shared Secon instance.
        ''' </summary>
        Private Sub CancelSeconFeatures()
            Try
                If _ssfProductActual.SeConSecurityXml.XmlCount <> 0 Then
                    PublicInstances.PSecon.CancelFeatures(_ssfProductActual, _setupsIni)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CancelSeconFeatures", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Makes the setup's folder the current drive and directory before the setup starts; UNC
        ''' paths and empty values are left alone. For C:\Pack\Prod\setup.exe the drive is checked
        ''' through C:\ and switched to C. If GetPathPart yields C:\Pack\Prod\, its last character
        ''' is cut to give C:\Pack\Prod. A value shorter than three characters raises in Substring
        ''' and is only logged.
        ''' </summary>
        Private Sub ChangeActualDir(ByRef value As String)
            Dim direct As String = String.Empty
            Try
                If Not String.IsNullOrEmpty(value) AndAlso Not value.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                    If Directory.Exists(value.Substring(0, 3)) Then
                        ChDrive(value.Substring(0, 1))
                    Else
                        CommonFunction.PrintLog("Can't change the drive=" & value.Substring(0, 3))
                    End If
                    direct = PublicInstances.PFileDisk.GetPathPart(value)
                    If Not String.IsNullOrEmpty(direct) Then
                        If Directory.Exists(direct.Substring(0, direct.Length - 1)) Then
                            ChDir(direct.Substring(0, direct.Length - 1))
                        Else
                            CommonFunction.PrintLog("Can't change the directory=" & direct)
                        End If
                    End If

                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "ChangeActualDir", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Sets the global authorization-failed flag when the option file reports AuthorizationDone
        ''' as 0, the product has an authorization drive, and setups.ini does not ignore such
        ''' failures. An empty or different value leaves the flag unchanged.
        ''' </summary>
        Private Sub CheckAuthorizationDone()
            Try
                If Not String.IsNullOrEmpty(_optionFileProduct.AuthorizationDone) Then
                    If _optionFileProduct.AuthorizationDone = "0" Then
                        If Not String.IsNullOrEmpty(_ssfProductActual.AuthorDrive) Then
                            If Not _setupsIni.IgnoreAuthorizationFailed Then
                                PublicVariable.PIsAuthorizationFailed = True
                            End If
                        End If
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckAuthorizationDone", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Part of the end sequence: reads the component pool's end-client entries and then lets
        ''' the pool check the component installations.
        ''' </summary>
        Private Sub CheckComponenteInstallations()
            PublicInstances.PComponentenPool.ReadEndClientEntries()
            PublicInstances.PComponentenPool.CheckComponenteInstallations(_mainHWnd)
        End Sub

        ''' <summary>
        ''' Reads the result that a component setup left in the component setup registry key, using
        ''' the 64-bit view for 64-bit components. It logs all four values and returns True for
        ''' SetupSucceeded True, 1 or -11. -11 is logged as a timeout after the start but still
        ''' counts as success. Any other or missing value gives False.
        ''' </summary>
        Private Function CheckComponentResult(ByRef productCode As String) As Boolean
            Dim is64Bit As Boolean
            Dim componentRegistry As New Registry()
            Dim componentProduct As SsfProduct
            Dim setupSucceeded As String = String.Empty
            Dim restart As String = String.Empty
            Dim componentEntry As String = String.Empty
            Dim logFile As String = String.Empty
            Try
                componentProduct = _ssfProducts.Key(productCode)
                If componentProduct.ComponentOsPlatform = SsfProduct.SsfComponentOsPlatform.Bit64 Then
                    is64Bit = True
                End If

                ' SetComponentInterface writes Client and SetupLanguage into this same key before
                ' a component setup starts; the results are read back from it here.
                componentRegistry.SetRegPath(Registry.KnownRegPath.SiemensSharedToolsCompSetup)
                componentRegistry.SetRegView(is64Bit)

                setupSucceeded = componentRegistry.GetValue(Registry.KnownRegStringValue.SetupSucceeded, Nothing)
                restart = componentRegistry.GetValue(Registry.KnownRegStringValue.Restart, Nothing)
                componentEntry = componentRegistry.GetValue(Registry.KnownRegStringValue.ComponentEntry, Nothing)
                logFile = componentRegistry.GetValue(Registry.KnownRegStringValue.LogFile, Nothing)

                CommonFunction.PrintLog("     Componente Returnvalues:")
                CommonFunction.PrintLog("     SetupSucceeded=" & setupSucceeded)
                If setupSucceeded = "-11" Then
                    CommonFunction.PrintLog("     Timeout after start setup ")
                End If
                CommonFunction.PrintLog("     Restart=" & restart)
                CommonFunction.PrintLog("     ComponentEntry=" & componentEntry)
                CommonFunction.PrintLog("     Logfile=" & logFile)
                CommonFunction.PrintLog("     ")
                ' The comparison is case-sensitive, so values such as true or TRUE do not count as
                ' success.
                If setupSucceeded = "True" Or setupSucceeded = "1" Or setupSucceeded = "-11" Then
                    Return True
                End If
                Return False

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckComponentResult", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Acts on a non-zero exit code only for action items whose code starts with MSIINST. 3010
        ''' triggers a reboot that keeps the current index when setups.ini MSIReboot is on;
        ''' otherwise only the setting is logged. Every other code, 1603 included, fails the item. A
        ''' critical component gets a message box in interactive mode or an SMC error under SMC
        ''' control; it is added to the failed list and closing is allowed. A non-critical one only
        ''' has its option file discarded and is logged.
        ''' </summary>
        Private Sub CheckMsiExitCode()
            Try

                ' IndexOf = 0 means the code starts with MSIINST, ignoring case; a code that
                ' contains it further on does not qualify.
                If _actualProductCode.IndexOf("MSIINST", StringComparison.OrdinalIgnoreCase) = 0 Then
                    If _setupStatusId = MsiSuccessRebootRequieredId Then
                        CommonFunction.PrintLog("Overwrite with Setups.ini->MSIReboot=" & _setupsIni.MsiReboot)
                        If _setupsIni.MsiReboot Then
                            _optionFileProduct.KillOpFile()
                            Reboot(True, False)
                        End If
                    Else
                        ' 1603 and every other non-zero code take the same steps below.
                        If _setupStatusId = MsiFatalErrorDuringInstallationId Then
                            If _ssfProductActual.IsCriticalComponent Then
                                If Not PublicInstances.PCommandline.InvisibleMode AndAlso Not PublicInstances.PCommandline.UnderSmcControl Then
                                    MessageFunction.Msg(_criticalComponentFailedMessage1 & Environment.NewLine & _ssfProductActual.Description & Environment.NewLine & _criticalComponentFailedMessage2, MsgBoxStyle.Critical)
                                End If

                                If PublicInstances.PCommandline.UnderSmcControl Then
                                    PublicInstances.PSilentMode.WriteError("Critical component: " & _criticalComponentFailedMessage1 & " " & _ssfProductActual.Description & ". " & _criticalComponentFailedMessage2, "")
                                End If

                                CommonFunction.PrintLog("CriticalComponent: " & _criticalComponentFailedMessage1 & Environment.NewLine & _ssfProductActual.Description & Environment.NewLine & _criticalComponentFailedMessage2)

                                PublicVariable.PSetupsFailed = PublicVariable.PSetupsFailed & "   " & _ssfProductActual.Description & Environment.NewLine
                                _IsOkToClose = True
                            Else
                                _optionFileProduct.KillOpFile()
                                CommonFunction.PrintLog(_ssfProductActual.Description & " couldn't installed. Error Code:" & _setupStatusId)
                            End If
                        Else
                            If _ssfProductActual.IsCriticalComponent Then
                                If Not PublicInstances.PCommandline.InvisibleMode AndAlso Not PublicInstances.PCommandline.UnderSmcControl Then
                                    MessageFunction.Msg(_criticalComponentFailedMessage1 & Environment.NewLine & _ssfProductActual.Description & Environment.NewLine & _criticalComponentFailedMessage2, MsgBoxStyle.Critical)
                                End If

                                If PublicInstances.PCommandline.UnderSmcControl Then
                                    PublicInstances.PSilentMode.WriteError("Critical component: " & _criticalComponentFailedMessage1 & " " & _ssfProductActual.Description & ". " & _criticalComponentFailedMessage2, "")
                                End If

                                CommonFunction.PrintLog("CriticalComponent: " & _criticalComponentFailedMessage1 & Environment.NewLine & _ssfProductActual.Description & Environment.NewLine & _criticalComponentFailedMessage2)

                                PublicVariable.PSetupsFailed = PublicVariable.PSetupsFailed & "   " & _ssfProductActual.Description & Environment.NewLine
                                _IsOkToClose = True
                            Else
                                _optionFileProduct.KillOpFile()
                                CommonFunction.PrintLog(_ssfProductActual.Description & " couldn't installed. Error Code:" & _setupStatusId)
                            End If
                        End If
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckMsiExitCode", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Maps the tracked process to _setupStatusId: no process gives 0, an exited one its exit
        ''' code, a running one StillActiveId. If reading fails, the previous value stays and the
        ''' error is logged.
        ''' </summary>
        Private Sub CheckExitCodeProcess()
            Try
                If _process Is Nothing Then
                    _setupStatusId = 0
                Else
                    If _process.HasExited Then
                        _setupStatusId = _process.ExitCode
                    Else
                        _setupStatusId = StillActiveId
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckExitCodeProcess", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Runs the setups.ini start-on-end programs in the end sequence of an install run, never
        ''' for uninstalls. Each allowed entry whose install type matches, or is None, is started
        ''' and waited for. Its DelExe file, autostart link and registry value are then removed if
        ''' they are configured.
        ''' </summary>
        Private Sub CheckGlobalStartAppOnEnd()
            Dim sourceFilePath As String = String.Empty
            Dim productCode As String = String.Empty
            Try
                ' Resets the shared 64-bit mode flag of Registry before this loop deletes any
                ' registry values.
                Registry.Is64Mode = False
                If PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation Then
                    For Each startAppOnItem In _setupsIni.ListStartAppOnEnd
                        If startAppOnItem.AllowedToInstall Then
                            If PublicVariable.PInstallType = startAppOnItem.InstallType OrElse _
                            startAppOnItem.InstallType = RsEnums.InstallType.None Then

                                ' The path is resolved once to choose the directory to switch to,
                                ' and again after the switch; the program started is the one from
                                ' the second value.
                                sourceFilePath = PublicInstances.PFileDisk.CheckSetupFilePath(PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFile), _setupsIni.Path)
                                ChangeActualDir(sourceFilePath)
                                sourceFilePath = PublicInstances.PFileDisk.CheckSetupFilePath(PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFile), _setupsIni.Path)

                                ' productCode holds the entry's expanded command-line parameters,
                                ' not a product code.
                                productCode = PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFileParameters, False)
                                If Not String.IsNullOrEmpty(sourceFilePath) Then
                                    If PublicVariable.PIsTest Then
                                        CommonFunction.PrintLogTest("BlInstall", "CheckGlobalStartAppOnEnd", "GetExitCodeProcess")
                                    End If
                                    CommonFunction.PrintLog("Global StartOnEnd=" & sourceFilePath & " " & productCode)
                                    ' The fourth argument is the hide flag (RunSetup passes
                                    ' HideWindow() there), so the program window is hidden only in
                                    ' invisible mode.
                                    If PublicInstances.PCommandline.InvisibleMode Then
                                        _shellAdapter.CallShellExeAndWait(_mainHWnd, sourceFilePath, productCode, True, False, String.Empty)
                                    Else
                                        _shellAdapter.CallShellExeAndWait(_mainHWnd, sourceFilePath, productCode, False, False, String.Empty)
                                    End If

                                    'Del Start ON EndExe
                                    If Not String.IsNullOrEmpty(startAppOnItem.DelExe) Then
                                        If Not FileDisk.KillFile(startAppOnItem.DelExe) Then
                                            'file can't be deleted
                                            CommonFunction.PrintLog("In section: STARTAPPONEND the key: " & "DelExe" & ". The file can't be deleted.")
                                        End If
                                    End If

                                    If Not String.IsNullOrEmpty(startAppOnItem.DelLinkAutoStart) Then
                                        PublicInstances.PFileDisk.RemoveFromStartFolder(startAppOnItem.DelLinkAutoStart)
                                    End If

                                    If Not String.IsNullOrEmpty(startAppOnItem.DelRegistryValue) Then
                                        CommonFunction.PrintLog("DelRegistryValue=" & startAppOnItem.DelRegistryValue)
                                        RegistryEx.DeleteValue(startAppOnItem.DelRegistryValue)
                                    End If

                                End If

                            End If
                        End If
                    Next startAppOnItem

                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckGlobalStartAppOnEnd", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Decides whether an uninstall succeeded by asking UninstallEntries whether the entry for
        ''' the current code is gone. Products with UninstallOverUpgradeCode also pass their
        ''' uninstall product code. CommonFunction.Wait(5) pauses before the check.
        ''' </summary>
        Private Function CheckIsUninstallParamDel() As Boolean
            Try
                CommonFunction.Wait(5)
                If _ssfProductActual.UninstallOverUpgradeCode Then
                    Return _uninstallEntries.CheckIsUninstallParamDel(_actualProductCode, _setupsIni.UninstallKey, _ssfProductActual.UninstallProductCode)
                Else
                    Return _uninstallEntries.CheckIsUninstallParamDel(_actualProductCode, _setupsIni.UninstallKey, "")
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckIsUninstallParamDel", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs the current product's start-on-begin programs before its setup. For each allowed
        ''' entry with a resolvable file, it may copy SaveExe files into SaveExeTo and create an
        ''' autostart link to the first copied file. It may also write a registry value and a
        ''' companion ini. Then it starts the program and waits for it.
        ''' </summary>
        Private Sub CheckProgramStartAppOnBegin()
            Dim sourceFilePath As String = String.Empty
            Dim productCode As String = String.Empty
            Dim setupSaveExe As String = String.Empty
            Dim startRegistry As Registry
            Dim savedExeSplit As String()
            Dim saveExeList As ArrayString

            Dim sourceFolder As String = String.Empty
            Dim sourceFileName As String = String.Empty
            Dim targetFileName As String = String.Empty

            Dim i As Integer
            Dim ini As IniFile

            Dim sourceFullPath As String = String.Empty
            Dim targetFullPath As String = String.Empty
            Try
                If PublicVariable.PIsTest Then
                    CommonFunction.PrintLog("CheckProgramStartAppOnBegin Count=" & _ssfProductActual.ListStartAppOnBegin.Count)
                End If
                If _ssfProductActual.ListStartAppOnBegin.Count <> 0 Then
                    For Each startAppOnItem In _ssfProductActual.ListStartAppOnBegin
                        If Not startAppOnItem Is Nothing AndAlso startAppOnItem.AllowedToInstall Then
                            sourceFilePath = PublicInstances.PFileDisk.CheckSetupFilePath(PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFile), _setupsIni.Path)
                            productCode = PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFileParameters, False)
                            If Not String.IsNullOrEmpty(sourceFilePath) Then
                                setupSaveExe = startAppOnItem.SaveExeTo

                                'Copy File(s)
                                saveExeList = startAppOnItem.SaveExe
                                ' SaveExeTo is joined to the file name without a separator, so it
                                ' must end in a backslash. Example: SaveExeTo C:\Tools\ with
                                ' SaveExe D:\src\agent.exe copies to C:\Tools\agent.exe. Only the
                                ' first file's name is kept for the autostart link.
                                If saveExeList.Count > 0 AndAlso Not String.IsNullOrEmpty(setupSaveExe) Then
                                    For i = 0 To saveExeList.Count - 1
                                        sourceFullPath = saveExeList.Item(i)
                                        savedExeSplit = sourceFullPath.Split("\"c)
                                        If i = 0 Then
                                            sourceFileName = savedExeSplit(savedExeSplit.Length - 1)
                                        End If
                                        CommonFunction.PrintLog("Copy File '" & sourceFullPath & "' to '" & setupSaveExe & savedExeSplit(savedExeSplit.Length - 1))
                                        PublicInstances.PFileDisk.CopyFile(sourceFullPath, setupSaveExe & savedExeSplit(savedExeSplit.Length - 1))
                                    Next i
                                End If

                                'create Autostart link
                                If Not String.IsNullOrEmpty(startAppOnItem.SaveExeLinkToAutoStart) Then
                                    ' The link is created only if the copied file is actually
                                    ' present.
                                    If File.Exists(setupSaveExe & sourceFileName) Then
                                        CommonFunction.PrintLog("Create Autostart Link " & startAppOnItem.SaveExeLinkToAutoStart & " to " & setupSaveExe & sourceFileName)
                                        PublicInstances.PFileDisk.AddToStartFolder(startAppOnItem.SaveExeLinkToAutoStart, setupSaveExe & sourceFileName)
                                        'File creation is only trustful when RegitryKey is configured by SSF 

                                        If Not String.IsNullOrEmpty(startAppOnItem.RegistryKey) AndAlso Not String.IsNullOrEmpty(startAppOnItem.RegistryValueName) Then
                                            ' The key is opened in HKLM in the 32-bit view and
                                            ' written to only if it already exists; otherwise the
                                            ' entry is logged as having a wrong format.
                                            startRegistry = New Registry(startAppOnItem.RegistryKey, RegistryEx.MsiRootKey.LocalMachine)
                                            startRegistry.SetRegView(False)

                                            'the key must exist. If not, this is not product, but pilf, etc.
                                            If startRegistry.KeyExists Then
                                                startRegistry.SetValue(Of String)(startAppOnItem.RegistryValueName, startAppOnItem.RegistryValue)
                                                ' The ini beside the copied file, for example
                                                ' C:\Tools\agent.exe.ini, records the registry value
                                                ' path and the link path in section General. Its
                                                ' path is kept in CommonFunction.PIniStartOn.
                                                If startAppOnItem.SaveExeNeedIniFile Then
                                                    ini = New IniFile
                                                    ini.FullPath = setupSaveExe & sourceFileName & ".ini"
                                                    ini.SectionName = "General"
                                                    ini.PutString("RegistryKey", startAppOnItem.RegistryKey & "\" & startAppOnItem.RegistryValueName)
                                                    ini.PutString("AutoStartLink", Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonStartup), startAppOnItem.SaveExeLinkToAutoStart) & ".lnk")
                                                    CommonFunction.PIniStartOn = setupSaveExe & sourceFileName & ".ini"
                                                End If
                                            Else

                                                CommonFunction.PrintLog("The wrong stringformat in Section: StartOnBegin Value: RegistryKey of SaveExe: " & sourceFullPath)

                                            End If
                                        End If

                                    End If
                                End If

                                CommonFunction.PrintLog("Product Start On Begin=" & sourceFilePath & " " & productCode)
                                ' Start-on-begin programs are started with the hide flag set and
                                ' waited for, so the product setup starts only after they return.
                                _shellAdapter.CallShellExeAndWait(_mainHWnd, sourceFilePath, productCode, True, False, String.Empty)

                            End If
                        End If
                    Next startAppOnItem
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckProgramStartAppOnBegin", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Runs the current product's start-on-end programs after its results were read, then
        ''' removes each entry's DelExe file, autostart link and registry value if configured.
        ''' Nothing happens while _runningSetupIndex is 0 or 1, so items at those positions do not
        ''' run their start-on-end programs here.
        ''' </summary>
        Private Sub CheckProgramStartAppOnEnd()
            Dim sourceFilePath As String = String.Empty
            Dim productCode As String = String.Empty
            Try
                If _runningSetupIndex > 1 Then
                    Registry.Is64Mode = False
                    CommonFunction.PrintLog("CheckProgramStartAppOnEnd strProductCode=" & _actualProductCode)
                    For Each startAppOnItem In _ssfProductActual.ListStartAppOnEnd
                        ' Null entries are logged and skipped; the loop continues.
                        If startAppOnItem Is Nothing Then
                            CommonFunction.PrintLog("CheckProgramStartAppOnEnd StartAppOnItem=IsNothing")
                        Else
                            If startAppOnItem.AllowedToInstall Then
                                sourceFilePath = PublicInstances.PFileDisk.CheckSetupFilePath(PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFile), _setupsIni.Path)
                                productCode = PublicInstances.PPlaceholder.CheckForPlaceholder(startAppOnItem.SetupFileParameters, False)
                                If Not String.IsNullOrEmpty(sourceFilePath) Then
                                    CommonFunction.PrintLog("Product Start On End=" & sourceFilePath & " " & productCode)
                                    _shellAdapter.CallShellExeAndWait(_mainHWnd, sourceFilePath, productCode, True, False, String.Empty)
                                    If Not String.IsNullOrEmpty(startAppOnItem.DelExe) Then
                                        If Not FileDisk.KillFile(startAppOnItem.DelExe) Then
                                            'file can't be deleted
                                            CommonFunction.PrintLog("In Section: STARTAPPONEND the Key: " & "DelExe" & ". The file can't be deleted.")
                                        End If
                                    End If

                                    If Not String.IsNullOrEmpty(startAppOnItem.DelLinkAutoStart) Then
                                        If PublicInstances.PFileDisk.RemoveFromStartFolder(startAppOnItem.DelLinkAutoStart) Then
                                            'File deleted
                                            CommonFunction.PrintLog("In Section: STARTAPPONEND the Key: " & "DelLinkAutoStart" & ". The file " & startAppOnItem.DelLinkAutoStart & " deleted.")
                                        Else
                                            'file can't deleted
                                            CommonFunction.PrintLog("In Section: STARTAPPONEND the Key: " & "DelLinkAutoStart" & ". The file " & startAppOnItem.DelLinkAutoStart & " can't deleted.")
                                        End If

                                    End If

                                    If Not String.IsNullOrEmpty(startAppOnItem.DelRegistryValue) Then
                                        RegistryEx.DeleteValue(startAppOnItem.DelRegistryValue)
                                        CommonFunction.PrintLog("DelRegistry=" & startAppOnItem.DelRegistryValue)
                                    End If
                                End If
                            End If
                        End If
                    Next startAppOnItem
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckProgramStartAppOnEnd", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Evaluates the install item that just finished and returns False when it failed.
        ''' Components are judged from the component registry key. Other products are judged from
        ''' their option-file results, which can set license drives, decide success, update
        ''' uninstall entries, request reboots and add start-on-end programs to the action list.
        ''' Afterwards the product's start-on-end programs, the After Secon stage and any requested
        ''' reboot follow. A product skipped by CheckTermToInstall only has its option file removed.
        ''' </summary>
        Private Function CheckResults() As Boolean
            Dim productCodeExist As Boolean

            Dim i As Integer
            Dim notProductCode As String = String.Empty
            Dim notStartOnEndProgram As String = String.Empty
            Dim setupProductCode As String = String.Empty
            Dim workDir As String = String.Empty

            Try
                CheckResults = True
                ' Components marked UninstallOnlyUninstall fall through to the option-file branch
                ' below instead of the component check.
                If _ssfProductActual.FileType = SsfProduct.FileTypes.Component AndAlso _
                Not _ssfProductActual.UninstallOnlyUninstall Then
                    ' A failed component marks its row as failed, but CheckResults still returns
                    ' True, so the run continues.
                    If Not CheckComponentResult(_ssfProductActual.ProductCode) Then
                        SetCaptionDontSucceeded()
                    End If
                Else
                    ' IsTermToInstall is set when CheckTermToInstall skipped the item, so there
                    ' are no results to read.
                    If _ssfProductActual.IsTermToInstall Then
                        'if product is installed, then no new results
                        _optionFileProduct.KillOpFile()
                    Else

                        _optionFileProduct.ReadOptionFileResults()

                        ' When the product asks for it, the environment variable order that the
                        ' shell adapter captured before the setup is applied again.
                        If _ssfProductActual.EnviromentVariableOrder AndAlso Not String.IsNullOrEmpty(_shellAdapter.BeforStatusEnviromentVariable) Then
                            CommonFunction.SetNewEnviromentVariableOrder(_shellAdapter.BeforStatusEnviromentVariable)
                        End If

                        ' The option file can name a license source and destination. Only their
                        ' first two characters, for example E: from E:\License, are stored as
                        ' drives on the first product, so both values need at least two
                        ' characters.
                        If Not String.IsNullOrEmpty(_optionFileProduct.LicenseSource) Then
                            'Set loading Drive for License Manager
                            _ssfProducts.GetFirstProduct.AuthorDrive = _optionFileProduct.LicenseSource.Substring(0, 2)
                            _ssfProducts.GetFirstProduct.AuthorDestDrive = _optionFileProduct.LicenseDestination.Substring(0, 2)

                            CommonFunction.PrintLog("Set LicenseSource=" & _ssfProducts.GetFirstProduct.AuthorDrive)
                            CommonFunction.PrintLog("Set LicenseDestination=" & _ssfProducts.GetFirstProduct.AuthorDestDrive)
                            ' A non-empty LicenseRequested switches every product to the
                            ' Rahmensetup license handling and clears their authorization drives.
                            If Not String.IsNullOrEmpty(_optionFileProduct.LicenseRequested) Then
                                'Product is from Rahmensetup. Authorfile is rahmensetup.ini
                                For Each productWithAuthorDrive In _ssfProducts.ListProducts.Keys
                                    _ssfProducts.Key(productWithAuthorDrive).LicenseManagerHandling = RsEnums.LicenseManagerHandling.Rahmensetup
                                    _ssfProducts.Key(productWithAuthorDrive).AuthorDrive = String.Empty
                                Next
                            End If
                        End If

                        ' The order matters. A user cancel (1602) first turns a reported success
                        ' of 1 into 0. Only then can DuringInstallIgnoreErrorFastSetups turn 0 or
                        ' empty back into 1, so for such products a cancelled run still counts as
                        ' success.
                        If _setupStatusId = MsiUserCancelId AndAlso _optionFileProduct.SetupSucceeded = "1" Then
                            'user cancel and reboot aborted 
                            _optionFileProduct.SetupSucceeded = "0"
                        End If

                        If (_ssfProductActual.DuringInstallIgnoreErrorFastSetups AndAlso _optionFileProduct.SetupSucceeded = "0") OrElse _
                            (_ssfProductActual.DuringInstallIgnoreErrorFastSetups AndAlso String.IsNullOrEmpty(_optionFileProduct.SetupSucceeded)) Then
                            CommonFunction.PrintLog("DuringInstall_IgnoreErrorFastSetups=true and Set SetupSucceeded=" & _optionFileProduct.SetupSucceeded & " to SetupSucceeded=1")
                            _optionFileProduct.SetupSucceeded = "1"
                        End If

                        ' Failure is either an explicit 0, or an empty result when the product has
                        ' an initialized version ini, an option file path is known and no
                        ' uninstall ran for this item. Example: empty result, VersionIni
                        ' initialized, path set and _isRunDeinstall False means failed; the same
                        ' values with _isRunDeinstall True are treated as success.
                        If _optionFileProduct.SetupSucceeded = "0" OrElse _
                        (String.IsNullOrEmpty(_optionFileProduct.SetupSucceeded) AndAlso _ssfProductActual.VersionIni.Initialized AndAlso _
                        Not String.IsNullOrEmpty(_optionFileProduct.OpFileFullPath) AndAlso Not _isRunDeinstall) Then
                            'the setup failed
                            CommonFunction.PrintLog("VersionIni Path=" & _ssfProductActual.VersionIni.FullPath)

                            ' SetCaptionDontSucceeded returns True only for a critical component.
                            ' That blocks the follow-up steps below and makes JobTimerTimer end
                            ' the run.
                            _isCritical = SetCaptionDontSucceeded()
                            CancelSeconFeatures()

                            'display the error text from the setup to the user if the installation runs without dialogcontrol
                            CheckResults = False
                            If PublicInstances.PCommandline.UnderSmcControl Then
                                If Not String.IsNullOrEmpty(_optionFileProduct.ErrorMessage) Then
                                    PublicInstances.PSilentMode.WriteError(_ssfProductActual.Description & " ErrorNumber=" & _optionFileProduct.ErrorNumber & "ErrorMessage=" & _optionFileProduct.ErrorMessage, "")
                                Else
                                    PublicInstances.PSilentMode.WriteError(_ssfProductActual.Description, "")
                                End If
                            End If
                        Else
                            ' 2 means failed without marking the row: the result is False, but no
                            ' caption, message or Secon cancel follows.
                            If _optionFileProduct.SetupSucceeded = "2" Then
                                'the setup failed, don't show it
                                CheckResults = False
                            Else
                                ' Success: the row text is cleared and old uninstall entries are
                                ' removed, by upgrade code (plus an optional old code) or by
                                ' product code when the product has no DeinstallBase.
                                If Not _dcInstallation Is Nothing Then
                                    _dcInstallation.InstallList.PositionChangeText(InstallListText.Empty)
                                End If
                                If _ssfProductActual.UninstallOverUpgradeCode Then
                                    _uninstallEntries.DelRsUninstallEntriesUpgradeCode(_ssfProductActual.VersionIni.UpgradeCode, _setupsIni.UninstallKey)
                                    'Uninstall Old ProductCode from new ProductCode
                                    If Not String.IsNullOrEmpty(_ssfProductActual.UninstallDelOldUninstInfo) Then
                                        _uninstallEntries.DelRsUninstallEntries(_ssfProductActual.UninstallDelOldUninstInfo, _setupsIni.UninstallKey)
                                    End If
                                Else
                                    If String.IsNullOrEmpty(_ssfProductActual.DeinstallBase) Then
                                        _uninstallEntries.DelRsUninstallEntries(_actualProductCode, _setupsIni.UninstallKey)
                                    End If
                                End If
                                ' With SetInfoUninstall, the uninstall information is written
                                ' either under the DeinstallBase product or under this product.
                                If _setupsIni.DeInstallTyp = SsfProduct.UnInstallTyp.SetInfoUninstall Then
                                    If Not String.IsNullOrEmpty(_ssfProductActual.DeinstallBase) Then
                                        _uninstallEntries.SetActualProductCode2UnInstallKeyAdd(_ssfProducts.Key(_ssfProductActual.DeinstallBase), _setupsIni.UninstallKey)
                                    Else
                                        _uninstallEntries.SetActualProductCode2UnInstallKey(_ssfProductActual, _setupsIni.UninstallKey, _mainTemplateData)
                                    End If
                                End If
                            End If
                        End If
                        'Return to Install
                        _isRunDeinstall = False
                        ' Every step below is skipped after a critical failure; the option file is
                        ' still removed afterwards.
                        If Not _isCritical Then

                            CheckAuthorizationDone()
                            ' RebootAfterInstall forces RebootRequested to 3. The icon is then
                            ' marked Ok right away and a reboot follows at the end of this method.
                            If _ssfProductActual.RebootAfterInstall Then
                                _optionFileProduct.RebootRequested = 3
                                CommonFunction.PrintLog("Ra->RebootAfter set RebootRequest=3")
                            End If

                            ' 1 only records that a restart is recommended. 2 first steps the
                            ' visible counter back so the item is not counted twice, then reboots
                            ' at once; after the restart this same item runs again with
                            ' ParamAfterReboot appended. 3 turns a Point icon into Ok and reboots
                            ' after the remaining steps.
                            Select Case _optionFileProduct.RebootRequested
                                Case 1
                                    PublicVariable.PIsRestartRecommended = True
                                Case 2
                                    _optionFileProduct.KillOpFile()
                                    If VisibleProductsStep > 0 Then
                                        VisibleProductsStep -= 1
                                    End If
                                    Reboot(False, True, _optionFileProduct.ParamAfterReboot)
                                Case 3
                                    If _ssfProductActual.IconInstall = RsEnums.CheckBoxIcons.Point Then
                                        _ssfProductActual.IconInstall = RsEnums.CheckBoxIcons.Ok
                                    End If
                            End Select

                            ' Each start-on-end program named in the option file becomes a new
                            ' action-list item, unless a product with the same setup file and
                            ' parameters already exists. It is also skipped if its path contains
                            ' an entry of the product's or setups.ini's exclusion lists. In
                            ' unattended mode the allowed list decides alone and overrides those
                            ' checks. Example: C:\x\tool.exe with tool.exe on an exclusion list is
                            ' skipped, unless unattended mode allows it.
                            For i = 0 To _optionFileProduct.StartOnEndProgramCount() - 1
                                'only acceptable Files 
                                If Not String.IsNullOrEmpty(_optionFileProduct.StartOnEndProgram(i)) Then
                                    setupProductCode = _actualProductCode
                                    productCodeExist = False
                                    CommonFunction.PrintLog("CheckResult StartOnEnd ProductCode=" & setupProductCode)
                                    For Each product In _ssfProducts.ListProducts.Values
                                        ' _optionFileProduct(i) is the option file's default
                                        ' indexed value for the same program; it is compared with
                                        ' the product's parameters.
                                        If String.Equals(_optionFileProduct.StartOnEndProgram(i), product.SetupFile, StringComparison.OrdinalIgnoreCase) AndAlso _
                                        String.Equals(_optionFileProduct(i), product.SetupFileParameters, StringComparison.OrdinalIgnoreCase) Then
                                            productCodeExist = True
                                            Exit For
                                        End If
                                    Next
                                    CommonFunction.PrintLog("m_SSFProducts.Key(strProductCode).ListNotStartOnEndPrograms.Count=" & _ssfProducts.Key(setupProductCode).ListNotStartOnEndPrograms.Count)
                                    For Each notStartOnEndProgram In _ssfProducts.Key(setupProductCode).ListNotStartOnEndPrograms.GetList
                                        If Not _optionFileProduct.StartOnEndProgram(i).IndexOf(notStartOnEndProgram, StringComparison.OrdinalIgnoreCase) = -1 Then
                                            'the againts product is not allowed to star as StartOnEnd
                                            CommonFunction.PrintLog("     " & notStartOnEndProgram & " is not allowed to start according to SSF-file.")
                                            productCodeExist = True
                                        Else
                                            If Not String.IsNullOrEmpty(notStartOnEndProgram) Then
                                                CommonFunction.PrintLog("notStartOnEndProgram=" & notStartOnEndProgram & "==" & ".StartOnEndProgram(startOnEndCounter)=" & _optionFileProduct.StartOnEndProgram(i))
                                            End If
                                        End If
                                    Next
                                    CommonFunction.PrintLog("m_SetupsIni.ListNotStartOnEnd.Count=" & _setupsIni.ListNotStartOnEnd.Count)
                                    For Each notStartOnEndProgram In _setupsIni.ListNotStartOnEnd.GetList
                                        If Not _optionFileProduct.StartOnEndProgram(i).IndexOf(notStartOnEndProgram, StringComparison.OrdinalIgnoreCase) = -1 Then
                                            'the againts product is not allowed to star as StartOnEnd
                                            CommonFunction.PrintLog("     " & notStartOnEndProgram & " is not allowed to start according to Setups.ini.")
                                            productCodeExist = True
                                        Else
                                            If Not String.IsNullOrEmpty(notStartOnEndProgram) Then
                                                CommonFunction.PrintLog("notStartOnEndProgram=" & notStartOnEndProgram & "==" & ".StartOnEndProgram(startOnEndCounter)=" & _optionFileProduct.StartOnEndProgram(i))
                                            End If
                                        End If
                                    Next

                                    If IsUnattendedInstallation Then
                                        If CheckUnattendedInstallationAllowed(_optionFileProduct.StartOnEndProgram(i)) Then
                                            productCodeExist = False
                                        Else
                                            productCodeExist = True
                                        End If
                                    End If

                                    ' if no startonend for this product, then add product to installlist
                                    If Not productCodeExist Then
                                        workDir = GetStartOnEndWorkDir(_optionFileProduct.StartOnEndProgram(i), _ssfProducts.Key(setupProductCode))
                                        ' The new item is appended to the end of the action list,
                                        ' so JobTimerTimer runs it after every item already
                                        ' queued. Its work directory comes from
                                        ' GetStartOnEndWorkDir.
                                        notProductCode = _ssfProducts.CreateNewSsfProgram(_optionFileProduct.StartOnEndProgram(i), _optionFileProduct(i), setupProductCode.ToUpperInvariant, i, workDir, _mainTemplateData)
                                        _ssfMain.ActionList.Add(notProductCode)
                                    End If
                                End If

                            Next i

                            'Look for Xml files,which are not choosen in OptionFile 
                            LookForSeconXmlFilesInOpResults()

                        End If

                        ' The option file is removed before the start-on-end programs and the
                        ' After Secon stage run, whether or not the item failed critically.
                        _optionFileProduct.KillOpFile()
                        CheckProgramStartAppOnEnd()
                        CheckSecon(Secon.SeconInstallationMoment.After)

                        ' Reboot with default arguments stores the current index in the dump file,
                        ' so the next item follows after the restart.
                        If _optionFileProduct.RebootRequested = 3 Then
                            _optionFileProduct.KillOpFile()

                            Reboot()

                        End If
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckResults", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Decides whether the current setup file can be reached. It extracts the executable from
        ''' _runningSetupFileName, or the .msi file for msiexec.exe, and checks that it exists. .msu
        ''' files and products with DontCheckNetwork pass without a check, and debug mode always
        ''' passes. For cmd.exe on a CD with a disc id, a setups.ini disc name that differs from the
        ''' product's id fails the check.
        ''' </summary>
        Private Function CheckRunningSetupFileName() As Boolean
            Dim medium As Boolean
            Try
                'The Debugprogram RAHMENSETUP.A.EXE should not be checked
                If CommonFunction.IsInDebugMode Then
                    Return True
                End If

                Dim runningSetupFile = String.Empty
                Dim runningSetupCmdLine = String.Empty
                Dim index As Integer
                Dim character As String = String.Empty
                If _runningSetupFileName.IndexOf(".msu", StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                _ssfProductActual.DontCheckNetwork Then
                    ' For .msu files or DontCheckNetwork, the only work is placeholder expansion
                    ' of the stored name, which later messages and the dump file use.
                    _runningSetupFileName = PublicInstances.PPlaceholder.CheckForPlaceholder(_runningSetupFileName)
                    CommonFunction.PrintLog("Network Check: Can Access File=" & _runningSetupFileName)

                    Return True
                End If

                ' Quoted example: in "C:\a\setup.exe" (with quotes) .exe is at 11 and a quote
                ' follows at 15. The leading quote is dropped and 14 characters give
                ' C:\a\setup.exe. Unquoted: C:\a\setup.exe /s has .exe at 10, and its first 14
                ' characters are taken.
                index = _runningSetupFileName.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)

                If index = -1 Then
                    ' Without ".exe" the whole name, without surrounding quotes, is tested.
                    runningSetupFile = _runningSetupFileName.Trim(""""c)
                ElseIf _runningSetupFileName.Length - 1 >= (index + 4) AndAlso _
                    String.Equals(_runningSetupFileName.Substring(index + 4, 1), """", StringComparison.OrdinalIgnoreCase) Then
                    runningSetupCmdLine = _runningSetupFileName.Substring(0, _runningSetupFileName.Length - 1)
                    If _runningSetupFileName.StartsWith("""") Then
                        runningSetupCmdLine = _runningSetupFileName.Substring(1)
                        runningSetupFile = runningSetupCmdLine.Substring(0, index + 3)
                    Else
                        runningSetupFile = runningSetupCmdLine.Substring(0, index + 4)
                    End If
                Else
                    runningSetupFile = _runningSetupFileName.Substring(0, index + 4)
                End If

                ' For msiexec.exe, the .msi name is taken from the parameters by walking back from
                ' .msi to the previous backslash or ]. For example, /i "[SRC]\prod.msi" gives
                ' prod.msi, which is then placeholder-expanded. An explicit SetupMsiFile takes
                ' precedence.
                If String.Equals(runningSetupFile, "msiexec.exe", StringComparison.OrdinalIgnoreCase) Then

                    If String.IsNullOrEmpty(_ssfProductActual.SetupMsiFile) Then
                        runningSetupCmdLine = _ssfProductActual.SetupFileParameters
                        index = runningSetupCmdLine.IndexOf(".msi", StringComparison.OrdinalIgnoreCase) - 1
                        runningSetupFile = String.Empty
                        For i = index To 0 Step -1
                            character = runningSetupCmdLine.Substring(i, 1)
                            If character = "\" OrElse character = "]" Then
                                runningSetupFile &= ".msi"
                                If runningSetupFile.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then
                                    runningSetupFile &= """"
                                End If
                                Exit For
                            End If
                            runningSetupFile = character & runningSetupFile
                        Next
                        runningSetupFile = PublicInstances.PPlaceholder.CheckForPlaceholder(runningSetupFile)
                    Else
                        runningSetupFile = PublicInstances.PPlaceholder.CheckForPlaceholder(_ssfProductActual.SetupMsiFile)
                    End If
                Else
                    'test for cmd.exe
                    If Not (_runningSetupFileName.IndexOf("cmd.exe", StringComparison.OrdinalIgnoreCase) = -1) Then
                        ' Applies only when the setup folder is on a CD drive and the product has
                        ' a disc id. The disc name is read from the SETTINGS section of the
                        ' setups.ini in that folder.
                        If Not String.IsNullOrEmpty(_ssfProductActual.SetupDiscId) AndAlso PublicInstances.PFileDisk.IsDriveCdrom(_mainTemplateData.Setupsini.Path) Then
                            medium = False
                            Dim ini As New IniFile
                            Dim discName As String
                            ini.FullPath = _mainTemplateData.Setupsini.Path & "Setups.ini"
                            ini.SectionName = "SETTINGS"
                            discName = ini.GetString("DiscName", String.Empty)
                            If Not String.IsNullOrEmpty(discName) AndAlso _
                                    Not String.Equals(_ssfProductActual.SetupDiscId, discName, StringComparison.OrdinalIgnoreCase) Then
                                CommonFunction.PrintLog("CMD.Exe-> SetupDiscID=" & _ssfProductActual.SetupDiscId)
                                CommonFunction.PrintLog("CMD.Exe-> Setupsini.Path=" & _mainTemplateData.Setupsini.Path)
                                CommonFunction.PrintLog("CMD.Exe-> It is not the right medium in the drive.")
                                CommonFunction.PrintLog("CMD.Exe-> Actual Setupsini.DiscName=" & discName)
                                CommonFunction.PrintLog("CMD.Exe-> Actual Product.DiscName=" & _ssfProductActual.SetupDiscId)
                                medium = True

                            End If
                        End If
                    End If
                End If
                CommonFunction.PrintLog("Network Check: Can Access File=" & runningSetupFile)

                ' A wrong medium fails the check even if the file exists.
                If medium Then
                    CommonFunction.PrintLog("CMD.Exe-> Return value empty")
                    Return False
                End If
                Return File.Exists(runningSetupFile)
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckRunningSetupFileName", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs the current product's Secon features for the given stage when CheckSwitchSsc and
        ''' SeconExecute allow it and the product has security XML files. It returns True only when
        ''' Secon ran without a critical error. A critical error in the Before stage fails the item
        ''' and ends the run. A Now reboot requirement reboots at once; in the Before stage the same
        ''' item is scheduled again with the Before stage skipped. Later only records that a restart
        ''' is recommended.
        ''' </summary>
        Private Function CheckSecon( _
                                    ByRef installationMoment As Secon.SeconInstallationMoment) _
                                                                                                            As Boolean

            Dim text As String
            Try
                CheckSecon = False

                ' CheckSwitchSsc(False) is the Secon side of the switch: with SeconSwitchSsc on,
                ' it passes only on OS major version 6 or later.
                If CheckSwitchSsc(False) AndAlso SeconExecute(_ssfProductActual) Then

                    text = ""
                    CommonFunction.PrintLog(text)
                    text = "Secon SecurityXML count=" & _ssfProductActual.SeConSecurityXml.XmlCount
                    CommonFunction.PrintLog(text)

                    If _ssfProductActual.SeConSecurityXml.XmlCount <> 0 Then

                        text = "Call Secon"
                        CommonFunction.PrintLogSubHeader(text)
                        text = "  TimeStamp - Start Secon=" & String.Format("{0:T}", Now) & _
                               " (hh:mm:ss)" & Environment.NewLine
                        CommonFunction.PrintLog(text)

                        PublicInstances.PSecon.CheckAfterBeforFeatures(_ssfProductActual, installationMoment, _setupsIni)

                        CommonFunction.Wait(1)  'dont delete or increase

                        text = ""
                        CommonFunction.PrintLog(text)
                        text = "TimeStamp - End Secon=" & String.Format("{0:T}", Now) & " (hh:mm:ss)"
                        CommonFunction.PrintLog(text)

                        'for critical error
                        If PublicInstances.PSecon.ErrorOccured AndAlso PublicInstances.PSecon.CriticalError Then

                            If installationMoment = Secon.SeconInstallationMoment.Before Then
                                _isCritical = SetCaptionDontSucceeded()
                                PrepareEndForm()
                            End If
                        Else
                            CheckSecon = True
                        End If

                        'for reboot requirement
                        If PublicInstances.PSecon.RebootRequirement = Secon.SeconRebootRequirement.Now Then
                            WriteRegRunOnce()

                            If installationMoment = Secon.SeconInstallationMoment.Before Then

                                PublicVariable.PIsRestartSeconBeforSkip = True
                                Reboot(False, True)
                            Else
                                Reboot(False)
                            End If
                        ElseIf PublicInstances.PSecon.RebootRequirement = Secon.SeconRebootRequirement.Later Then

                            PublicVariable.PIsRestartRecommended = True

                        End If

                    End If
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckSecon", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Makes sure the current setup file is reachable before it starts, asking the user in a
        ''' loop to retry or cancel. It returns True when the item has an uninstall list, has no
        ''' setup file at all, or passes the checks. It returns False on cancel, which JobTimerTimer
        ''' turns into cancelling the run. In invisible mode a failed check cancels at once and
        ''' allows closing.
        ''' </summary>
        Private Function CheckSetupfileExist() As Boolean
            Dim productIniVersion As String = String.Empty
            Dim discName As String = String.Empty
            Dim discNameText As String = String.Empty
            Dim disc As Boolean
            Dim ini As IniFile = New IniFile
            Dim text As String = String.Empty
            Dim messageBoxResult As MsgBoxResult
            Try
                If _ssfProductActual.ListUninstallProducts.Count > 0 Then
                    CheckSetupfileExist = True
                    CommonFunction.PrintLog("Uninstalllist")
                Else
                    If String.IsNullOrEmpty(_ssfProductActual.SetupMsiFile) AndAlso String.IsNullOrEmpty(_ssfProductActual.SetupFile) Then
                        CheckSetupfileExist = True
                        CommonFunction.PrintLog("ProductCode: " & _ssfProductActual.ProductCode & " has no setupfile parameter!")
                    Else
                        ' Term-dependent setup file and parameters are applied first, so the
                        ' checks below use the chosen file.
                        CheckSetupFileTerm(_ssfProductActual)
                        CheckSetupfileExist = True
                        ini.FullPath = _setupsIni.FileFullPath
                        text = _ssfProductActual.SetupDiscId
                        ' The disc name shown to the user comes from a setups.ini section named
                        ' after the product's disc id, if that section exists.
                        If (Not String.IsNullOrEmpty(text)) AndAlso ini.SectionExist(text) Then
                            ini.SectionName = text
                            discName = ini.GetString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsDiscName), String.Empty)
                        Else
                            discName = String.Empty
                        End If

                        Do
                            ini.FullPath = _setupsIni.PathSetupsIniFullPath

                            ini.SectionName = _setupsIni.SectionName(SetupsIniEnums.SetupsIniSections.Settings)

                            productIniVersion = ini.GetString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsPackVersion), _
                                                              String.Empty)

                            ' The loop ends when the file is found and, unless DontCheckNetwork is
                            ' set, the pack version in the setups.ini at PathSetupsIniFullPath
                            ' equals the expected one. A medium from another pack is therefore
                            ' rejected. An msiexec.exe call without an explicit SetupMsiFile
                            ' always passes.
                            If (Err.Number = 0 AndAlso CheckRunningSetupFileName() AndAlso (_ssfProductActual.DontCheckNetwork OrElse String.Equals(productIniVersion, _setupsIni.PackVersion, StringComparison.OrdinalIgnoreCase))) _
                                OrElse (_runningSetupFileName.IndexOf("msiexec.exe", StringComparison.OrdinalIgnoreCase) <> -1 AndAlso String.IsNullOrEmpty(_ssfProductActual.SetupMsiFile)) Then
                                Exit Do
                            Else
                                'Own check of running setup failed.
                                CommonFunction.PrintLog("File not found: " & _runningSetupFileName)
                                If Not String.IsNullOrEmpty(_ssfProductActual.SetupDiscId) Then
                                    ' A disc product asks for the medium by its disc name; any
                                    ' other product shows the missing path.
                                    discNameText = _fileCheckMessage & Environment.NewLine & Environment.NewLine & discName
                                    disc = True
                                Else
                                    discNameText = _fileNotFoundMessage1 & Environment.NewLine & _runningSetupFileName & Environment.NewLine & Environment.NewLine & _fileNotFoundMessage2
                                End If
                                discNameText = CommonFunction.MakeMultipleLine(discNameText)
                                If PublicInstances.PCommandline.InvisibleMode Then
                                    messageBoxResult = MsgBoxResult.Cancel
                                    _IsOkToClose = True
                                Else
                                    messageBoxResult = MessageFunction.Msg(discNameText, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)
                                End If
                                If messageBoxResult = MsgBoxResult.Cancel Then
                                    CommonFunction.PrintLog("Check running setup: " & discNameText)
                                    Return False
                                Else
                                    ' For a disc product, IsCdRomReadyLoop waits until the path
                                    ' can be read before the next check.
                                    If disc Then
                                        IsCdRomReadyLoop(_runningSetupFileName)
                                        CommonFunction.PrintLog("Disc medium is changed to discname='" & discName & "'")
                                    End If
                                End If
                            End If

                            ' Err is cleared so that the next check starts with Err.Number 0.
                            Err.Clear()
                        Loop

                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckSetupfileExist", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' If the product defines setup-file terms and one of them applies, that term's setup file
        ''' and parameters replace the product's current ones; the product is changed in place.
        ''' </summary>
        Private Sub CheckSetupFileTerm(ByRef product As SsfProduct)
            Dim setupFile As String = String.Empty
            Dim setupFileParameter As String = String.Empty
            Try
                If product.ListSetupFileTerms.Count > 0 Then
                    If product.CheckSetupFileTerms(setupFile, setupFileParameter) Then
                        product.SetupFile = setupFile
                        product.SetupFileParameters = setupFileParameter
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckSetupFileTerm", String.Empty, ex)
            End Try
        End Sub


        ''' <summary>
        ''' Chooses between SSC and Secon by OS version when setups.ini SeconSwitchSsc is on: isSsc
        ''' True passes only below major version 6, isSsc False only at 6 or above. With the switch
        ''' off both pass. Example: on major version 10 with the switch on, the Secon stages run and
        ''' ExecuteSsc does nothing.
        ''' </summary>
        Private Function CheckSwitchSsc(ByRef isSsc As Boolean) As Boolean
            Try
                If isSsc Then
                    If _setupsIni.SeconSwitchSsc Then
                        If PublicInstances.POsExtensions.OsMajorVersion < 6 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return True
                    End If
                Else
                    If _setupsIni.SeconSwitchSsc Then
                        If PublicInstances.POsExtensions.OsMajorVersion >= 6 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return True
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckSwitchSSC", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Evaluates the product's TermToInstall condition, four fields separated by semicolons.
        ''' The first two form a key path under HKLM, the third names a value, and the fourth is the
        ''' expected text, compared ignoring case. Example: SOFTWARE;Example\Key;Flag;1 reads Flag
        ''' under HKLM\SOFTWARE\Example\Key, and the item runs only if it equals 1. No condition
        ''' returns True. A mismatch sets IsTermToInstall and returns False; fewer than four fields
        ''' raise, which also gives False.
        ''' </summary>
        Private Function CheckTermToInstall() As Boolean
            Dim text As String = String.Empty
            Try
                If Not _ssfProductActual Is Nothing Then
                    text = _ssfProductActual.TermToInstall
                    If Not String.IsNullOrEmpty(text) Then
                        Dim separatWord() As String

                        Dim termRegistry As Registry
                        CommonFunction.PrintLog("Term to install=" & text)
                        _ssfProductActual.IsTermToInstall = False
                        separatWord = Split(text, ";")
                        termRegistry = New Registry()
                        termRegistry.SetRegPath(String.Format("{0}\{1}", separatWord(0), separatWord(1)), RegistryEx.MsiRootKey.LocalMachine)
                        If Not String.Equals(separatWord(3), termRegistry.GetValue(Of String)(separatWord(2), Nothing), StringComparison.OrdinalIgnoreCase) Then
                            _ssfProductActual.IsTermToInstall = True
                            Return False
                        End If
                    End If
                End If
                Return True
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckTermToInstall", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' With an empty allowed list, every program may run in unattended mode. Otherwise the path
        ''' must contain one of the listed names, ignoring case; for example, C:\x\Tool.exe matches
        ''' tool.exe.
        ''' </summary>
        Private Function CheckUnattendedInstallationAllowed(ByRef setupFile As String) As Boolean
            Try
                If _setupsIni.ListUnattendedInstStartAppOnEndAllowed.Count = 0 Then
                    Return True
                Else
                    For Each fileName In _setupsIni.ListUnattendedInstStartAppOnEndAllowed.GetList
                        If Not setupFile.IndexOf(fileName, StringComparison.OrdinalIgnoreCase) = -1 Then
                            Return True
                        End If
                    Next

                    Return False
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckUnattendedInstallationAllowed", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Rebuilds the action list from each product's actions: the version actions for installed
        ''' or upgrade products, the first-install actions otherwise. A product with no actions is
        ''' kept as itself. Otherwise each action code is added once if it is not a DoGrayChkBox,
        ''' DoGrayChkBoxSel or DoNotInstall marker, exists, and has IsCheckTerm set. Unknown codes
        ''' are only logged. Example: product A with actions B and C, where only B exists with
        ''' IsCheckTerm, yields B alone.
        ''' </summary>
        Private Function CheckVersionDependencies() As Boolean
            Dim versionArray As New ArrayString
            Dim checkCode As String = String.Empty
            Dim countVersion As Integer
            Dim i As Integer
            Dim productCode As String = String.Empty
            Dim message As String
            Try

                For Each actionProductCode In _ssfMain.ActionList.GetList
                    productCode = actionProductCode
                    If Not String.IsNullOrEmpty(productCode) Then
                        If _ssfProducts.Key(productCode).AlreadyInstalled OrElse _ssfProducts.Key(productCode).IsUpgrade Then
                            countVersion = _ssfProducts.Key(productCode).ListVersionActions.Count
                        Else
                            countVersion = _ssfProducts.Key(productCode).ListFirstInstActions.Count
                        End If

                        If countVersion = 0 Then
                            versionArray.Add(_ssfProducts.Key(productCode).ProductCode)
                        Else
                            For i = 0 To countVersion - 1
                                If _ssfProducts.Key(productCode).AlreadyInstalled OrElse _ssfProducts.Key(productCode).IsUpgrade Then
                                    checkCode = _ssfProducts.Key(productCode).ListVersionActions.Item(i).ToUpperInvariant
                                Else
                                    checkCode = _ssfProducts.Key(productCode).ListFirstInstActions.Item(i).ToUpperInvariant
                                End If

                                ' The double negation means: skip the code when it equals
                                ' DoGrayChkBox or DoGrayChkBoxSel, or when it equals DoNotInstall.
                                If Not (Not String.Equals(PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBox), checkCode, StringComparison.OrdinalIgnoreCase) _
                                AndAlso Not String.Equals(PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBoxSel), checkCode, StringComparison.OrdinalIgnoreCase)) _
                                OrElse _
                                String.Equals(PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoNotInstall), checkCode, StringComparison.OrdinalIgnoreCase) Then
                                    Continue For
                                End If

                                If _ssfProducts.ExistKey(checkCode) Then
                                    If _ssfProducts.Key(checkCode).IsCheckTerm = True Then
                                        versionArray.AddWithExistTest(checkCode)
                                    End If
                                Else
                                    message = "Product '" & _ssfProducts.Key(productCode).ProductCode & "' has a component " & checkCode & " that is not found!"
                                    CommonFunction.PrintLog(message)
                                End If
                            Next i
                        End If

                    End If

                Next

                ' Replaces the action list, so the indexes that JobTimerTimer uses later refer to
                ' this filtered order.
                _ssfMain.ActionList = versionArray
                CommonFunction.PrintLogHeader("Selected Products after Versionchecks")
                For Each productCode In versionArray.GetList
                    CommonFunction.PrintLog(productCode)
                Next

                Return True
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckVersionDependencies", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Create a shared path registry key for 64Bit systems.
        ''' </summary>
        Private Sub CreateSharedPathKey()
            ' Reads SharedPath in both registry views. If the 32-bit value is missing, it writes a
            ' path below the common program files folder there. On a 64-bit OS it writes the same
            ' path with " (x86)" removed into the 64-bit view, so C:\Program Files (x86)\Common
            ' Files\... becomes C:\Program Files\Common Files\.... If only the 64-bit value is
            ' missing, only that one is written, relying on the view left at 64-bit by the second
            ' read.
            Dim sharedRegistry As New Registry()
            Dim text32 As String = String.Empty
            Dim text64 As String = String.Empty
            Dim sharedPath As String = String.Empty
            Try
                sharedRegistry.SetRegPath(Registry.KnownRegPath.SiemensAutSwGlobal)
                sharedRegistry.SetRegView(False)
                text32 = sharedRegistry.GetValue(Of String)("SharedPath", Nothing)

                sharedRegistry.SetRegView(True)
                text64 = sharedRegistry.GetValue(Of String)("SharedPath", Nothing)

                sharedPath = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonProgramFiles), "Siemens")

                If String.IsNullOrEmpty(text32) Then

                    sharedRegistry.SetRegView(False)
                    sharedRegistry.SetValue(Of String)("SharedPath", sharedPath)

                    If PublicInstances.POsExtensions.Is64BitOs Then
                        sharedRegistry.SetRegView(True)

                        sharedPath = sharedPath.Replace(" (x86)", "")

                        sharedRegistry.SetValue(Of String)("SharedPath", sharedPath)
                    End If
                    CommonFunction.PrintLog("Create SharedPath=" & sharedPath)
                Else
                    If PublicInstances.POsExtensions.Is64BitOs AndAlso (String.IsNullOrEmpty(text64)) Then
                        sharedPath = sharedPath.Replace(" (x86)", "")
                        sharedRegistry.SetValue(Of String)("SharedPath", sharedPath)
                        CommonFunction.PrintLog("Create SharedPath only for 64Bit=" & sharedPath)
                    End If
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CreateSharedPathKey", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' If the DcomStartCheckValues is true, then reboot the System
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub DcomStartCheck()
            ' When setups.ini enables the DCOM check and the check reports it, Reboot runs before
            ' any product has started.
            Dim dcomCheck As New DcomHandling
            Try
                If _setupsIni.CheckDcom AndAlso dcomCheck.DcomCheckValues() Then
                    Reboot()
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "DCOMStartCheck", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the setup's uninstall entries for every code the product lists for deletion; it
        ''' runs after each RunSetup and after each uninstall.
        ''' </summary>
        Private Sub DelRsUninstallProductCodeInList()
            Try
                If Not _ssfProductActual Is Nothing Then
                    For Each removeUninstallProductCode As String In _ssfProductActual.ListUninstallDelProductCodeInList.GetList
                        _uninstallEntries.DelRsUninstallEntries(removeUninstallProductCode, _setupsIni.UninstallKey)
                    Next
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "DelRSUninstallProductCodeInList", String.Empty, ex)
            End Try
        End Sub

        Private Sub EndEnviromentSettingsNoZoneChecks()
            'SEE_MASK_NOZONECHECKS this is a special flag for Rahmensetup
            Try
                ' Sets back the value that StartEnviromentSettingsNoZoneChecks changed at the
                ' start; called from the end sequence.
                Environment.SetEnvironmentVariable("SEE_MASK_NOZONECHECKS", "0")
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "EndEnviromentSettingsNOZONECHECKS", String.Empty, ex)
            End Try

        End Sub

        ''' <summary>
        ''' Deletes every value under the component's Clients key in the requested registry view. It
        ''' returns True when there were no values or all were deleted, which lets RunSetup go on
        ''' with the component uninstall. On an exception it returns False and the uninstall is
        ''' skipped.
        ''' </summary>
        Private Function EraseComponentClientList(ByVal regKeyName As String, ByVal is64BitReg As Boolean) As Boolean
            Dim clientRegistry As New Registry()
            Dim nameList As List(Of String)
            Try
                clientRegistry.SetRegPath("SOFTWARE\SIEMENS\Shared Tools\" & regKeyName & "\Clients", RegistryEx.MsiRootKey.LocalMachine)

                clientRegistry.SetRegView(is64BitReg)
                nameList = clientRegistry.GetValueNames()
                If nameList Is Nothing Then
                    Return True
                End If

                CommonFunction.PrintLog("EraseComponentClientList Values Count=" & nameList.Count)

                If nameList.Count > 0 Then
                    For Each nameValue As String In nameList
                        CommonFunction.PrintLog("EraseComponentClientList Value Name=" & nameValue)
                        clientRegistry.DeleteValue(nameValue)
                    Next
                    Return True
                Else
                    Return True
                End If
                Return False
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "EraseComponentClientList", String.Empty, ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Runs the SSC program once in the end sequence. CheckSwitchSsc(True) must allow it, a
        ''' repository name and program path must be configured, the file must exist, and unattended
        ''' mode must permit it. [ReposName] in the parameters is replaced; for example,
        ''' /r:[ReposName] with name Main gives /r:Main.
        ''' </summary>
        Private Sub ExecuteSsc()
            Dim sourceFilePath As String = String.Empty
            Dim productCode As String = String.Empty
            Try

                Dim allowedToInstall = True
                If CheckSwitchSsc(True) Then
                    If Not String.IsNullOrEmpty(_setupsIni.SscReposName) AndAlso Not String.IsNullOrEmpty(_setupsIni.SscFullPath) Then

                        If IsUnattendedInstallation Then
                            If Not CheckUnattendedInstallationAllowed(_setupsIni.SscFullPath) Then
                                allowedToInstall = False
                            End If
                        Else
                            allowedToInstall = True
                        End If

                        If allowedToInstall Then
                            sourceFilePath = PublicInstances.PPlaceholder.CheckForPlaceholder(_setupsIni.SscFullPath)
                            If File.Exists(sourceFilePath) Then
                                productCode = _setupsIni.SscParamExecute.Replace("[ReposName]", _setupsIni.SscReposName)
                                CommonFunction.PrintLog("Execute SSC=" & sourceFilePath & " " & productCode)
                                _shellAdapter.CallShellExeAndWait(_mainHWnd, sourceFilePath, productCode, True, False, String.Empty)
                            End If
                        End If
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "ExecuteSSC", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Resets the flags that the dialog reads when the end sequence starts.
        ''' </summary>
        Private Sub FormEndStatus()
            _isCancelButtonInvisible = False
            _isAbordMsgVisible = False
        End Sub

        Private Function GetFileExe(ByRef pathWithParameter As String, _
                                    ByRef fileFullPath As String, _
                                    ByRef fileParam As String) As Boolean
            Try
                If Not String.IsNullOrEmpty(pathWithParameter) Then
                    Dim firstInt As Int16 = 4
                    Dim index As Integer = pathWithParameter.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)
                    If Not index <= -1 Then
                        fileFullPath = pathWithParameter.Substring(0, index + 4)
                        If fileFullPath.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            fileFullPath &= """"
                        End If

                        If Not (pathWithParameter.Length - 1) < (index + firstInt) Then
                            fileParam = pathWithParameter.Substring(index + firstInt)
                            If fileParam.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then

                                If Not (pathWithParameter.Length - 1) < (index + firstInt + 1) Then
                                    fileParam = pathWithParameter.Substring(index + firstInt + 1)
                                End If
                            End If
                        End If

                    End If

                    Return True
                Else
                    Return False
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "GetFileExe", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Each ListStartOnEndWorkDir entry has the form pattern;directory. The first entry whose
        ''' pattern occurs in the program path, ignoring case, supplies the directory after
        ''' placeholder expansion; no match gives an empty string. The entry is lower-cased before
        ''' splitting, so the directory comes back in lower case. An entry without a semicolon
        ''' raises and yields an empty string.
        ''' </summary>
        Private Function GetStartOnEndWorkDir(ByRef exeSetupfile As String, ByRef product As SsfProduct) As String
            Dim fragment() As String
            Dim rstring As String = String.Empty
            Try

                For Each cmdpar As String In product.ListStartOnEndWorkDir.GetList

                    fragment = cmdpar.ToLowerInvariant().Split(";"c)
                    If Not exeSetupfile.IndexOf(fragment(0), StringComparison.OrdinalIgnoreCase) = -1 Then
                        rstring = PublicInstances.PPlaceholder.CheckForPlaceholder(fragment(1), False)
                        CommonFunction.PrintLog("     " & exeSetupfile & " working dir is set to " & rstring)
                        Exit For
                    End If

                Next
                Return rstring

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "GetStartOnEndWorkDir", String.Empty, ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Prepares global settings for the run: zone checks off, unattended flags, system error
        ''' dialogs disabled, and the product set for uninstalling. In silent mode each product gets
        ''' the install language when it offers it, otherwise English. On a first install the index
        ''' is set to -1 and CheckVersionDependencies rebuilds the action list; after a restart the
        ''' restored index is kept.
        ''' </summary>
        Private Sub InitializeIntern()

            Try
                StartEnviromentSettingsNoZoneChecks()
                If PublicVariable.PIsUnattendedInstallation = True Then
                    IsUnattendedInstallation = PublicVariable.PIsUnattendedInstallation
                    ' Unattended runs reboot without asking, because Reboot skips its message when
                    ' PIsAutoReboot is set.
                    PublicVariable.PIsAutoReboot = True
                End If
                PublicInstances.PSystemExtensions.SetSystemErrorDisable()

                If PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation Then
                    _ssfProducts = PublicInstances.PUnInstallProducts
                Else
                    If PublicInstances.PCommandline.SilentMode Then
                        For Each product As SsfProduct In _ssfProducts.ListProducts.Values
                            If CommonFunction.HaveCommonLanguages(PublicVariable.PInstallLanguage, _
                                                                  product.AvailableLanguages) Then
                                product.Languages = PublicVariable.PInstallLanguage
                            Else
                                product.Languages = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                            End If
                        Next

                    End If
                End If

                ' When PIsAlreadyReboot is set, the application is terminated here before any item
                ' runs.
                If PublicVariable.PIsAlreadyReboot Then
                    CommonFunction.KillApplication()
                End If
                ' IsOkToClose starts False, so an early close request saves state for a resume.
                _IsOkToClose = False

                If Not PublicVariable.PIsContinuedAfterRestart AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation Then

                    ' -1 because JobTimerTimer increments before picking, so the first pass takes
                    ' item 0.
                    _runningSetupIndex = -1
                    If Not CheckVersionDependencies() Then
                        _IsOkToClose = True
                        CommonFunction.KillApplication()
                    End If
                Else
                    ' For uninstalls nothing is filtered; on a first start only the index is
                    ' reset.
                    If Not PublicVariable.PIsContinuedAfterRestart AndAlso PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation Then

                        _runningSetupIndex = -1
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "InitializeIntern", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Installs every pooled component in order, each synchronously through RunSetup;
        ''' CheckComponentResult logs each result.
        ''' </summary>
        Private Sub InstallComponentpool()
            Try
                For Each itemName As String In PublicInstances.PComponentenPool.ListInstall
                    RunSetup(itemName)
                    CheckComponentResult(itemName)
                Next
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "InstallComponentpool", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Blocks until Dir can read filePath. Each error resumes at Err_Restart, which re-arms the
        ''' handler and tries again, so the call returns only once the path is readable.
        ''' </summary>
        Private Sub IsCdRomReadyLoop(ByRef filePath As String)
            On Error GoTo Err_Renamed
Err_Restart:
            On Error GoTo ExcHand
            Dir(filePath)
            Exit Sub
ExcHand:
            Resume Err_Restart
NextEx:
            Exit Sub
Err_Renamed:
            CommonFunction.PrintLogError("BlInstall", "IsCDRomReadyLoop", String.Empty, Nothing)
            Resume NextEx
        End Sub

        ''' <summary>
        ''' Restores position, status, setup file name and visible counters from the dump file after
        ''' a restart. A read failure is only logged, and the values the dump file object holds are
        ''' applied anyway.
        ''' </summary>
        Private Sub LoadInstallationStatus()
            Dim dumpLog As String
            Try
                If Not _dumpFile.ReadDumpFile(_mainTemplateData) Then
                    dumpLog = "Dumpfile " & _dumpFile.FullPath & " is incorrect."
                    CommonFunction.PrintLog(dumpLog)
                End If

                dumpLog = "Ra->Read Dump"
                CommonFunction.PrintLog(dumpLog)
                dumpLog = "Ra->  RunningSetupIndex=" & _dumpFile.RunningSetupIndex
                CommonFunction.PrintLog(dumpLog)
                dumpLog = "Ra->  ListViewSetupIndex=" & _dumpFile.ListViewSetupIndex
                CommonFunction.PrintLog(dumpLog)
                dumpLog = "Ra->  SetupStatus=" & _dumpFile.SetupStatus
                CommonFunction.PrintLog(dumpLog)
                dumpLog = "Ra->  RunningSetupFileName=" & _dumpFile.RunningSetupFileName
                CommonFunction.PrintLog(dumpLog)
                dumpLog = "Ra->  StepVisibleProducts=" & _dumpFile.StepVisibleProducts
                CommonFunction.PrintLog(dumpLog)
                dumpLog = "Ra->  CountVisibleProducts=" & _dumpFile.CountVisibleProducts
                CommonFunction.PrintLog(dumpLog)

                _runningSetupIndex = _dumpFile.RunningSetupIndex
                If Not _dcInstallation Is Nothing Then
                    _dcInstallation.InstallList.ActualPositionProductCode = _dumpFile.ListViewSetupIndex
                End If
                _setupStatusId = _dumpFile.SetupStatus
                _runningSetupFileName = _dumpFile.RunningSetupFileName
                VisibleProductsStep = _dumpFile.StepVisibleProducts
                VisibleProductsCount = _dumpFile.CountVisibleProducts

                CommonFunction.PrintLog("Installation status loaded. Continue with setup.")
                CommonFunction.PrintLog("-------------------------------------------------------")
                CommonFunction.PrintLog(String.Empty)
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "LoadInstallationStatus", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Merges the Secon XML list returned in the option file into the product's list. A
        ''' matching XmlString, ignoring case, updates InstallDir and CommonDir. An unknown one is
        ''' appended, flagged as passing its term check on both sides, and given the same
        ''' directories.
        ''' </summary>
        Private Sub LookForSeconXmlFilesInOpResults()
            Dim isXmlEqual As Boolean
            Try
                If _optionFileProduct.SsfProductSeconXmLs.XmlCount <> 0 Then

                    Dim index As Integer
                    Dim i As Integer
                    For i = 0 To _optionFileProduct.SsfProductSeconXmLs.XmlCount - 1
                        For index = 0 To _ssfProductActual.SeConSecurityXml.XmlCount - 1

                            If _ssfProductActual.SeConSecurityXml.XmlItem(index) IsNot Nothing AndAlso _
                                String.Equals(_ssfProductActual.SeConSecurityXml.XmlItem(index).XmlString, _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlString, StringComparison.OrdinalIgnoreCase) Then

                                CommonFunction.PrintLog("Change for XML " & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlString)

                                CommonFunction.PrintLog("Change InstallDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir)
                                _ssfProductActual.SeConSecurityXml.XmlItem(index).InstallDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir

                                CommonFunction.PrintLog("Change CommonDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir)
                                _ssfProductActual.SeConSecurityXml.XmlItem(index).CommonDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir

                                isXmlEqual = True
                                Exit For
                            End If
                        Next

                        If Not isXmlEqual Then
                            ' The count before AddXmlFile is the index the new item receives.
                            index = _ssfProductActual.SeConSecurityXml.XmlCount

                            _optionFileProduct.SsfProductSeconXmLs.XmlItemCheckTermResult(i) = True

                            CommonFunction.PrintLog("Add XML " & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlString)
                            _ssfProductActual.SeConSecurityXml.AddXmlFile(_optionFileProduct.SsfProductSeconXmLs.XmlItem(i).XmlString)

                            _ssfProductActual.SeConSecurityXml.XmlItemCheckTermResult(index) = True

                            CommonFunction.PrintLog("With InstallDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir)
                            _ssfProductActual.SeConSecurityXml.XmlItem(index).InstallDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).InstallDir

                            CommonFunction.PrintLog("With CommonDir=" & _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir)
                            _ssfProductActual.SeConSecurityXml.XmlItem(index).CommonDir = _optionFileProduct.SsfProductSeconXmLs.XmlItem(i).CommonDir

                        Else

                            ' Reset so the next option-file entry starts out unmatched.
                            isXmlEqual = False
                        End If
                    Next
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "LookForSeconXmlFilesInOpResults", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' End sequence of the run. The Static flag makes the closing work run once per instance:
        ''' license update and transfer, global start-on-end programs, SSC, zone-check reset,
        ''' component check and the SMC report. The final part, calling the dialog's next step or
        ''' raising InstallFinished, runs on every call.
        ''' </summary>
        Private Sub PrepareEndForm()
            Static endIsCalled As Boolean
            Try
                If Not endIsCalled Then

                    endIsCalled = True
                    _IsOkToClose = True

                    'Property Changes (Clsinitialize Class)
                    FormEndStatus()

                    'DoEvents to get the screen on screen asap
                    Application.DoEvents()

                    'The repositories are transferred by the licensemanager program,
                    'but for safety the incoming directory which is needed is created.
                    PublicInstances.PLicenseManager.UpdateRepository()

                    ' The license transfer is skipped in silent mode, after a cancel, in
                    ' unattended mode, and when setups.ini sets no license handling.
                    If Not PublicInstances.PCommandline.SilentMode AndAlso Not PublicVariable.PIsCancel Then
                        If _setupsIni.LicenseManagerHandling <> RsEnums.LicenseManagerHandling.None AndAlso Not IsUnattendedInstallation Then
                            'Launch the newest License Manager
                            PublicInstances.PLicenseManager.TransferXmlToLicenseManager( _
                            _ssfProducts.GetFirstProduct.AuthorDrive, _
                            _ssfProducts.GetFirstProduct.AuthorDestDrive, _
                            _setupsIni.LicenseManagerCaption, _
                            _setupsIni.DialogTopImage, _
                            _mainTemplateData.MainDialog.Handle.ToInt32())
                        Else
                            CommonFunction.PrintLog("LicenseManagerHandling is in this bundle -1. No licensing for this bundle. Setting is in Setups.ini.")
                        End If
                    End If
                    Application.DoEvents()
                    CheckGlobalStartAppOnEnd()
                    ExecuteSsc()
                    EndEnviromentSettingsNoZoneChecks()
                    CheckComponenteInstallations()

                    ' Under SMC control the outcome is reported. Success requires that the run was
                    ' not cancelled and no setup failed; failed setups are reported on a single
                    ' line.
                    If PublicInstances.PCommandline.UnderSmcControl Then
                        If Not PublicVariable.PIsCancel Then
                            If Not String.IsNullOrEmpty(PublicVariable.PSetupsFailed) Then
                                PublicInstances.PSilentMode.WriteSuccess(False)
                                PublicInstances.PSilentMode.WriteErrorGeneral(PublicVariable.PSetupsFailed.Replace(Environment.NewLine, " "))
                            Else
                                PublicInstances.PSilentMode.WriteSuccess(True)
                            End If
                        Else
                            PublicInstances.PSilentMode.WriteSuccess(False)
                            PublicInstances.PSilentMode.WriteErrorGeneral("The user cancel setup installation.")
                            PublicInstances.PSilentMode.WriteErrorCode("1002")
                        End If
                    End If

                End If

                Application.DoEvents()

                If _dcInstallation IsNot Nothing Then
                    _dcInstallation.CallNextDialog()
                Else
                    RaiseEvent InstallFinished()
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "PrepareEndForm", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Handles a user cancel between items. If start-on-end items remain in the action list,
        ''' CheckForStartOnEndPrograms moves the index to them and nothing ends here. Otherwise the
        ''' run is marked cancelled and the end sequence starts; closing is allowed when a restart
        ''' is recommended.
        ''' </summary>
        Private Sub PrepareToAbord()
            Try
                If Not CheckForStartOnEndPrograms() Then
                    If PublicVariable.PIsRestartRecommended Then
                        _IsOkToClose = True
                    End If
                    PublicVariable.PIsCancel = True
                    PrepareEndForm()
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "PrepareToAbord", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Saves the state needed to resume, registers the restart, then reboots, or under SMC
        ''' control asks the controller to. isCallSameSetup steps the index back so the current item
        ''' runs again with paramAfterReboot appended. isProductIndex keeps the current index so the
        ''' next item follows; with neither flag the current index is stored as well. At the end
        ''' _isFinished is set and KillApplication is called.
        ''' </summary>
        Private Sub Reboot(Optional ByRef isProductIndex As Boolean = False, _
                           Optional ByRef isCallSameSetup As Boolean = False, _
                           Optional ByRef paramAfterReboot As String = "")
            Dim rebootRunEntries As New RebootRun
            Dim logText As String = String.Empty
            Try

                SetTimerEnabled(False)

                If isCallSameSetup Then
                    ' JobTimerTimer increments before picking, so storing index minus 1 reruns the
                    ' same item: running index 4 is stored as 3 and becomes 4 again. At index 0 it
                    ' becomes -1, and the parameters are appended to the first item.
                    _runningSetupIndex -= 1

                    If _runningSetupIndex = -1 Then
                        logText = _ssfMain.ActionList.Item(0)
                    Else
                        logText = _actualProductCode
                    End If

                    ' The after-reboot text is appended to the product's stored parameters with
                    ' one space; for example, /s and /x give /s /x.
                    _ssfProducts.Key(logText).SetupFileParameters = _ssfProducts.Key(logText).SetupFileParameters.Trim() & " " & paramAfterReboot.Trim()
                    _dumpFile.RunningSetupIndex = _runningSetupIndex
                    If Not _dcInstallation Is Nothing Then
                        _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                    End If

                    _dumpFile.SetupStatus = _setupStatusId
                    _dumpFile.RunningSetupFileName = _runningSetupFileName
                    WriteRegRunOnce()
                Else
                    logText = "Ra->Rebootwish ProductCode=" & _actualProductCode
                    CommonFunction.PrintLog(logText)
                    logText = "Ra->Reboot Status:"
                    CommonFunction.PrintLog(logText)
                    If Not _dcInstallation Is Nothing Then
                        logText = "Ra->  Position=" & _dcInstallation.InstallList.ActualPositionProductCode
                        CommonFunction.PrintLog(logText)
                    End If

                    logText = "Ra->  RunningSetupIndex=" & _runningSetupIndex
                    CommonFunction.PrintLog(logText)
                    logText = "Ra->  RunningSetupFileName=" & _runningSetupFileName
                    CommonFunction.PrintLog(logText)
                    logText = "Ra->  SetupStatus=" & _setupStatusId
                    CommonFunction.PrintLog(logText)

                    ' The previous visible product is marked done, so after the restart the list
                    ' does not show it as running.
                    If Not IsNothing(_lastVisibleProduct) AndAlso _
                        (Not String.Equals(_lastVisibleProduct.ProductCode, _actualProductCode, StringComparison.OrdinalIgnoreCase) AndAlso _
                        (_lastVisibleProduct.IconInstall = RsEnums.CheckBoxIcons.Run OrElse _lastVisibleProduct.IconInstall = RsEnums.CheckBoxIcons.Point)) Then

                        _lastVisibleProduct.IconInstall = RsEnums.CheckBoxIcons.Ok
                    End If

                    If isProductIndex Then
                        _ssfProductActual.SetupFileParameters = _ssfProductActual.SetupFileParameters.Trim

                        If Not _dcInstallation Is Nothing Then
                            _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                        End If
                        _dumpFile.RunningSetupIndex = _runningSetupIndex 'can go only if the _RunningSetupIndex isn't increased after reboot

                        _dumpFile.RunningSetupFileName = _runningSetupFileName
                        _dumpFile.SetupStatus = _setupStatusId

                        WriteRegRunOnce()
                    Else
                        ' Taken when the index is within the list and there is more than one item.
                        ' Otherwise the branch below stores the same values plus the file name and
                        ' status.
                        If _runningSetupIndex <= _ssfMain.ActionList.Count AndAlso _ssfMain.ActionList.Count > 1 Then
                            If Not _ssfProductActual Is Nothing AndAlso Not _ssfProductActual.HideInstall Then

                                logText = "Ra->  Reboot change status if product is visible:"
                                CommonFunction.PrintLog(logText)

                                If Not _dcInstallation Is Nothing Then
                                    logText = "Ra->  new Position=" & _dcInstallation.InstallList.ActualPositionProductCode
                                    CommonFunction.PrintLog(logText)
                                End If

                                logText = "Ra->  new RunningSetupIndex=" & _runningSetupIndex + 1
                                CommonFunction.PrintLog(logText)
                                _dumpFile.RunningSetupIndex = _runningSetupIndex + 1

                                If Not _dcInstallation Is Nothing Then
                                    _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                                End If

                                WriteRegRunOnce()
                            Else
                                logText = "Ra->Reboot change status if product is not visible:"
                                CommonFunction.PrintLog(logText)
                                If Not _dcInstallation Is Nothing Then
                                    logText = "Ra->  new Position=" & _dcInstallation.InstallList.ActualPositionProductCode
                                    CommonFunction.PrintLog(logText)
                                End If
                                logText = "Ra->  new RunningSetupIndex=" & _runningSetupIndex
                                CommonFunction.PrintLog(logText)
                                logText = "Ra->  set RebootAfterInstall=False"
                                CommonFunction.PrintLog(logText)

                                If Not _ssfProductActual Is Nothing Then
                                    _ssfProductActual.RebootAfterInstall = False
                                End If
                                _dumpFile.RunningSetupIndex = _runningSetupIndex

                                If Not _dcInstallation Is Nothing Then
                                    _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                                End If

                            End If
                            ' Whatever the branch above wrote, the current index is stored here,
                            ' so the next item follows after the restart.
                            _dumpFile.RunningSetupIndex = _runningSetupIndex

                            If Not _dcInstallation Is Nothing Then
                                _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                            End If

                            WriteRegRunOnce()
                        Else
                            _dumpFile.RunningSetupIndex = _runningSetupIndex
                            If Not _dcInstallation Is Nothing Then
                                _dumpFile.ListViewSetupIndex = _dcInstallation.InstallList.ActualPositionProductCode
                            End If

                            _dumpFile.RunningSetupFileName = _runningSetupFileName
                            _dumpFile.SetupStatus = _setupStatusId
                            WriteRegRunOnce()
                        End If
                    End If
                End If

                CommonFunction.PrintLog("Ra->Step visible products=" & VisibleProductsStep)
                CommonFunction.PrintLog("Ra->Count visible products=" & VisibleProductsCount)

                _dumpFile.StepVisibleProducts = VisibleProductsStep
                _dumpFile.CountVisibleProducts = VisibleProductsCount

                _dumpFile.CreateDumpFile(_mainTemplateData)

                rebootRunEntries.SaveRunEntries(_setupsIni.RebootRunEntriesObject)
                rebootRunEntries.SaveOtherEntries(_setupsIni.RebootRunOtherEntriesObject)

                ' Under SMC control no reboot happens here. The controller is told to reboot and
                ' to call Setup.exe with the arguments needed to continue.
                If PublicInstances.PCommandline.UnderSmcControl Then

                    PublicInstances.PSilentMode.WriteReboot(SilentMode.Reboot.RebootBetween)
                    PublicInstances.PSilentMode.WriteRebootCall(PublicVariable.PHomePath & "Setup.exe")

                    PublicInstances.PSilentMode.WriteRebootCallParameter("/RebootMode /undersmccontrol /SilentMode=" & PublicInstances.PCommandline.RaAutoFullPath & " /SetupsIniPath=" & _setupsIni.Path)

                    PublicInstances.PSilentMode.WriteContinueAfterReboot(False)

                Else

                    ' The reboot message is shown only in interactive runs without automatic
                    ' reboots.
                    If Not PublicVariable.PIsAutoReboot AndAlso Not PublicInstances.PCommandline.InvisibleMode AndAlso Not PublicInstances.PCommandline.AutoBetweenReboot Then
                        MessageFunction.Msg(_rebootMessage, MsgBoxStyle.Exclamation, _setupsIni.AppTitle)
                    End If

                    PublicInstances.PSystemExtensions.RebootSystem(_setupsIni.DeleteFileWhenReboot)

                End If

                ' With IsOkToClose False, a close request during shutdown saves state instead of
                ' running the end sequence.
                _IsOkToClose = False
                _isFinished = True

                CommonFunction.KillApplication(11641)

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "Reboot", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Uninstalls the product's previous version by MSI product code: msiexec /x runs quietly
        ''' with ADS_DEINST=1 and any extra parameters, and is waited for. Afterwards the setup's
        ''' uninstall entries for the upgrade code and the listed codes are removed. _isRunDeinstall
        ''' is set so that CheckResults does not treat a missing result as failure.
        ''' </summary>
        Private Sub RunMsiUninstall()
            Dim uninstallFile = String.Empty
            Dim uninstallParameter = String.Empty
            Dim logText As String
            Try
                _isRunDeinstall = True

                PublicVariable.PIsAlreadyDeinstalled = False

                If Not _ssfProductActual.HideInstall Then
                    If Not _dcInstallation Is Nothing Then
                        _dcInstallation.InstallList.PositionChangeText(InstallListText.Uninstall)
                    End If
                End If

                logText = Environment.NewLine & "------------- b e g i n - u n i n s t a l l - m s i ------------"
                CommonFunction.PrintLog(logText)
                ' PSystemDir is joined directly to the file name, so it must end with a backslash.
                uninstallFile = PublicVariable.PSystemDir & "MSIExec.exe"

                uninstallParameter = "/x " & _ssfProductActual.UninstallProductCode & " ADS_DEINST=1 /qn " & _ssfProductActual.UninstallAddParameter
                logText = "Uninstall guid     : " & _ssfProductActual.UninstallProductCode
                CommonFunction.PrintLog(logText)
                logText = "Uninstall file     : " & uninstallFile
                CommonFunction.PrintLog(logText)
                logText = "Uninstall parameter: " & uninstallParameter
                CommonFunction.PrintLog(logText)
                _shellAdapter.CallShellExeAndWait(_mainHWnd, uninstallFile, uninstallParameter, False, False, String.Empty)
                _uninstallEntries.DelRsUninstallEntriesUpgradeCode(_ssfProductActual.VersionIni.UpgradeCode, _setupsIni.UninstallKey)
                DelRsUninstallProductCodeInList()
                logText = "--------------- e n d - u n i n s t a l l - m s i ------------" & Environment.NewLine
                CommonFunction.PrintLog(logText)
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "RunMSIUninstall", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Starts the setup for the given product code along one of four paths. An uninstall-only
        ''' component clears its client list and runs the MSI uninstall. A component writes the
        ''' interface registry values and runs synchronously, with -silent in invisible mode. An
        ''' MsiUninstall product runs synchronously. Any other product starts without waiting, and
        ''' its Process is returned for polling. An empty setup file returns Nothing, as does an
        ''' exception, after the file-not-found text is shown (unless invisible) and logged.
        ''' </summary>
        Private Function RunSetup(ByVal ssfCode As String) As Process
            Dim setupFile As String = String.Empty
            Dim setupParam As String = String.Empty
            Dim setupProcess As Process = Nothing
            Dim text As String = String.Empty
            Dim ssfProductCurrent As New SsfProduct
            Dim hideParam As Boolean = True


            Try
                ssfProductCurrent = _ssfProducts.Key(ssfCode)

                ' In invisible mode the product decides whether its window stays hidden; hideParam
                ' is passed to every shell call below.
                If PublicInstances.PCommandline.InvisibleMode Then
                    hideParam = ssfProductCurrent.HideWindowInvisibleMode()
                    CommonFunction.PrintLog("Set HideWindowInvisibleMode=" & ssfProductCurrent.HideWindowInvisibleMode())
                End If

                ' The current directory is switched to the setup file's folder before the start.
                ChangeActualDir(ssfProductCurrent.SetupFile)
                CommonFunction.PrintLogSubHeader(" TimeStamp - Start Product=" & String.Format("{0:T}", Now) & _
                                                 " (hh:mm:ss)" & Environment.NewLine)

                If Not String.IsNullOrEmpty(ssfProductCurrent.SetupFile) Then
                    setupFile = ssfProductCurrent.SetupFile
                    setupParam = PublicInstances.PPlaceholder.CheckForPlaceholder(ssfProductCurrent.SetupFileParameters)

                    CommonFunction.PrintLog("Call setup with parameter=" & setupFile & " " & setupParam)
                    'Show Progress only in SMC control
                    If PublicInstances.PCommandline.UnderSmcControl Then
                        ' The SMC progress line shows the visible step, for example
                        ' Description%%STEP=3/7; hidden items do not report one.
                        If Not ssfProductCurrent.HideInstall Then

                            PublicInstances.PSilentMode.WriteProgress(ssfProductCurrent.Description & "%%STEP=" & VisibleProductsStep & "/" & VisibleProductsCount)
                        End If
                        If ssfProductCurrent.SimcoMsgAgentServiceDown Then
                            PublicInstances.PSilentMode.WriteMsgAgentServiceDown()
                        End If
                    End If

                    If ssfProductCurrent.FileType = SsfProduct.FileTypes.Component AndAlso ssfProductCurrent.UninstallOnlyUninstall Then
                        CommonFunction.PrintLog("Component->OnlyUninstall Uninstall_ComponentRegKeyName=" & ssfProductCurrent.UninstallComponentRegKeyName & "Uninstall_Is64Bit=" & ssfProductCurrent.UninstallIs64Bit)
                        If EraseComponentClientList(ssfProductCurrent.UninstallComponentRegKeyName, ssfProductCurrent.UninstallIs64Bit) Then
                            UnInstallComponent(ssfProductCurrent.UninstallString)
                        End If
                    ElseIf ssfProductCurrent.FileType = SsfProduct.FileTypes.Component Then
                        If ssfProductCurrent.ComponentOsPlatform = SsfProduct.SsfComponentOsPlatform.Bit64 Then
                            SetComponentInterface(True, ssfProductCurrent.Languages)
                        Else
                            SetComponentInterface(False, ssfProductCurrent.Languages)
                        End If
                        If PublicInstances.PCommandline.InvisibleMode Then
                            setupParam = "-silent " & setupParam.Trim()
                        End If
                        _shellAdapter.CallShellExeAndWait(_mainHWnd, setupFile, setupParam, ssfProductCurrent.HideWindow(), ssfProductCurrent.ShowDialogWait, ssfProductCurrent.WorkDir, False, True, hideParam)
                    Else
                        If ssfProductCurrent.MsiUninstall Then

                            _shellAdapter.CallShellExeAndWait(_mainHWnd, setupFile, setupParam, ssfProductCurrent.HideWindow(), ssfProductCurrent.ShowDialogWait, ssfProductCurrent.WorkDir, False, False, hideParam)
                        Else

                            ' A short pause follows the start, before JobTimerTimer takes its
                            ' first exit-code sample.
                            setupProcess = _shellAdapter.CallShellExe(_mainHWnd, setupFile, setupParam, ssfProductCurrent.HideWindow(), ssfProductCurrent.ShowDialogWait, ssfProductCurrent.WorkDir, False, hideParam)
                            CommonFunction.Wait(2)
                        End If
                    End If

                Else
                    setupProcess = Nothing
                End If
                ' Uninstall entries listed for deletion are removed after every path, including an
                ' empty setup file.
                DelRsUninstallProductCodeInList()
                Return setupProcess
            Catch ex As System.Exception
                If Not String.IsNullOrEmpty(ssfProductCurrent.SetupFile) Then
                    text = _fileNotFoundMessage1 & Environment.NewLine & ssfProductCurrent.SetupFile
                    If Not PublicInstances.PCommandline.InvisibleMode Then
                        MessageFunction.Msg(text, MsgBoxStyle.Critical)
                    End If
                Else
                    text = _fileNotFoundMessage1
                End If
                CommonFunction.PrintLog("FileNotFoundMsg: " & text)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Checks if the uninstall should run in msi or old way.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub RunUninstall()
            ' Products with UninstallOverUpgradeCode use the MSI uninstall by product code; all
            ' others use the uninstall string from the registry.
            Try
                If _ssfProductActual.UninstallOverUpgradeCode Then
                    RunMsiUninstall()
                Else
                    RunUninstallOld()
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "RunUninstall", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Uninstalls the previous version found under the Windows uninstall key named by
        ''' DeinstallName, using its UninstallString. Products without a DeinstallName, or without
        ''' such an entry, are ignored. The parameters are adjusted unless
        ''' DeinstallIgnoreCommandLine is set; in that case DeinstallParam replaces them.
        ''' </summary>
        Private Sub RunUninstallOld()
            Dim uninstallName = String.Empty
            Dim uninstallEntry = String.Empty
            Dim uninstallFile = String.Empty
            Dim uninstallParameter = String.Empty
            Dim logText As String
            Dim curPos As Integer
            Try
                PublicVariable.PIsAlreadyDeinstalled = False
                uninstallName = _ssfProductActual.DeinstallName.Trim()

                'Ignore products which were not installed on the system
                If Not String.IsNullOrEmpty(uninstallName) Then
                    If Not _dcInstallation Is Nothing Then
                        _dcInstallation.InstallList.PositionChangeText(InstallListText.Uninstall)
                    End If
                    Application.DoEvents()
                    _registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, uninstallName)
                    uninstallEntry = _registry.GetValue(Of String)("UninstallString", Nothing)

                    If Not String.IsNullOrEmpty(uninstallEntry) Then
                        _isRunDeinstall = True
                        logText = Environment.NewLine & "------------- b e g i n - u n i n s t a l l - o l d e r w a y ------------"
                        CommonFunction.PrintLog(logText)
                        logText = "Uninstall  : " & uninstallName
                        CommonFunction.PrintLog(logText)
                        If GetFileExe(uninstallEntry, uninstallFile, uninstallParameter) Then

                            If Not _ssfProductActual.DeinstallIgnoreCommandLine Then
                                If Not _ssfProductActual.DeinstallParam = "/OR" Then
                                    ' A -f switch gets -a -y inserted before it: parameters " -f
                                    ' x" become "-a -y -f x". Without -f, an msiexec call takes
                                    ' DeinstallParam alone, and any other program gets it
                                    ' appended. DeinstallParam /OR replaces everything with "
                                    ' /OR".
                                    curPos = uninstallParameter.IndexOf(" -f", StringComparison.OrdinalIgnoreCase)
                                    If curPos > -1 Then
                                        uninstallParameter = uninstallParameter.Substring(0, curPos) & If(curPos > 0, " ", "") & "-a -y " & uninstallParameter.Substring(curPos + 1)
                                    Else
                                        curPos = uninstallFile.IndexOf("MsiExec.exe", StringComparison.OrdinalIgnoreCase)
                                        If curPos > -1 Then
                                            uninstallParameter = _ssfProductActual.DeinstallParam
                                        Else
                                            uninstallParameter = uninstallParameter & _ssfProductActual.DeinstallParam
                                        End If
                                    End If
                                Else
                                    uninstallParameter = " /OR"
                                End If
                            Else
                                uninstallParameter = _ssfProductActual.DeinstallParam
                            End If
                            logText = "Registry uninstallstring: " & uninstallEntry
                            CommonFunction.PrintLog(logText)

                            logText = "Uninstall call: " & uninstallFile & " " & uninstallParameter
                            CommonFunction.PrintLog(logText)

                            _shellAdapter.CallShellExeAndWait(_mainHWnd, uninstallFile, uninstallParameter, False, False, String.Empty)

                            ' After the uninstaller returns, the setup's uninstall entries for
                            ' this product's code are removed.
                            _uninstallEntries.DelRsUninstallEntries(_ssfProductActual.ProductCode, _setupsIni.UninstallKey)
                            DelRsUninstallProductCodeInList()
                            logText = "--------------- e n d - u n i n s t a l l - o l d e r w a y ------------"
                            CommonFunction.PrintLog(logText)
                        End If
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "RunUninstallOld", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Decides whether Secon runs, from the setups.ini setting and the product's setting.
        ''' Product values Rahmensetup and ProductSetup give True and None gives False, whatever
        ''' setups.ini says. NoParameter gives True only when setups.ini says Rahmensetup or
        ''' ProductSetup. Any setups.ini value outside the four listed gives False.
        ''' </summary>
        Private Function SeconExecute(ByVal product As SsfProduct) As Boolean
            Try
                Select Case _setupsIni.SeconHandling
                    Case SetupsIniEnums.SeconHandling.NoParameter
                        'no param in setups.ini (setting get this value during start of ra.exe)
                        Select Case product.SeconHandling
                            Case SetupsIniEnums.SeconHandling.NoParameter
                                'no param in setups.ini and in ssf for current product
                                Return False
                            Case SetupsIniEnums.SeconHandling.None
                                'no param in setups.ini but None in ssf for current product
                                Return False
                            Case SetupsIniEnums.SeconHandling.Rahmensetup
                                'only Rahmensetup.exe executes Secon
                                Return True
                            Case SetupsIniEnums.SeconHandling.ProductSetup
                                'ProductSetupls must  execute his Secon files by ProductSetup.exe
                                Return True
                            Case Else
                                Return False
                        End Select
                    Case SetupsIniEnums.SeconHandling.None
                        Select Case product.SeconHandling
                            Case SetupsIniEnums.SeconHandling.NoParameter
                                'None in setups.ini (Secon isn't executed by default from RaSetup.exe)
                                Return False
                            Case SetupsIniEnums.SeconHandling.None
                                'None in setups.ini and in ssf for current product
                                Return False
                            Case SetupsIniEnums.SeconHandling.Rahmensetup
                                'only Rahmensetup.exe executes Secon
                                Return True
                            Case SetupsIniEnums.SeconHandling.ProductSetup
                                'ProductSetupls must  execute his Secon files by ProductSetup.exe
                                Return True
                            Case Else
                                Return False
                        End Select
                    Case SetupsIniEnums.SeconHandling.Rahmensetup
                        'Secon is executed only by Rahmensetup.exe
                        Select Case product.SeconHandling
                            Case SetupsIniEnums.SeconHandling.NoParameter
                                'Rahmensetup in setups.ini and None only in Setups.ini) 
                                Return True
                            Case SetupsIniEnums.SeconHandling.None
                                'None in setups.ini and in ssf for current product
                                Return False
                            Case SetupsIniEnums.SeconHandling.Rahmensetup
                                'only Rahmensetup.exe executes Secon
                                Return True
                            Case SetupsIniEnums.SeconHandling.ProductSetup
                                'ProductSetupls must  execute his Secon files by ProductSetup.exe
                                Return True
                            Case Else
                                Return False
                        End Select
                    Case SetupsIniEnums.SeconHandling.ProductSetup
                        'ProductSetup
                        'Secon is executed only by his own ProductSetup.exe
                        Select Case product.SeconHandling
                            Case SetupsIniEnums.SeconHandling.NoParameter
                                'Rahmensetup in setups.ini and None only in Setups.ini) 
                                Return True
                            Case SetupsIniEnums.SeconHandling.None
                                'None in setups.ini and in ssf for current product
                                Return False
                            Case SetupsIniEnums.SeconHandling.Rahmensetup
                                'only Rahmensetup.exe executes Secon
                                Return True
                            Case SetupsIniEnums.SeconHandling.ProductSetup
                                'ProductSetupls must  execute his Secon files by ProductSetup.exe
                                Return True
                            Case Else
                                Return False
                        End Select
                    Case Else
                        Return False
                End Select
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "SeconExecute", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Marks the current product as failed: for visible items its row, comment and icon, and in
        ''' every case the failed list and the log. For installs it then reports a start failure
        ''' when isFailedSetup is set. Otherwise, for a critical component, it shows or reports the
        ''' critical message, allows closing and returns True. Every other case returns False, so
        ''' callers read True as stop the run.
        ''' </summary>
        Private Function SetCaptionDontSucceeded(Optional ByRef isFailedSetup As Boolean = False) As Boolean
            Try
                SetCaptionDontSucceeded = False
                If Not _ssfProductActual.HideInstall Then

                    If Not _dcInstallation Is Nothing Then
                        _dcInstallation.InstallList.PositionFailed()
                    End If
                    _ssfProductActual.InstallationComment = _
                                            _resources.GetResource(Resources.ResourceId.Installationfailed)
                    _ssfProductActual.IconInstall = RsEnums.CheckBoxIcons.ErrorIcon

                End If

                PublicVariable.PSetupsFailed = PublicVariable.PSetupsFailed & "   " & _
                                               _ssfProductActual.Description & _
                                               Environment.NewLine

                CommonFunction.PrintLog("SetupFailed=" & _ssfProductActual.Description & _
                        " " & "ProductCode=" & _ssfProductActual.ProductCode)

                If PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation Then
                    If isFailedSetup Then
                        If Not PublicInstances.PCommandline.InvisibleMode Then
                            MessageFunction.Msg(_setupFailedMessage & _
                                                Environment.NewLine & _
                                                _runningSetupFileName, MsgBoxStyle.Critical)
                        End If
                        CommonFunction.PrintLog("Error: Could not start program: " & _
                                          _runningSetupFileName)
                    Else
                        CommonFunction.PrintLog("Critical message = " & PublicVariable.PInstallType)
                        If _ssfProductActual.IsCriticalComponent Then

                            If Not PublicInstances.PCommandline.InvisibleMode AndAlso Not PublicInstances.PCommandline.UnderSmcControl Then
                                MessageFunction.Msg(_criticalComponentFailedMessage1 & Environment.NewLine & _ssfProductActual.Description & Environment.NewLine & _criticalComponentFailedMessage2, MsgBoxStyle.Critical)
                            End If

                            If PublicInstances.PCommandline.UnderSmcControl Then
                                PublicInstances.PSilentMode.WriteError("Critical component: " & _criticalComponentFailedMessage1 & " " & _ssfProductActual.Description & ". " & _criticalComponentFailedMessage2, "")
                            End If

                            CommonFunction.PrintLog("CriticalComponent: " & _criticalComponentFailedMessage1 & Environment.NewLine & _ssfProductActual.Description & Environment.NewLine & _criticalComponentFailedMessage2)
                            _IsOkToClose = True
                            SetCaptionDontSucceeded = True
                        End If
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "SetCaptionDontSucceeded", String.Empty, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the client name and setup language into the component setup key in the chosen
        ''' view. CheckComponentResult reads the results from the same key after the setup.
        ''' </summary>
        Private Sub SetComponentInterface(ByRef is64Bit As Boolean, ByRef setupLanguage As String)
            Dim interfaceRegistry As New Registry()
            Try
                interfaceRegistry.SetRegPath(Registry.KnownRegPath.SiemensSharedToolsCompSetup)
                interfaceRegistry.SetRegView(is64Bit)
                interfaceRegistry.SetValue(Registry.KnownRegStringValue.Client, "RAHMENSETUP")

                CommonFunction.PrintLog(" Component Interface:")
                CommonFunction.PrintLog("      Is64Bit=" & is64Bit)
                CommonFunction.PrintLog("      Client=Rahmensetup")

                interfaceRegistry.SetValue(Registry.KnownRegStringValue.SetupLanguage, setupLanguage)
                CommonFunction.PrintLog("      SetupLanguage=" & setupLanguage)

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "SetComponentInterface", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Writes the pack version below setups.ini PackVersionKey in HKLM, in the 32-bit view and,
        ''' on a 64-bit OS, also in the 64-bit view. Nothing happens when no key is configured. The
        ''' shared _registry instance is left with the changed view and path.
        ''' </summary>
        Private Sub SetRegistryPackVersionKey()

            Try
                If Not String.IsNullOrEmpty(_setupsIni.PackVersionKey) Then
                    CommonFunction.PrintLogHeader("Set Packversion")
                    CommonFunction.PrintLog(" RegKey=" & _setupsIni.PackVersionKey & _
                                        " Value=" & _setupsIni.PackVersion)
                    _registry.SetRegView(False)
                    _registry.SetRegPath(_setupsIni.PackVersionKey, RegistryEx.MsiRootKey.LocalMachine)
                    _registry.SetValue(Of String)(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsPackVersion), _setupsIni.PackVersion)
                    If PublicInstances.POsExtensions.Is64BitOs Then
                        CommonFunction.PrintLog(" RegKey 64Bit=" & _setupsIni.PackVersionKey & _
                                                " Value=" & _setupsIni.PackVersion)
                        _registry.SetRegView(True)
                        _registry.SetRegPath(_setupsIni.PackVersionKey, RegistryEx.MsiRootKey.LocalMachine)
                        _registry.SetValue(Of String)(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsPackVersion), _setupsIni.PackVersion)
                    End If
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "SetRegistryPackVersionKey", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Loads the localized messages before any handler can show them. The reboot message joins
        ''' three resources, with placeholders expanded in the second.
        ''' </summary>
        Private Sub SetTexts()
            Try
                _fileNotFoundMessage1 = _resources.GetResource(Resources.ResourceId.Filenotfoundmsg)
                _fileNotFoundMessage2 = _resources.GetResource(Resources.ResourceId.Filenotfoundmsg2)
                _fileCheckMessage = _resources.GetResource(Resources.ResourceId.Filecheckmsg)
                _setupFailedMessage = _resources.GetResource(Resources.ResourceId.Setupfailedmsg)
                _criticalComponentFailedMessage1 = _resources.GetResource(Resources.ResourceId.Criticalcomponentfailed1)
                _criticalComponentFailedMessage2 = _resources.GetResource(Resources.ResourceId.Criticalcomponentfailed2)
                _rebootMessage =
                                            CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.Rebootmsg1)) & Environment.NewLine & _
                                            CommonFunction.MakeMultipleLine(PublicInstances.PPlaceholder.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Rebootmsg2), True)) & Environment.NewLine & _
                                            CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.Rebootmsg3))
                If Not _dcInstallation Is Nothing Then
                    _dcInstallation.InitText(_mainTemplateData)
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "SetTexts", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Fills the dialog list from the action list. Each existing item gets a description: the
        ''' resource text for ComponentPool, AlternativeDescription when set, else the product code.
        ''' Visible items are added with their restored Ok or error icon. VisibleProductsCount grows
        ''' only on a first start, because after a restart it comes from the dump file. Unknown
        ''' codes are logged.
        ''' </summary>
        Private Sub ShowToInstallPrograms()
            Dim actionProductCode As String = String.Empty
            Dim product As SsfProduct
            Try
                CheckWaitNode()
                For Each actionProductCode In _ssfMain.ActionList.GetList
                    If Not String.IsNullOrEmpty(actionProductCode) AndAlso _
                    _ssfProducts.ExistKey(actionProductCode) Then

                        product = _ssfProducts.Key(actionProductCode)

                        If String.Equals(product.ProductCode, "ComponentPool", StringComparison.OrdinalIgnoreCase) Then
                            product.Description = _resources.GetResource(Resources.ResourceId.Componentpool)
                        Else
                            If Not String.IsNullOrEmpty(product.Description) Then
                                If Not String.IsNullOrEmpty(product.AlternativeDescription) AndAlso Not String.IsNullOrEmpty(product.AlternativeDescription.Trim()) Then

                                    product.Description = product.AlternativeDescription
                                End If
                            Else
                                product.Description = product.ProductCode
                            End If
                        End If

                        If Not String.IsNullOrEmpty(product.Description) AndAlso _
                        Not product.HideInstall Then
                            If Not _dcInstallation Is Nothing Then
                                _dcInstallation.InstallList.PositionAdd(product.Description, product.ProductCode)
                                Select Case product.IconInstall
                                    Case RsEnums.CheckBoxIcons.ErrorIcon
                                        _dcInstallation.InstallList.PositionFailed2(product.ProductCode)
                                    Case RsEnums.CheckBoxIcons.Ok
                                        _dcInstallation.InstallList.PositionSuccesfull2(product.ProductCode)
                                End Select
                            End If
                            If Not PublicVariable.PIsContinuedAfterRestart Then
                                VisibleProductsCount += 1
                            End If
                        End If
                    Else
                        CommonFunction.PrintLog("ShowToInstallPrograms: not exist->" & actionProductCode)
                    End If
                Next
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "ShowToInstallPrograms", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' If setups.ini->ShowNodeSetting = true then 
        ''' add very first the Node Entry WaitNode with the Resource WaitText.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CheckWaitNode()
            ' Only the first action item matters. When it is hidden, a wait row keyed WaitNode is
            ' placed at the top, and JobTimerTimer switches its image when the first visible
            ' product starts.
            Dim productCode As String
            Try
                If _setupsIni.DialogInstallShowNodeSetting Then
                    productCode = _ssfMain.ActionList.Item(0)
                    If Not String.IsNullOrEmpty(productCode) AndAlso _
                    _ssfProducts.ExistKey(productCode) Then
                        If _ssfProducts.Key(productCode).HideInstall Then
                            If Not _dcInstallation Is Nothing Then
                                _dcInstallation.InstallList.PositionAdd(_mainTemplateData.Resources.GetResource(Resources.ResourceId.Waittext), "WaitNode")
                                If PublicInstances.PCommandline.RebootMode Then
                                    _dcInstallation.InstallList.Items(0).ImageIndex = 2 'Ready
                                Else
                                    _dcInstallation.InstallList.Items(0).ImageIndex = 1 'Wait
                                End If
                            End If
                        End If
                    End If

                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "CheckWaitNode", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Set in InitializeIntern for this process's environment;
        ''' EndEnviromentSettingsNoZoneChecks sets it back to 0 in the end sequence.
        ''' </summary>
        Private Sub StartEnviromentSettingsNoZoneChecks()
            'SEE_MASK_NOZONECHECKS this is a special flag for Rahmensetup 
            '1= no ZoneCheck 
            '0= ZoneCheck
            'default for ZoneCheck is 0
            Environment.SetEnvironmentVariable("SEE_MASK_NOZONECHECKS", "1")
        End Sub

        ''' <summary>
        ''' Runs msiexec from the system folder with the part of the uninstall string that starts at
        ''' /X, using a separate ShellAdapter, and waits for it. For example, MsiExec.exe /X{code}
        ''' gives /X{code}. An uninstall string without /X does nothing.
        ''' </summary>
        Private Sub UnInstallComponent(ByVal uninstallString As String)
            Dim uninstallFile As String = String.Empty
            Dim uninstallParameter As String = String.Empty
            Dim index As Integer

            Dim VBInstallCode As New ShellAdapter
            Dim logText As String
            Try
                index = uninstallString.IndexOf("/X", StringComparison.OrdinalIgnoreCase)
                If Not index = -1 Then
                    logText = Environment.NewLine & "------------- b e g i n - u n i n s t a l l - c o m p o n e n t------------"
                    CommonFunction.PrintLog(logText)

                    uninstallFile = PublicVariable.PSystemDir & "MSIExec.exe"
                    uninstallParameter = uninstallString.Substring(index)

                    logText = "Uninstall File     : " & uninstallFile
                    CommonFunction.PrintLog(logText)

                    logText = "Uninstall Parameter: " & uninstallParameter
                    CommonFunction.PrintLog(logText)

                    VBInstallCode.CallShellExeAndWait(_mainHWnd, uninstallFile, uninstallParameter, False, False, String.Empty, False, True)

                    logText = "--------------- e n d - u n i n s t a l l - c o m p o n e n t------------" & Environment.NewLine
                    CommonFunction.PrintLog(logText)

                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "UnInstallComponent", String.Empty, ex)
            End Try
        End Sub


        ''' <summary>
        ''' For each listed upgrade code, MsiFunctions finds the related installed product code. If
        ''' there is one, msiexec /x runs quietly with ADS_DEINST=1 and the item's extra parameters
        ''' and is waited for; upgrade codes with no installed product are skipped.
        ''' </summary>
        Private Sub UninstallProductsList()
            Dim uninstallName As String = String.Empty
            Dim uninstallFile As String = String.Empty
            Dim uninstallParameter As String = String.Empty
            Dim shellAdapter As New MsiFunctions

            Dim logText As String

            Try
                For Each uninstallProduct As SsfProductUninstallItem In _ssfProductActual.ListUninstallProducts
                    uninstallName = shellAdapter.RelatedProductCodes(uninstallProduct.UpgradeCode)
                    If Not String.IsNullOrEmpty(uninstallName) Then
                        logText = Environment.NewLine & "------------- b e g i n - u n i n s t a l l ------------"
                        CommonFunction.PrintLog(logText)
                        uninstallFile = PublicVariable.PSystemDir & "MSIExec.exe"

                        uninstallParameter = "/x " & uninstallName & " ADS_DEINST=1 /qn " & uninstallProduct.AddParameter
                        logText = "Uninstall guid     : " & uninstallName
                        CommonFunction.PrintLog(logText)
                        logText = "Uninstall file     : " & uninstallFile
                        CommonFunction.PrintLog(logText)
                        logText = "Uninstall parameter: " & uninstallParameter
                        CommonFunction.PrintLog(logText)

                        _shellAdapter.CallShellExeAndWait(_mainHWnd, uninstallFile, uninstallParameter, False, False, String.Empty, True)

                        logText = "--------------- e n d - u n i n s t a l l ------------" & Environment.NewLine
                        CommonFunction.PrintLog(logText)
                    End If
                Next
            Catch ex As System.Exception
                CommonFunction.PrintLogError("BlInstall", "UninstallProductsList", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Registers a restart of the setup from the setups.ini folder. Nothing is written under
        ''' SMC control, where the controller restarts it, or when a virtual installation ini is
        ''' loaded.
        ''' </summary>
        Private Sub WriteRegRunOnce()
            Dim registryCommon As New RegistryCommon
            Try
                If Not PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized AndAlso Not PublicInstances.PCommandline.UnderSmcControl Then
                    registryCommon.RebootWriteRegRunOnce(_mainTemplateData.Setupsini.Path)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlInstall", "WriteRegRunOnce", String.Empty, ex)
            End Try
        End Sub

        Private Sub _dumpFile_ProgressBarInitialize(ByRef addValue As Integer) Handles _dumpFile.ProgressBarInitialize

        End Sub

#Region "Event & ProperyChanged"

        Public Event EnableButtonCancel(ByRef value As Boolean)
        Public Event InstallFinished()

        ''' <summary>
        ''' Set from outside when the user cancels; JobTimerTimer reads it only after the current
        ''' item has finished.
        ''' </summary>
        Property CancelSetup() As Boolean

        ''' <summary>
        ''' True once closing may run the end sequence directly; while False, FormQueryUnload saves
        ''' state for a resume instead.
        ''' </summary>
        Property IsOkToClose() As Boolean

        ''' <summary>
        ''' Copied from PIsUnattendedInstallation in InitializeIntern. It limits start-on-end
        ''' programs and SSC to the allowed list and skips the license transfer.
        ''' </summary>
        Property IsUnattendedInstallation() As Boolean

        ''' <summary>
        ''' When True, no setup is started and closing is always allowed.
        ''' </summary>
        Property Test() As Boolean

        ''' <summary>
        ''' Exposes the polling timer used in interactive sessions.
        ''' </summary>
        Public ReadOnly Property JobTimer() As System.Windows.Forms.Timer
            Get
                Return myTimer
            End Get
        End Property

        ''' <summary>
        ''' Number of visible items. ShowToInstallPrograms counts it on a first start, the dump file
        ''' restores it after a restart, and RunSetup reports it with VisibleProductsStep as SMC
        ''' progress.
        ''' </summary>
        Public Property VisibleProductsCount() As Long

        ''' <summary>
        ''' Visible items started so far; it is stepped back by one before a reboot that reruns the
        ''' same item.
        ''' </summary>
        Public Property VisibleProductsStep() As Long

#End Region
#Region "Timer"

        ''' <summary>
        ''' Has the signature of the System.Timers.Timer Elapsed event and makes one JobTimerTimer
        ''' pass, the same as a WinForms tick.
        ''' </summary>
        Public Sub OnTimedEvent(ByVal source As Object, ByVal e As ElapsedEventArgs)
            JobTimerTimer()
        End Sub

#End Region

    End Class
End Namespace
