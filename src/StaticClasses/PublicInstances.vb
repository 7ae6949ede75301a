' Holds the setup's process-wide shared objects as module properties. InitializePublicObjects
' builds them in a fixed order, reading the command line before it picks which main dialog class
' goes into PDialogMain. MainStart then drives the run through PDialogMain, and PublicObjectsKill
' drops the references again. Other code reaches these objects directly through the module, so
' they must be set before use.
Imports System.IO
Imports Microsoft.Win32
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.UIElements
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor.ALM
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles

Namespace StaticClasses

    Module PublicInstances

        Public Property PEnviromentTools As EnviromentTools

        Public Property PDialogOrder As DialogOrder

        ' File manipulation functions.
        Public Property PFileDisk As New FileDisk

        ' Log file functions.
        Public Property PRsLog As New RsLog

        ' Access to installed version number functions.
        Public Property PInstalledVersionLog As InstalledVersionLog

        Public Property PStringExtension As StringExtension

        Public Property PSystemExtensions As SystemExtensions

        ''' <summary>
        ''' Like PFileDisk and PRsLog, this is created along with the module rather than in
        ''' InitializePublicObjects, which depends on PFileDisk already existing.
        ''' </summary>
        Public Property PUnInstallProducts2 As New SsfProducts2

        Public Property PHourglass As Hourglass

        Public Property POsExtensions As OsExtensions

        Public Property PActualControl As Object

        Public Property PDialogTopImage As Image

        Public Property PWelcome2Picture As Image

        'LicenseManager
        Public Property PLicenseManager As LicenseManager

        ' SECON
        Public Property PSecon As Secon

        'Commandline setups
        Public Property PCommandline As CommandLine

        Public Property PLicenseProductList As LicenseProducts

        Public Property PDialogMain As IMainDialog

        Public Property PResources As Resources

        Public Property PSqlDialogInfos As SqlDialogInfos

        Public Property PComponentenPool As ComponentenPool

        Public Property PMainTemplateData As MainTemplateData

        ''' <summary>
        ''' MainStart reads this flag to choose exit code 13010 instead of 0 when the main dialog
        ''' fails to initialize.
        ''' </summary>
        Public Property PFileRenameOperationPending As Boolean = False

        'Public functions

        ''' <summary>
        ''' Initialise all intern and StartupFiles setup objects and create objects on public scope
        ''' </summary>
        ''' <remarks>
        ''' Set: PSystemDrive, PWindowsDir, PSystemDir, POsExtensions, PEnviromentTools, PDialogOrder, PStringExtension,
        ''' PSystemExtensions, PHourglass, PLicenseManager, PSecon, PLicenseProductList, PCommandline,
        ''' PSqlDialogInfos, PComponentenPool, PFileRenameOperationPending, PDialogMain
        ''' </remarks>
        Public Function InitializePublicObjects() As Boolean
            Try
                ' The result is set to True first so that the Catch below can switch it to False;
                ' objects assigned before a failing step stay assigned.
                InitializePublicObjects = True 'Set no failure returncode!

                ' PSystemDrive, PWindowsDir and PSystemDir are fields of PublicVariable, filled
                ' here from PFileDisk.
                PSystemDrive = PFileDisk.GetSystemDrive()

                PWindowsDir = FileDisk.NormalizePath(PFileDisk.WindowsDirectory())

                PSystemDir = FileDisk.NormalizePath(PFileDisk.SystemDirectory())

                POsExtensions = New OsExtensions

                PEnviromentTools = New EnviromentTools

                PDialogOrder = New DialogOrder

                PStringExtension = New StringExtension

                PSystemExtensions = New SystemExtensions

                PHourglass = New Hourglass

                PLicenseManager = New LicenseManager

                PSecon = New Secon

                PLicenseProductList = New LicenseProducts

                PCommandline = New CommandLine
                ' TestSetRebootMode is assigned before Read(), so Read() runs with the value taken
                ' from the test file.
                PCommandline.TestSetRebootMode = RebootForTestInit()
                PCommandline.Read()

                PSqlDialogInfos = New SqlDialogInfos

                PComponentenPool = New ComponentenPool

                PFileRenameOperationPending = False

                ' The first matching branch wins, so if both ConfigMode and SilentMode are set,
                ' MainConfig is chosen; RecordMode uses MainInstall, the same class as the
                ' default.
                If PCommandline.SetContinueAfterReboot Then
                    PDialogMain = New MainSetContinueAfterReboot()
                ElseIf PCommandline.Convert = True Then
                    PDialogMain = New MainConvert
                ElseIf Not String.IsNullOrEmpty(PCommandline.CopyAllParametersTo) Then
                    PDialogMain = New MainCopyAllParametersTo()
                ElseIf PCommandline.CheckClient Then
                    PDialogMain = New MainCheckClient()
                ElseIf Not String.IsNullOrEmpty(PCommandline.ClientFile) Then
                    PDialogMain = New MainClientFile
                ElseIf PCommandline.RebootMode = True Then
                    ' PIsContinuedAfterRestart is set only on this branch, not for
                    ' SetContinueAfterReboot.
                    PIsContinuedAfterRestart = True
                    PDialogMain = New MainReboot()
                ElseIf PCommandline.ConfigMode Then
                    PDialogMain = New MainConfig()
                ElseIf PCommandline.InvisibleMode Then
                    PDialogMain = New MainInvisible()
                ElseIf PCommandline.OnlyUpdate Then
                    PDialogMain = New MainOnlyUpdate()
                ElseIf PCommandline.SilentMode Then
                    PDialogMain = New MainSilent()
                ElseIf PCommandline.RecordMode Then
                    PDialogMain = New MainInstall
                ElseIf PCommandline.SilentMode Then
                    PDialogMain = New MainSilent()
                Else
                    PDialogMain = New MainInstall()
                End If

            Catch
                ' Main then shows its message and skips PDialogMain.Initialize.
                InitializePublicObjects = False 'Set failure returncode!
            End Try
        End Function

        Private Function RebootForTestInit() As Boolean
            Dim testFilePath As String = String.Empty

            Try
                ' Only the presence of this file under the all-users application data folder
                ' counts, and any exception while building the path yields False.
                testFilePath = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonAppData), "Siemens\Automation\Logfiles\Setup\INSTDUMPTest.TMP")

                Return File.Exists(testFilePath)
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Release all intern used setup objects on public scope
        ''' </summary>
        Public Sub PublicObjectsKill()
            ' References are only set to Nothing, with nothing disposed; PUnInstallProducts2,
            ' PInstalledVersionLog and PMainTemplateData keep their values. Because PFileDisk
            ' becomes Nothing, a later InitializePublicObjects call would fail at
            ' PFileDisk.GetSystemDrive and return False.
            PRsLog = Nothing
            PFileDisk = Nothing
            PDialogOrder = Nothing
            PEnviromentTools = Nothing
            PStringExtension = Nothing
            PSystemExtensions = Nothing
            PHourglass = Nothing
            PWelcome2Picture = Nothing
            PDialogTopImage = Nothing
            PActualControl = Nothing
            POsExtensions = Nothing
            PLicenseManager = Nothing
            PCommandline = Nothing
            PDialogMain = Nothing
            PSecon = Nothing
            PResources = Nothing
            PLicenseProductList = Nothing
            PSqlDialogInfos = Nothing
            PComponentenPool = Nothing
            PLicenseProductList = Nothing
        End Sub

    End Module

End Namespace
