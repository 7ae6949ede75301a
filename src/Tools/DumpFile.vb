' Saves the state of an interrupted installation into an INI dump file and restores it on a later
' start so the run can resume. CreateDumpFile writes global flags, the package and action lists,
' every product with its nested lists and the component pool, and writes a completion marker last.
' CheckDumpFile accepts a dump only if that marker is set and the stored disc name and CD title
' match the current setups ini. ReadDumpFile depends on that check, rebuilds the state and then
' deletes the file. Every method shares one IniFile, resetting its path and section before use;
' products are read with the field _productCounter as the current index.
Imports Setup.Core
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Component
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Language
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace Tools
''' <summary>
''' Holds the dump path chosen at construction, plus the setups ini and product collection taken
''' from the MainTemplateData passed to CreateDumpFile, ReadDumpFile or ReadLanguage. CheckDumpFile
''' and CheckDiscName read that setups ini, so one of those three methods must run before either
''' check is made.
''' </summary>
Friend NotInheritable Class DumpFile

#Region " Declares "

    ''' <summary>
    ''' Raised with 10 at each stage of ReadDumpFile: once before the check, then after the
    ''' parameters, after the package list, after the action list, once per product and after the
    ''' component pool. With three products that is eight raises. The argument is ByRef, so a
    ''' handler may change it, but this class does not look at it afterwards.
    ''' </summary>
    Public Event ProgressBarInitialize(ByRef addValue As Integer)
    ''' <summary>
    ''' Section and key names of the dump. Writer and reader use the same constant for each key, so
    ''' changing a value here makes dumps written under the old name unreadable by the new code.
    ''' </summary>
    Private Const SectionInfo As String = "Info"
    Private Const SectionParam As String = "Parameters"
    Private Const SectionInstallPackage As String = "InstallPackage"
    Private Const SectionSsfproducts As String = "SSFProducts"
    Private Const SectionListofPackages As String = "LISTOFPACKAGES"
    Private Const RasetupPath As String = "Rahmensetuppath"
    Private Const Version As String = "Version"
    Private Const Cdtitle As String = "CDTitle"
    Private Const Discname As String = "Discname"
    Private Const Interrupted As String = "Interrupted"
    Private Const DefLang As String = "DefaultLanguage"
    Private Const DefInstalltype As String = "InstallType"
    Private Const RunSetupindex As String = "RunningSetupIndex"
    Private Const LvSetupindex As String = "ListViewSetupIndex"
    Private Const SetupStatusName As String = "SetupStatus"
    Private Const RunSetupfilename As String = "RunningSetupFileName"
    Private Const SetupFailedName As String = "SetupFailed"
    Private Const AuthorizationFailed As String = "AuthorizationFailed"
    Private Const Alreadydeinstalled As String = "AlreadyDeinstalled"
    Private Const RestartSeconbeforskip As String = "RestartSeconBeforSkip"
    Private Const InstallLanguages As String = "InstallLanguages"
    Private Const SetupsIniPathName As String = "SetupsIniPath"
    Private Const StepVisibleProductName As String = "StepVisibleProduct"
    Private Const CountVisiblePoductsName As String = "CountVisibleProducts"
    Private Const CommandOnlyUpdateName As String = "Command_Only_Update"
    ''' <summary>
    ''' ProductCode is the key stem both in InstallPackage, for action list entries, and in
    ''' SSFProducts, for each product's code; the sections differ, so ProductCode1 in one does not
    ''' collide with ProductCode1 in the other.
    ''' </summary>
    Private Const IpiProductcode As String = "ProductCode"
    Private Const IpiProductcount As String = "ProductCount"
    Private Const IsUnattendedInstallation As String = "IsUnattendedInstallation"
    Private Const IsRestartRecommended As String = "IsRestartRecommended"
    ''' <summary>
    ''' PACKAGECODE keys are numbered from 1, e.g. PACKAGECODE1, up to the value stored under
    ''' PackageCount.
    ''' </summary>
    Private Const ListPackagecount As String = "PackageCount"
    Private Const ListPackagecode As String = "PACKAGECODE"
    ''' <summary>
    ''' Per-product keys are the constant plus the 1-based product index, e.g. AuthorName2 for the
    ''' second product; entries of a nested list append a backslash and a 1-based item index, e.g.
    ''' Uninstall_Key2\3.
    ''' </summary>
    Private Const SsfCount As String = "Count"
    Private Const SsfAddlanguageinstall As String = "AddLanguageInstall"
    Private Const SsfAuthorname As String = "AuthorName"
    Private Const SsfFilename As String = "SSFFileName"
    Private Const SsfFilepath As String = "SSFFilePath"
    Private Const SsfProductcode As String = "ProductCode"
    Private Const SsfFileType As String = "FileType"
    Private Const SsfBuild As String = "Build"
    Private Const SsfDescription As String = "Description"
    Private Const SsfLongdescription As String = "LongDescript"
    Private Const SsfAltdescription As String = "AlternativeDescription"
    Private Const SsfAutodeinstall As String = "AutoDeinstall"
    Private Const SsfDeinstallname As String = "DeinstallName"
    Private Const SsfDeinstallkey As String = "DeinstallKey"
    Private Const SsfDeinstallmsiexec As String = "DeinstallMSIExec"
    Private Const SsfDeinstallparam As String = "DeinstallParam"
    Private Const SsfDeinstallbase As String = "DeinstallBase"
    Private Const SsfDisplayname As String = "DisplayName"
    Private Const SsfEnviromentvariableorder As String = "EnviromentVariableOrder"
    Private Const SsfSetupdiscid As String = "SetupDiscID"
    Private Const SsfSetupfile As String = "SetupFile"
    Private Const SsfSetupfileparameters As String = "SetupFileParameters"
    Private Const SsfSetupmsifile As String = "SetupMSIFile"
    Private Const SsfSetupfileterm As String = "SetupFileTerm"
    Private Const SsfSetupfiletermcount As String = "SetupFileTermCount"
    Private Const SsfReadmepath As String = "ReadMePath"
    Private Const SsfDiskspacedestdrv As String = "DiskSpaceDestDrv"
    Private Const SsfComponenttodeinstall As String = "ComponentToDeinstall"
    Private Const SsfComponenttodeinstallcount As String = "ComponentToDeinstallCount"
    Private Const SsfAvailableLang As String = "AvailableLanguages"
    Private Const SsfDiskspacedestdrvA As String = "DiskSpaceDestDrv_A"
    Private Const SsfDiskspacedestdrvB As String = "DiskSpaceDestDrv_B"
    Private Const SsfDiskspacedestdrvC As String = "DiskSpaceDestDrv_C"
    Private Const SsfDiskspacedestdrvD As String = "DiskSpaceDestDrv_D"
    Private Const SsfDiskspacedestdrvE As String = "DiskSpaceDestDrv_E"
    Private Const SsfDiskspacedestdrvJ As String = "DiskSpaceDestDrv_J"
    Private Const SsfDiskspacedestdrvK As String = "DiskSpaceDestDrv_K"
    Private Const SsfIscriticalComponent As String = "isCriticalComponent"
    Private Const SsfIconinstall As String = "IconInstall"
    Private Const SsfIsupdatecheckversion As String = "IsUpdateCheckVersion"
    Private Const SsfVisible As String = "Visible"
    Private Const SsfAlwaysinst As String = "AlwaysInstall"
    Private Const SsfHideinst As String = "HideInstall"
    Private Const SsfHidewindow As String = "HideWindow"
    Private Const SsfHidewindowInvisibleMode As String = "HidewindowInvisibleMode"
    Private Const SsfEstimatedtime As String = "EstimatedTime"
    Private Const SsfVersioninifullpath As String = "VersionIniFullPath"
    Private Const Username As String = "UserName"
    Private Const CompanyName As String = "CompanyName"
    Private Const SsfSetupmode As String = "SetupMode"
    Private Const Serialnumber As String = "SerialNumber"
    Private Const SsfDestdrv As String = "DestDrive"
    Private Const SsfDestpath As String = "DestPath"
    Private Const SsfRegDefDestpath As String = "RegDefaultDestPath"
    Private Const SsfAuthordrv As String = "AuthorDrive"
    Private Const SsfAuthordestdrv As String = "AuthorDestDrive"
    Private Const SsfLanguages As String = "Languages"
    Private Const SsfInstcomment As String = "InstallationComment"
    Private Const SsfInstalledversion As String = "InstalledVersion"
    Private Const SsfStartonbegincount As String = "StartOnBeginCount"
    Private Const SsfDeinstallignorecommandline As String = "DeinstallIgnoreCommandline"
    Private Const SsfGetstartOnbeginprog As String = "getStartOnBeginProgram"
    Private Const SsfGetstartOnbeginparam As String = "getStartOnBeginParameter"
    Private Const SsfSetupdependenciescount As String = "SetupDependenciesCount"
    Private Const SsfGetsetupdependenc As String = "getSetupDependence"
    Private Const SsfGetsetupdependenctype As String = "getSetupDependenceType"
    Private Const SsfGetsetupdependencAllar As String = "getSetupDependenceAllAR"
    Private Const SsfGetsetupdependencAllaor As String = "getSetupDependenceAllOR"
    Private Const SsfVersionActioncount As String = "VersionActionsCount"
    Private Const SsfGetaction As String = "getAction"
    Private Const SsfAppTitlescount As String = "ApplicationTitlesCount"
    Private Const SsfGetwaitapplicationtitle As String = "GetWaitForApplicationTitle"
    Private Const SsfNotstartOnendprogramcount As String = "NotStartOnEndProgramsCount"
    Private Const SsfGetnotstartOnendprogram As String = "GetNotStartOnEndProgram"
    Private Const SsfFirstinstActionscount As String = "FirstInstActionsCount"
    Private Const SsfDeinstallDelproductcodeinlistcount As String = "DeinstallDelProductCodeInList"
    Private Const SsfGetdeinstallDelproductcodeinlist As String = "GetDeinstallDelProductCodeInList"
    Private Const SsfGetfirstinstaction As String = "getFirstInstAction"
    Private Const SsfShowdialogwait As String = "ShowDialogWait"
    Private Const SsfSqlShowdialog As String = "SQLSHOWDIALOG"
    Private Const SsfComponentHasnoclientuninstall As String = "COMPONENTHASNOCLIENTUNINSTALL"
    Private Const SsfComponentInstallDirect As String = "COMPONENTInstallDirect"
    Private Const SsfComponentOsPlatform As String = "COMPONENTOsPlatform"
    Private Const SsfComponentRegKeyName As String = "COMPONENTRegKeyName"
    Private Const SqlSelectedinstance As String = "SQLSELECTEDINSTANCE"
    Private Const SqlX86 As String = "SQLX86"
    Private Const SsfRebootafterinstall As String = "RebootAfterInstall"
    Private Const SsfDontCheckNetwork As String = "DontCheckNetwork"
    Private Const SsfUninstallOverupgradecode As String = "Uninstall_OverUpgradeCode"
    Private Const SsfUninstallUseuninstallstring As String = "Uninstall_UseUninstallstring"
    Private Const SsfUninstallAddparameter As String = "Uninstall_AddParameter"
    Private Const SsfUninstallIgnorecommandline As String = "Uninstall_IgnoreCommandline"
    Private Const SsfUninstallOnlyinstall As String = "Uninstall_OnlyUninstall"
    Private Const SsfUninstallProductcode As String = "Uninstall_ProductCode"
    Private Const SsfUninstallUpgradecode As String = "Uninstall_UpgradeCode"
    Private Const SsfUninstallComponentregkeyname As String = "Uninstall_ComponentRegKeyName"
    Private Const SsfUninstallDelolduninstinfo As String = "Uninstall_DelOldUninstInfo"
    Private Const SsfUninstallIs64Bit As String = "Uninstall_Is64Bit"
    Private Const SsfUninstallCount As String = "Uninstall_Count"
    Private Const SsfUninstallIgnoreparam As String = "Uninstall_IgnoreParam"
    Private Const SsfUninstallKey As String = "Uninstall_Key"
    Private Const SsfUninstallMsiexeccall As String = "Uninstall_MSIExecCall"
    Private Const SsfUninstallParam As String = "Uninstall_Param"
    Private Const SsfUninstallTerm As String = "Uninstall_Term"
    Private Const SsfUninstallValue As String = "Uninstall_Value"
    ''' <summary>
    ''' Prefixes for the start-on-begin and start-on-end item keys; the bare prefix plus the product
    ''' index holds that product's item count, e.g. ProductStartOnBegin_1.
    ''' </summary>
    Private Const SsfProductstartonbegin As String = "ProductStartOnBegin_"
    Private Const SsfProductstartonend As String = "ProductStartOnEnd_"
    Private Const SsfProductstartonbeginendAllowedinst As String = "AllowedInstallation"
    Private Const SsfProductstartonbeginendDelexe As String = "DelExe"
    Private Const SsfProductstartonbeginendDellinkautostart As String = "DelLinkAutoStart"
    Private Const SsfProductstartonbeginendDelregistryvalue As String = "DelRegistryValue"
    Private Const SsfProductstartonbeginendId As String = "ID"
    ''' <summary>
    ''' The stored key is spelled ReegistryKey; CreateStartOnBeginEnd and GetProductStartOnBeginEnd
    ''' both use this constant, so the spelling has to stay for existing dumps to be read.
    ''' </summary>
    Private Const SsfProductstartonbeginendRegistrykey As String = "ReegistryKey"
    Private Const SsfProductstartonbeginendRegistryvaluename As String = "RegistryValueName"
    Private Const SsfProductstartonbeginendRegistryvalue As String = "RegistryValue"
    Private Const SsfProductstartonbeginendSaveexe As String = "SaveExe"
    Private Const SsfProductstartonbeginendSaveexeto As String = "SaveExeTo"
    Private Const SsfProductstartonbeginendSaveexeneedinifile As String = "SaveExeNeedIniFile"
    Private Const SsfProductstartonbeginendSaveexelinktoautostart As String = "SaveExeLinkAutoStart"
    Private Const SsfProductstartonbeginendSetupfile As String = "SetupFile"
    Private Const SsfProductstartonbeginendSetupfileparam As String = "SetupFileParam"
    Private Const SeconResourcePath As String = "SECON_Resourcepath"
    ''' <summary>
    ''' Name used in normal runs; the constructor picks the Test name in test reboot mode or when a
    ''' virtual install ini file name is given, so those runs use a separate file in the same
    ''' folder.
    ''' </summary>
    Private Const DumpFileName As String = "INSTDUMP.TMP"
    Private Const DumpFileTestName As String = "INSTDUMPTest.TMP"
    ''' <summary>
    ''' _fullPath is set only in the constructor and is the file every read, write and delete works
    ''' on; _onlyPath is the folder that holds it.
    ''' </summary>
    Private ReadOnly _fullPath As String
    Private ReadOnly _onlyPath As String
    ''' <summary>
    ''' Shared reader and writer. Its FullPath and SectionName are changed by each method, so every
    ''' step sets the section before reading or writing. KillDumpFile replaces it with a fresh
    ''' instance, and it can be Nothing if that delete fails.
    ''' </summary>
    Private _iniFile As IniFile
    ''' <summary>
    ''' Index of the product being read. ReadDumpFile's loop sets it, and GetProductFromIni and
    ''' GetProductStartOnBeginEnd build all their key names from it, so those two only give correct
    ''' results when called inside that loop.
    ''' </summary>
    Private _productCounter As Integer
    ''' <summary>
    ''' Both are taken from the MainTemplateData passed to CreateDumpFile, ReadDumpFile or
    ''' ReadLanguage and stay Nothing until one of them runs.
    ''' </summary>
    Private _ssfProducts As SsfProducts
    Private _setupsIni As SetupsIni

#End Region

#Region "Properties"

    ''' <summary>
    ''' Runtime position of the installation. These are written to the Parameters section and
    ''' restored by ReadDumpFile, except that SetupStatus is reset to 0 right after it is read.
    ''' </summary>
    Public Property RunningSetupIndex As Integer
    Public Property ListViewSetupIndex As String = String.Empty
    Public Property SetupStatus As Integer
    Public Property RunningSetupFileName As String = String.Empty
    Public Property StepVisibleProducts As Long
    Public Property CountVisibleProducts As Long

    Public ReadOnly Property FullPath As String
        Get
            Return _fullPath
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Builds the dump path and creates its folder. On any failure the error is logged and
    ''' _fullPath stays empty, so later File.Exists checks on it return False and KillDumpFile does
    ''' nothing.
    ''' </summary>
    Public Sub New()
        _fullPath = String.Empty
        _onlyPath = String.Empty
        _iniFile = New IniFile
        Try
            ' The dump sits in a machine-wide folder under the common application data path. The
            ' folder string ends in a backslash, and Path.Combine appends the file name to it.
            _onlyPath = System.IO.Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonAppData), "Siemens\Automation\Logfiles\Setup\")
            If PublicInstances.PCommandline.TestSetRebootMode Then
                _fullPath = System.IO.Path.Combine(_onlyPath, DumpFileTestName)
            ElseIf Not String.IsNullOrEmpty(PublicInstances.PCommandline.VirtualInstIniFileName) Then
                _fullPath = System.IO.Path.Combine(_onlyPath, DumpFileTestName)
            Else
                _fullPath = System.IO.Path.Combine(_onlyPath, DumpFileName)
            End If
            ' CreateDirectory does nothing when the folder already exists, so constructing the
            ' class repeatedly causes no error.
            System.IO.Directory.CreateDirectory(_onlyPath)
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "Class_Initialize", , ex)
        End Try
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Check if the Dumpfile is there and the discname is the same
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckDiscName() As Boolean
        ' Delegates the match to CheckDumpFile. When that fails the dump is deleted, so a dump
        ' from another disc or one whose write never finished cannot be resumed later. An
        ' exception is logged and the function falls through to its default value False.
        Try
            If Not CheckDumpFile() Then
                KillDumpFile()
                Return False
            End If
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "CheckDiscName", , ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes the shared component pool into four list sections plus ComponentPool, but only when
    ''' the install list has entries; otherwise nothing is written and ReadComponentenPool later
    ''' finds no list keys. List keys are numbered from 0 without gaps, matching the reader, which
    ''' stops at the first missing or empty key.
    ''' </summary>
    Private Sub CreateComponentenPool()
        Dim counter1 As Integer
        Dim componentItem As ComponentRegItem
        Dim regKeyName As String = String.Empty
        Try
            If PublicInstances.PComponentenPool.ListInstall.Count > 0 Then
                counter1 = 0
                _iniFile.SectionName = "ComponentPool_Start"
                ' Each start component is stored as an index entry holding its RegKeyName plus one
                ' key per property prefixed with that name, e.g. ListStartComponent_0 = X with
                ' X_Release and X_HasClient. Two components with the same RegKeyName would write
                ' to the same property keys.
                For Each componentItem In PublicInstances.PComponentenPool.ListOfStartComponents.Values
                    regKeyName = componentItem.RegKeyName
                    _iniFile.PutString("ListStartComponent_" & counter1, regKeyName)
                    _iniFile.PutString(regKeyName & "_CanUninstall", CStr(componentItem.CanUninstall))
                    _iniFile.PutString(regKeyName & "_ComponentName", componentItem.ComponentName)
                    _iniFile.PutString(regKeyName & "_HasClient", CStr(componentItem.HasClient))
                    _iniFile.PutString(regKeyName & "_HasNoClient", CStr(componentItem.HasNoClient))
                    _iniFile.PutString(regKeyName & "_InstalledFromRS", CStr(componentItem.InstalledFromRs))
                    _iniFile.PutString(regKeyName & "_InstallIt", CStr(componentItem.InstallIt))
                    _iniFile.PutString(regKeyName & "_Is64Bit", CStr(componentItem.Is64Bit))
                    _iniFile.PutString(regKeyName & "_RegKeyName", componentItem.RegKeyName)
                    _iniFile.PutString(regKeyName & "_Release", componentItem.Release)
                    _iniFile.PutString(regKeyName & "_UninstallString", componentItem.UninstallString)
                    counter1 += 1
                Next
                counter1 = 0
                _iniFile.SectionName = "ComponentPool_ListOfPool"
                Dim value As String
                ' The pool, install and not-uninstall lists are flat strings keyed ListPool0,
                ' ListInstall0, ListNotUninstall0 and so on; an empty string at some index would
                ' end the reader's loop there, dropping the entries after it.
                For Each value In PublicInstances.PComponentenPool.ListOfPool.GetList
                    _iniFile.PutString("ListPool" & counter1, value)
                    counter1 += 1
                Next
                counter1 = 0
                _iniFile.SectionName = "ComponentPool_ListInstall"
                For Each value In PublicInstances.PComponentenPool.ListInstall
                    _iniFile.PutString("ListInstall" & counter1, value)
                    counter1 += 1
                Next
                counter1 = 0
                _iniFile.SectionName = "ComponentPool_ListNotUninstall"
                For Each value In PublicInstances.PComponentenPool.ListNotUninstall.GetList
                    _iniFile.PutString("ListNotUninstall" & counter1, value)
                    counter1 += 1
                Next
                _iniFile.SectionName = "ComponentPool"
                ' NoStartComponents is written only inside this branch; when the pool is skipped,
                ' ReadComponentenPool falls back to True.
                _iniFile.PutString("NoStartComponents", CStr(PublicInstances.PComponentenPool.NoStartComponents))
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "CreateComponentenPool", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Check if the dump file exists
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckDumpFile() As Boolean
        ' Returns True only when the setups ini file exists, the dump's END section has
        ' SuccesfullWrite set, and both the disc name and the CD title stored in the dump equal
        ' the setups ini Settings values, ignoring case. Every other path, an exception included,
        ' ends at the default False. _setupsIni must already be assigned.
        Dim setupsIniFile As New IniFile

        Dim storedName As String = String.Empty
        Try
            ' FullPath is set again because the shared IniFile may still point elsewhere, for
            ' example at the IniStartOn file after CreateDumpFile, or have no path after
            ' KillDumpFile.
            _iniFile.FullPath = _fullPath
            _iniFile.SectionName = SectionInfo
            storedName = _iniFile.GetString(Discname, String.Empty)
            ' The existence test is on the setups ini path; the dump itself is judged only by its
            ' completion marker and stored names.
            If (IO.File.Exists(_setupsIni.FileFullPath)) Then
                _iniFile.SectionName = "END"
                ' The SuccesfullWrite literal must match the one CreateDumpFile writes; that key
                ' is written at the end of CreateDumpFile's main body, so a dump whose write threw
                ' part-way lacks it.
                If _iniFile.GetBoolean("SuccesfullWrite") Then
                    setupsIniFile.FullPath = _setupsIni.FileFullPath
                    ' The setups ini is read through a separate IniFile, so the shared dump reader
                    ' keeps its path and can return to the Info section for the CD title.
                    setupsIniFile.SectionName = _setupsIni.SectionName(SetupsIniEnums.SetupsIniSections.Settings)
                    ' Example: a stored DiscName of disk1 and a setups ini DiscName of DISK1 match
                    ' under OrdinalIgnoreCase; the CD title is then compared the same way, and a
                    ' mismatch on either leaves the result False.
                    If String.Equals(setupsIniFile.GetString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsDiscName), String.Empty),
                        storedName,
                        StringComparison.OrdinalIgnoreCase) Then
                        _iniFile.SectionName = SectionInfo
                        storedName = _iniFile.GetString(Cdtitle, String.Empty)
                        If String.Equals(setupsIniFile.GetString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsCdTitle), String.Empty),
                            storedName,
                            StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "CheckDumpFile", , ex)
        End Try
    End Function

    ''' <summary>
    ''' Create the Dumpfile
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateDumpFile(ByRef mainTemplateData As MainTemplateData)
        ' Writes the dump in a fixed order: Info, Parameters, LISTOFPACKAGES, InstallPackage,
        ' SSFProducts, the component pool sections and finally END. An exception in this body
        ' jumps to the catch and skips the END marker, so CheckDumpFile rejects the partial file.
        ' CreateComponentenPool and CreateStartOnBeginEnd catch their own errors, so a failure
        ' inside them does not stop the marker.
        Try
            Dim iCount As Integer
            ' Assigning these here also prepares CheckDumpFile, which reads _setupsIni.
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts
            _setupsIni = mainTemplateData.Setupsini
            CommonFunction.PrintLog("Create Dumpfile Path = " & _fullPath)
            ' _iniFile is Nothing if KillDumpFile threw after clearing it; a fresh instance is
            ' made in that case.
            If _iniFile Is Nothing Then _iniFile = New IniFile
            _iniFile.FullPath = _fullPath
            '---write Info
            _iniFile.SectionName = SectionInfo
            ' Info holds identity data for the dump; of these keys CheckDumpFile compares DiscName
            ' and CDTitle against the setups ini.
            _iniFile.PutString(RasetupPath, PublicVariable.PHomePath & My.Application.Info.AssemblyName & ".exe")
            _iniFile.PutString(Version, _setupsIni.InstType & " " & _setupsIni.PackVersion)
            _iniFile.PutString(Discname, _setupsIni.DiscName)
            _iniFile.PutString(Cdtitle, _setupsIni.CdTitle)
            ' Now is converted with CStr, so the stored text of the interruption time follows the
            ' current culture.
            _iniFile.PutString(Interrupted, CStr(Now))

            '---write Parameters
            _iniFile.SectionName = SectionParam
            ' Enums are stored as their integer values, and ReadDumpFile and ReadLanguage cast
            ' those integers back, so changing enum member values breaks dumps written before the
            ' change.
            _iniFile.PutString(DefLang, CStr(CInt(PublicVariable.PDefaultLanguage)))
            _iniFile.PutString(DefInstalltype, CStr(CInt(PublicVariable.PInstallType)))
            _iniFile.PutString(RunSetupindex, CStr(Me.RunningSetupIndex))
            _iniFile.PutString(LvSetupindex, Me.ListViewSetupIndex)
            _iniFile.PutString(SetupStatusName, CStr(Me.SetupStatus))
            _iniFile.PutString(RunSetupfilename, Me.RunningSetupFileName)
            _iniFile.PutString(SetupFailedName, PublicVariable.PSetupsFailed)
            ' Flags go through PutBoolean and are read back with GetBoolean, while numbers go
            ' through CStr and are read with GetInt; each key must be read with the method
            ' matching how it was written.
            _iniFile.PutBoolean(AuthorizationFailed, PublicVariable.PIsAuthorizationFailed)
            _iniFile.PutBoolean(RestartSeconbeforskip, PublicVariable.PIsRestartSeconBeforSkip)
            _iniFile.PutBoolean(Alreadydeinstalled, PublicVariable.PIsAlreadyDeinstalled)
            _iniFile.PutBoolean("NoOSCheck", PublicVariable.PIsNoOsCheck)
            _iniFile.PutBoolean(CommandOnlyUpdateName, PublicInstances.PCommandline.OnlyUpdate)
            ' IniStartOn is saved here and restored in ReadDumpFile; at the end of this method it
            ' also names the file that receives the Reboot flag.
            _iniFile.PutString("IniStartOn", CommonFunction.PIniStartOn)
            _iniFile.PutString(Username, mainTemplateData.UserName)
            _iniFile.PutString(CompanyName, mainTemplateData.CompanyName)
            _iniFile.PutString(Serialnumber, mainTemplateData.SerialNumber)
            _iniFile.PutString(SeconResourcePath, _setupsIni.SeConResourcePath)
            ' The SQL dialog's chosen instance and x86 flag are saved here and put back into
            ' PSqlDialogInfos by ReadDumpFile.
            _iniFile.PutString(SqlSelectedinstance, PublicInstances.PSqlDialogInfos.SelectedInstance)
            _iniFile.PutBoolean(SqlX86, PublicInstances.PSqlDialogInfos.x86)
            _iniFile.PutString(InstallLanguages, PublicVariable.PInstallLanguage)
            _iniFile.PutString(SetupsIniPathName, _setupsIni.Path)
            _iniFile.PutString(StepVisibleProductName, CStr(StepVisibleProducts))
            _iniFile.PutString(CountVisiblePoductsName, CStr(CountVisibleProducts))
            _iniFile.PutBoolean(IsUnattendedInstallation, PublicVariable.PIsUnattendedInstallation)
            _iniFile.PutBoolean(IsRestartRecommended, PublicVariable.PIsRestartRecommended)

            '--writeListofPackages
            _iniFile.SectionName = SectionListofPackages
            ' The count is written before the entries and ReadDumpFile uses it as the loop bound.
            ' Example: two packages give PackageCount=2, PACKAGECODE1 and PACKAGECODE2.
            _iniFile.PutString(ListPackagecount, CStr(PublicInstances.PSilentMode.ListOfPackages.Count))
            CommonFunction.PrintLog("Dumpfileinfo Write Packagecount=" & PublicInstances.PSilentMode.ListOfPackages.Count)
            iCount = 1
            For Each item As String In PublicInstances.PSilentMode.ListOfPackages.GetList
                _iniFile.PutString(ListPackagecode & iCount, item)
                iCount += 1
            Next

            '---write Install Package
            _iniFile.SectionName = SectionInstallPackage
            ' Action list entries are stored as ProductCode1, ProductCode2 and so on in the
            ' InstallPackage section, with ProductCount as the count.
            _iniFile.PutString(IpiProductcount, CStr(mainTemplateData.SsfMain.ActionList.Count))
            iCount = 1
            For Each item As String In mainTemplateData.SsfMain.ActionList.GetList
                _iniFile.PutString(IpiProductcode & iCount, item)
                iCount += 1
            Next

            '---write Products
            _iniFile.SectionName = SectionSsfproducts
            ' Count comes from _ssfProducts.Count while the loop walks ListProducts.Values;
            ' ReadDumpFile reads exactly Count products, so the two have to agree.
            _iniFile.PutString(SsfCount, CStr(_ssfProducts.Count))
            iCount = 1
            Dim product As SsfProduct
            ' iCount numbers products from 1 in the order ListProducts.Values yields them; that
            ' number is the suffix on every key of the product and the order in which ReadDumpFile
            ' adds them back.
            For Each product In _ssfProducts.ListProducts.Values
                _iniFile.PutString(SsfAuthorname & iCount, product.AuthorName)
                _iniFile.PutString(SsfAddlanguageinstall & iCount, product.AddLanguageInstall)
                _iniFile.PutString(SsfFilename & iCount, product.SsfFileName)
                _iniFile.PutString(SsfFilepath & iCount, product.SsfFilePath)
                _iniFile.PutString(IpiProductcode & iCount, product.ProductCode)
                _iniFile.PutString(SsfFileType & iCount, CStr(CInt(product.FileType)))
                _iniFile.PutString(SsfBuild & iCount, product.Build)
                _iniFile.PutString(SsfDescription & iCount, product.Description)
                _iniFile.PutString(SsfLongdescription & iCount, product.LongDescript)
                _iniFile.PutString(SsfAltdescription & iCount, product.AlternativeDescription)
                _iniFile.PutString(SsfAutodeinstall & iCount, product.AutoDeinstall)
                _iniFile.PutString(SsfDeinstallname & iCount, product.DeinstallName)
                _iniFile.PutString(SsfDeinstallkey & iCount, product.DeinstallKey)
                ' DeinstallMsiExec and EnviromentVariableOrder are written as text with CStr but
                ' read back with GetBoolean by GetProductFromIni.
                _iniFile.PutString(SsfDeinstallmsiexec & iCount, CStr(product.DeinstallMsiExec))
                _iniFile.PutString(SsfDeinstallparam & iCount, product.DeinstallParam)
                _iniFile.PutString(SsfDeinstallbase & iCount, product.DeinstallBase)
                _iniFile.PutString(SsfDisplayname & iCount, product.DisplayName)
                _iniFile.PutString(SsfEnviromentvariableorder & iCount, CStr(product.EnviromentVariableOrder))
                _iniFile.PutString(SsfSetupdiscid & iCount, product.SetupDiscId)
                _iniFile.PutString(SsfSetupfile & iCount, product.SetupFile)
                _iniFile.PutString(SsfVersioninifullpath & iCount, product.VersionIniFullPath)
                ' A parameter string quoted at both ends gets another pair of double quotes added
                ' on each side, unless either end already has two quotes. Example: "-s" including
                ' its quotes is stored as """-s"""; ""-s"" is stored unchanged, and -s without
                ' quotes is stored unchanged. The reader takes the stored text as is.
                If product.SetupFileParameters.StartsWith("""", StringComparison.OrdinalIgnoreCase) AndAlso product.SetupFileParameters.EndsWith("""", StringComparison.OrdinalIgnoreCase) Then
                    If Not product.SetupFileParameters.StartsWith("""""") And Not product.SetupFileParameters.EndsWith("""""") Then
                        _iniFile.PutString(SsfSetupfileparameters & iCount, """""" & product.SetupFileParameters & """""")
                    Else
                        _iniFile.PutString(SsfSetupfileparameters & iCount, product.SetupFileParameters)
                    End If
                Else
                    _iniFile.PutString(SsfSetupfileparameters & iCount, product.SetupFileParameters)
                End If

                _iniFile.PutString(SsfSetupmsifile & iCount, product.SetupMsiFile)
                _iniFile.PutString(SsfReadmepath & iCount, product.ReadMePath)
                _iniFile.PutString(SsfDiskspacedestdrv & iCount, CStr(product.DiskSpaceDestDrv))
                _iniFile.PutString(SsfAvailableLang & iCount, product.AvailableLanguages)
                _iniFile.PutString(SsfDiskspacedestdrvA & iCount, CStr(product.DiskSpaceDestDrvA))
                _iniFile.PutString(SsfDiskspacedestdrvB & iCount, CStr(product.DiskSpaceDestDrvB))
                _iniFile.PutString(SsfDiskspacedestdrvC & iCount, CStr(product.DiskSpaceDestDrvC))
                _iniFile.PutString(SsfDiskspacedestdrvD & iCount, CStr(product.DiskSpaceDestDrvD))
                _iniFile.PutString(SsfDiskspacedestdrvE & iCount, CStr(product.DiskSpaceDestDrvE))
                _iniFile.PutString(SsfDiskspacedestdrvJ & iCount, CStr(product.DiskSpaceDestDrvJ))
                _iniFile.PutString(SsfDiskspacedestdrvK & iCount, CStr(product.DiskSpaceDestDrvK))
                ' From here most boolean and numeric properties are written as text with CStr;
                ' GetProductFromIni parses them back with CBool, CInt or CShort on the raw string,
                ' or with GetInt for the enum values.
                _iniFile.PutString(SsfIscriticalComponent & iCount, CStr(product.IsCriticalComponent))
                _iniFile.PutString(SsfIconinstall & iCount, CStr(CInt(product.IconInstall)))
                _iniFile.PutString(SsfIsupdatecheckversion & iCount, CStr(product.IsUpdateCheckVersion))
                _iniFile.PutString(SsfVisible & iCount, CStr(product.Visible))
                _iniFile.PutString(SsfAlwaysinst & iCount, CStr(product.AlwaysInstall))
                _iniFile.PutString(SsfHideinst & iCount, CStr(product.HideInstall))
                _iniFile.PutString(SsfHidewindow & iCount, CStr(product.HideWindow))
                _iniFile.PutString(SsfHidewindowInvisibleMode & iCount, CStr(product.HideWindowInvisibleMode))
                _iniFile.PutString(SsfEstimatedtime & iCount, CStr(product.EstimatedTime))
                _iniFile.PutString(SsfSetupmode & iCount, product.SetupMode)
                _iniFile.PutString(SsfDestdrv & iCount, product.DestDrive)
                _iniFile.PutString(SsfDestpath & iCount, product.DestPath)
                _iniFile.PutString(SsfRegDefDestpath & iCount, product.RegDefaultDestPath)
                _iniFile.PutString(SsfAuthordrv & iCount, product.AuthorDrive)
                _iniFile.PutString(SsfAuthordestdrv & iCount, product.AuthorDestDrive)
                _iniFile.PutString(SsfLanguages & iCount, product.Languages)
                ' Selected, RSInstallVersion and OPFileFullPath use literal key names rather than
                ' constants; GetProductFromIni repeats the same literals, so each pair must change
                ' together.
                _iniFile.PutString("Selected" & iCount, CStr(product.Selected))
                _iniFile.PutString(SsfInstcomment & iCount, product.InstallationComment)
                _iniFile.PutString(SsfInstalledversion & iCount, product.InstalledVersion)
                _iniFile.PutString("RSInstallVersion" & iCount, product.RsInstallVersion)
                ' StartOnBeginCount is written here, before its list entries further down;
                ' GetProductFromIni reads the count first and then exactly that many entries.
                _iniFile.PutString(SsfStartonbegincount & iCount, CStr(product.ListStartOnBegin.Count))
                _iniFile.PutString(SsfDeinstallignorecommandline & iCount, CStr(product.DeinstallIgnoreCommandLine))
                ' The license handling key is the setups ini parameter name plus the product
                ' index, so the reader needs the same _setupsIni to build the same key.
                _iniFile.PutString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling) & iCount, CStr(CInt(product.LicenseManagerHandling)))
                _iniFile.PutString("OPFileFullPath" & iCount, product.OpFileFullPath)

                ' These flags go through PutBoolean and are read back with GetBoolean and a False
                ' default.
                _iniFile.PutBoolean(SsfRebootafterinstall & iCount, product.RebootAfterInstall)
                _iniFile.PutBoolean(SsfDontCheckNetwork & iCount, product.DontCheckNetwork)
                _iniFile.PutBoolean(SsfUninstallOverupgradecode & iCount, product.UninstallOverUpgradeCode)
                _iniFile.PutBoolean(SsfUninstallUseuninstallstring & iCount, CShort(product.UninstallUseUninstallstring))
                _iniFile.PutString(SsfUninstallAddparameter & iCount, product.UninstallAddParameter)
                _iniFile.PutBoolean(SsfUninstallIgnorecommandline & iCount, product.UninstallIgnoreCommandline)
                _iniFile.PutString(SsfUninstallProductcode & iCount, product.UninstallProductCode)
                _iniFile.PutString(SsfUninstallUpgradecode & iCount, product.UninstallUpgradeCode)
                _iniFile.PutBoolean(SsfUninstallOnlyinstall & iCount, product.UninstallOnlyUninstall)
                _iniFile.PutString(SsfUninstallComponentregkeyname & iCount, product.UninstallComponentRegKeyName)
                _iniFile.PutString(SsfUninstallDelolduninstinfo & iCount, product.UninstallDelOldUninstInfo)
                _iniFile.PutBoolean(SsfUninstallIs64Bit & iCount, product.UninstallIs64Bit)

                _iniFile.PutString(SsfSqlShowdialog & iCount, CStr(product.SqlShowDialog))
                _iniFile.PutString(SsfComponentHasnoclientuninstall & iCount, CStr(product.ComponentHasNoClientUninstall))
                _iniFile.PutString(SsfComponentInstallDirect & iCount, CStr(product.ComponentInstallDirect))
                _iniFile.PutString(SsfComponentOsPlatform & iCount, CStr(CInt(product.ComponentOsPlatform)))
                _iniFile.PutString(SsfComponentRegKeyName & iCount, product.ComponentRegKeyName)



                ' The counts for uninstall items and setup file terms are written before their
                ' lists, and the component-to-uninstall count after its list; the reader looks
                ' keys up by name, so their order in the section does not matter.
                _iniFile.PutString(SsfUninstallCount & iCount, CStr(product.ListUninstall.Count))
                _iniFile.PutString(SsfSetupfiletermcount & iCount, CStr(product.ListSetupFileTerms.Count))
                Dim ski As UninstallItem
                Dim counter1 As Integer
                counter1 = 1
                ' Uninstall items are numbered from 1, e.g. Uninstall_Key3\1 holds the key of the
                ' first item of the third product; six keys are written per item.
                For Each ski In product.ListUninstall
                    _iniFile.PutString(SsfUninstallIgnoreparam & iCount & "\" & counter1, CStr(ski.IgnoreParam))
                    _iniFile.PutString(SsfUninstallKey & iCount & "\" & counter1, ski.Key)
                    _iniFile.PutString(SsfUninstallMsiexeccall & iCount & "\" & counter1, CStr(ski.MsiExecCall))
                    _iniFile.PutString(SsfUninstallParam & iCount & "\" & counter1, ski.Param)
                    _iniFile.PutString(SsfUninstallTerm & iCount & "\" & counter1, ski.Term)
                    _iniFile.PutString(SsfUninstallValue & iCount & "\" & counter1, ski.Value)
                    counter1 += 1
                Next

                counter1 = 1
                Dim listItem As String
                ' Setup file terms are numbered from 1, e.g. SetupFileTerm1\1, and read back up to
                ' SetupFileTermCount.
                For Each listItem In product.ListSetupFileTerms.GetList
                    _iniFile.PutString(SsfSetupfileterm & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next

                counter1 = 1
                For Each listItem In product.ListComponentToUninstall.GetList
                    _iniFile.PutString(SsfComponenttodeinstall & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next
                _iniFile.PutString(SsfComponenttodeinstallcount & iCount, CStr(product.ListComponentToUninstall.Count))

                counter1 = 1
                Dim startOnBeginItem As StringItem
                For Each startOnBeginItem In product.ListStartOnBegin
                    _iniFile.PutString(SsfGetstartOnbeginprog & iCount & "\" & counter1, startOnBeginItem.Value)
                    _iniFile.PutString(SsfGetstartOnbeginparam & iCount & "\" & counter1, startOnBeginItem.Value2)
                    counter1 += 1
                Next

                ' Each dependency stores the product code, the type as an integer and the two
                ' additional requirement lists joined with a tilde; GetProductFromIni passes those
                ' joined strings back to AddSetupDependence as they are.
                _iniFile.PutString(SsfSetupdependenciescount & iCount, CStr(product.ListSetupDependencies.Count))
                counter1 = 1
                Dim setupDependenceItem As SsfSetupDependenciesItem
                For Each setupDependenceItem In product.ListSetupDependencies
                    _iniFile.PutString(SsfGetsetupdependenc & iCount & "\" & counter1, setupDependenceItem.ProductCode)
                    _iniFile.PutString(SsfGetsetupdependenctype & iCount & "\" & counter1, CStr(CInt(setupDependenceItem.DependenceType)))
                    _iniFile.PutString(SsfGetsetupdependencAllar & iCount & "\" & counter1, setupDependenceItem.AdditionalRequirementList.GetString("~"))
                    _iniFile.PutString(SsfGetsetupdependencAllaor & iCount & "\" & counter1, setupDependenceItem.AdditionalRequirementOrList.GetString("~"))
                    counter1 += 1
                Next
                ' Version actions, wait-for window titles, not-start-on-end programs,
                ' first-install actions and the uninstall product-code list follow one pattern: a
                ' count key, then entries numbered from 1 under the matching get key.
                _iniFile.PutString(SsfVersionActioncount & iCount, CStr(product.ListVersionActions.Count))
                counter1 = 1
                For Each listItem In product.ListVersionActions.GetList
                    _iniFile.PutString(SsfGetaction & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next

                _iniFile.PutString(SsfAppTitlescount & iCount, CStr(product.ListWaitForApplicationTitle.Count))
                counter1 = 1
                For Each listItem In product.ListWaitForApplicationTitle.GetList
                    _iniFile.PutString(SsfGetwaitapplicationtitle & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next

                _iniFile.PutString(SsfNotstartOnendprogramcount & iCount, CStr(product.ListNotStartOnEndPrograms.Count))
                counter1 = 1
                For Each listItem In product.ListNotStartOnEndPrograms.GetList
                    _iniFile.PutString(SsfGetnotstartOnendprogram & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next

                _iniFile.PutString(SsfFirstinstActionscount & iCount, CStr(product.ListFirstInstActions.Count))
                counter1 = 1
                For Each listItem In product.ListFirstInstActions.GetList
                    _iniFile.PutString(SsfGetfirstinstaction & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next

                _iniFile.PutString(SsfDeinstallDelproductcodeinlistcount & iCount, CStr(product.ListUninstallDelProductCodeInList.Count))
                counter1 = 1
                For Each listItem In product.ListUninstallDelProductCodeInList.GetList
                    _iniFile.PutString(SsfGetdeinstallDelproductcodeinlist & iCount & "\" & counter1, listItem)
                    counter1 += 1
                Next

                ' The item count goes under the bare prefix plus the product index, and
                ' CreateStartOnBeginEnd receives the same index so its item keys line up with that
                ' count.
                _iniFile.PutString(SsfProductstartonbegin & iCount, CStr(product.ListStartAppOnBegin.Count))
                CreateStartOnBeginEnd(iCount, SsfProductstartonbegin, product.ListStartAppOnBegin)
                _iniFile.PutString(SsfProductstartonend & iCount, CStr(product.ListStartAppOnEnd.Count))
                CreateStartOnBeginEnd(iCount, SsfProductstartonend, product.ListStartAppOnEnd)

                ' ShowDialogWait is the last key written per product; iCount then moves on to the
                ' next product.
                _iniFile.PutString(SsfShowdialogwait & iCount, CStr(product.ShowDialogWait))
                iCount += 1
            Next

            ' The component pool is written after the products and before END, so it is covered by
            ' the completion marker.
            CreateComponentenPool()
            _iniFile.SectionName = "END"
            ' This marker is the last write to the dump; CheckDumpFile refuses any dump without
            ' it.
            _iniFile.PutBoolean("SuccesfullWrite", 1)
            ' From here _iniFile points at the IniStartOn file, not the dump; every method that
            ' uses the dump sets FullPath again before reading or writing.
            If Not String.IsNullOrEmpty(CommonFunction.PIniStartOn) Then
                _iniFile.FullPath = CommonFunction.PIniStartOn
                _iniFile.SectionName = "General"
                _iniFile.PutBoolean("Reboot", 1)
            End If
            CommonFunction.PrintLog("-------------------------------------------------------")
            CommonFunction.PrintLog("Installation Status Saved. Prepared for System Restart.")
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "CreateDumpFile", , ex)
        End Try
    End Sub


    ''' <summary>
    ''' Writes one product's start-on-begin or start-on-end items. Keys are prefix, field name,
    ''' product index, backslash and a 0-based item index, e.g. ProductStartOnBegin_DelExe1\0;
    ''' SaveExe entries add another 0-based index, e.g. ProductStartOnBegin_SaveExe1\0\2. Errors are
    ''' logged and swallowed, so a failure drops the remaining items of this list but still lets
    ''' CreateDumpFile continue.
    ''' </summary>
    Private Sub CreateStartOnBeginEnd(ByVal counter1 As Integer, ByVal praefix As String, ByVal listStartAppOnItem As IList(Of StartAppOnItem))
        Try
            Dim item As StartAppOnItem
            Dim counter2 As Integer
            Dim counter3 As Integer
            Dim iMax As Integer = listStartAppOnItem.Count - 1
            ' An empty list gives iMax = -1, so the loop body never runs and only the zero count
            ' written by the caller remains.
            For ix As Integer = 0 To iMax
                item = listStartAppOnItem.Item(ix)
                ' DoEvents processes pending window messages between items, so UI event handlers
                ' can run in the middle of this write.
                System.Windows.Forms.Application.DoEvents()
                ' AllowedToInstall is written as text with CStr and read back with GetBoolean.
                _iniFile.PutString(praefix & SsfProductstartonbeginendAllowedinst & counter1 & "\" & ix, CStr(item.AllowedToInstall))
                _iniFile.PutString(praefix & SsfProductstartonbeginendDelexe & counter1 & "\" & ix, item.DelExe)
                _iniFile.PutString(praefix & SsfProductstartonbeginendDellinkautostart & counter1 & "\" & ix, item.DelLinkAutoStart)
                _iniFile.PutString(praefix & SsfProductstartonbeginendDelregistryvalue & counter1 & "\" & ix, item.DelRegistryValue)
                _iniFile.PutString(praefix & SsfProductstartonbeginendRegistrykey & counter1 & "\" & ix, item.RegistryKey)
                _iniFile.PutString(praefix & SsfProductstartonbeginendRegistryvaluename & counter1 & "\" & ix, item.RegistryValueName)
                _iniFile.PutString(praefix & SsfProductstartonbeginendRegistryvalue & counter1 & "\" & ix, item.RegistryValue)
                ' The SaveExe count is stored under the SaveExe key itself, and its entries extend
                ' the same key with a further backslash and index.
                counter2 = item.SaveExe.Count
                _iniFile.PutString(praefix & SsfProductstartonbeginendSaveexe & counter1 & "\" & ix, CStr(counter2))
                If Not (counter2 = -1) Then
                    For counter3 = 0 To item.SaveExe.Count - 1
                        _iniFile.PutString(praefix & SsfProductstartonbeginendSaveexe & counter1 & "\" & ix & "\" & counter3, item.SaveExe.Item(counter3))
                    Next
                End If
                ' SaveExeTo, SaveExeNeedIniFile and SaveExeLinkAutoStart are written for every
                ' item, but the reader takes SaveExeTo and SaveExeLinkAutoStart only when it finds
                ' the SaveExe count key.
                _iniFile.PutString(praefix & SsfProductstartonbeginendSaveexeto & counter1 & "\" & ix, item.SaveExeTo)
                _iniFile.PutString(praefix & SsfProductstartonbeginendSaveexeneedinifile & counter1 & "\" & ix, CStr(item.SaveExeNeedIniFile))
                _iniFile.PutString(praefix & SsfProductstartonbeginendSaveexelinktoautostart & counter1 & "\" & ix, item.SaveExeLinkToAutoStart)
                _iniFile.PutString(praefix & SsfProductstartonbeginendSetupfile & counter1 & "\" & ix, item.SetupFile)
                _iniFile.PutString(praefix & SsfProductstartonbeginendSetupfileparam & counter1 & "\" & ix, item.SetupFileParameters)
            Next ix
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "CreateStartOnBeginEnd", , ex)
        End Try
    End Sub


    ''' <summary>
    ''' Kill the dump file
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub KillDumpFile()
        ' Deletes the dump when it exists. The shared IniFile is dropped before the delete and
        ' replaced afterwards, so later calls start from a fresh instance with no path set. If the
        ' file is missing nothing changes; if Kill throws, the error is logged and _iniFile stays
        ' Nothing.
        Try
            If System.IO.File.Exists(_fullPath) Then ' Prüfen, ob Datei vorhanden ist.
                _iniFile = Nothing
                CommonFunction.Wait(2)
                ' Kill is the Visual Basic runtime's file delete and throws if the file cannot be
                ' removed.
                Kill(_fullPath)
                _iniFile = New IniFile
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "KillDumpFile", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Read the dumpfile
    ''' </summary>
    ''' <returns>true if dumpfile exists</returns>
    Public Function ReadDumpFile(mainTemplateData As MainTemplateData) As Boolean
        ' Restores the saved state only if CheckDumpFile accepts the dump, then deletes it so it
        ' is used only once. Returns True after a full read and False when the check fails or any
        ' step throws. On an exception the dump is deleted as well, so a broken dump is not
        ' offered again on the next start, and whatever was already restored stays in place.
        Dim isRead As Boolean
        Try
            Dim iCount, iPackageCount As Integer
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts
            _setupsIni = mainTemplateData.Setupsini
            CommonFunction.PrintLog("Read Dumpfile Path = " & _fullPath)
            If _iniFile Is Nothing Then _iniFile = New IniFile

            _iniFile.FullPath = _fullPath

            ' The first progress step is raised before the dump is checked, so a handler sees it
            ' even when nothing is restored.
            RaiseEvent ProgressBarInitialize(10)
            ' The body runs once in practice: a full read sets isRead and ends the loop, and a
            ' failed check leaves it by Exit Do.
            Do
                If CheckDumpFile() Then
                    _iniFile.SectionName = SectionParam
                    ' Parameters go back into shared global state and into the passed
                    ' MainTemplateData; DefaultLanguage is not read here but by ReadLanguage.
                    PublicVariable.PInstallType = CType(_iniFile.GetInt(DefInstalltype), RsEnums.InstallType)
                    CommonFunction.PIniStartOn = _iniFile.GetString("IniStartOn", String.Empty)
                    ' B is the install language fallback when the key is missing.
                    PublicVariable.PInstallLanguage = _iniFile.GetString(InstallLanguages, "B")
                    PublicVariable.PIsUnattendedInstallation = _iniFile.GetBoolean(IsUnattendedInstallation)
                    PublicVariable.PIsRestartRecommended = _iniFile.GetBoolean(IsRestartRecommended)
                    ' StepVisibleProducts and CountVisibleProducts are read with GetInt into the
                    ' Long properties.
                    Me.StepVisibleProducts = _iniFile.GetInt(StepVisibleProductName)
                    Me.CountVisibleProducts = _iniFile.GetInt(CountVisiblePoductsName)
                    PublicVariable.PIsRestartSeconBeforSkip = _iniFile.GetBoolean(RestartSeconbeforskip)
                    ' OnlyUpdate replaces the current command line setting with the value saved
                    ' when the dump was written.
                    PublicInstances.PCommandline.OnlyUpdate = _iniFile.GetBoolean(CommandOnlyUpdateName)

                    _setupsIni.ReadLanguageSection("")
                    Me.RunningSetupIndex = _iniFile.GetInt(RunSetupindex)
                    Me.ListViewSetupIndex = _iniFile.GetString(LvSetupindex, String.Empty)
                    Me.SetupStatus = _iniFile.GetInt(SetupStatusName)
                    ' The stored status is read and then overwritten with 0, so a resumed run
                    ' always starts with SetupStatus 0.
                    Me.SetupStatus = 0
                    Me.RunningSetupFileName = _iniFile.GetString(RunSetupfilename, String.Empty)
                    PublicVariable.PSetupsFailed = _iniFile.GetString(SetupFailedName, String.Empty)
                    PublicVariable.PIsAuthorizationFailed = _iniFile.GetBoolean(AuthorizationFailed)
                    PublicVariable.PIsAlreadyDeinstalled = _iniFile.GetBoolean(Alreadydeinstalled)
                    PublicVariable.PIsNoOsCheck = _iniFile.GetBoolean("NoOSCheck")
                    ' User name, company and serial number go back into the passed
                    ' MainTemplateData, so the caller sees them on return.
                    mainTemplateData.UserName = _iniFile.GetString(Username, String.Empty)
                    mainTemplateData.CompanyName = _iniFile.GetString(CompanyName, String.Empty)
                    mainTemplateData.SerialNumber = _iniFile.GetString(Serialnumber, String.Empty)
                    _setupsIni.SeConResourcePath = _iniFile.GetString(SeconResourcePath, String.Empty)
                    PublicInstances.PSqlDialogInfos.SelectedInstance = _iniFile.GetString(SqlSelectedinstance, String.Empty)
                    PublicInstances.PSqlDialogInfos.x86 = _iniFile.GetBoolean(SqlX86)
                    RaiseEvent ProgressBarInitialize(10)

                    '--read ListofPackages
                    _iniFile.SectionName = SectionListofPackages
                    ' With the count key missing, the default 1 makes the loop add one entry,
                    ' empty unless PACKAGECODE1 exists. Entries are appended to ListOfPackages
                    ' without clearing it first, unlike the action list below.
                    iPackageCount = _iniFile.GetInt(ListPackagecount, 1)
                    CommonFunction.PrintLog("Dumpfileinfo read Package count=" & iPackageCount)
                    For iCount = 1 To iPackageCount
                        PublicInstances.PSilentMode.ListOfPackages.Add(_iniFile.GetString(ListPackagecode & iCount, String.Empty))
                        CommonFunction.PrintLog("Dumpfileinfo count=" & iCount)
                        ' The package code is fetched a second time only for this log line.
                        CommonFunction.PrintLog("Dumpfileinfo Packagecode=" & _iniFile.GetString(ListPackagecode & iCount, String.Empty))
                    Next iCount
                    RaiseEvent ProgressBarInitialize(10)

                    '--read Install Package
                    _iniFile.SectionName = SectionInstallPackage
                    ' Clearing first makes the restored action list replace, not extend, whatever
                    ' the template already holds.
                    mainTemplateData.SsfMain.ActionList.Clear()
                    iPackageCount = _iniFile.GetInt(IpiProductcount, 1)
                    For iCount = 1 To iPackageCount
                        mainTemplateData.SsfMain.ActionList.Add(_iniFile.GetString(IpiProductcode & iCount, String.Empty))
                    Next iCount
                    RaiseEvent ProgressBarInitialize(10)

                    'read Products
                    _iniFile.SectionName = SectionSsfproducts
                    ' The upper bound GetInt(Count) is evaluated once, and _productCounter carries
                    ' the index into GetProductFromIni. A product that fails to parse comes back
                    ' as Nothing and is still handed to AddItemDump.
                    For _productCounter = 1 To _iniFile.GetInt(SsfCount)
                        _ssfProducts.AddItemDump(GetProductFromIni)
                        RaiseEvent ProgressBarInitialize(10)
                    Next _productCounter
                    ' The component pool is restored after the products, matching the write order;
                    ' ReadComponentenPool leaves SectionName on ComponentPool.
                    ReadComponentenPool()
                    RaiseEvent ProgressBarInitialize(10)
                    isRead = True
                    ' Deleting the dump after a full read means the next start finds nothing to
                    ' resume unless a new dump is written.
                    KillDumpFile()
                Else
                    Exit Do
                End If
            Loop While Not isRead
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "ReadDumpFile", , ex)
            ' A read that throws deletes the dump too, so the same failing file is not read again.
            KillDumpFile()
            isRead = False
        End Try
        Return isRead
    End Function

    ''' <summary>
    ''' Read the language
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Function ReadLanguage(ByRef mainTemplateData As MainTemplateData) As Boolean
        ' Restores only the default language from the dump, without calling CheckDumpFile, then
        ' sets the language id, the resource language and the setups ini texts from it and
        ' refreshes the main template. A missing DefaultLanguage key falls back to 1. Returns True
        ' on success and the default False after a logged exception.
        Try
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts
            _setupsIni = mainTemplateData.Setupsini
            _iniFile.FullPath = _fullPath
            ' DefaultLanguage holds the integer value of the language enum, as written by
            ' CreateDumpFile.
            _iniFile.SectionName = SectionParam
            PublicVariable.PDefaultLanguage = CType(_iniFile.GetInt(DefLang, 1), RsEnums.LanguageAvailableId)
            ' The language id takes the code page form of the language key and the resources take
            ' the ISO 639 form; both are fetched after PDefaultLanguage has been set from the
            ' dump.
            mainTemplateData.LanguageHandling.LanguageId = CType(CInt(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.CodePage)), LanguageEnums.LanguageApiValues)
            mainTemplateData.Resources.SetLanguageItem(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.Iso639))
            mainTemplateData.Setupsini.ReadLanguageSection("")
            ' RefreshTexts runs last, after the language id, the resources and the setups ini
            ' language section have been updated.
            mainTemplateData.MainTemplate.RefreshTexts()
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "ReadLanguage", , ex)
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the component pool from the sections CreateComponentenPool writes. Start components
    ''' are read only when their section exists; the three flat lists are read regardless, each loop
    ''' stopping at the first missing or empty key. Values are added to the existing collections
    ''' without clearing them.
    ''' </summary>
    Private Sub ReadComponentenPool()
        Dim componentItem As ComponentRegItem
        Dim counter1 As Integer
        Dim value As String = String.Empty
        Dim listValue As String = String.Empty
        Try
            If _iniFile.SectionExist("ComponentPool_Start") Then
                counter1 = 0
                _iniFile.SectionName = "ComponentPool_Start"
                Do
                    ' The index entry holds the RegKeyName that prefixes the property keys and
                    ' keys the start component collection. Example: ListStartComponent_0 = X leads
                    ' to X_CanUninstall, X_Release and so on, then ListStartComponent_1 is tried.
                    value = _iniFile.GetString("ListStartComponent_" & counter1, String.Empty)
                    If Not String.IsNullOrEmpty(value) Then
                        componentItem = New ComponentRegItem
                        componentItem.CanUninstall = _iniFile.GetBoolean(value & "_CanUninstall")
                        componentItem.ComponentName = _iniFile.GetString(value & "_ComponentName", String.Empty)
                        componentItem.HasClient = _iniFile.GetBoolean(value & "_HasClient")
                        componentItem.HasNoClient = _iniFile.GetBoolean(value & "_HasNoClient")
                        componentItem.InstalledFromRs = _iniFile.GetBoolean(value & "_InstalledFromRS")
                        componentItem.InstallIt = _iniFile.GetBoolean(value & "_InstallIt")
                        componentItem.Is64Bit = _iniFile.GetBoolean(value & "_Is64Bit")
                        componentItem.RegKeyName = _iniFile.GetString(value & "_RegKeyName", String.Empty)
                        componentItem.Release = _iniFile.GetString(value & "_Release", String.Empty)
                        componentItem.UninstallString = _iniFile.GetString(value & "_UninstallString", String.Empty)
                        PublicInstances.PComponentenPool.ListOfStartComponents.Add(value, componentItem)
                    Else
                        Exit Do
                    End If
                    counter1 += 1
                Loop
            End If
            counter1 = 0
            ' With the pool section absent, as after a dump with an empty install list, each of
            ' these loops finds no key at index 0 and exits at once.
            _iniFile.SectionName = "ComponentPool_ListOfPool"
            Do
                listValue = _iniFile.GetString("ListPool" & counter1, String.Empty)
                If Not String.IsNullOrEmpty(listValue) Then
                    PublicInstances.PComponentenPool.ListOfPool.Add(listValue)
                Else
                    Exit Do
                End If
                counter1 += 1
            Loop
            counter1 = 0
            _iniFile.SectionName = "ComponentPool_ListInstall"
            Do
                listValue = _iniFile.GetString("ListInstall" & counter1, String.Empty)
                If Not String.IsNullOrEmpty(listValue) Then
                    PublicInstances.PComponentenPool.ListInstall.Add(listValue)
                Else
                    Exit Do
                End If
                counter1 += 1
            Loop
            counter1 = 0
            _iniFile.SectionName = "ComponentPool_ListNotUninstall"
            Do
                listValue = _iniFile.GetString("ListNotUninstall" & counter1, String.Empty)
                If Not String.IsNullOrEmpty(listValue) Then
                    PublicInstances.PComponentenPool.ListNotUninstall.Add(listValue)
                Else
                    Exit Do
                End If
                counter1 += 1
            Loop
            _iniFile.SectionName = "ComponentPool"
            ' A missing NoStartComponents key gives True, which is also the result when the writer
            ' skipped the pool because its install list was empty.
            PublicInstances.PComponentenPool.NoStartComponents = _iniFile.GetBoolean("NoStartComponents", True)
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "ReadComponentenPool", , ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds one SsfProduct from the SSFProducts keys suffixed with _productCounter. The caller
    ''' must have selected the SSFProducts section and set the counter, since this method sets
    ''' neither. Any exception is logged and Nothing is returned, so one unreadable key discards the
    ''' whole product.
    ''' </summary>
    Private Function GetProductFromIni() As SsfProduct
        Dim iCount As Integer
        Dim mySsfProduct As New SsfProduct
        Dim counter1 As Integer
        Try
            mySsfProduct.AuthorName = _iniFile.GetString(SsfAuthorname & _productCounter, String.Empty)
            mySsfProduct.AddLanguageInstall = _iniFile.GetString(SsfAddlanguageinstall & _productCounter, String.Empty)
            mySsfProduct.DontCheckNetwork = _iniFile.GetBoolean(SsfDontCheckNetwork & _productCounter, False)
            mySsfProduct.SsfFileName = _iniFile.GetString(SsfFilename & _productCounter, String.Empty)
            mySsfProduct.SsfFilePath = _iniFile.GetString(SsfFilepath & _productCounter, String.Empty)
            ' The product code uses the shared ProductCode stem, the same one CreateDumpFile
            ' writes for each product in SSFProducts.
            mySsfProduct.ProductCode = _iniFile.GetString(IpiProductcode & _productCounter, String.Empty)
            mySsfProduct.FileType = CType(_iniFile.GetInt(SsfFileType & _productCounter), SsfProduct.FileTypes)
            mySsfProduct.Build = _iniFile.GetString(SsfBuild & _productCounter, String.Empty)
            mySsfProduct.Description = _iniFile.GetString(SsfDescription & _productCounter, String.Empty)
            mySsfProduct.LongDescript = _iniFile.GetString(SsfLongdescription & _productCounter, String.Empty)
            mySsfProduct.AlternativeDescription = _iniFile.GetString(SsfAltdescription & _productCounter, String.Empty)
            mySsfProduct.AutoDeinstall = _iniFile.GetString(SsfAutodeinstall & _productCounter, String.Empty)
            mySsfProduct.DeinstallName = _iniFile.GetString(SsfDeinstallname & _productCounter, String.Empty)
            mySsfProduct.DeinstallKey = _iniFile.GetString(SsfDeinstallkey & _productCounter, String.Empty)
            mySsfProduct.DeinstallMsiExec = _iniFile.GetBoolean(SsfDeinstallmsiexec & _productCounter, False)
            mySsfProduct.DeinstallParam = _iniFile.GetString(SsfDeinstallparam & _productCounter, String.Empty)
            mySsfProduct.DeinstallBase = _iniFile.GetString(SsfDeinstallbase & _productCounter, String.Empty)
            mySsfProduct.DisplayName = _iniFile.GetString(SsfDisplayname & _productCounter, String.Empty)
            mySsfProduct.EnviromentVariableOrder = _iniFile.GetBoolean(SsfEnviromentvariableorder & _productCounter, False)
            mySsfProduct.SetupDiscId = _iniFile.GetString(SsfSetupdiscid & _productCounter, String.Empty)
            mySsfProduct.SetupFile = _iniFile.GetString(SsfSetupfile & _productCounter, String.Empty)
            mySsfProduct.SetupFileParameters = _iniFile.GetString(SsfSetupfileparameters & _productCounter, String.Empty)
            mySsfProduct.SetupMsiFile = _iniFile.GetString(SsfSetupmsifile & _productCounter, String.Empty)
            mySsfProduct.ReadMePath = _iniFile.GetString(SsfReadmepath & _productCounter, String.Empty)
            mySsfProduct.DeinstallIgnoreCommandLine = CBool(_iniFile.GetString(SsfDeinstallignorecommandline & _productCounter, CStr(False)))
            ' CInt of an empty string throws, so a missing DiskSpaceDestDrv key, or any of the
            ' drive-letter variants below, ends in the catch and returns Nothing. The CBool and
            ' CShort reads below behave the same way, while DeinstallIgnoreCommandline above uses
            ' the text False as its default and so does not throw when missing.
            mySsfProduct.DiskSpaceDestDrv = CInt(_iniFile.GetString(SsfDiskspacedestdrv & _productCounter, String.Empty))
            mySsfProduct.AvailableLanguages = _iniFile.GetString(SsfAvailableLang & _productCounter, String.Empty)
            mySsfProduct.DiskSpaceDestDrvA = CInt(_iniFile.GetString(SsfDiskspacedestdrvA & _productCounter, String.Empty))
            mySsfProduct.DiskSpaceDestDrvB = CInt(_iniFile.GetString(SsfDiskspacedestdrvB & _productCounter, String.Empty))
            mySsfProduct.DiskSpaceDestDrvC = CInt(_iniFile.GetString(SsfDiskspacedestdrvC & _productCounter, String.Empty))
            mySsfProduct.DiskSpaceDestDrvD = CInt(_iniFile.GetString(SsfDiskspacedestdrvD & _productCounter, String.Empty))
            mySsfProduct.DiskSpaceDestDrvE = CInt(_iniFile.GetString(SsfDiskspacedestdrvE & _productCounter, String.Empty))
            mySsfProduct.DiskSpaceDestDrvJ = CInt(_iniFile.GetString(SsfDiskspacedestdrvJ & _productCounter, String.Empty))
            mySsfProduct.DiskSpaceDestDrvK = CInt(_iniFile.GetString(SsfDiskspacedestdrvK & _productCounter, String.Empty))
            mySsfProduct.IsCriticalComponent = CBool(_iniFile.GetString(SsfIscriticalComponent & _productCounter, String.Empty))
            mySsfProduct.IsUpdateCheckVersion = CBool(_iniFile.GetString(SsfIsupdatecheckversion & _productCounter, String.Empty))
            mySsfProduct.AlwaysInstall = CBool(_iniFile.GetString(SsfAlwaysinst & _productCounter, String.Empty))
            mySsfProduct.HideInstall = CBool(_iniFile.GetString(SsfHideinst & _productCounter, String.Empty))
            mySsfProduct.HideWindow = CBool(_iniFile.GetString(SsfHidewindow & _productCounter, String.Empty))
            mySsfProduct.HideWindowInvisibleMode = CBool(_iniFile.GetString(SsfHidewindowInvisibleMode & _productCounter, String.Empty))
            ' EstimatedTime is narrowed with CShort, so a stored value outside the Short range
            ' also throws and discards the product.
            mySsfProduct.EstimatedTime = CShort(_iniFile.GetString(SsfEstimatedtime & _productCounter, String.Empty))
            mySsfProduct.SetupMode = _iniFile.GetString(SsfSetupmode & _productCounter, String.Empty)
            mySsfProduct.DestDrive = _iniFile.GetString(SsfDestdrv & _productCounter, String.Empty)
            mySsfProduct.DestPath = _iniFile.GetString(SsfDestpath & _productCounter, String.Empty)
            mySsfProduct.RegDefaultDestPath = _iniFile.GetString(SsfRegDefDestpath & _productCounter, String.Empty)
            mySsfProduct.AuthorDrive = _iniFile.GetString(SsfAuthordrv & _productCounter, String.Empty)
            mySsfProduct.AuthorDestDrive = _iniFile.GetString(SsfAuthordestdrv & _productCounter, String.Empty)
            mySsfProduct.Languages = _iniFile.GetString(SsfLanguages & _productCounter, String.Empty)
            mySsfProduct.Selected = _iniFile.GetBoolean("Selected" & _productCounter, False)
            mySsfProduct.InstallationComment = _iniFile.GetString(SsfInstcomment & _productCounter, String.Empty)
            mySsfProduct.InstalledVersion = _iniFile.GetString(SsfInstalledversion & _productCounter, String.Empty)
            ' IconInstall falls back to 8192 when missing before the cast to the checkbox icon
            ' enum.
            mySsfProduct.IconInstall = CType(_iniFile.GetInt(SsfIconinstall & _productCounter, 8192), RsEnums.CheckBoxIcons)
            mySsfProduct.RsInstallVersion = _iniFile.GetString("RSInstallVersion" & _productCounter, String.Empty)
            ' License handling defaults to -1 when the key built from the setups ini parameter
            ' name is missing.
            mySsfProduct.LicenseManagerHandling = CType(_iniFile.GetInt(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling) & _productCounter, -1), RsEnums.LicenseManagerHandling)
            mySsfProduct.OpFileFullPath = _iniFile.GetString("OPFileFullPath" & _productCounter, String.Empty)

            mySsfProduct.RebootAfterInstall = _iniFile.GetBoolean(SsfRebootafterinstall & _productCounter, CBool(False))
            mySsfProduct.UninstallOverUpgradeCode = _iniFile.GetBoolean(SsfUninstallOverupgradecode & _productCounter, CBool(False))
            mySsfProduct.UninstallUseUninstallstring = _iniFile.GetBoolean(SsfUninstallUseuninstallstring & _productCounter, CBool(False))
            mySsfProduct.UninstallAddParameter = _iniFile.GetString(SsfUninstallAddparameter & _productCounter, String.Empty)
            mySsfProduct.UninstallIgnoreCommandline = _iniFile.GetBoolean(SsfUninstallIgnorecommandline & _productCounter, CBool(False))
            mySsfProduct.UninstallProductCode = _iniFile.GetString(SsfUninstallProductcode & _productCounter, String.Empty)
            mySsfProduct.UninstallUpgradeCode = _iniFile.GetString(SsfUninstallUpgradecode & _productCounter, String.Empty)
            mySsfProduct.UninstallOnlyUninstall = _iniFile.GetBoolean(SsfUninstallOnlyinstall & _productCounter, CBool(False))
            mySsfProduct.UninstallComponentRegKeyName = _iniFile.GetString(SsfUninstallComponentregkeyname & _productCounter, String.Empty)
            mySsfProduct.UninstallDelOldUninstInfo = _iniFile.GetString(SsfUninstallDelolduninstinfo & _productCounter, String.Empty)
            mySsfProduct.UninstallIs64Bit = _iniFile.GetBoolean(SsfUninstallIs64Bit & _productCounter, CBool(False))
            mySsfProduct.VersionIniFullPath = _iniFile.GetString(SsfVersioninifullpath & _productCounter, String.Empty)

            mySsfProduct.SqlShowDialog = _iniFile.GetBoolean(SsfSqlShowdialog & _productCounter, CBool(False))
            ' These two component flags default to True when missing, unlike the other GetBoolean
            ' reads here, which default to False.
            mySsfProduct.ComponentHasNoClientUninstall = _iniFile.GetBoolean(SsfComponentHasnoclientuninstall & _productCounter, CBool(True))
            mySsfProduct.ComponentInstallDirect = _iniFile.GetBoolean(SsfComponentInstallDirect & _productCounter, CBool(True))
            mySsfProduct.ComponentRegKeyName = _iniFile.GetString(SsfComponentRegKeyName & _productCounter, String.Empty)
            mySsfProduct.ComponentOsPlatform = CType(_iniFile.GetInt(SsfComponentOsPlatform & _productCounter, 0), SsfProduct.SsfComponentOsPlatform)
            ' Each nested list is read by first taking its count, default 0, then keys 1 to count;
            ' a missing entry is added as an empty string rather than skipped, so the list always
            ' has exactly count items.
            counter1 = _iniFile.GetInt(SsfSetupfiletermcount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.ListSetupFileTerms.Add(_iniFile.GetString(SsfSetupfileterm & _productCounter & "\" & iCount, String.Empty))
            Next iCount

            counter1 = _iniFile.GetInt(SsfUninstallCount & _productCounter, 0)
            For iCount = 1 To counter1
                Dim uninstallItem As New UninstallItem
                uninstallItem.IgnoreParam = _iniFile.GetBoolean(SsfUninstallIgnoreparam & _productCounter & "\" & iCount, False)
                uninstallItem.Key = _iniFile.GetString(SsfUninstallKey & _productCounter & "\" & iCount, String.Empty)
                uninstallItem.MsiExecCall = _iniFile.GetBoolean(SsfUninstallMsiexeccall & _productCounter & "\" & iCount, False)
                uninstallItem.Param = _iniFile.GetString(SsfUninstallParam & _productCounter & "\" & iCount, String.Empty)
                uninstallItem.Term = _iniFile.GetString(SsfUninstallTerm & _productCounter & "\" & iCount, String.Empty)
                uninstallItem.Value = _iniFile.GetString(SsfUninstallValue & _productCounter & "\" & iCount, String.Empty)
                mySsfProduct.ListUninstall.Add(uninstallItem)
            Next

            counter1 = _iniFile.GetInt(SsfComponenttodeinstallcount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.ListComponentToUninstall.Add(_iniFile.GetString(SsfComponenttodeinstall & _productCounter & "\" & iCount, String.Empty))
            Next iCount

            ' The start-on-begin program list is bounded by StartOnBeginCount; each item takes its
            ' program and parameter from two keys with the same index.
            counter1 = _iniFile.GetInt(SsfStartonbegincount & _productCounter, 0)
            For iCount = 1 To counter1
                Dim startOnBeginItem As New StringItem
                startOnBeginItem.Value = _iniFile.GetString(SsfGetstartOnbeginprog & _productCounter & "\" & iCount, String.Empty)
                startOnBeginItem.Value2 = _iniFile.GetString(SsfGetstartOnbeginparam & _productCounter & "\" & iCount, String.Empty)
                mySsfProduct.ListStartOnBegin.Add(startOnBeginItem)
            Next iCount

            counter1 = _iniFile.GetInt(SsfSetupdependenciescount & _productCounter, 0)
            For iCount = 1 To counter1
                ' The two requirement strings are passed on still joined with a tilde, as
                ' CreateDumpFile wrote them; the type comes from GetInt without a default.
                mySsfProduct.AddSetupDependence(_iniFile.GetString(SsfGetsetupdependenc & _productCounter & "\" & iCount, String.Empty),
                                                CType(_iniFile.GetInt(SsfGetsetupdependenctype & _productCounter & "\" & iCount), RsEnums.SetupDependenceType),
                                                _iniFile.GetString(SsfGetsetupdependencAllar & _productCounter & "\" & iCount, String.Empty),
                                                _iniFile.GetString(SsfGetsetupdependencAllaor & _productCounter & "\" & iCount, String.Empty)
                                                )
            Next iCount

            counter1 = _iniFile.GetInt(SsfVersionActioncount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.AddAction(_iniFile.GetString(SsfGetaction & _productCounter & "\" & iCount, String.Empty))
            Next iCount

            counter1 = _iniFile.GetInt(SsfAppTitlescount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.ListWaitForApplicationTitle.Add(_iniFile.GetString(SsfGetwaitapplicationtitle & _productCounter & "\" & iCount, String.Empty))
            Next iCount

            counter1 = _iniFile.GetInt(SsfNotstartOnendprogramcount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.ListNotStartOnEndPrograms.Add(_iniFile.GetString(SsfGetnotstartOnendprogram & _productCounter & "\" & iCount, String.Empty))
            Next iCount

            counter1 = _iniFile.GetInt(SsfFirstinstActionscount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.ListFirstInstActions.Add(_iniFile.GetString(SsfGetfirstinstaction & _productCounter & "\" & iCount, String.Empty))
            Next iCount
            counter1 = _iniFile.GetInt(SsfDeinstallDelproductcodeinlistcount & _productCounter, 0)
            For iCount = 1 To counter1
                mySsfProduct.ListUninstallDelProductCodeInList.Add(_iniFile.GetString(SsfGetdeinstallDelproductcodeinlist & _productCounter & "\" & iCount, String.Empty))
            Next iCount

            ' Start-on-begin and start-on-end lists share one reader, which also keys on
            ' _productCounter and fills the product's lists in place.
            GetProductStartOnBeginEnd(SsfProductstartonbegin, mySsfProduct.ListStartAppOnBegin)
            GetProductStartOnBeginEnd(SsfProductstartonend, mySsfProduct.ListStartAppOnEnd)

            mySsfProduct.ShowDialogWait = _iniFile.GetBoolean(SsfShowdialogwait & _productCounter, CBool(False))

            mySsfProduct.SsfProducts = _ssfProducts

            Return mySsfProduct
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "GetProductFromIni", , ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads one product's start-on-begin or start-on-end items into colObject, keyed as
    ''' CreateStartOnBeginEnd writes them. The count under the bare prefix sets the range: a count
    ''' of 2 gives items 0 and 1, and a count of 0 gives maxCount -1 and no items. A failing item is
    ''' logged and ends the list, keeping the items already added.
    ''' </summary>
    Private Sub GetProductStartOnBeginEnd(ByVal strPrefix As String, ByVal colObject As IList(Of StartAppOnItem))
        Dim item As StartAppOnItem
        Dim strIndex As String = String.Empty
        Dim counter1 As Integer
        Dim maxCount As Integer
        Dim counter2 As Integer
        Dim tempValue As String
        Try
            maxCount = _iniFile.GetInt(strPrefix & _productCounter) - 1
            For i As Integer = 0 To maxCount
                item = New StartAppOnItem
                ' strIndex is the product index, a backslash and the 0-based item index, e.g. 2\0
                ' for the first item of the second product.
                strIndex = _productCounter & "\" & CStr(i)
                item.AllowedToInstall = _iniFile.GetBoolean(strPrefix & SsfProductstartonbeginendAllowedinst & strIndex)
                item.SetupFile = _iniFile.GetString(strPrefix & SsfProductstartonbeginendSetupfile & strIndex, String.Empty)
                item.SetupFileParameters = _iniFile.GetString(strPrefix & SsfProductstartonbeginendSetupfileparam & strIndex, String.Empty)
                ' DelExe goes through the placeholder check on reading, while the other fields are
                ' taken as stored.
                item.DelExe = PublicInstances.PPlaceholder.CheckForPlaceholder(_iniFile.GetString(strPrefix & SsfProductstartonbeginendDelexe & strIndex, String.Empty), False)
                item.DelLinkAutoStart = _iniFile.GetString(strPrefix & SsfProductstartonbeginendDellinkautostart & strIndex, String.Empty)
                item.DelRegistryValue = _iniFile.GetString(strPrefix & SsfProductstartonbeginendDelregistryvalue & strIndex, String.Empty)
                item.SaveExeNeedIniFile = _iniFile.GetBoolean(strPrefix & SsfProductstartonbeginendSaveexeneedinifile & strIndex, CBool(False))
                ' -1 marks a missing SaveExe count. When present, the loop runs from 0 to the
                ' count inclusive, one key more than written; that extra key is empty and skipped.
                ' Example: a count of 2 reads \0, \1 and \2 and adds two entries.
                counter1 = _iniFile.GetInt(strPrefix & SsfProductstartonbeginendSaveexe & strIndex, -1)
                If Not (counter1 = -1) Then
                    For counter2 = 0 To counter1
                        tempValue = _iniFile.GetString(strPrefix & SsfProductstartonbeginendSaveexe & strIndex & "\" & counter2, String.Empty)
                        If Not String.IsNullOrEmpty(tempValue) Then
                            item.SaveExe.Add(tempValue)
                        End If
                    Next
                    item.SaveExeLinkToAutoStart = _iniFile.GetString(strPrefix & SsfProductstartonbeginendSaveexelinktoautostart & strIndex, String.Empty)
                    item.SaveExeTo = _iniFile.GetString(strPrefix & SsfProductstartonbeginendSaveexeto & strIndex, String.Empty)
                End If
                item.RegistryKey = _iniFile.GetString(strPrefix & SsfProductstartonbeginendRegistrykey & strIndex, String.Empty)
                item.RegistryValueName = _iniFile.GetString(strPrefix & SsfProductstartonbeginendRegistryvaluename & strIndex, String.Empty)
                item.RegistryValue = _iniFile.GetString(strPrefix & SsfProductstartonbeginendRegistryvalue & strIndex, String.Empty)
                ' Each item is added even when some of its keys were missing, with empty strings
                ' or defaults in their place.
                colObject.Add(item)
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError("DumpFile", "GetProductStartOnBeginEnd", , ex)
        End Try
    End Sub
#End Region

End Class
End Namespace
