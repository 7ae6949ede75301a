' Decides, for one product described by an SSF parameter file, how it relates to what is already
' on the machine, and fills the SsfProduct with an install status, a checkbox state and the
' actions to run. CheckVersionsSection is the entry point: it stores the ini reader, product and
' file name in fields, picks which VERSIONS section to read, then runs Start. Start first finds
' the installed version (virtual install ini, a client ini or the registry), then scans the
' numbered VersionN keys and, depending on the match, collects VersionNActionM, DefaultActionN or
' FirstInstActionN entries. The helpers share _versionCounter, _ssfVersionString and the ini
' reader's current SectionName, so call order decides which keys are read. Most errors are caught
' and only logged, never rethrown.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles
    ''' <summary>
    ''' Check the version section of the SSF file
    ''' </summary>
    Friend NotInheritable Class SsfFilesVersion

        ''' <summary>
        ''' Shared ini reader. GetString always reads from whatever SectionName was set last, and
        ''' the methods switch it between "VERSIONS", probed "VERSIONSn" sections and
        ''' _versionSection, so each read depends on the preceding calls.
        ''' </summary>
        Dim _iniFile As IniFile
        'Ini file section in ssf file
        Dim _ssfProduct As SsfProduct
        'Current SsfProduct
        Dim _ssfName As String = String.Empty
        'Variable with the ssf file name
        Dim _ssfVersionString As String = String.Empty
        'Variable with the version string in SSF file
        Dim _versionCounter As Integer
        'Counter for version name in ssf files, Eg.:Version1...
        Dim _versionSection As String = String.Empty
        'Section "VERSIONS"  or "VERSIONS"+rs_Counter for installation with MediaSetup  

        Const VersionSectionName As String = "VERSIONS"
        ''' <summary>
        ''' Data template of current work
        ''' </summary>
        Property MainTemplateData As Main.MainTemplateData
        ''' <summary>
        ''' The ByRef arguments are only read here and kept in fields; the product object is then
        ''' changed in place by Start and its helpers, so the caller sees the results through the
        ''' same SsfProduct instance.
        ''' </summary>
        Public Sub CheckVersionsSection(ByRef iniFile As IniFile, ByRef ssfProduct As SsfProduct, ByRef ssfFileName As String, ByRef mainTemplateDataParam As Main.MainTemplateData)
            Try
                ' MainTemplateData supplies Setupsini.CheckVersion8Digits to every version
                ' comparison in this class, so it must be set before Start runs.
                MainTemplateData = mainTemplateDataParam
                'Set Variable
                Me._iniFile = iniFile
                Me._ssfProduct = ssfProduct
                Me._ssfName = ssfFileName

                'The section has no Version section. The default one will be used
                If String.IsNullOrEmpty(ssfProduct.SsfVersion) Then
                    ' An empty SsfVersion reads the plain "VERSIONS" section. Any value other than
                    ' empty or "5.2" leaves _versionSection unchanged, which on a new instance is
                    ' the empty string set by its initializer.
                    SetVersionSection()
                    'The ini file is like a global file
                ElseIf String.Equals(ssfProduct.SsfVersion, "5.2", StringComparison.OrdinalIgnoreCase) Then
                    ' For "5.2" the section is chosen by package type. This also runs
                    ' GetPackageName, which fills PackageType and CheckInstalledPackageWithVersion
                    ' before GetInstalledversion uses them in Start.
                    SetVersionSectionTerms()
                End If

                'Start the procedure
                Start()

            Catch ex As Exception
                ' The exception is swallowed after logging, so the caller gets no signal and the
                ' product may be left partly updated.
                CommonFunction.PrintLogError("SsfFilesVersion", "CheckVersionsSection", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Order matters here. GetInstalledversion switches the reader to "VERSIONS", so
        ''' SectionName must be set to _versionSection only afterwards, and FoundVersions must run
        ''' before AddAction because it leaves _versionCounter at the matching VersionN entry.
        ''' </summary>
        Private Sub Start()
            Try
                'Get installed version from the registry
                GetInstalledversion()
                'In the ini section "VERSIONS" activate rewrite method.
                _iniFile.SectionName = _versionSection

                'Check if the product has to install the same version and is already installed
                If FoundVersions() Then
                    ' Reached when some VersionN equals the installed version. The product's own
                    ' Build is then compared to the installed one to choose between same-version,
                    ' installed-newer and installed-older handling.
                    If IsSameVersion() Then
                        _ssfProduct.VersionType = SsfProduct.InstallStatus.SameVersion
                        _ssfProduct.AlreadyInstalled = True
                        _ssfProduct.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        _ssfProduct.Selected = False
                        'Can't deselected anymore
                        _ssfProduct.AlwaysLocked = True
                    Else
                        ' The installed version is passed first and Build second with the Bigger
                        ' operator. Status and checkbox change here only when IsCheckTerm is set
                        ' and DontUpgrade is not; otherwise VersionType stays as it was, but
                        ' AddAction below still runs.
                        If CommonFunction.CompareVersion(_ssfProduct.InstalledVersion, _ssfProduct.Build, RsEnums.CompareOperator.Bigger, MainTemplateData.Setupsini.CheckVersion8Digits) Then
                            If _ssfProduct.IsCheckTerm AndAlso Not _ssfProduct.DontUpgrade Then
                                _ssfProduct.VersionType = SsfProduct.InstallStatus.Bigger
                                _ssfProduct.AlreadyInstalled = True
                                _ssfProduct.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                _ssfProduct.Selected = True
                                _ssfProduct.AlwaysLocked = True
                            End If
                        Else
                            ' All remaining cases are marked Smaller and locked greyed-unchecked,
                            ' so the user cannot select the product.
                            _ssfProduct.VersionType = SsfProduct.InstallStatus.Smaller
                            _ssfProduct.AlreadyInstalled = True
                            _ssfProduct.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                            _ssfProduct.Selected = False
                            'Can't deselected anymore
                            _ssfProduct.AlwaysLocked = True
                        End If
                    End If
                    'Get Action definition in the product version. Eg.: Version1Action1=... 
                    AddAction()

                    ' This detailed checkbox log is written only on the branch where a VersionN
                    ' matched, and only when the command line enables checkbox logging.
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLogHeader("Class SSFFilesVersionV6 Function CheckVersionsSection is executed.")
                        CommonFunction.PrintLog("If IsSameVersion Then")
                        CommonFunction.PrintLog("---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(_ssfProduct.CheckBox) & " Terms: IsSameVersion")
                    End If

                    'The product is not installed
                Else
                    ' With no installed version, FoundVersions has scanned every VersionN without
                    ' a match, and the product is treated as a first installation.
                    If _ssfProduct.InstalledVersion = String.Empty Then  'not installed
                        CommonFunction.PrintLog("For the product " & _ssfProduct.ProductCode & " are implemented the following FirstInstAction:")
                        _ssfProduct.VersionType = SsfProduct.InstallStatus.NotInstalled
                        AddFirstinstAction()

                        'An older version is installed
                    ElseIf Not String.IsNullOrEmpty(_ssfProduct.Build) AndAlso CommonFunction.CompareVersion(_ssfProduct.Build, _ssfProduct.InstalledVersion, RsEnums.CompareOperator.Bigger, MainTemplateData.Setupsini.CheckVersion8Digits) Then
                        CommonFunction.PrintLog("The version is older than the installed version. For the product " & _ssfProduct.ProductCode & " are implemented the following DefaultAction:")
                        _ssfProduct.VersionType = SsfProduct.InstallStatus.Smaller
                        AddDefaultAction()

                        'Check if in version section exist a version between the last two installed
                    Else
                        ' IsVersionBiggerThanInst restarts the scan from Version1 and stops at the
                        ' first entry for which the comparison holds. The actions of the entry
                        ' before it are used: if the scan stops at Version3, _versionCounter drops
                        ' from 3 to 2 and Version2Action1, Version2Action2, … are read.
                        If IsVersionBiggerThanInst() Then
                            ' If the scan stops at Version1 there is no earlier entry, so the
                            ' product is handled as not installed. If nothing matches at all,
                            ' VersionType is left unchanged and no actions are added.
                            If _versionCounter > 1 Then
                                CommonFunction.PrintLog("For the product " & _ssfProduct.ProductCode & " are implemented the following Versionskey Version" & CStr((_versionCounter - 1)) & ":")
                                _versionCounter = _versionCounter - 1
                                CommonFunction.PrintLog("For the product " & _ssfProduct.ProductCode & " are implemented the following Versionskey Version" & CStr(_versionCounter) & ":")
                                _ssfProduct.VersionType = SsfProduct.InstallStatus.Bigger
                                _ssfProduct.AlreadyInstalled = True
                                'Select product if it has to be selected and not greyed. From "Group definitions"
                                If Not _ssfProduct.DontUpgrade Then
                                    If _ssfProduct.IsCheckTerm Then
                                        _ssfProduct.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                        _ssfProduct.Selected = True
                                        _ssfProduct.AlwaysLocked = True
                                    End If
                                End If

                                AddAction()

                            Else
                                CommonFunction.PrintLog("For the product " & _ssfProduct.ProductCode & " are implemented the following FirstInstAction:")
                                _ssfProduct.VersionType = SsfProduct.InstallStatus.NotInstalled
                                AddFirstinstAction()
                            End If
                        End If
                    End If
                End If

                'Check if the product has a FirstInstAction
                AddFirstInst()

                _ssfProduct.SsfFileName = _ssfName

                ' AlwaysInstall overrides any selection made above: the product becomes selected
                ' and greyed-checked whatever its version status.
                If _ssfProduct.AlwaysInstall Then
                    _ssfProduct.Selected = _ssfProduct.AlwaysInstall

                    If _ssfProduct.AlwaysInstall Then
                        _ssfProduct.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                    End If

                End If

                ' Takes the first two characters of the path, e.g. "C:\Program Files\App" gives
                ' "C:". If DestPath has fewer than two characters, Substring throws, the catch
                ' logs it, and the lines below are skipped.
                _ssfProduct.DestDrive = _ssfProduct.DestPath.Substring(0, 2)
                _ssfProduct.AuthorDestDrive = PublicVariable.PSystemDrive.Substring(0, 2)

                ' Languages and InstallationComment are cleared on every successful pass.
                _ssfProduct.Languages = String.Empty
                _ssfProduct.InstallationComment = String.Empty

            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "CheckVersionsSection", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Set default version section: "VERSIONS"
        ''' </summary>
        Private Sub SetVersionSection()
            ' Used when the SSF file declares no version, so the plain section name without a
            ' counter is read.
            _versionSection = VersionSectionName
        End Sub

        ''' <summary>
        ''' Set default version section: "VERSIONS" or "VERSIONS" + Counter
        ''' </summary>
        Private Sub SetVersionSectionTerms()
            ' found records whether the probing loop stopped on a matching section rather than on
            ' a missing one.
            Dim found As Boolean = False
            'Counter for all Versions Sections() 
            Dim sectionCounter As Integer = 1

            ' The registry lookup must come first, because the section choice below depends on the
            ' PackageType it fills in.
            Try
                'Match SSFSearchPath with SSFPath and change Version section like "VERSIONS"+ Term
                GetPackageName()

                'There is no PackageName
                If String.IsNullOrEmpty(_ssfProduct.PackageType) Then
                    ' Without a package type the first numbered section is used, giving
                    ' "VERSIONS1".
                    _versionSection = VersionSectionName & sectionCounter
                    CommonFunction.PrintLog("VersionsSection Default" & _ssfProduct.ProductCode & ":" & _iniFile.SectionName)
                    'There is a PackageName
                Else
                    ' Probes VERSIONS1, VERSIONS2, … and compares each CheckPackageValue with
                    ' PackageType. The body runs at least once, so VERSIONS1 is always tried.
                    ' Example: VERSIONS1 holds "A", VERSIONS2 holds "B", VERSIONS3 is absent.
                    ' PackageType "B" matches on the second pass. PackageType "C" raises the
                    ' counter to 3, VERSIONS3 does not exist, the loop ends, and found stays
                    ' False.
                    Do
                        'Set Versions Section
                        _versionSection = VersionSectionName & sectionCounter
                        'Change Version section
                        _iniFile.SectionName = _versionSection
                        'Search Versions section with the same PackageType
                        If String.Equals(_iniFile.GetString("CheckPackageValue", String.Empty, False), _ssfProduct.PackageType, StringComparison.OrdinalIgnoreCase) Then
                            found = True
                            Exit Do
                        Else
                            sectionCounter += 1
                        End If

                    Loop Until Not _iniFile.SectionExist(VersionSectionName & sectionCounter)

                    'If it was not found a corresponding Versions section, the Versions section 1 will be used 
                    If Not found Then
                        ' With no match, VERSIONS1 is used even though SectionName is left at the
                        ' last probed section; Start resets SectionName from _versionSection
                        ' later.
                        _versionSection = VersionSectionName & 1
                        CommonFunction.PrintLog("Versions Section 1 as Default " & _ssfProduct.ProductCode & ": [" & _iniFile.SectionName & "]")
                        'If is found a VersionSection with the same PackageType
                    Else
                        CommonFunction.PrintLog("Versions Section set to " & _ssfProduct.ProductCode & ": [" & _iniFile.SectionName & "]")
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "SetVersionSectionTerms", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Get installed version from the registry
        ''' </summary>
        Private Sub GetInstalledversion()
            ' Sources are tried in priority order: the virtual install ini exception lists, then
            ' the Acrobat Reader special case, then the product's version entries via the client
            ' ini or the registry. The first non-empty result wins.
            Dim versionItem As SsfProductVersionItem
            Dim productPath As String = String.Empty
            Dim installedVersionComponent As String = String.Empty

            Try
                ' Components and products are looked up in separate exception lists of the shared
                ' template data, not in the MainTemplateData property of this instance.
                If PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
                    If _ssfProduct.FileType = SsfProduct.FileTypes.Component Then
                        If PublicInstances.PMainTemplateData.VirtualInstIni.ExistComponentInExceptionList(_ssfProduct.ProductCode) Then
                            installedVersionComponent = PublicInstances.PMainTemplateData.VirtualInstIni.GetComponent(_ssfProduct.ProductCode).InstalledTechVersion
                        End If
                    Else
                        If PublicInstances.PMainTemplateData.VirtualInstIni.ExistProductInExceptionList(_ssfProduct.ProductCode) Then
                            installedVersionComponent = PublicInstances.PMainTemplateData.VirtualInstIni.GetProdCode(_ssfProduct.ProductCode).InstalledTechVersion
                        End If
                    End If
                End If

                ' A version from the virtual install ini bypasses all registry handling below,
                ' including the package check and underscore rewriting.
                If Not String.IsNullOrEmpty(installedVersionComponent) Then
                    _ssfProduct.InstalledVersion = installedVersionComponent
                Else
                    'Search registry entry with version
                    _iniFile.SectionName = VersionSectionName

                    ' For ACROREAD the version comes only from
                    ' CommonFunction.GetAcrobatReaderVersion and ListProductVersion is ignored.
                    If String.Equals(_ssfProduct.ProductCode, "ACROREAD", StringComparison.OrdinalIgnoreCase) Then
                        _ssfProduct.InstalledVersion = CommonFunction.GetAcrobatReaderVersion()

                    Else
                        ' On a first install no lookup is made, so InstalledVersion keeps whatever
                        ' value the product already had.
                        If Not PublicInstances.PCommandline.FirstInstall Then
                            For Each versionItem In _ssfProduct.ListProductVersion

                                ' The client ini lookup uses only the product code, not
                                ' versionItem, so each pass of the loop reads the same entry.
                                If MainTemplateData.CheckClientIni IsNot Nothing Then
                                    productPath = MainTemplateData.CheckClientIni.Item(_ssfProduct.ProductCode)

                                    If Not String.IsNullOrEmpty(productPath) Then
                                        ' The entry is split on ";", with field 1 as the version
                                        ' and field 2 as the install path. For example
                                        ' "x;2.0;D:\App" gives version "2.0" and path "D:\App". An
                                        ' entry with fewer than three fields throws here, and the
                                        ' outer catch ends the whole lookup.
                                        _ssfProduct.InstalledVersion = Split(productPath, ";", -1, CompareMethod.Text)(1)
                                        _ssfProduct.RegDefaultDestPath = Split(productPath, ";", -1, CompareMethod.Text)(2)

                                        If Not String.IsNullOrEmpty(_ssfProduct.RegDefaultDestPath) Then
                                            _ssfProduct.AlreadyInstalled = True
                                            _ssfProduct.DestPath = _ssfProduct.RegDefaultDestPath
                                        End If
                                    End If
                                End If

                                ' The registry is read only when no client ini is loaded, from the
                                ' path and value name of the current version entry under
                                ' HKEY_LOCAL_MACHINE.
                                If MainTemplateData.CheckClientIni Is Nothing Then
                                    _ssfProduct.InstalledVersion = GetKeyValueInRegistry(versionItem.RegPath, versionItem.RegKey, versionItem.Reg64Bit)
                                End If

                                ' If a package type is required for a valid installation, a
                                ' mismatch with the detected PackageType discards the version, so
                                ' the product counts as not installed.
                                If Not String.IsNullOrEmpty(_ssfProduct.CheckInstalledPackageWithVersion) Then
                                    If Not String.Equals(_ssfProduct.CheckInstalledPackageWithVersion, _ssfProduct.PackageType, StringComparison.OrdinalIgnoreCase) Then
                                        _ssfProduct.InstalledVersion = String.Empty
                                    End If
                                End If

                                ' With RegValueCutUnderline, everything from the first underscore
                                ' is dropped, so "2.0_SP1" becomes "2.0". Otherwise underscores
                                ' become dots, so "5_4_2" becomes "5.4.2".
                                If versionItem.RegValueCutUnderline Then
                                    If Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) AndAlso _ssfProduct.InstalledVersion.IndexOf("_", StringComparison.OrdinalIgnoreCase) <> -1 Then
                                        Dim words As String()
                                        words = Split(_ssfProduct.InstalledVersion, "_", -1, CompareMethod.Text)
                                        _ssfProduct.InstalledVersion = words(0)
                                    End If
                                Else
                                    If Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) Then
                                        _ssfProduct.InstalledVersion = _ssfProduct.InstalledVersion.Replace("_", ".")
                                    End If
                                End If

                                'Description entry not found (Eg. if any file of  the product was not installed)
                                If Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) Then
                                    If MainTemplateData.CheckClientIni Is Nothing Then
                                        _ssfProduct.VersionString = GetKeyValueInRegistry(versionItem.RegPath, "VersionString", versionItem.Reg64Bit)
                                    End If

                                    ' Set only when an installed version was found in this loop,
                                    ' not on the virtual ini or ACROREAD paths.
                                    _ssfProduct.IgnoreDestDrvSpace = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

                If Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) Then
                    CommonFunction.PrintLog("Installed Version " & _ssfProduct.ProductCode & ":" & _ssfProduct.InstalledVersion)
                Else
                    CommonFunction.PrintLog("No Installed Version " & _ssfProduct.ProductCode)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "GetInstalledversion", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Get a registry value
        ''' </summary>
        ''' <param name="registryPath">Registry Path</param>
        ''' <param name="registryKey">Registry Key</param>
        ''' <param name="isReg64Bit">Is registry 64 bit</param>
        Private Function GetKeyValueInRegistry(ByVal registryPath As String, ByVal registryKey As String, Optional ByVal isReg64Bit As Boolean = False) As String
            ' The constructor runs outside the Try, so a failure here reaches the caller's catch
            ' instead of returning an empty string.
            Dim registryAccess As New Registry(registryPath, Siemens.Automation.Setup.Core.Tools.RegistryEx.MsiRootKey.HKEY_LOCAL_MACHINE, Registry.RegView.ModeSameAsApplication)
            Dim registryValue As String

            Try
                ' isReg64Bit selects the registry view before reading. GetPackageName omits the
                ' argument and so always reads with False.
                registryAccess.SetRegView(isReg64Bit)
                ' A missing value yields Nothing, and a read error yields String.Empty. Callers
                ' test with IsNullOrEmpty, so both count as not found.
                registryValue = registryAccess.GetValue(Of String)(registryKey, Nothing)
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "GetKeyValueInRegistry", "", Nothing)
                registryValue = String.Empty
            End Try

            Return registryValue
        End Function

        ''' <summary>
        ''' Get PackageType
        ''' </summary>
        Private Sub GetPackageName()
            ' The three registry settings come from the plain "VERSIONS" section, whatever
            ' numbered section is chosen later.
            Dim regPathFromKey As String = String.Empty
            Dim regRoot As String = String.Empty
            Dim regKey As String = String.Empty

            Try
                'Search registry entry with version
                _iniFile.SectionName = VersionSectionName
                regPathFromKey = _iniFile.GetString("CheckPackageKey", String.Empty, False)

                ' Without CheckPackageKey, neither PackageType nor
                ' CheckInstalledPackageWithVersion is touched, so SetVersionSectionTerms falls
                ' back to VERSIONS1.
                If Not String.IsNullOrEmpty(regPathFromKey) Then
                    ' The configured key path is passed through
                    ' CommonFunction.CutBackSlashOnStartEndPos before it is used as the registry
                    ' path.
                    regRoot = CommonFunction.CutBackSlashOnStartEndPos(regPathFromKey)
                    regKey = _iniFile.GetString("CheckPackageName", String.Empty, False)
                    _ssfProduct.CheckInstalledPackageWithVersion = _iniFile.GetString("CheckInstalledPackageWithVersion", String.Empty, False)
                    _ssfProduct.PackageType = GetKeyValueInRegistry(regRoot, regKey)
                End If

                CommonFunction.PrintLog("PackageType " & _ssfProduct.ProductCode & ":" & _ssfProduct.PackageType)
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "GetPackageName", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Check if the version is equal of the installed one.
        ''' e.g. The installed version is the same.  The same procedure is used for first install
        ''' </summary>
        ''' <returns>Boolean</returns>
        Private Function IsSameVersion() As Boolean
            Try
                ' An empty installed version never counts as the same version, even if
                ' CompareVersion would report equality for it.
                If CommonFunction.CompareVersion(_ssfProduct.Build, _ssfProduct.InstalledVersion, RsEnums.CompareOperator.Equal, MainTemplateData.Setupsini.CheckVersion8Digits) AndAlso Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) Then
                    CommonFunction.PrintLog("The product " & _ssfProduct.ProductCode & ":" & _ssfVersionString & " has the same version.")
                    Return True
                Else
                    Return False
                End If
            Catch
                CommonFunction.PrintLogError("SsfFilesVersion", "IsSameVersion", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Check if a version is the same as the installed one.
        ''' If such version is found, this one will be installed.
        ''' e.g.: 2 integration of the same product with different Build in one MediaSetup
        ''' </summary>
        Private Function FoundVersions() As Boolean
            ' Scans Version1, Version2, … from the current _versionCounter, without resetting it
            ' first, until an entry is missing or equals the installed version.
            Dim isFound As Boolean = False
            Try
                Do
                    _versionCounter = _versionCounter + 1
                    _ssfVersionString = GetSsfVersion()
                    ' With no installed version nothing can match, so the loop runs to the first
                    ' missing VersionN and returns False.
                    If Not String.IsNullOrEmpty(_ssfVersionString) AndAlso Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) Then
                        If CommonFunction.CompareVersion(_ssfVersionString, (_ssfProduct.InstalledVersion), RsEnums.CompareOperator.Equal, MainTemplateData.Setupsini.CheckVersion8Digits) Then
                            CommonFunction.PrintLog("The product " & _ssfProduct.ProductCode & ":" & _ssfVersionString & " has the version" & CStr(_versionCounter))
                            isFound = True
                        End If
                    End If
                Loop Until String.IsNullOrEmpty(_ssfVersionString) Or isFound

                Return isFound
            Catch
                CommonFunction.PrintLogError("SsfFilesVersion", "FoundVersions", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Get a version from the SSF-file (Eg. "Version1"=xxx)
        ''' </summary>
        ''' <returns>String</returns>
        Private Function GetSsfVersion() As String
            Dim ssfVersionString As String = String.Empty
            Try
                ' Reads from whatever section is current, so callers must have set SectionName to
                ' _versionSection beforehand.
                ssfVersionString = _iniFile.GetString("Version" & CStr(_versionCounter), String.Empty, False)

                'If the value is "[BUILD]" take the ssfProduct.Build value
                If String.Equals(ssfVersionString, "[BUILD]", StringComparison.OrdinalIgnoreCase) Then
                    ssfVersionString = _ssfProduct.Build
                End If

                Return ssfVersionString
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "GetSSFVersion", "", Nothing)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Search Actions in SSF-file. Eg. Version1Action1=xxx
        ''' </summary>
        Private Sub AddAction()
            ' Adds Version{n}Action1, Version{n}Action2, … for n = _versionCounter and stops at
            ' the first missing key. For example, with _versionCounter 2 and keys Version2Action1
            ' and Version2Action3, only the first is added.
            Dim actionCounter As Integer = 0
            Dim actionString As String = String.Empty
            Try
                Do
                    actionCounter += 1
                    actionString = _iniFile.GetString("Version" & CStr(_versionCounter) & "Action" & CStr(actionCounter), String.Empty, False)
                    If Not String.IsNullOrEmpty(actionString) Then
                        CommonFunction.PrintLog("  Version" & CStr(_versionCounter) & "Action" & CStr(actionCounter) & "=" & actionString)
                        _ssfProduct.AddAction(actionString)
                    End If
                Loop Until String.IsNullOrEmpty(actionString)
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "AddAction", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Add "FirstInstAction" defined in the ssf file, if exists.
        ''' </summary>
        Private Sub AddFirstinstAction()
            Dim actionCounter As Integer = 0
            Dim actionString As String = String.Empty
            Try
                Do
                    actionCounter += 1
                    ' Same contiguous-numbering rule as AddAction, but with keys FirstInstAction1,
                    ' FirstInstAction2, … added to the product's action list.
                    actionString = _iniFile.GetString("FirstInstAction" & CStr(actionCounter), String.Empty, False)
                    If Not String.IsNullOrEmpty(actionString) Then
                        _ssfProduct.AddAction(actionString)
                        CommonFunction.PrintLog("  FirstInstAction=" & actionString)
                    End If
                Loop Until String.IsNullOrEmpty(actionString)

                ' actionCounter is 1 only when FirstInstAction1 itself was missing, meaning no
                ' action was added.
                If actionCounter = 1 Then
                    CommonFunction.PrintLog("  No FirstInstAction defined.")
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "AddFirstinstAction", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' If there is no product with the version of the installed one. The last "DefaultAction" will be used, if exists.
        ''' </summary>
        Private Sub AddDefaultAction()
            Dim actionCounter As Integer = 0
            Dim actionString As String = String.Empty
            Try
                Do
                    actionCounter += 1
                    ' Every DefaultActionN up to the first gap is added, not only one of them.
                    actionString = _iniFile.GetString("DefaultAction" & CStr(actionCounter), String.Empty, False)
                    If Not String.IsNullOrEmpty(actionString) Then
                        _ssfProduct.AddAction(actionString)
                        CommonFunction.PrintLog("  DefaultAction=" & actionString)
                    End If
                Loop Until String.IsNullOrEmpty(actionString)
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "AddDefaultAction", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Check if a version is bigger than the installed version. If such version is found, this one will be installed
        ''' </summary>
        ''' <returns>Boolean</returns>
        Private Function IsVersionBiggerThanInst() As Boolean
            Try
                ' The counter is reset to 0, so unlike FoundVersions this scan always starts at
                ' Version1.
                _versionCounter = 0
                Dim isBiggerVersion As Boolean = False
                Do
                    _versionCounter += 1
                    _ssfVersionString = GetSsfVersion()
                    If Not String.IsNullOrEmpty(_ssfVersionString) Then
                        ' The ini value is normalized with MakeVersionString before comparing, and
                        ' the normalized form replaces _ssfVersionString.
                        _ssfVersionString = CommonFunction.MakeVersionString(_ssfVersionString, MainTemplateData.Setupsini.CheckVersion8Digits)
                        ' The installed version is passed first and the VersionN value second with
                        ' the Bigger operator. The scan stops at the first entry for which this
                        ' holds, and Start then steps back one entry from there.
                        If CommonFunction.CompareVersion((_ssfProduct.InstalledVersion), _ssfVersionString, RsEnums.CompareOperator.Bigger, MainTemplateData.Setupsini.CheckVersion8Digits) Then
                            CommonFunction.PrintLog("For the product " & _ssfProduct.ProductCode & " there is a version in the SSF-Files, but this is bigger then the installed version. Installed Version=" & _ssfProduct.InstalledVersion)
                            isBiggerVersion = True
                        End If
                    End If
                Loop Until String.IsNullOrEmpty(_ssfVersionString) Or isBiggerVersion

                Return isBiggerVersion
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "IsVersionBiggerThanInst", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Check if exists a "FirstinstAction" in the ssf file
        ''' </summary>
        Private Sub AddFirstInst()
            ' Fills ListFirstInstActions from the same FirstInstActionN keys that
            ' AddFirstinstAction reads. It reads the section currently set in the ini reader,
            ' which is _versionSection after Start has switched to it.
            Dim actionCounter As Integer = 0
            Dim actionString As String = String.Empty
            Try
                Do
                    actionCounter += 1
                    actionString = _iniFile.GetString("FirstInstAction" & CStr(actionCounter), String.Empty, False)
                    If Not String.IsNullOrEmpty(actionString) Then
                        _ssfProduct.ListFirstInstActions.Add(actionString)
                    End If
                Loop Until String.IsNullOrEmpty(actionString)
            Catch ex As Exception
                CommonFunction.PrintLogError("SsfFilesVersion", "AddFirstInst", "", Nothing)
            End Try
        End Sub
    End Class
End Namespace
