Namespace StaticClasses

    Module PublicVariable

        ' values of Startup
        Public PInstallLanguage As String = String.Empty

        ' 2 digits Language character: possible value can be A, B, C, etc... (different from SelectedLanguage used to name Temp dir)
        Public PInstallLanguageChar As String = String.Empty

        ' language have been set in first dialog.
        Public PDefaultLanguage As Siemens.Automation.Setup.RaSetup.Tools.RsEnums.LanguageAvailableId

        ''' <summary>
        ''' Holds the enum's zero value until it is assigned.
        ''' </summary>
        Public PInstallType As Siemens.Automation.Setup.RaSetup.Tools.RsEnums.InstallType

        ''' <summary>
        ''' Int16, so values above 32767 do not fit.
        ''' </summary>
        Public PCdUpdateNo As Int16
        'Is already Uninstalled
        Public PIsAlreadyUninstalled As Boolean

        ' This attribute indicates wether the Setup is running in Test mode or not. 
        ' If yes, the setups will not be started...
        Public PIsTest As Boolean

        ' If True, setup will suppress EnvyOs check.
        Public PIsNoOsCheck As Boolean

        ' If True, setup will suppress any pending file check
        Public PIsNoPendingFileCheck As Boolean

        ' If True, setup will suppress any version check
        Public PIsNoVersionCheck As Boolean

        ' If True, install process would be Unattended.
        Public PIsUnattendedInstall As Boolean

        ' Result of test checkClientAtBegin.
        Public PIsPackageInstallSelected As Boolean
        Public PIsUserPackageSelected As Boolean
        Public PIsUserInstallSelected As Boolean

        'Value of /Update option
        Public PIsUpdate As Boolean

        'Value of /OnlyUpdateBundle
        Public PIsOnlyUpdateBundle As Boolean

        'If True, the installation of other functionality did be untouched!
        Public PIsUpdateFunctionality As Boolean

        ' If the shift break while in silent mode than set to true, otherwise leave with false!
        Public PIsSilentBreak As Boolean

        ' Shows if setups has been fail on installation.
        Public PSetupsFailed As String = String.Empty

        ' If the has to restarted an render is recommended.
        Public PIsRestartRecommended As Boolean

        'If this setup run after restart then set it to true.
        Public PIsAlreadyReboot As Boolean

        Public PTermText As String = String.Empty

        ''' <summary>
        ''' One declaration for four flags. InitializePublicObjects sets PIsContinuedAfterRestart to
        ''' True before it builds MainReboot.
        ''' </summary>
        Public PIsContinuedAfterRestart, PIsShowTermInstallation, PIsBackProductSelection, PIsShowTermInstallationProduct As Boolean

        Public PIsCancel As Boolean

        Public PIsShowConfig As Boolean

        'Final Dialog case
        'Shift + S Dialog-----
        Public PIsNoRebootEnd As Boolean

        Public PIsLicenseFailed As Boolean

        'Shift + End Dialog
        Public PIsDontShowTerm As Boolean

        Public PIsAutoReboot As Boolean

        ''' <summary>
        ''' PSystemDrive, PWindowsDir and PSystemDir stay empty until InitializePublicObjects runs;
        ''' the two directories are normalized there.
        ''' </summary>
        Public PSystemDrive As String = String.Empty

        Public PWindowsDir As String = String.Empty

        Public PSystemDir As String = String.Empty

        Public PRecordFilePath As String = String.Empty

        Public PIsRestartSeconBeforSkip As Boolean

        Public PWordpadFile As String = String.Empty

    End Module

End Namespace
