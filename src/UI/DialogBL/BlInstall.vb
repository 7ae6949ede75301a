' Lets the installation dialog close or interrupt itself around a reboot, and picks up again after
' the restart. FormQueryUnload turns the timer off and decides whether the window may close. When
' unloadMode is above 1, it writes how setup restarts, either into the silent-mode ini or through
' WriteRegRunOnce, then saves the reboot settings and a serialized copy of _ssfProducts.
' ReadRebootSettings reads that copy back and loads its saved values into the shared public state,
' the action list and the component pool. RunningSetupIndex points into _ssfMain.ActionList and is
' shared by CheckForStartOnEndPrograms and the restore.
Imports System.IO
Imports BkRegistry = Microsoft.Win32.Registry
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Threading
Imports Setup.Core
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports MainTemplateData = Siemens.Automation.Setup.RaSetup.Main.MainTemplateData

Namespace UI.DialogBL
    Partial Friend NotInheritable Class BlInstall
        ''' <summary>
        ''' SSF code of the product being worked on, compared case-insensitively in FormQueryUnload
        ''' with the last visible product's code.
        ''' </summary>
        Private _actualSsfCode As String = String.Empty
        ''' <summary>
        ''' Product whose icon FormQueryUnload may switch to Ok before the reboot data is saved,
        ''' when its code differs from _actualSsfCode.
        ''' </summary>
        Private _lastVisibleProduct As SsfProducts2.SsfProductParams
        Private _criticalComponentFailedMessage1 As String = String.Empty
        Private _criticalComponentFailedMessage2 As String = String.Empty
        ''' <summary>
        ''' May be Nothing, so every access in this file checks it first.
        ''' </summary>
        Private WithEvents _dcInstallation As DcInstall
        Private _fileCheckMessage As String = String.Empty
        Private _fileNotFoundMessage1 As String = String.Empty
        Private _fileNotFoundMessage2 As String = String.Empty
        ''' <summary>
        ''' Only read through AbordMsgVisible.
        ''' </summary>
        Private _isAbordMsgVisible As Boolean
        ''' <summary>
        ''' Passed ByRef when EnableButtonCancel is raised, so event handlers can change it.
        ''' </summary>
        Private _isCancelButtonInvisible As Boolean
        Private _isCritical As Boolean
        Private _isRunDeinstall As Boolean
        Private _isSetupJustStarted As Boolean
        Private _mainHWnd As Integer
        Private _mainTemplateData As MainTemplateData
        Private ReadOnly _optionFileProduct As New OptionFileProduct
        Private _process As Process
        Private ReadOnly _productExist As New ShellClasses.ProcessExtension
        Private _rebootMessage As String = String.Empty
        ''' <summary>
        ''' Registry access in the same registry view as the running application.
        ''' </summary>
        Private ReadOnly _registry As New Registry(Registry.RegView.ModeSameAsApplication)
        Private _resources As Resources
        Private _runningSetupFileName As String = String.Empty
        ''' <summary>
        ''' Index into _ssfMain.ActionList; change it through RunningSetupIndex so each change is
        ''' logged.
        ''' </summary>
        Private _runningSetupIndex As Integer
        Private _setupFailedMessage As String = String.Empty
        Private _setupsIni As SetupsIni2
        Private _setupStatusId As Integer
        Private ReadOnly _shellAdapter As ShellAdapter
        Private _ssfMain As Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfMain
        Private _ssfProductActual As SsfProducts2.SsfProductParams
        Private _ssfProducts As SsfProducts2
        Private _uninstallEntries As UninstallEntries

        Private IsFirstVisibleProductSet As Boolean

        ''' <summary>
        ''' Declared WithEvents and handed out by JobTimer; FormQueryUnload stops it while deciding
        ''' and restarts it only when the close is refused.
        ''' </summary>
        Private WithEvents myTimer As New System.Windows.Forms.Timer
        Private _isSystemAccount As Boolean
        Private _sleepTime As Integer = 2000
        ''' <summary>
        ''' Set once FormQueryUnload lets the window close, either in test mode or when cancel ends
        ''' up False.
        ''' </summary>
        Private _isFinished As Boolean
        Private _noProcessActive As Boolean

        ''' <summary>
        ''' Process exit code 259 is the Windows value for a process that is still running.
        ''' </summary>
        Private Const StillActiveId As Integer = 259
        ''' <summary>
        ''' Windows Installer exit codes: success with reboot required, user cancel, and fatal error
        ''' during installation.
        ''' </summary>
        Private Const MsiSuccessRebootRequieredId As Integer = 3010
        Private Const MsiUserCancelId As Integer = 1602
        Private Const MsiFatalErrorDuringInstallationId As Integer = 1603
        ''' <summary>
        ''' Name of a registry value, kept as a constant so every lookup uses the same spelling.
        ''' </summary>
        Private Const DisplayVersion As String = "DisplayVersion"

        Public ReadOnly Property AbordMsgVisible() As Boolean
            Get
                Return _isAbordMsgVisible
            End Get
        End Property

#Region "InstallFinishedEvent"
        Public Event EnableButtonCancel(ByRef cancel As Boolean)
        Public Event InstallFinished()
#End Region

        Public ReadOnly Property CancelButtonInvisible() As Boolean
            Get
                ' The value is read before the event is raised, so the caller gets the old value
                ' even if a handler changes the field.
                Dim result As Boolean = _isCancelButtonInvisible
                ' The field goes ByRef, so handlers can write a new value straight into
                ' _isCancelButtonInvisible for later reads.
                RaiseEvent EnableButtonCancel(_isCancelButtonInvisible)
                Return result
            End Get
        End Property
        Public Property CancelSetup() As Boolean
        Public Property IsOkToClose() As Boolean
        Public Property IsUnattendedInstallation() As Boolean
        Public Property Test() As Boolean

        Private property RunningSetupIndex as Integer
        get
            return _runningSetupIndex 
        end get
        set(value As Integer)
            _runningSetupIndex =value
            ' Every index change is logged, so the log shows where the install sequence was moved.
            Commonfunction.PrintLog("Debug: Changed Runningindex to " & _runningSetupIndex, True)
        end set

        end property
        ''' <summary>
        ''' Get the Timer for buildup the Eventlog.log
        ''' </summary>
        ''' <return>DataObject from Timer</return>
        Public readonly property JobTimer() as System.Windows.Forms.Timer
        Get
            return myTimer
        end Get
        end property

        Public Property VisibleProductsCount() As Long
        Public Property VisibleProductsStep() As Long

        ' crucial to get Timer working don't remove or rename!!


#Region "Events"

        ''' <summary>
        ''' Its parameters match a System.Timers elapsed handler, and it only passes the tick on to
        ''' JobTimerTimer.
        ''' </summary>
        Public Sub OnTimedEvent(source As Object, e As System.Timers.ElapsedEventArgs)

            JobTimerTimer()

        End Sub

#End Region

        Public Sub New()
            _shellAdapter = New ShellAdapter
        End Sub

        ''' <summary>
        ''' Moves RunningSetupIndex forward to the first action that contains the start-on-end
        ''' marker and returns False; it returns True only if an exception was caught.
        ''' </summary>
        Public Function CheckForStartOnEndPrograms() As Boolean
            Try

                CheckForStartOnEndPrograms = False
                Dim i As Integer
                ' The scan starts at the current index, so earlier actions are never looked at.
                ' For example, with index 3, six actions and the marker in entry 5, the index
                ' becomes 5.
                For i = RunningSetupIndex To _ssfMain.ActionList.Count - 1
                    ' Empty entries are skipped, and the marker is matched case-insensitively
                    ' anywhere in the action text.
                    If Not String.IsNullOrEmpty(_ssfMain.ActionList(i)) AndAlso _ssfMain.ActionList(i).IndexOf(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.AppStartOnEndBegin), StringComparison.OrdinalIgnoreCase) <> -1 Then
                        Commonfunction.PrintLog("Debug: Changed Runningindex in CheckForStartOnEndPrograms", True)
                        ' If no entry matches, the index keeps its previous value.
                        RunningSetupIndex = i
                        Exit For
                    End If
                Next
                If (_dcInstallation IsNot Nothing) Then
                ' The install list is advanced even when no marker was found.
                _dcInstallation.InstallList.PositionNextStrikeThruAll()
                End If
            Catch ex As Exception
                Commonfunction.PrintLogError(ex, "")
                CheckForStartOnEndPrograms = True
            End Try
        End Function

        ''' <summary>
        ''' Sets cancel to tell the caller whether to refuse the close; False lets the window close.
        ''' </summary>
        Public Sub FormQueryUnload(ByRef cancel As Boolean, ByRef unloadMode As Short)
            Dim isCancel As Boolean
            Try
                ' The timer is stopped and pending messages are processed, so no tick runs while
                ' the close is being decided.
                SetTimerEnabled(False)
                Application.DoEvents()
                ' In test mode the close is always allowed and nothing is saved.
                If Not Test Then
                    If PublicVariable.PIsAlreadyReboot Then
                        cancel = False
                        ' Runs when a reboot has already happened, before any of the checks below.
                        CommonFunction.KillApplication(0)
                    End If
                    ' A normal end: the end form is prepared and the close is allowed.
                    If IsOkToClose Then
                        isCancel = False
                        PrepareEndForm()
                    ElseIf unloadMode > 1 Then
                        ' Under SMC control the close is refused, and the restart is described in
                        ' the silent-mode ini instead of the RunOnce registry entry.
                        If PublicInstances.PCommandline.UnderSmcControl Then
                            isCancel = True
                            SilentModeUnicode.WriteReboot(SilentModeUnicode.Reboot.RebootBetween, False)
                            SilentModeUnicode.WriteRebootCall(_mainTemplateData.HomePath & "Setup.exe", False)
                            ' Restart parameters: reboot mode, SMC control, and the current
                            ' auto-ini and bundle paths, so the next start finds the same files.
                            SilentModeUnicode.WriteRebootCallParameter("/RebootMode /undersmccontrol /SilentMode=" & PublicInstances.PCommandline.RaAutoFullPath & " /SetupsIniPath=" & _setupsIni.Params.Bundle.BundlePath, False)
                            SilentModeUnicode.WriteContinueAfterReboot(False, False)
                            SilentModeUnicode.SaveIniFile()
                            Commonfunction.PrintLog("Ra-Auto.ini-> CopyFile from " & SilentModeUnicode.FullPathRaAutoIni & " to " & Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "Ra_auto_Copy.ini"), True)
                            ' A copy of the auto ini is placed in the temp folder; if the copy
                            ' fails it is only logged and the close goes ahead.
                            If Not PublicInstances.PFileDisk.CopyFile(SilentModeUnicode.FullPathRaAutoIni, Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "Ra_auto_Copy.ini")) Then
                                Commonfunction.PrintLog("Ra-Auto.ini->Can't copy file", True)
                            End If
                        Else
                            WriteRegRunOnce()
                        End If
                        ' Only runs when the last visible product is not the one running now, so
                        ' the product being installed keeps its icon.
                        If Not IsNothing(_lastVisibleProduct) AndAlso Not String.Equals(_lastVisibleProduct.Unit.SsfCode, _actualSSFCode, StringComparison.OrdinalIgnoreCase) Then
                            Select Case _lastVisibleProduct.DuringInstall.IconInstall
                                Case RsEnums.CheckBoxIcons.Run, RsEnums.CheckBoxIcons.Point
                                    ' A Run or Point icon becomes Ok, so the product shows as
                                    ' finished after the restart.
                                    _lastVisibleProduct.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Ok
                            End Select
                        End If
                        ' Reboot settings are saved before the serialized copy is written;
                        ' ReadRebootSettings later reads that copy back.
                        SaveRebootSettings()
                        SerializerHandling.CreateCopy(_ssfProducts, SerializerHandling.NameOfFile.Reboot)
                    End If
                    ' When unloadMode is 1 or less and IsOkToClose is False, isCancel is still
                    ' False here, so the close is allowed.
                    cancel = isCancel
                    If isCancel Then
                        ' The timer restarts only when the close was refused, so the install
                        ' sequence continues.
                        SetTimerEnabled(True)
                        Application.DoEvents()
                    Else
                        _isFinished = True
                    End If
                Else
                    cancel = False
                    _isFinished = True
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Restores the state saved by FormQueryUnload from the reboot dump file; any exception is
        ''' logged and the remaining steps are skipped, which can leave the restore half done.
        ''' </summary>
        Private Sub ReadRebootSettings()
            Try
                Dim listOfStartComponent As ComponentRegItem
                CommonFunction.PrintLog("Read Dumpfile", True)
                ' The product list must be deserialized before anything else, since every value
                ' below is read from its ForRebootSettings.
                _mainTemplateData.SsfMain.SsfProducts2 = SerializerHandling.GetCopy(_mainTemplateData, SerializerHandling.NameOfFile.Reboot)
                _mainTemplateData.SsfMain.SsfProducts2.ForRebootSettings.ReadLanguage(_mainTemplateData)

                _ssfProducts = _mainTemplateData.SsfMain.SsfProducts2
                ' The deserialized products are linked back to the current template data.
                _ssfProducts.SetMainTemplateData(_mainTemplateData)

                ' The bundle path goes to the command line first, then the same value is copied
                ' into the setups ini. Without /bundlepath= before the reboot none was saved, and
                ' the setups ini keeps the bundle path it has just read.
                PublicInstances.PCommandline.BundlePath = _ssfProducts.ForRebootSettings.ParameterSettings.BundlePath
                If Not String.IsNullOrEmpty(PublicInstances.PCommandline.BundlePath) Then _mainTemplateData.Setupsini2.Params.Bundle.BundlePath = PublicInstances.PCommandline.BundlePath

                VisibleProductsStep = _ssfProducts.ForRebootSettings.InstallDialogSettings.VisibleProductsStep
                VisibleProductsCount = _ssfProducts.ForRebootSettings.InstallDialogSettings.VisibleProductsCount
                PublicVariable.PInstallType = _ssfProducts.ForRebootSettings.ParameterSettings.InstallType
                CommonFunction.PIniStartOn = _ssfProducts.ForRebootSettings.ParameterSettings.IniStartOn
                PublicVariable.PInstallLanguage = _ssfProducts.ForRebootSettings.ParameterSettings.InstallLanguages
                _mainTemplateData.SelInstallLanguage = _ssfProducts.ForRebootSettings.ParameterSettings.SelInstallLanguage
                _mainTemplateData.SelInstallLanguageClassic = _ssfProducts.ForRebootSettings.ParameterSettings.SelInstallLanguageClassic
                PublicVariable.PIsRestartSeconBeforSkip = _ssfProducts.ForRebootSettings.ParameterSettings.IsRestartSeconBeforSkip
                ' OnlyUpdate is restored here because the auto-ini check at the end of this method
                ' depends on it.
                PublicInstances.PCommandline.OnlyUpdate = _ssfProducts.ForRebootSettings.ParameterSettings.IsCommandOnlyUpdate
                CommonFunction.PrintLog("Debug: Changed Runningindex in ReadRebootSettings", True)
                ' The install sequence carries on at the saved action index.
                RunningSetupIndex = _ssfProducts.ForRebootSettings.InstallDialogSettings.RunningSetupIndex
                If (_dcInstallation IsNot Nothing) Then
                    ' The list position is only restored when the install control already exists.
                    _dcInstallation.InstallList.ActualPositionSSFCode = _ssfProducts.ForRebootSettings.InstallDialogSettings.ListViewSetupIndex
                End If
                _runningSetupFileName = _ssfProducts.ForRebootSettings.InstallDialogSettings.RunningSetupFileName
                PublicVariable.PSetupsFailed = _ssfProducts.ForRebootSettings.ParameterSettings.SetupsFailed
                PublicVariable.PIsLicenseFailed = _ssfProducts.ForRebootSettings.ParameterSettings.IsLicenseFailed
                PublicVariable.PIsAlreadyUninstalled = _ssfProducts.ForRebootSettings.ParameterSettings.IsAlreadyUninstalled
                PublicVariable.PIsNoOsCheck = _ssfProducts.ForRebootSettings.ParameterSettings.IsNoOsCheck
                _mainTemplateData.UserName = _ssfProducts.ForRebootSettings.ParameterSettings.Username
                _mainTemplateData.CompanyName = _ssfProducts.ForRebootSettings.ParameterSettings.CompanyName
                _mainTemplateData.SerialNumber = _ssfProducts.ForRebootSettings.ParameterSettings.Serialnumber
                _setupsIni.Params.Secon.ResourcePath = _ssfProducts.ForRebootSettings.ParameterSettings.SeconResourcePath
                PublicInstances.PSqlDialogInfos.SelectedInstance = _ssfProducts.ForRebootSettings.ParameterSettings.SqlSelectedinstance
                PublicInstances.PSqlDialogInfos.x86 = _ssfProducts.ForRebootSettings.ParameterSettings.SqlX86
                PublicVariable.PIsUnattendedInstall = _ssfProducts.ForRebootSettings.ParameterSettings.IsUnattendedInstall
                PublicInstances.PCommandline.RaAutoFullPath = _ssfProducts.ForRebootSettings.ParameterSettings.RAAutoIniFullPath
                ' Saved package codes and install actions are added to what those lists already
                ' hold; the lists are not cleared first.
                For Each packagecode As String In _ssfProducts.ForRebootSettings.ListOfPackages
                    SilentModeUnicode.ListOfPackages.Add(packagecode)
                    CommonFunction.PrintLog("Dumpfileinfo Packagecode=" & packagecode, True)
                Next
                For Each ActionKey As String In _ssfProducts.ForRebootSettings.ListOfInstallActions
                    _mainTemplateData.SsfMain.ActionList.Add(ActionKey)
                Next
                ' The component pool is restored only when the saved install list has at least one
                ' entry; otherwise all four pool lists and NoStartComponents keep their current
                ' values.
                If _ssfProducts.ForRebootSettings.ListOfComponentPoolInstall.Count > 0 Then
                    For Each component As ParameterFiles.SSFFiles.SsfProducts2.ForReboot.ComponentItem In _ssfProducts.ForRebootSettings.ListOfComponents
                        ' Each saved component is copied field by field into a new registry item,
                        ' keyed by its registry key name.
                        listOfStartComponent = New ComponentRegItem

                        listOfStartComponent.CanUninstall = component.CanUninstall
                        listOfStartComponent.ComponentName = component.ComponentName
                        listOfStartComponent.HasClient = component.HasClient
                        listOfStartComponent.HasNoClient = component.HasNoClient
                        listOfStartComponent.InstalledFromRs = component.InstalledFromRS
                        listOfStartComponent.InstallIt = component.InstallIt
                        listOfStartComponent.Is64Bit = component.Is64Bit
                        listOfStartComponent.RegKeyName = component.RegKeyName
                        listOfStartComponent.Release = component.Release
                        listOfStartComponent.UninstallString = component.UninstallString
                        PublicInstances.PComponentenPool.ListOfStartComponents.Add(component.RegKeyName, listOfStartComponent)
                    Next
                    For Each component As String In _ssfProducts.ForRebootSettings.ListOfComponentPool
                        PublicInstances.PComponentenPool.ListOfPool.Add(component)
                    Next
                    For Each component As String In _ssfProducts.ForRebootSettings.ListOfComponentPoolInstall
                        PublicInstances.PComponentenPool.ListInstall.Add(component)
                    Next
                    For Each component As String In _ssfProducts.ForRebootSettings.ListOfComponentPoolNotUninstall
                        PublicInstances.PComponentenPool.ListNotUninstall.Add(component)
                    Next
                    PublicInstances.PComponentenPool.NoStartComponents = _ssfProducts.ForRebootSettings.ComponentPoolNoStartComponents
                End If
                CommonFunction.PrintLog("RaAutoIniPath=" & PublicInstances.PCommandline.RaAutoFullPath, True)
                ' The silent-mode path is set whether or not the file exists.
                SilentModeUnicode.FullPathRaAutoIni = PublicInstances.PCommandline.RaAutoFullPath
                ' The auto ini is read again only if it still exists and this is not an
                ' update-only run.
                If File.Exists(PublicInstances.PCommandline.RaAutoFullPath) AndAlso Not PublicInstances.PCommandline.OnlyUpdate Then
                    CommonFunction.PrintLog("RaAutoIniPath exist", True)
                    SilentModeUnicode.ReadAutoIni(PublicInstances.PCommandline.RaAutoFullPath, _mainTemplateData, True)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

    End Class
End Namespace
