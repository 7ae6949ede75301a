' Reads and writes the Ra_Auto.ini answer file that drives an unattended setup run, holding all
' state in module-level fields. CreateAutoIni resolves and clears the file path, builds a fresh
' in-memory IniFile2 section by section from the current MainTemplateData, products, packages and
' shared public variables, then saves it as UTF-16. ReadAutoIni loads an existing file into the
' same field and pushes its values back into those shared variables and into the product and
' package selections. The read order matters: GENERAL and PACKAGES must be read before the
' per-product sections, which depend on flags and lists they fill. The Write methods add single
' keys to RESULT, PROGRESS or SIMCO in whatever document the last Create or Read call left behind,
' saving after each one by default.
#Region "Imports"

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Imports System.Diagnostics
Imports Siemens.Automation.Setup.RaSetup.GUIControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Language
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.Management

#End Region

Namespace InterfaceFor

    ''' <summary>
    ''' All members are shared module state, so the module handles one answer file per process; each
    ''' CreateAutoIni or ReadAutoIni call replaces the document and the cached template, product and
    ''' setup references.
    ''' </summary>
    Friend Module SilentModeUnicode

#Region "Value"

        ''' <summary>
        ''' Set by every Create, Read or SetSetupLanguage call; the private helpers read it instead
        ''' of taking a parameter.
        ''' </summary>
        Private _mainTemplateData As MainTemplateData = Nothing
        ''' <summary>
        ''' The one document that every Create, Read and Write method works on; CreateAutoIni and
        ''' ReadAutoIni each replace it with a new instance, so keys written before that call are
        ''' lost unless they were saved.
        ''' </summary>
        Private _iniFile As IniFile2 = New IniFile2
        Private _cdTitle As [String] = [String].Empty
        Private _raSetupVersion As [String] = [String].Empty
        Private _isDialogLicenseList As Boolean
        Private _isDialogDone As Boolean
        Private _isReadInitialized As Boolean
        ''' <summary>
        ''' Setup file paths of selected products gathered by CreateSSFCodeSections and consumed by
        ''' CreateCopyPathSections; the shown code never clears it, so repeated CreateAutoIni calls
        ''' in one process keep earlier entries.
        ''' </summary>
        Private ReadOnly _listOfProductPaths As New ArrayString
        ''' <summary>
        ''' Package codes from the PACKAGES section; ReadAutoIni reads that section only while this
        ''' list is empty, and the shown code never clears it, so a second read keeps the packages
        ''' of the first.
        ''' </summary>
        Private ReadOnly _listOfPackages As New ArrayString
        ''' <summary>
        ''' Filled by ReadGeneralSection and later used by ReadSSFCodeSections to choose package
        ''' item marking and whether term display is set for packages.
        ''' </summary>
        Private _isCheckPackagesOnTarget As Boolean
        ''' <summary>
        ''' Holds OnlyUpdateInstallation from GENERAL; ReadSSFCodeSections uses it to decide whether
        ''' an already installed same-version product is selected again.
        ''' </summary>
        Private _isGeneralOnlyUpdateInstallation As Boolean
        Private _ssfProducts As SsfProducts2 = Nothing
        ''' <summary>
        ''' Assigned only by ReadAutoIni and, on its recorded branch, by CreatePackagesSection.
        ''' </summary>
        Private _ssfPackages As SsfPackages2 = Nothing
        Private ReadOnly _checkBoxLogic As New CheckBoxLogic
        ''' <summary>
        ''' Numeric suffix for Error_N keys written by WriteError; it starts at 1, grows only after
        ''' a write that did not throw, and is never reset, so numbering carries on across Create
        ''' and Read calls.
        ''' </summary>
        Private _errorCounter As Int32 = 1
        ''' <summary>
        ''' Setup parameter object taken from MainTemplateData; ReadGeneralSection may change its
        ''' license handling, and the Create helpers copy bundle and language values from it.
        ''' </summary>
        Private _setupsini As SetupsIni2

        ''' <summary>
        ''' False until ReadGeneralSection finds CheckPackagesOnTarget set to True.
        ''' </summary>
        Public ReadOnly Property CheckPackagesOnTarget() As Boolean
            Get
                Return _isCheckPackagesOnTarget
            End Get
        End Property

        ''' <summary>
        ''' Hands out the live list, so callers see packages added by later reads.
        ''' </summary>
        Public ReadOnly Property ListOfPackages() As ArrayString
            Get
                Return _listOfPackages
            End Get
        End Property

        ''' <summary>
        ''' Bundle title read from CreatedWith in BUNDLEINFO; stays empty until a file has been
        ''' read.
        ''' </summary>
        Public ReadOnly Property CdTitle() As [String]
            Get
                Return _cdTitle
            End Get
        End Property

        ''' <summary>
        ''' Despite its name, returns the DialogLicenseList flag from DIALOGS, which defaults to
        ''' False when the key is missing.
        ''' </summary>
        Public ReadOnly Property DialogAuthorization() As Boolean
            Get
                Return _isDialogLicenseList
            End Get
        End Property

        ''' <summary>
        ''' DialogDone read from DIALOGS defaults to True when missing, but CreateAutoIni writes
        ''' False, so a freshly created file reads back as False.
        ''' </summary>
        Public ReadOnly Property DialogDone() As Boolean
            Get
                Return _isDialogDone
            End Get
        End Property

        ''' <summary>
        ''' Becomes True only when ReadAutoIni completes its full read path; nothing in the module
        ''' sets it back to False.
        ''' </summary>
        Public ReadOnly Property ReadInitialized() As Boolean
            Get
                Return _isReadInitialized
            End Get
        End Property

        ''' <summary>
        ''' Version recorded in BUNDLEINFO by the program that created the file, as read back by
        ''' ReadBundleInfoSection.
        ''' </summary>
        Public ReadOnly Property RaSetupVersion() As [String]
            Get
                Return _raSetupVersion
            End Get
        End Property

        ''' <summary>
        ''' Keys for ListSilentModeString: Section_ members name INI sections, the other members
        ''' name keys inside them, and ProductCode_ keys sit inside each product's own section named
        ''' by its SSF code.
        ''' </summary>
        Public Enum SilentModeString
            Section_General
            General_Autoreboot
            BundleInfo_CreatedWith
            General_IdCompany
            General_IdName
            General_IdNumber
            General_InstallLanguage
            General_OrderLanguage
            General_TransferLicenseManagerKey
            General_LicenseKeyDestinationDrive
            General_OnlyUpdateBundle
            General_OnlyUpdateInstallation
            General_RebootOnEnd
            BundleInfo_RaSetupVersion
            General_SetupLanguage
            General_CheckPackagesOnTarget
            General_SqlSelectedInstance
            General_SqlX86
            General_SqlNeedReporting
            Section_Dialogs
            Dialog_LicenseList
            Dialog_DialogDone
            Section_Progress
            Progress_Process
            Progress_Step
            Section_Result
            Result_Error
            Result_ErrorCode
            Result_Success
            Result_Reboot
            Result_RebootCall
            Result_RebootCallParameter
            Section_Packages
            Section_Simco
            Simco_MsgAgentServiceDown
            Section_BundleInfo
            ProductCode_Selected
            ProductCode_DestinationDrive
            ProductCode_DestinationPath
            Section_CopyPath
            Section_CopyFiles
            Section_NotStartOnEnd
            Result_ContinueAfterReboot
        End Enum

        ''' <summary>
        ''' Contains names of configuration entries in configuration file Ra_Auto.ini
        ''' </summary>
        Public ReadOnly ListSilentModeString As New Dictionary(Of SilentModeString, String) From {
            {SilentModeString.Section_BundleInfo, "BUNDLEINFO"},
            {SilentModeString.BundleInfo_CreatedWith, "CreatedWith"},
            {SilentModeString.BundleInfo_RaSetupVersion, "RaSetupVersion"},
            {SilentModeString.Section_General, "GENERAL"},
            {SilentModeString.General_Autoreboot, "AutoReboot"},
            {SilentModeString.General_IdCompany, "IdCompany"},
            {SilentModeString.General_IdName, "IdName"},
            {SilentModeString.General_IdNumber, "IdNumber"},
            {SilentModeString.General_InstallLanguage, "InstallLanguage"},
            {SilentModeString.General_OrderLanguage, "OrderLanguage"},
            {SilentModeString.General_TransferLicenseManagerKey, "TransferLicenseManagerKey"},
            {SilentModeString.General_LicenseKeyDestinationDrive, "LicenseKeyDestinationDrive"},
            {SilentModeString.General_OnlyUpdateBundle, "OnlyUpdateBundle"},
            {SilentModeString.General_OnlyUpdateInstallation, "OnlyUpdateInstallation"},
            {SilentModeString.General_RebootOnEnd, "RebootOnEnd"},
            {SilentModeString.General_SetupLanguage, "SetupLanguage"},
            {SilentModeString.General_CheckPackagesOnTarget, "CheckPackagesOnTarget"},
            {SilentModeString.General_SqlSelectedInstance, "SQLSelectedInstance"},
            {SilentModeString.General_SqlX86, "SQLx86"},
            {SilentModeString.General_SqlNeedReporting, "SQLNeedReporting"},
            {SilentModeString.Section_Dialogs, "DIALOGS"},
            {SilentModeString.Dialog_LicenseList, "DialogLicenseList"},
            {SilentModeString.Dialog_DialogDone, "DialogDone"},
            {SilentModeString.Section_Progress, "PROGRESS"},
            {SilentModeString.Progress_Process, "Process"},
            {SilentModeString.Progress_Step, "Step"},
            {SilentModeString.Section_Result, "RESULT"},
            {SilentModeString.Result_Error, "Error"},
            {SilentModeString.Result_ErrorCode, "ErrorCode"},
            {SilentModeString.Result_Success, "Success"},
            {SilentModeString.Result_Reboot, "Reboot"},
            {SilentModeString.Result_RebootCall, "RebootCall"},
            {SilentModeString.Result_RebootCallParameter, "RebootCallParameter"},
            {SilentModeString.Section_Packages, "PACKAGES"},
            {SilentModeString.Section_Simco, "SIMCO"},
            {SilentModeString.Simco_MsgAgentServiceDown, "MsgAgentServiceDown"},
            {SilentModeString.ProductCode_Selected, "Selected"},
            {SilentModeString.ProductCode_DestinationDrive, "DestinationDrive"},
            {SilentModeString.ProductCode_DestinationPath, "DestinationPath"},
            {SilentModeString.Section_CopyPath, "CopyPath"},
            {SilentModeString.Section_CopyFiles, "CopyFiles"},
            {SilentModeString.Section_NotStartOnEnd, "NotStartOnEnd"},
            {SilentModeString.Result_ContinueAfterReboot, "ContinueAfterReboot"}
            }

        ''' <summary>
        ''' Reboot request that WriteReboot stores as the Reboot value of the RESULT section.
        ''' </summary>
        Enum Reboot
            NoReboot
            RebootEnd
            RebootBetween
        End Enum

#End Region

#Region "Methods"

        ' declear the function
        Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As [String],
                                                                              ByVal lpKeyName As [String],
                                                                              ByVal lpDefault As [String],
                                                                              ByVal lpReturnedString As StringBuilder,
                                                                              ByVal nSize As Integer,
                                                                              ByVal lpFileName As [String]) As Integer

        ''' <summary>
        ''' Path of the answer file used by every load, save and delete; SetFullPath sets it on
        ''' create, and the path overload of ReadAutoIni sets it directly.
        ''' </summary>
        Property FullPathRaAutoIni() As [String]

        ''' <summary>
        ''' On create this is a directory, and an empty value means the Windows directory; the read
        ''' overload stores the full file path here as well.
        ''' </summary>
        Property TargetPath() As [String]

        ''' <summary>
        ''' Set only by ReadGeneralSection, and only while PIsNoRebootEnd is still False; otherwise
        ''' it keeps its earlier value.
        ''' </summary>
        Property RebootOnEnd() As Boolean
        ''' <summary>
        ''' Kill the ra_auto.ini file
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub KillRaAutoIni()
            Try
                ' This uses FullPathRaAutoIni. A failed delete is only logged.
                FileDisk.KillFile(_FullPathRaAutoIni) 'Delete ra_auto.ini file
            Catch ex As Exception
                ' A missing path or a locked file ends here, so callers cannot tell whether the
                ' delete happened.
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create ra_auto.ini file
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateAutoIni(ByRef mainTemplateData As MainTemplateData) As Boolean
            ' Each Create helper catches and logs its own exceptions, so one failing section does
            ' not stop the others, and the result is still True; False comes back only when an
            ' exception escapes to the Catch below, which falls through to the implicit default
            ' return.
            Try
                _mainTemplateData = mainTemplateData
                ' Packages are not cached here; CreatePackagesSection loads them itself on the
                ' only branch that needs them.
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
                _setupsini = mainTemplateData.Setupsini2
                ' A new document ensures that sections from an earlier read or from Write calls do
                ' not leak into the created file.
                _iniFile = New IniFile2
                ' Must run first, because every later step and the final save rely on the path it
                ' resolves; it also deletes any old file there.
                SetFullPath()                 'get fullpath ra_auto.ini file
                CreateBundleInfoSection()     ' create [BundleInfo] section
                CreateGeneralSection()        ' create [General] section
                CreateDialogSection()         ' create [Dialogs] section
                CreatePackagesSection()       ' create [Packages] section
                CreateSSFCodeSections()       ' create every SSF Code section
                CreateCopyPathSections()      ' create [CopyPath] section
                CreateCopyFileSection()       ' create [CopyFile] section
                ' Saving is retried on IO errors but a final failure is only logged, so True here
                ' does not prove the file exists.
                SaveIniFile()                 ' save ra_auto.ini file
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Function

        ''' <summary>
        ''' Create ra_auto.ini file in path
        ''' </summary>
        ''' <param name="path">path where ra_auto.ini file should create</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateAutoIni(ByRef path As String,
                                      ByRef mainTemplateData As MainTemplateData) As Boolean
            ' TargetPath is a directory here, and SetFullPath appends the file name Ra_Auto.ini to
            ' it.
            TargetPath = path
            Return CreateAutoIni(mainTemplateData)
        End Function

        ''' <summary>
        ''' Check the file is unicode
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function FileIsUnicode(ByVal path As String) As Boolean
            ' Detects text encoding by comparing the first bytes of the file with the standard
            ' byte-order marks for UTF-8, UTF-16 and UTF-32; any error is logged and reported as
            ' not Unicode.
            Try
                If File.Exists(path) Then
                    Using fs = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                        If fs.CanSeek Then
                            ' The buffer starts zeroed and the byte count read is not checked, so
                            ' a shorter file is compared against zeros; an empty file fails every
                            ' test, while a two-byte file holding only a UTF-16 mark still
                            ' matches.
                            Dim z() As Byte = New Byte(3) {}
                            Dim read As Integer = fs.Read(z, 0, z.Length)
                            ' AndAlso binds tighter than OrElse, so each line is one complete mark
                            ' test; a seekable file matching none of them leaves the If and
                            ' returns the default False.
                            If z(0) = &HEF AndAlso z(1) = &HBB AndAlso z(2) = &HBF OrElse
                               z(0) = &HFF AndAlso z(1) = &HFE OrElse ' UCS-2LE, UCS-4LE, UTF-16LE
                               z(0) = &HFE AndAlso z(1) = &HFF OrElse ' UCS-2BE
                               z(0) = &H0 AndAlso z(1) = &H0 AndAlso z(2) = &HFE AndAlso z(3) = &HFF Then
                                Return True
                            End If
                        Else
                            ' A stream that cannot seek is reported as not Unicode without reading
                            ' any bytes.
                            Return False
                        End If
                    End Using
                Else
                    Return False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Read ra_auto.ini
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ReadAutoIni(ByRef mainTemplateData As MainTemplateData,
                                    ByVal onlyRead As Boolean) As Boolean
            ' FullPathRaAutoIni must be set before this overload is called; the path overload
            ' below does that. Returns True only when the file exists and every step ran, though
            ' each section reader logs and swallows its own errors.
            Try
                _mainTemplateData = mainTemplateData
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
                _ssfPackages = mainTemplateData.SsfMain.SsfPackages2
                _setupsini = mainTemplateData.Setupsini2
                ' The old document is dropped even when the file is missing, so after a False
                ' result the Write methods work on an empty document.
                _iniFile = New IniFile2

                If (File.Exists(FullPathRaAutoIni)) Then ' is there a ra_auto.ini ?
                    _iniFile.Load(FullPathRaAutoIni) ' load ra_auto.ini file

                    CommonFunction.PrintLogHeader("RaAuto.ini")
                    CommonFunction.PrintLog("     Fullpath=" & FullPathRaAutoIni)

                    CommonFunction.PrintLog("     Start read")
                    ' Order matters: GENERAL sets the update-only and check-on-target flags and
                    ' PACKAGES fills the package list, and the per-product pass below uses both.
                    ReadBundleInfoSection() ' read [BundleInfo] section
                    ReadGeneralSection()    ' read [General] section
                    ReadDialogSection()     ' read [Dialogs] section
                    ' After a reboot the package list is not read again from the file.
                    If PublicInstances.PCommandline.RebootMode = False Then 'read Packages only if no reboot
                        ' A list already filled by an earlier read blocks re-reading, so PACKAGES
                        ' changes made between two reads are not picked up.
                        If _listOfPackages.Count = 0 Then
                            ReadPackagesSection()   ' read [Packages] section
                        End If
                    End If

                    ' Also marks the listed packages as selected once all product flags are set.
                    ReadSSFCodeSections()   ' read every SSF Code section
                    ReadNotStartProgramOnEnd() ' read NotStartProgramOnEnd
                    ' With onlyRead set, the values are applied but the existing ActionList is
                    ' left untouched; otherwise it is replaced by the items SelectItemsToInstall
                    ' picks from the selection just read.
                    If Not onlyRead Then
                        mainTemplateData.SsfMain.ActionList = _ssfProducts.SelectItemsToInstall()   ' select action items which should installed      
                    End If

                    _isReadInitialized = True
                    CommonFunction.PrintLog("     Finished read")
                    Return True
                Else
                    CommonFunction.PrintLog("Not exist Ra_Auto.ini file fullpath=" & FullPathRaAutoIni)
                    Return False
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Read ra_auto.ini
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ReadAutoIni(ByRef path As String,
                                    ByRef mainTemplateData As MainTemplateData,
                                    ByVal onlyRead As Boolean) As Boolean

            ' Unlike the CreateAutoIni overload, path here is the full file path, and it is stored
            ' both as the target and as the file to load.
            TargetPath = path
            _FullPathRaAutoIni = path
            Return ReadAutoIni(mainTemplateData, onlyRead)

        End Function

        ''' <summary>
        ''' Save the ra_auto.ini file
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SaveIniFile()
            ' Writes the whole document as UTF-16 (Encoding.Unicode), making up to three attempts;
            ' only an IOException triggers a retry, and any other exception goes straight to the
            ' outer Catch.
            Try
                Dim result As Boolean
                ' Example: a first attempt blocked by another process logs "Try 1", waits one
                ' second, and a successful second attempt sets result and leaves the loop.
                For i As Int32 = 1 To 3
                    Try
                        _iniFile.Save(_FullPathRaAutoIni, System.Text.Encoding.Unicode, True, False)
                        result = True
                        CommonFunction.PrintLog("RA_Auto.ini saved")
                        Exit For
                    Catch ioEx As IOException
                        CommonFunction.PrintLog("Could not save the ra_auto.ini file. Try " & CStr(i))
                        ' The pause also follows the third failed attempt, so a locked file costs
                        ' about three seconds before giving up.
                        Thread.Sleep(1000)
                    End Try
                Next

                ' A locked file is only logged; no exception or return value tells the caller that
                ' the save failed.
                If (result = False) Then
                    CommonFunction.PrintLog("Couldn't save the ra_auto.ini file. The file is locked.")
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Set SetupLanguage
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SetSetupLanguage(ByRef mainTemplateData As MainTemplateData)
            ' Sets PDefaultLanguage from the SetupLanguage key in GENERAL, then applies it to
            ' resources and texts; "en" is the fallback when the key is missing.
            Dim lang As LanguageHandling = New LanguageHandling
            Try
                Dim languageInIso639 As String = String.Empty
                ' With no sections in memory yet but the file on disk, the key is read straight
                ' from the file through the Windows profile API, so this works before ReadAutoIni
                ' has loaded anything.
                If (_iniFile Is Nothing OrElse _iniFile.Sections Is Nothing OrElse _iniFile.Sections.Count = 0) AndAlso File.Exists(FullPathRaAutoIni) Then
                    languageInIso639 = GetSetupLanguage()
                    PublicVariable.PDefaultLanguage = lang.GetLanguageEnum(languageInIso639)
                Else
                    ' Once the document has sections, the in-memory value is used; this is the
                    ' branch taken when ReadGeneralSection calls this method.
                    PublicVariable.PDefaultLanguage = lang.GetLanguageEnum(_iniFile.GetKeyValue(ListSilentModeString(SilentModeString.Section_General),
                                                                                             ListSilentModeString(SilentModeString.General_SetupLanguage),
                                                                                             "en"))
                End If

                ' The template must be stored before the private overload runs, because it reads
                ' only the module field.
                _mainTemplateData = mainTemplateData
                SetSetupLanguage()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Get the setup language
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSetupLanguage() As String
            ' Reads the key with the kernel32 profile API into a 500-character buffer, so a longer
            ' value comes back cut off; the returned length is not used, and "en" is returned when
            ' the key or file is missing.
            Dim sb As New StringBuilder(500)
            Dim l As Int32 = GetPrivateProfileString(ListSilentModeString(SilentModeString.Section_General),
                                                     ListSilentModeString(SilentModeString.General_SetupLanguage),
                                                     "en",
                                                     sb,
                                                     sb.Capacity,
                                                     FullPathRaAutoIni)
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Set SetupLanguage
        ''' </summary>
        ''' <param name="languageAvailableId" >This prameter sets the language </param>
        ''' <remarks></remarks>
        Public Sub SetSetupLanguage(ByVal languageAvailableId As RsEnums.LanguageAvailableId,
                                    ByVal mainTemplateData As MainTemplateData)
            ' Used when the caller already knows the language and no answer file needs to be read.
            Try
                PublicVariable.PDefaultLanguage = languageAvailableId
                _mainTemplateData = mainTemplateData
                SetSetupLanguage()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Set SetupLanguage
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SetSetupLanguage()
            ' Applies PDefaultLanguage to the template; order matters because the third step
            ' converts the LanguageId set in the first step to text, and the UI texts are
            ' refreshed only after resources and setup values have switched.
            Try
                With _mainTemplateData
                    .LanguageHandling.LanguageId = CInt(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.CodePage))
                    .Resources.SetLanguageItem(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.Iso639))
                    .Setupsini2.SetLanguageDepent(_mainTemplateData.LanguageHandling.LanguageId.ToString)
                    .MainTemplate.RefreshTexts()
                End With
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write reboot information into Ra_Auto.ini
        ''' </summary>
        ''' <param name="rebootType">Reboot anforderung</param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteReboot(ByRef rebootType As Reboot,
                               Optional ByVal saveFile As Boolean = True)
            Try
                ' Every Write method follows the same pattern: get its section with AddSection,
                ' set one key, log it, and save the whole document unless saveFile is False, which
                ' lets a caller batch several writes and save once.
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                With result.AddKey(ListSilentModeString(SilentModeString.Result_Reboot), "", True)
                    .Value = rebootType
                    CommonFunction.PrintLog("Ra-Auto.ini -> Result -> Reboot=" & rebootType.ToString)
                End With
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write rebootCall into Ra_Auto.ini
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="saveFile"></param>
        ''' <remarks></remarks>
        Public Sub WriteRebootCall(ByRef value As String,
                                   Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                ' Stores the text exactly as given; unlike WriteError, line breaks are not
                ' replaced.
                result.AddKey(ListSilentModeString(SilentModeString.Result_RebootCall), "", True).Value = value
                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> RebootCall=" & value)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write rebootCallParameter into Ra_Auto.ini
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="saveFile"></param>
        ''' <remarks></remarks>
        Public Sub WriteRebootCallParameter(ByRef value As String,
                                            Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                result.AddKey(ListSilentModeString(SilentModeString.Result_RebootCallParameter), "", True).Value = value
                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> RebootCallParameter=" & value)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write Boolean value ContinueAfterReboot into Ra_Auto.ini
        ''' </summary>
        ''' <param name="isContinueAfterReboot">Started after reboot</param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteContinueAfterReboot(ByRef isContinueAfterReboot As Boolean,
                                            Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                ' Stored as the Boolean's text, True or False, which is the form CBool accepts
                ' when reading back.
                result.AddKey(ListSilentModeString(SilentModeString.Result_ContinueAfterReboot), "", True).Value = isContinueAfterReboot.ToString
                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> ContinueAfterReboot=" & isContinueAfterReboot.ToString)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write Boolean value Success into Ra_Auto.ini
        ''' </summary>
        ''' <param name="isSuccess">Success</param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteSuccess(ByRef isSuccess As Boolean,
                                Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                result.AddKey(ListSilentModeString(SilentModeString.Result_Success), "", True).Value = isSuccess.ToString
                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> Success=" & isSuccess.ToString)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write Fortschritt into Ra_Auto.ini
        ''' </summary>
        ''' <param name="title">Prozess name</param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteProgress(ByRef title As String,
                                 Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Progress), "")
                ' Only the latest process title is kept because each call sets the same Process
                ' key.
                result.AddKey(ListSilentModeString(SilentModeString.Progress_Process), "", True).Value = title
                CommonFunction.PrintLog("Ra-Auto.ini -> Progress -> Process=" & title)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write Fortschrittszähler into Ra_Auto.ini
        ''' </summary>
        ''' <param name="count"></param>
        ''' <param name="counter"></param>
        ''' <param name="saveFile"></param>
        ''' <remarks></remarks>
        Public Sub WriteStep(ByVal count As Long,
                             ByVal counter As Long,
                             Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Progress), "")
                ' Stored as counter/count, so the current step comes first; for example counter 3
                ' and count 10 give Step=3/10.
                result.AddKey(ListSilentModeString(SilentModeString.Progress_Step), "", True).Value = counter & "/" & count
                CommonFunction.PrintLog("Ra-Auto.ini -> Progress -> Step=" & counter & "/" & count)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write MsgAgentServiceDown into Ra_Auto.ini
        ''' </summary>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteMsgAgentServiceDown(Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Simco), "")
                ' Always writes True; no method here writes False to this key.
                result.AddKey(ListSilentModeString(SilentModeString.Simco_MsgAgentServiceDown), "", True).Value = "True"
                CommonFunction.PrintLog("Ra-Auto.ini -> Simco -> MsgAgentServiceDown=True")
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write general error into Ra_Auto.ini
        ''' </summary>
        ''' <param name="errorText">Error text</param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteErrorGeneral(ByRef errorText As String,
                                     Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                ' Uses the single Error key, so each call replaces the previous general error,
                ' while WriteError adds numbered keys instead.
                result.AddKey(ListSilentModeString(SilentModeString.Result_Error), "", True).Value = errorText
                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> Error=" & errorText)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write general error code into Ra_Auto.ini
        ''' </summary>
        ''' <param name="errorText">Errorcode text</param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteErrorCode(ByRef errorText As String,
                                  Optional ByVal saveFile As Boolean = True)
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                ' The code is stored as given under ErrorCode, independent of the Error and
                ' Error_N keys.
                result.AddKey(ListSilentModeString(SilentModeString.Result_ErrorCode), "", True).Value = errorText

                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> ErrorCode=" & errorText)
                If (saveFile) Then
                    SaveIniFile()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Write detail error into Ra_Auto.ini
        ''' </summary>
        ''' <param name="errorText">Error text</param>
        ''' <param name="message"></param>
        ''' <param name="saveFile">Save to file</param>
        ''' <remarks></remarks>
        Public Sub WriteError(ByRef errorText As String,
                              Optional ByRef message As String = "",
                              Optional ByVal saveFile As Boolean = True)
            ' Adds a numbered Error_N key to RESULT so every detailed error is kept rather than
            ' replaced.
            Dim value As String = String.Empty
            Try
                Dim sectionRa As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Result), "")
                If (String.IsNullOrEmpty(message)) Then
                    ' Line breaks become spaces so the value stays on one INI line; with a message
                    ' the two parts are joined by a semicolon, for example "Copy failed" plus
                    ' "disk full" at counter 2 gives Error_2=Copy failed;disk full.
                    value = (errorText.Replace(Environment.NewLine, " "))
                    sectionRa.AddKey(ListSilentModeString(SilentModeString.Result_Error) & "_" & _errorCounter, "", True).Value = value
                    CommonFunction.PrintLog("Ra-Auto.ini -> Result -> Error_" & _errorCounter & "=" & value)
                Else
                    value = ((errorText & ";" & message).Replace(Environment.NewLine, " "))
                    sectionRa.AddKey(ListSilentModeString(SilentModeString.Result_Error) & "_" & _errorCounter, "", True).Value = value
                    CommonFunction.PrintLog("Ra-Auto.ini -> Result -> Error_" & _errorCounter & "=" & value)
                End If

                If (saveFile) Then
                    SaveIniFile()
                End If
                ' Incremented only after the key was written and saved without an exception; a
                ' failed call leaves the number to be reused by the next one.
                _errorCounter += 1
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Read every SSF Code section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadSSFCodeSections()
            ' For each product, takes drive, path and selection from the section named by its SSF
            ' code and sets the product flags, then marks the listed packages; a CBool failure on
            ' any Selected value aborts the loop and skips the package step.
            Dim destinationDrive As [String] = [String].Empty
            Dim destinationPath As [String] = [String].Empty
            Try
                For Each _ssfProductParams As SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values

                    If CommonFunction.IsInDebugMode Then
                        If _ssfProductParams.Unit.SsfCode = "WINCCRUNTIME" Then
                            CommonFunction.PrintLog("")
                        End If
                    End If

                    ' Destination drive
                    destinationDrive = _iniFile.GetKeyValue(_ssfProductParams.Unit.SsfCode,
                                                            ListSilentModeString(SilentModeString.ProductCode_DestinationDrive), String.Empty)
                    ' Drive and path are taken over only when DestinationDrive is present, so a
                    ' product section without it keeps its current default path.
                    If (Not [String].IsNullOrEmpty(destinationDrive)) Then
                        ' When the product asks for an existing install location and a registry
                        ' default path is known, that path wins and the drive is its first two
                        ' characters, for example D: from D:\Apps\Tool.
                        If _ssfProductParams.SilentInstall.ChkAlreadyInstPath Then
                            destinationPath = _ssfProductParams.DefaultPath.RegDefaultDestPath
                            If Not String.IsNullOrEmpty(destinationPath) Then
                                destinationDrive = destinationPath.Substring(0, 2)
                                CommonFunction.PrintLog("     Find Installed Product: " & _ssfProductParams.Unit.SsfCode)
                                CommonFunction.PrintLog("     Changed Installpath to " & destinationPath)
                            Else
                                destinationPath = _iniFile.GetKeyValue(_ssfProductParams.Unit.SsfCode,
                                                                       ListSilentModeString(SilentModeString.ProductCode_DestinationPath), String.Empty)
                            End If
                        Else
                            destinationPath = _iniFile.GetKeyValue(_ssfProductParams.Unit.SsfCode,
                                                                   ListSilentModeString(SilentModeString.ProductCode_DestinationPath), String.Empty)
                        End If

                        ' Both values pass through CheckForPlaceholder, which expands tokens such
                        ' as [PROGRAMFILESFOLDER32BIT] that CreateSSFCodeSections writes instead
                        ' of concrete folders.
                        _ssfProductParams.DefaultPath.DestinationDrive = Placeholder2.CheckForPlaceholder(destinationDrive)
                        _ssfProductParams.DefaultPath.DestinationPath = Placeholder2.CheckForPlaceholder(destinationPath)
                    End If

                    ' Selected
                    If CBool(_iniFile.GetKeyValue(_ssfProductParams.Unit.SsfCode, ListSilentModeString(SilentModeString.ProductCode_Selected), "False")) Then
                        ' The file's Selected=True is only a request: an older or default version
                        ' on the target deselects it, while same, missing or newer versions still
                        ' require the product's term check to pass.
                        Select Case _ssfProductParams.VersionType

                            Case SsfProducts2.SsfProductParams.InstallStatus.DefaultVersion, SsfProducts2.SsfProductParams.InstallStatus.Smaller
                                CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " installed version is newer->Selected=False")
                                _ssfProductParams.Selected = False

                            Case SsfProducts2.SsfProductParams.InstallStatus.SameVersion, SsfProducts2.SsfProductParams.InstallStatus.NotInstalled, SsfProducts2.SsfProductParams.InstallStatus.Bigger
                                If _ssfProductParams.IsCheckTerm Then
                                    ' A term-passing product at the same version is reinstalled
                                    ' when the run is not update-only; otherwise the selection
                                    ' follows the action item's CommandPackageSelect flag.
                                    If Not _isGeneralOnlyUpdateInstallation AndAlso _ssfProductParams.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                        ' terminstallation update and same version
                                        CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " RaAuto.ini->GeneralOnlyUpdateInstallation=False->Selected=True")
                                        _ssfProductParams.Selected = True
                                    Else
                                        ' Example: NotInstalled, term check passed,
                                        ' CommandPackageSelect True gives Not False, so Selected
                                        ' becomes True.
                                        _ssfProductParams.Selected = Not IsNotPackageSelect(_ssfProductParams)
                                        CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " Selected=" & _ssfProductParams.Selected)
                                    End If
                                Else
                                    CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " CheckTerm=False->Selected=False")
                                    _ssfProductParams.Selected = False
                                End If

                            Case Else
                                If _ssfProductParams.IsCheckTerm Then
                                    CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " Selected=True")
                                    _ssfProductParams.Selected = True
                                Else
                                    CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " CheckTerm=False->Selected=False")
                                    _ssfProductParams.Selected = False
                                End If
                        End Select

                        ' A selected product is always marked as a package item; an unselected one
                        ' keeps whatever IsPackageItem it already had.
                        If _ssfProductParams.Selected Then
                            _ssfProductParams.IsPackageItem = True
                        End If

                        ' When packages are checked on the target, a product that fails its term
                        ' check but carries a TermMessage is also made a package item while
                        ' Selected stays False.
                        If _isCheckPackagesOnTarget _
                        AndAlso Not _ssfProductParams.IsCheckTerm _
                        AndAlso Not String.IsNullOrEmpty(_ssfProductParams.TermMessage) _
                        Then
                            _ssfProductParams.IsPackageItem = True
                        End If
                    Else
                        CommonFunction.PrintLog("     SSFCode=" & _ssfProductParams.Unit.SsfCode & " RaAuto.ini->Selected=False")
                        ' A missing Selected key counts as False, so only products listed as
                        ' selected in the file can be installed.
                        _ssfProductParams.Selected = False
                    End If
                Next

                ' Term display for packages is set only when packages are checked on the target.
                If _isCheckPackagesOnTarget Then
                    CheckPackagesSelectProducts(False)
                Else
                    CheckPackagesSelectProducts(True)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Read  [Packages] Section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadPackagesSection()
            ' Reads consecutively numbered keys 1, 2, 3 and so on, stopping at the first missing
            ' or empty value, so with keys 1, 2 and 4 only the first two are read.
            Dim sectionName As [String] = [String].Empty
            Dim packageCode As [String] = [String].Empty
            Dim cnt As Int32 = 1
            Try
                sectionName = ListSilentModeString(SilentModeString.Section_Packages)
                CommonFunction.PrintLog("     [" & sectionName & "]")
                Do
                    _iniFile.GetKeyValue(sectionName, cnt.ToString(), "")
                    packageCode = _iniFile.GetKeyValue(sectionName, cnt.ToString(), "")
                    If (Not [String].IsNullOrEmpty(packageCode)) Then
                        CommonFunction.PrintLog("     " & cnt.ToString() & "=" & packageCode)
                        ' Values are written as code;title, and only the part before the first
                        ' semicolon is kept as the package code.
                        If packageCode.IndexOf(";", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            _listOfPackages.AddWithExistTest(Split(packageCode, ";", -1, CompareMethod.Text)(0))
                        Else
                            _listOfPackages.AddWithExistTest(packageCode)
                        End If
                    Else
                        Exit Do
                    End If

                    cnt += 1
                Loop
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Read the [Dialog] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadDialogSection()
            Dim sectionName As [String] = [String].Empty
            Try
                sectionName = ListSilentModeString(SilentModeString.Section_Dialogs)
                CommonFunction.PrintLog("     [" & sectionName & "]")

                ' DialogLicenseList
                _isDialogLicenseList = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.Dialog_LicenseList), "False"))
                CommonFunction.PrintLog("     DialogLicenseList=" & _isDialogLicenseList.ToString())

                ' DialogDone
                _isDialogDone = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.Dialog_DialogDone), "True"))
                CommonFunction.PrintLog("     DialogDone=" & _isDialogDone.ToString())

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Read the [General] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadGeneralSection()
            ' Copies GENERAL values into shared public variables, the template, the setup
            ' parameters and every product; the keys are read in order and one CBool failure stops
            ' the rest of the section.
            Dim sectionName As [String] = [String].Empty
            Dim installLanguage As [String] = [String].Empty
            Dim lang As LanguageHandling = New LanguageHandling
            Dim _transferLicenseManagerKey As Boolean = False
            Dim LicenSourceDrive As String = String.Empty
            Dim LicenseDestinationDrive As String = String.Empty
            Try
                sectionName = ListSilentModeString(SilentModeString.Section_General)
                CommonFunction.PrintLog("     [" & sectionName & "]")

                ' Autoreboot
                PublicVariable.PIsAutoReboot = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_Autoreboot), "True"))
                CommonFunction.PrintLog("     AutoReboot=" & PublicVariable.PIsAutoReboot.ToString())

                ' SetupLanguage
                SetSetupLanguage(_mainTemplateData)

                ' InstallLanguage
                installLanguage = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_InstallLanguage), "en")
                ' Both the raw ISO 639 value and its converted form are kept, and a missing key
                ' counts as en.
                PublicVariable.PInstallLanguage = lang.GetInstallLanguageInChr(installLanguage)
                PublicVariable.PInstallLanguageChar = installLanguage
                CommonFunction.PrintLog("     InstallLanguage read=" & installLanguage)
                CommonFunction.PrintLog("     InstallLanguage converted=" & PublicVariable.PInstallLanguage)

                ' OnlyUpdateBundle
                PublicVariable.PIsOnlyUpdateBundle = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_OnlyUpdateBundle), "False"))
                CommonFunction.PrintLog("     OnlyUpdateBundle=" & PublicVariable.PIsOnlyUpdateBundle.ToString())

                ' OnlyUpdateInstallation
                _isGeneralOnlyUpdateInstallation = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_OnlyUpdateInstallation), "False"))
                PublicVariable.PIsUpdate = _isGeneralOnlyUpdateInstallation
                CommonFunction.PrintLog("     Update=" & PublicVariable.PIsUpdate.ToString())

                ' TransferLicenseManagerKey
                _transferLicenseManagerKey = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_TransferLicenseManagerKey), "True"))
                CommonFunction.PrintLog("     TransferLicenmanagerkey=" & _transferLicenseManagerKey.ToString())
                ' A value of False turns license handling off; True leaves the configured handling
                ' as it was.
                If _transferLicenseManagerKey = False Then 'do not install License
                    _setupsini.Params.License.Handling = RsEnums.LicenseManagerHandling.None
                End If

                ' RebootOnEnd
                If Not PublicVariable.PIsNoRebootEnd Then
                    RebootOnEnd = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_RebootOnEnd), "True"))
                    PublicVariable.PIsNoRebootEnd = Not RebootOnEnd
                    CommonFunction.PrintLog("    RebootOnEnd=" & RebootOnEnd)
                End If

                ' UserName
                _mainTemplateData.UserName = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_IdName), [String].Empty)
                CommonFunction.PrintLog("     UserName=" & _mainTemplateData.UserName)

                ' CompanyName
                _mainTemplateData.CompanyName = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_IdCompany), [String].Empty)
                CommonFunction.PrintLog("     CompanyName=" & _mainTemplateData.CompanyName)

                ' SerialNumber
                _mainTemplateData.SerialNumber = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_IdNumber), [String].Empty)
                CommonFunction.PrintLog("     SerialNumber=" & _mainTemplateData.SerialNumber)

                ' The source drive is not taken from the file; every product gets A:.
                LicenSourceDrive = "A:"
                CommonFunction.PrintLog("     LicenseKeySourceDrive=" & LicenSourceDrive)

                ' Without the key, the destination defaults to the first two characters of the
                ' system drive, for example C: from C:\.
                LicenseDestinationDrive = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_LicenseKeyDestinationDrive), PublicVariable.PSystemDrive.Substring(0, 2))
                CommonFunction.PrintLog("     LicenseKeyDestinationDrive=" & LicenseDestinationDrive)

                'set Sourcedrive for all products 
                For Each _ssfProductParams As SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values
                    ' Every product receives the same source and destination drive, since the file
                    ' holds only one value for all of them.
                    _ssfProductParams.License.LicenseDrive = LicenSourceDrive
                    _ssfProductParams.License.LicenseDestDrive = LicenseDestinationDrive
                Next

                ' CheckPackagesOnTarget
                _isCheckPackagesOnTarget = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_CheckPackagesOnTarget), "False"))
                CommonFunction.PrintLog("     CheckPackagesOnTarget=" & _isCheckPackagesOnTarget.ToString())

                ' SQL Instance
                PublicInstances.PSqlDialogInfos.SelectedInstance = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_SqlSelectedInstance), [String].Empty)
                CommonFunction.PrintLog("     SQL SelectedInstance=" & PublicInstances.PSqlDialogInfos.SelectedInstance)

                ' SQL x86
                PublicInstances.PSqlDialogInfos.x86 = CBool(_iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.General_SqlX86), "False"))
                CommonFunction.PrintLog("     SQL x86=" & PublicInstances.PSqlDialogInfos.x86.ToString())

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Read the [BundleInfo] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadBundleInfoSection()
            Dim sectionName As [String] = [String].Empty
            Try
                ' Values here are only informational and are exposed through CdTitle and
                ' RaSetupVersion.
                sectionName = ListSilentModeString(SilentModeString.Section_BundleInfo)
                CommonFunction.PrintLog("     [" & sectionName & "]")

                ' created with
                _cdTitle = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.BundleInfo_CreatedWith), [String].Empty)
                CommonFunction.PrintLog("     Bundle Title=" & _cdTitle)

                ' RaSetupVersion
                _raSetupVersion = _iniFile.GetKeyValue(sectionName, ListSilentModeString(SilentModeString.BundleInfo_RaSetupVersion), [String].Empty)
                CommonFunction.PrintLog("     Rahmensetup Version=" & _raSetupVersion)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Read the [NotStartOnEnd] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadNotStartProgramOnEnd()
            Dim sectionName As [String] = [String].Empty
            Try
                sectionName = ListSilentModeString(SilentModeString.Section_NotStartOnEnd)
                ' The section is optional; without it the existing NotStartOnEnd list is left as
                ' it is.
                If _iniFile.Sections.ContainsKey(sectionName) Then
                    CommonFunction.PrintLog("     [" & sectionName & "]")

                    ' values
                    For Each entry As String In _iniFile.Sections(sectionName).Keys.Keys
                        ' Only key names count; entries beginning with a semicolon are treated as
                        ' comments, and names are lowercased before the duplicate check so case
                        ' variants are added once.
                        If Not entry.StartsWith(";", StringComparison.OrdinalIgnoreCase) Then

                            If Not _mainTemplateData.Setupsini2.Params.ListNotStartOnEnd.Contains(entry.ToLowerInvariant) Then
                                _mainTemplateData.Setupsini2.Params.ListNotStartOnEnd.Add(entry.ToLowerInvariant)
                                CommonFunction.PrintLog("     NotStartOnEnd=" & entry)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create the [BundleInfo] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateBundleInfoSection()
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_BundleInfo), "")
                ' created with
                result.AddKey(ListSilentModeString(SilentModeString.BundleInfo_CreatedWith), "", True).Value = _setupsini.Params.Bundle.Title
                ' RaSetupVersion
                result.AddKey(ListSilentModeString(SilentModeString.BundleInfo_RaSetupVersion), "", True).Value = Application.ProductVersion
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create the [General] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateGeneralSection()
            Try
                ' Writes the identity, language, license, update and SQL values read back by
                ' ReadGeneralSection; AutoReboot and RebootOnEnd are always written as True here.
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_General), "")
                Dim lang As New LanguageHandling


                ' Autoreboot
                result.AddKey(ListSilentModeString(SilentModeString.General_Autoreboot), "", True).Value = "True"

                ' RebootOnEnd
                result.AddKey(ListSilentModeString(SilentModeString.General_RebootOnEnd), "", True).Value = "True"

                ' SetupLanguage
                result.AddKey(ListSilentModeString(SilentModeString.General_SetupLanguage), "", True).Value = lang.GetLanguageIdinIso639(PublicVariable.PDefaultLanguage)

                ' Name
                result.AddKey(ListSilentModeString(SilentModeString.General_IdName), "", True).Value = _mainTemplateData.UserName

                ' Company
                result.AddKey(ListSilentModeString(SilentModeString.General_IdCompany), "", True).Value = _mainTemplateData.CompanyName

                ' IDNummer
                result.AddKey(ListSilentModeString(SilentModeString.General_IdNumber), "", True).Value = _mainTemplateData.SerialNumber

                ' Destination drive
                result.AddKey(ListSilentModeString(SilentModeString.General_LicenseKeyDestinationDrive), "", True).Value = _ssfProducts.GetFirstProduct.License.LicenseDestDrive

                ' OnlyUpdateBundle
                result.AddKey(ListSilentModeString(SilentModeString.General_OnlyUpdateBundle), "", True).Value = _setupsini.Params.Bundle.OnlyUpdate.ToString()

                ' TransferLicenseManagerKey
                If _setupsini.Params.License.Handling = RsEnums.LicenseManagerHandling.None Then
                    result.AddKey(ListSilentModeString(SilentModeString.General_TransferLicenseManagerKey), "", True).Value = "False"
                Else
                    result.AddKey(ListSilentModeString(SilentModeString.General_TransferLicenseManagerKey), "", True).Value = "True"
                End If

                ' InstallLanguage
                If (Not [String].IsNullOrEmpty(PublicVariable.PInstallLanguage)) Then
                    result.AddKey(ListSilentModeString(SilentModeString.General_InstallLanguage), "", True).Value = lang.GetInstallLanguageInIso639(PublicVariable.PInstallLanguage)
                Else
                    result.AddKey(ListSilentModeString(SilentModeString.General_InstallLanguage), "", True).Value = _setupsini.SetupLanguageInIso639
                End If

                ' OrderLanguage
                If (Not [String].IsNullOrEmpty(_setupsini.Params.DialogInstallLanguage.OrderLanguage)) Then
                    result.AddKey(ListSilentModeString(SilentModeString.General_OrderLanguage), "", True).Value = _setupsini.Params.DialogInstallLanguage.OrderLanguage
                End If

                ' OnlyUpdateInstallation
                result.AddKey(ListSilentModeString(SilentModeString.General_OnlyUpdateInstallation), "", True).Value = PublicVariable.PIsUpdate.ToString()

                'SQL
                result.AddKey(ListSilentModeString(SilentModeString.General_SqlSelectedInstance), "", True).Value = PublicInstances.PSqlDialogInfos.SelectedInstance

                result.AddKey(ListSilentModeString(SilentModeString.General_SqlX86), "", True).Value = PublicInstances.PSqlDialogInfos.x86.ToString

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create the [Dialog] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateDialogSection()
            Try
                ' Both dialog flags are written as False, so a replay shows neither dialog,
                ' overriding the read default of True for DialogDone.
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Dialogs), "")
                ' DialogLicenseList
                result.AddKey(ListSilentModeString(SilentModeString.Dialog_LicenseList), "", True).Value = "False"
                ' DialogsDone
                result.AddKey(ListSilentModeString(SilentModeString.Dialog_DialogDone), "", True).Value = "False"
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create the [Packages] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreatePackagesSection()
            ' Writes the package list, and CheckPackagesOnTarget into GENERAL, only for a first
            ' install in record mode or when a client file is given; otherwise no PACKAGES section
            ' exists and the flag reads back as False.
            Dim packagesCounter As Int32 = 1
            Try
                'only install System Package 
                If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall OrElse Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                    _ssfPackages = _mainTemplateData.SsfMain.SsfPackages2
                    'CheckPackagesOnTarget
                    Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_General), "")
                    ' Example: record mode with first install and no client file writes True; any
                    ' client file writes False.
                    If [String].IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                        result.AddKey(ListSilentModeString(SilentModeString.General_CheckPackagesOnTarget), "", True).Value = "True"
                    Else
                        result.AddKey(ListSilentModeString(SilentModeString.General_CheckPackagesOnTarget), "", True).Value = "False"
                    End If

                    ' Only selected packages are written, numbered from 1 without gaps as
                    ' ReadPackagesSection requires, each as code;title.
                    result = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_Packages), "")
                    For Each ssfPackagesParams As SsfPackages2.SsfPackageParams In _ssfPackages.ListSsfParams.Values
                        'Select  only Packages 
                        If ssfPackagesParams.Selected = True Then
                            result.AddKey(packagesCounter.ToString(), "", True).Value = ssfPackagesParams.SSFCode & ";" & ssfPackagesParams.ActualLanguageDepent.Title
                            packagesCounter += 1
                        End If
                    Next
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create every SSF Code section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateSSFCodeSections()
            ' Writes one section per product, named by its SSF code, with drive, selection and
            ' path, and collects setup file paths of selected products for CopyPath.
            Dim destinationPath As [String] = [String].Empty
            Dim placeholderDestinationPath As [String] = [String].Empty
            Try
                For Each _ssfProductParams As SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values


                    Dim result As IniFile2.IniSection = _iniFile.AddSection(_ssfProductParams.Unit.SsfCode, "")
                    ' Destination drive
                    result.AddKey(ListSilentModeString(SilentModeString.ProductCode_DestinationDrive), "", True).Value = _ssfProductParams.DefaultPath.DestinationDrive
                    result.AddKey(ListSilentModeString(SilentModeString.ProductCode_Selected), "", True).Value = _ssfProductParams.Selected.ToString()

                    ' Destination path
                    destinationPath = If(Replace(_ssfProductParams.DefaultPath.DestinationPath, PublicVariable.PSystemDrive & "<INSTALLDIR>", "[PROGRAMFILESFOLDER32BIT]", 1, -1, CompareMethod.Text), String.Empty)
                    ' If the token is still absent, its expansion on this machine is looked up and
                    ' replaced by the token, so a path P\App, where P is the expanded folder, is
                    ' stored as [PROGRAMFILESFOLDER32BIT]\App and expanded again on read.
                    If (destinationPath.IndexOf("[PROGRAMFILESFOLDER32BIT]", StringComparison.OrdinalIgnoreCase) = -1) Then
                        placeholderDestinationPath = Placeholder2.CheckForPlaceholder("[PROGRAMFILESFOLDER32BIT]")
                        If (destinationPath.IndexOf(placeholderDestinationPath, StringComparison.OrdinalIgnoreCase) <> -1) Then
                            destinationPath = Replace(destinationPath, placeholderDestinationPath, "[PROGRAMFILESFOLDER32BIT]", 1, -1, CompareMethod.Text)
                        End If
                    End If
                    result.AddKey(ListSilentModeString(SilentModeString.ProductCode_DestinationPath), "", True).Value = destinationPath

                    ' List of product Path
                    If _ssfProductParams.Selected Then
                        _listOfProductPaths.AddWithExistTest(_ssfProductParams.ActualLanguageDepent.SetupFile)
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create the [CopyPath] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateCopyPathSections()
            ' Lists source directories to copy, with keys counted from 1; cnt starts at zero and
            ' is incremented before each key is added.
            Dim cnt As Int32
            Dim file As New FileDisk
            Dim listProductPaths As [String] = [String].Empty
            Try
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_CopyPath), "")
                For i As Int32 = 0 To _listOfProductPaths.Count - 1
                    If Not [String].IsNullOrEmpty(_listOfProductPaths(i)) Then
                        ' Destination path
                        listProductPaths = file.GetPathPart(_listOfProductPaths(i))
                        ' Directory parts that are just a backslash, lie anywhere under the
                        ' Windows directory, or do not exist on this machine are skipped, and they
                        ' use no number.
                        If Not String.Equals(listProductPaths, "\") _
                        AndAlso listProductPaths.IndexOf(PublicVariable.PWindowsDir, StringComparison.OrdinalIgnoreCase) = -1 Then
                            If Directory.Exists(listProductPaths) Then
                                cnt += 1
                                result.AddKey(cnt.ToString(), "", True).Value = listProductPaths
                            End If
                        End If
                    End If
                Next

                ' Resource path in RaSetup.ini
                If (Not [String].IsNullOrEmpty(_mainTemplateData.Setupsini2.Params.Secon.ResourcePath)) Then
                    ' The resource path is added as the next number without the existence or
                    ' Windows-directory checks.
                    cnt += 1
                    result.AddKey(cnt.ToString(), "", True).Value = _mainTemplateData.Setupsini2.Params.Secon.ResourcePath
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Create the [CopyFile] section
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateCopyFileSection()
            Try
                ' Key 1 is always the bundle path; key 2 is added only when the path contains the
                ' media placeholder name, ignoring case.
                Dim result As IniFile2.IniSection = _iniFile.AddSection(ListSilentModeString(SilentModeString.Section_CopyFiles), "")
                ' BundlePath
                result.AddKey("1", "", True).Value = _mainTemplateData.Setupsini2.Params.Bundle.BundlePath
                ' BundlePath add second media
                If (_mainTemplateData.Setupsini2.Params.Bundle.BundlePath.IndexOf(_mainTemplateData.Setupsini2.Params.Placeholder.MediaName,
                                                                                  StringComparison.OrdinalIgnoreCase) <> -1) Then
                    ' The second entry is the whole path lowercased, with the media name followed
                    ' by 1 replaced by the same name followed by 2; for example, with media name
                    ' Disk, X:\Disk1\Bundle becomes x:\disk2\bundle, and without a following 1 it
                    ' is only lowercased.
                    result.AddKey("2", "", True).Value = _mainTemplateData.Setupsini2.Params.Bundle.BundlePath.ToLowerInvariant.Replace(
                                                                                    _mainTemplateData.Setupsini2.Params.Placeholder.MediaName.ToLowerInvariant & "1",
                                                                                    _mainTemplateData.Setupsini2.Params.Placeholder.MediaName.ToLowerInvariant & "2")
                End If


            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Set FullPath
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SetFullPath()
            Try
                ' An empty target puts the file in the Windows directory; otherwise the directory
                ' is normalized and created first so the later save has somewhere to write.
                If [String].IsNullOrEmpty(_TargetPath) Then
                    _FullPathRaAutoIni = Path.Combine(PublicVariable.PWindowsDir, "Ra_Auto.ini")
                Else
                    _TargetPath = FileDisk.NormalizePath(_TargetPath)
                    Directory.CreateDirectory(_TargetPath)
                    _FullPathRaAutoIni = Path.Combine(_TargetPath, "Ra_Auto.ini")
                End If
                ' An older file is deleted, so a save that later fails leaves no outdated answers
                ' behind; if any step here throws, the path from the previous call stays in use.
                FileDisk.KillFile(_FullPathRaAutoIni) 'Delete the Ra_Auto.ini file
                CommonFunction.PrintLog("Ra_auto.ini file path=" & _FullPathRaAutoIni)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Select all packages
        ''' </summary>
        ''' <param name="isOnlySelectPackage"></param>
        ''' <remarks></remarks>
        Private Sub CheckPackagesSelectProducts(ByRef isOnlySelectPackage As Boolean)
            ' Marks every package whose code, the part before the first semicolon, is in the list
            ' read from PACKAGES; unknown codes are ignored and no package is ever deselected
            ' here.
            Dim ssfCode As [String] = [String].Empty
            Try
                ' Both shared flags are set on every call, whatever the list holds.
                PublicVariable.PIsUserPackageSelected = False
                PublicVariable.PIsUpdateFunctionality = True

                For Each package As [String] In _listOfPackages.GetList
                    ssfCode = package.Split(";"c)(0)
                    If _ssfPackages.ListSsfParams.ContainsKey(ssfCode) Then
                        _ssfPackages.ListSsfParams(ssfCode).Selected = True
                    End If
                Next

                ' Set ShowTermInst
                If Not isOnlySelectPackage Then
                    _ssfProducts.SetShowTermInstForPackageSimco()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' checks if the package is not selected
        ''' </summary>
        ''' <param name="ssfProduct"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IsNotPackageSelect(ByRef ssfProduct As SsfProducts2.SsfProductParams) As Boolean
            ' Returns the reverse of the action item's CommandPackageSelect flag; if the version
            ' or action item cannot be reached, the error is logged and the default False comes
            ' back, so the caller ends up selecting the product.
            Try
                Return Not ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandPackageSelect
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Function

#End Region

    End Module

End Namespace
