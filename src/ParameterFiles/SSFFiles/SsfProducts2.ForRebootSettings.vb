Imports Microsoft.Win32
Imports Siemens.Automation.Setup.RaSetup.FileOps
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.Core

Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements Interfaces.ISsfFiles


#Region " 8. For Reboot Properties"
        Partial Public Class ForReboot

            ''' <summary>
            ''' Instances are written out before the restart and read back afterwards, so renaming,
            ''' removing or retyping a property can stop state saved by an earlier run from loading.
            ''' </summary>
            <Serializable()> _
            Public Class InstallDialog
                Public Property RunningSetupIndex As Integer
                Public Property ListViewSetupIndex As String = String.Empty
                Public Property SetupStatus As Integer
                Public Property RunningSetupFileName As String = String.Empty
                Public Property VisibleProductsStep As Long
                Public Property VisibleProductsCount As Long

            End Class

            ''' <summary>
            ''' General disc information is saved along with the other classes and follows the same
            ''' rule on renaming.
            ''' </summary>
            <Serializable()> _
            Public Class General
                ''' <summary>
                ''' Strings start as String.Empty, so a newly created instance returns no Nothing
                ''' for them.
                ''' </summary>
                Public Property RasetupPath As String = String.Empty
                Public Property Version As String = String.Empty
                Public Property Discname As String = String.Empty
                Public Property Cdtitle As String = String.Empty
                ''' <summary>
                ''' Until it is assigned, this holds the default minimum Date value rather than
                ''' Nothing.
                ''' </summary>
                Public Property Interrupted As Date
            End Class

            <Serializable()> _
            Public Class Parameters
                ''' <summary>
                ''' Until they are assigned, both enums hold whichever member has the value 0.
                ''' </summary>
                Public Property DefaultLanguage As RsEnums.LanguageAvailableId
                Public Property InstallType As RsEnums.InstallType

                ''' <summary>
                ''' This is kept apart from InstallDialog.RunningSetupFileName, and these classes do
                ''' not keep the two values equal.
                ''' </summary>
                Public Property RunningSetupFileName As String = String.Empty
                Public Property SetupsFailed As String = String.Empty
                ''' <summary>
                ''' if setup returned 4 (InputFileErrsetupType) at least one license is missing. This will be needed ad the end of the setup for a changed exit code.
                ''' </summary>
                Public Property IsLicenseFailed As Boolean
                ''' <summary>
                ''' if true, the Setup was started again, and start on of the setups from this ssf are passed
                ''' </summary>
                Public Property IsRestartSeconBeforSkip As Boolean
                Public Property IsAlreadyUninstalled As Boolean
                ''' <summary>
                ''' = True if setup dir of setup tool is not named setup or five numbers
                ''' </summary>
                Public Property IsNoOsCheck As Boolean
                Public Property IsCommandOnlyUpdate As Boolean
                Public Property IniStartOn As String = String.Empty
                Public Property Username As String = String.Empty
                Public Property CompanyName As String = String.Empty
                Public Property Serialnumber As String = String.Empty
                Public Property SeconResourcePath As String = String.Empty
                Public Property SqlSelectedinstance As String = String.Empty
                Public Property SqlX86 As Boolean
                Public Property InstallLanguages As String = String.Empty
                Public Property SelInstallLanguage As String = String.Empty
                Public Property SelInstallLanguageClassic As String = String.Empty
                Public Property SetupsIniPath As String = String.Empty
                Public Property BundlePath As String = String.Empty
                Public Property RAAutoIniFullPath As String = String.Empty
                ''' <summary>
                ''' = True if rssetup is started with parameters starttype= preinstall or readdefaults </summary>
                Public Property IsUnattendedInstall As Boolean
            End Class


            ''' <summary>
            ''' One instance holds the install and uninstall details of a single component.
            ''' </summary>
            <Serializable()> _
            Public Class ComponentItem
                Public Property CanUninstall As Boolean
                Public Property ComponentName As String = String.Empty
                ''' <summary>
                ''' Signals a configuation of C that offers client and nonclient software </summary>
                Public Property HasClient As Boolean
                ''' <summary>
                ''' is part of the setup tool
                ''' </summary>
                Public Property HasNoClient As Boolean
                ''' <summary>
                ''' HasClient and HasNoClient are stored as separate flags, so nothing here stops
                ''' both being True or both being False.
                ''' </summary>
                Public Property InstalledFromRS As Boolean
                Public Property InstallIt As Boolean
                Public Property Is64Bit As Boolean
                Public Property RegKeyName As String = String.Empty
                Public Property Release As String = String.Empty
                Public Property UninstallString As String = String.Empty
            End Class

        End Class

#End Region

    End Class


End Namespace
