' Reads one product's parameter file into the shared _ssfProduct object and then works out how
' that product is shown in the selection tree. The loaders all use the shared IniFile reader,
' whose SectionName must be set before any key is read, because every GetString, GetBoolean and
' GetInt call reads from the current section. Most keys are stored twice: the raw text goes into
' _ssfProduct.OriginalValue and a parsed or adjusted value goes into the matching working
' property, so the two can differ. When _IsInUnitTestMode is set, the path resolution and some
' helper calls are skipped. GetIcons relies on InstalledVersion, Build, IsCheckTerm and
' AlreadyInstalled being filled before it runs.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.Controls


Namespace ParameterFiles
    Partial Public NotInheritable Class SsfProducts
        Implements ISsfFiles

        ''' <summary>
        ''' Reads the single flag from the during-install section; it selects its own section, so it
        ''' does not depend on what a previous loader left in SectionName.
        ''' </summary>
        Private Sub GetDuringInstallSection()
            Try
                IniFile.SectionName = ListSsfProductSectionString.Item(SsfProductSectionStrings.DuringInstall)
                ' OriginalValue gets the text as written, or "False" when the key is absent, while
                ' the next line stores the parsed boolean with default False; most boolean and
                ' integer keys below follow this same raw-then-typed pairing.
                _ssfProduct.OriginalValue.DuringInstallIgnoreErrorFastSetups = IniFile.GetString("IgnoreErrorFastSetups", "False", False)
                _ssfProduct.DuringInstallIgnoreErrorFastSetups = IniFile.GetBoolean("IgnoreErrorFastSetups", False)
            Catch ex As Exception
                ' Any failure is only logged, so the working flag keeps whatever value it had
                ' before the call.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Loads the general section key by key, resolves the default install path, and then calls
        ''' the helper loaders. Everything runs inside one Try, so an exception partway through is
        ''' logged and every later key and helper call is skipped, leaving those properties at their
        ''' earlier values.
        ''' </summary>
        Private Sub GetGeneralSection()
            Dim temp As String = String.Empty
            Dim tempPath As String = String.Empty

            Try
                ' The numbered helpers called later in this method, such as
                ' GetNotStartOnEndProgram, read without choosing a section, so they see this one.
                IniFile.SectionName = ListSsfProductSectionString.Item(SsfProductSectionStrings.General)

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.General_ProductCode), String.Empty, False)
                _ssfProduct.OriginalValue.ProductCode = temp
                ' Only the working code is uppercased. The path fallbacks below build folder names
                ' from this uppercased value, so "abc" becomes a folder named "ABC".
                _ssfProduct.ProductCode = temp.ToUpperInvariant
                '----------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.ActionExistNewerInstallation = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.ActionExistNewerInstallation), String.Empty, False)
                ' The raw text defaults to empty, but the parsed integer defaults to 2, so a
                ' missing key still yields 2 in the working value.
                _ssfProduct.ActionExistNewerInstallation = IniFile.GetInt(ListSsfProductString.Item(SsfProductStrings.ActionExistNewerInstallation), 2)
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.AddLanguageInstall), String.Empty, False)
                _ssfProduct.OriginalValue.AddLanguageInstall = temp
                _ssfProduct.AddLanguageInstall = temp
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.AlwaysInstall = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.AlwaysInstall), "False", False)
                _ssfProduct.AlwaysInstall = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.AlwaysInstall), False)
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.AuthorName), String.Empty, False)
                _ssfProduct.OriginalValue.AuthorName = temp
                _ssfProduct.AuthorName = temp
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.AutoDeinstall), "0", False)
                _ssfProduct.OriginalValue.AutoDeinstall = temp
                _ssfProduct.AutoDeinstall = temp
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.Build), String.Empty, False)
                _ssfProduct.OriginalValue.Build = temp
                _ssfProduct.Build = temp
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DefaultPathRegKey), String.Empty, False)
                _ssfProduct.OriginalValue.DefaultPathRegKey = temp
                _ssfProduct.DefaultPathRegKey = temp
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DefaultPathRegPath), String.Empty, False)
                _ssfProduct.OriginalValue.DefaultPathRegPath = temp
                _ssfProduct.DefaultPathRegPath = temp
                '------------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.DefaultPathReg64Bit = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DefaultPathReg64Bit), "False", False)
                _ssfProduct.DefaultPathReg64Bit = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.DefaultPathReg64Bit), False)
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DefaultPathExtension), String.Empty, False)
                _ssfProduct.OriginalValue.DefaultPathExtension = temp
                _ssfProduct.DefaultPathExtension = temp


                ' Removes a single leading backslash, so "\Tools" becomes "Tools". Without this
                ' the extension would count as a rooted path, and Path.Combine at the fallback
                ' below would drop the install path and return only the extension. Only one
                ' character is removed, so "\\Tools" becomes "\Tools".
                If _ssfProduct.DefaultPathExtension.StartsWith("\") Then
                    _ssfProduct.DefaultPathExtension = _ssfProduct.DefaultPathExtension.Substring(1)
                End If

                '------------------------------------------------------------------------------------------------------------------------------

                tempPath = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DefaultPath), String.Empty, False)
                ' OriginalValue always keeps the unresolved text, even after the working
                ' DefaultPath is replaced below.
                _ssfProduct.OriginalValue.DefaultPath = tempPath

                '----- When running an UnitTest we do not like the Default Path to be modified -----
                If Not _IsInUnitTestMode Then
                    ' A value holding the "[DEFAULTPATH=" marker, in any letter case, is also kept
                    ' in DefaultPathPlaceholder before the placeholders in the working copy are
                    ' resolved.
                    If tempPath.IndexOf("[DEFAULTPATH=", System.StringComparison.OrdinalIgnoreCase) <> -1 Then
                        _ssfProduct.DefaultPathPlaceholder = tempPath
                    End If
                End If

                ' In unit test mode this raw value is final, because both resolution blocks are
                ' skipped.
                _ssfProduct.DefaultPath = tempPath

                '----- When running an UnitTest we do not like the Default Path to be modified -----
                If Not _IsInUnitTestMode Then
                    ' An empty path falls back in order: to the product-wide DefaultInstallPath if
                    ' one is set, otherwise to a fixed folder under Program Files named after the
                    ' uppercased product code, for example "<ProgramFiles>\...\ABC\". Each result
                    ' ends with a backslash. The extension is used only in the DefaultInstallPath
                    ' case.
                    If String.IsNullOrEmpty(_ssfProduct.DefaultPath) Then
                        '-------------------------------------------------------------------------------------------------------------------------
                        '-- We have an empty Default path, can we use the Product.DefaultInstallPath ?
                        '-------------------------------------------------------------------------------------------------------------------------
                        If String.IsNullOrEmpty(_setupsIni.Params.Product.DefaultInstallPath) Then
                            '-------------------------------------------------------------------------------------------------------------------------
                            '-- The Product.DefaultInstallPath is empty, use Default Path /Program Files/Siemens/
                            '-------------------------------------------------------------------------------------------------------------------------
                            _ssfProduct.DefaultPath = System.IO.Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.ProgramFiles), "Siemens\" & _ssfProduct.ProductCode & "\")
                        Else
                            '-------------------------------------------------------------------------------------------------------------------------
                            '-- The Product.DefaultInstallPath is set
                            '-------------------------------------------------------------------------------------------------------------------------
                            If String.IsNullOrEmpty(_ssfProduct.DefaultPathExtension) Then
                                ' With DefaultInstallPath "D:\Apps", no extension and code "ABC",
                                ' the result is "D:\Apps\ABC\".
                                _ssfProduct.DefaultPath = System.IO.Path.Combine(_setupsIni.Params.Product.DefaultInstallPath, _ssfProduct.ProductCode & "\")
                            Else
                                ' With DefaultInstallPath "D:\Apps" and extension "Tools" (after
                                ' the backslash strip), the result is "D:\Apps\Tools\".
                                _ssfProduct.DefaultPath = System.IO.Path.Combine(_setupsIni.Params.Product.DefaultInstallPath, _ssfProduct.DefaultPathExtension & "\")
                            End If
                        End If
                    Else
                        ' A non-empty path is not checked for existence here; only its
                        ' placeholders are expanded.
                        _ssfProduct.DefaultPath = Placeholder2.CheckForPlaceholder(_ssfProduct.DefaultPath, False)
                    End If
                End If

                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DeinstallKey), String.Empty, False)
                _ssfProduct.OriginalValue.DeinstallKey = temp
                _ssfProduct.DeinstallKey = temp
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.DeinstallIgnoreCommandLine = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DeinstallIgnoreCommandline), "False", False)
                _ssfProduct.DeinstallIgnoreCommandLine = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.DeinstallIgnoreCommandline), False)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.DeinstallMsiExec = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DeinstallMsiExec), "False", False)
                _ssfProduct.DeinstallMsiExec = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.DeinstallMsiExec), False)
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DeinstallParam), String.Empty, False)
                _ssfProduct.OriginalValue.DeinstallParam = temp
                _ssfProduct.DeinstallParam = temp

                '------------------------------------------------------------------------------------------------------------------------------
                'if empty check old method
                If (String.IsNullOrEmpty(_ssfProduct.DeinstallParam)) Then
                    ' VB joins the key name with 1 as text, so the fallback key is the
                    ' DeinstallParam name with "1" appended. It is read only when the plain key
                    ' gives nothing, and it overwrites both the raw and the working value, which
                    ' stay empty if this key is also missing.
                    temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DeinstallParam) & 1, String.Empty, False)
                    _ssfProduct.OriginalValue.DeinstallParam = temp
                    _ssfProduct.DeinstallParam = temp
                End If

                ' From here on each flag repeats the raw-then-typed pattern with default False,
                ' unless a line states another default.
                _ssfProduct.OriginalValue.DontUpgrade = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DontUpgrade), "False", False)
                _ssfProduct.DontUpgrade = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.DontUpgrade), False)
                '------------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.DontCheckNetwork = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DontCheckNetwork), "False", False)
                _ssfProduct.DontCheckNetwork = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.DontCheckNetwork), False)
                '------------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.IsDowngradeAble = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.IsDowngradeAble), "False", False)
                _ssfProduct.IsDowngradeAble = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.IsDowngradeAble), False)
                '-----------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.EnviromentVariableOrder = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.EnviromentVariableOrder), "False", False)
                _ssfProduct.EnviromentVariableOrder = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.EnviromentVariableOrder), False)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.EstimatedTime = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.EstimatedTime), "0", False)
                ' A missing or unparsable estimate gives the integer default 0.
                _ssfProduct.EstimatedTime = IniFile.GetInt(ListSsfProductString.Item(SsfProductStrings.EstimatedTime), 0)
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.General_FileType), "ssf", False).ToLowerInvariant
                ' Unlike most raw values, OriginalValue.FileType holds the lowercased text, not
                ' the text as written.
                _ssfProduct.OriginalValue.FileType = temp
                ' Only "component" selects Component; the default "ssf", an empty value or any
                ' other word all give Product.
                If String.Equals(temp, "component", System.StringComparison.OrdinalIgnoreCase) Then
                    _ssfProduct.FileType = SsfProduct.FileTypes.Component
                Else
                    _ssfProduct.FileType = SsfProduct.FileTypes.Product
                End If
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.ForOsArchitectur), String.Empty, False)
                _ssfProduct.OriginalValue.ForOsArchitectur = temp
                _ssfProduct.ForOsArchitectur = temp
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.HideInstall = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.HideInstall), "False", False)
                _ssfProduct.HideInstall = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.HideInstall), False)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.HideWindow = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.HideWindow), "False", False)
                _ssfProduct.HideWindow = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.HideWindow), False)
                ' This flag has no OriginalValue counterpart, and it is the one boolean here that
                ' defaults to True.
                _ssfProduct.HideWindowInvisibleMode = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.HideWindowInvisibleMode), True)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.IgnoreLicenseMsg = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.IgnoreLicenseMsg), "False", False)
                _ssfProduct.IgnoreLicenseMsg = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.IgnoreLicenseMsg), False)
                '------------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.InstallTyp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.InstallTyp), "0", False)
                _ssfProduct.InstallTyp = IniFile.GetInt(ListSsfProductString.Item(SsfProductStrings.InstallTyp), 0)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.IsCriticalComponent = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.IsCriticalComponent), "False", False)
                _ssfProduct.IsCriticalComponent = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.IsCriticalComponent), False)
                '------------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.IsUpdateCheckVersion = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.IsUpdateCheckVersion), "False", False)
                _ssfProduct.IsUpdateCheckVersion = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.IsUpdateCheckVersion), False)
                '------------------------------------------------------------------------------------------------------------------------------
                _ssfProduct.OriginalValue.NoGreyCheckBoxPackage = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.NoGreyCheckBoxPackage), "False", False)
                _ssfProduct.NoGreyCheckBoxPackage = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.NoGreyCheckBoxPackage), False)
                '------------------------------------------------------------------------------------------------------------------------------

                GetNotStartOnEndProgram()

                ' This key is a literal string rather than an entry of ListSsfProductString; -1 is
                ' the default for both the raw text and the parsed integer.
                _ssfProduct.OriginalValue.LicenseManagerHandling = IniFile.GetString("LicenseManagerHandling", "-1", False)
                _ssfProduct.LicenseManagerHandling = IniFile.GetInt("LicenseManagerHandling", -1)

                '------------------------------------------------------------------------------------------------------------------------------
                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.OPFileFullPath), String.Empty, False)
                _ssfProduct.OriginalValue.OpFileFullPath = temp
                ' Placeholders in the op-file path are resolved even in unit test mode, which is
                ' not the case for DefaultPath.
                _ssfProduct.OpFileFullPath = Placeholder2.CheckForPlaceholder(temp, False)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.RebootAfterInstall = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.RebootAfterInstall), "False", False)
                _ssfProduct.RebootAfterInstall = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.RebootAfterInstall), False)
                '------------------------------------------------------------------------------------------------------------------------------
                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.General_RsInstallVersion), String.Empty, False)
                _ssfProduct.OriginalValue.RsInstallVersion = temp
                _ssfProduct.RsInstallVersion = temp
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.SetupMode), String.Empty, False)
                _ssfProduct.OriginalValue.SetupMode = temp
                _ssfProduct.SetupMode = temp
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.ShowDialogWait = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.ShowDialogWait), "False", False)
                _ssfProduct.ShowDialogWait = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.ShowDialogWait), False)
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.DontChangeExistPath = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DontChangeExistPath), "True", False)
                ' This flag defaults to True, so a missing key means the existing path is kept.
                _ssfProduct.DontChangeExistPath = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.DontChangeExistPath), True)
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.DontCheckTermIfProdExist), String.Empty, False)
                _ssfProduct.OriginalValue.DontCheckTermIfProdExist = temp
                _ssfProduct.DontCheckTermIfProdExist = temp
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.TermToInstall), String.Empty, False)
                _ssfProduct.OriginalValue.TermToInstall = temp
                _ssfProduct.TermToInstall = temp
                '------------------------------------------------------------------------------------------------------------------------------

                _ssfProduct.OriginalValue.SilentModeCheckInstallPath = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.SilentModeCheckInstallPath), "False", False)
                _ssfProduct.SilentModeCheckInstallPath = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.SilentModeCheckInstallPath), False)

                ' The raw text is always read from the file, whatever value the working flag is
                ' given below.
                _ssfProduct.OriginalValue.ShowDriveSelectionInComponentDialog = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.ShowDriveSelectionInComponentDialog), "True", False)
                If Not _IsInUnitTestMode Then
                    ' Outside unit test mode, a global dialog setting of False forces the flag to
                    ' False regardless of the file. In unit test mode only the file value counts,
                    ' with default True.
                    If _setupsIni.Params.DialogProduct.ShowDriveSelectionButton Then
                        _ssfProduct.ShowDriveSelectionInComponentDialog = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.ShowDriveSelectionInComponentDialog), True)
                    Else
                        _ssfProduct.ShowDriveSelectionInComponentDialog = False
                    End If
                Else
                    _ssfProduct.ShowDriveSelectionInComponentDialog = IniFile.GetBoolean(ListSsfProductString.Item(SsfProductStrings.ShowDriveSelectionInComponentDialog), True)
                End If
                GetStartOnBegin()
                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString("SSFVersion", String.Empty, False)
                _ssfProduct.OriginalValue.SsfVersion = temp
                _ssfProduct.SsfVersion = temp

                '------------------------------------------------------------------------------------------------------------------------------

                temp = IniFile.GetString("VersionIniPath", String.Empty, False)
                _ssfProduct.OriginalValue.VersionIniPath = temp
                _ssfProduct.VersionIniPath = temp


                ' GetDisplayName and GetDestPath run only outside unit test mode, while
                ' GetDefaultPathCriterium and the later helpers always run.
                If Not _IsInUnitTestMode Then
                    GetDisplayName()
                End If
                GetDefaultPathCriterium()

                If Not _IsInUnitTestMode Then
                    GetDestPath()
                End If

                GetWaitForApplicationTitle()
                GetDiskSpaceDestDrv()

                ' Called last, after all general keys are stored, so any section change it makes
                ' cannot affect the reads above.
                GetComponentNeedSection()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Chooses the tree icon, checkbox state, selection and upgrade flag by comparing Build
        ''' with InstalledVersion through CommonFunction.IsItAUpgradeOrSp. Products that fail their
        ''' terms are always greyed. Installed products that are older than the installed version
        ''' are deselected and leave the method early.
        ''' </summary>
        Private Sub GetIcons()
            Try
                ' Trace output is written only when checkbox-status logging is turned on from the
                ' command line.
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    CommonFunction.PrintLogHeader("Product Code: " & _ssfProduct.ProductCode & " Class 'SsfProducts' Function 'GetIcons' is executed.", False)
                    CommonFunction.PrintLog("If .IsCheckTerm = 0 Then", True)
                End If

                ' A product whose terms do not hold is greyed and unchecked with the triangle
                ' icon, whatever its version.
                If Not _ssfProduct.IsCheckTerm Then
                    _ssfProduct.DoGrayChkBox = True
                    _ssfProduct.Icons = TreeViewListIcons.Triangle
                    _ssfProduct.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked

                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(_ssfProduct.CheckBox) & _
                                                " Terms: .IsCheckTerm = False", True)
                    End If

                    '-----------------------------------------------------------------------------------------------------------------------

                    '*** We put this code here, to be sure, that the grayed product is recognised as installed 
                    '****** so the user is able to uninstall it

                    If Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) AndAlso Not String.IsNullOrEmpty(_ssfProduct.Build) Then
                        ' The comparison result is not stored in Icons here, so the triangle
                        ' stays. It only sets IsUpgrade when the result is Hf, Sp or Ug, so that
                        ' an installed but greyed product is still treated as an upgrade.
                        Select Case CommonFunction.IsItAUpgradeOrSp(_ssfProduct.Build, _ssfProduct.InstalledVersion, _setupsIni.Params.Product.AllowBaseInstIfHfExist)
                            Case TreeViewListIcons.Hf, TreeViewListIcons.Sp, TreeViewListIcons.Ug
                                _ssfProduct.IsUpgrade = True
                        End Select
                    End If

                Else

                    ' Best Icon Order from lowest to highest Icon
                    ' Warning Zwei, New, Updates, Update, Old(Grey), Oldhf(Grey)
                    '** At first we look if we have an existing version (update/hf/sp) of the current product and we get the best icon ... 

                    If Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) AndAlso Not String.IsNullOrEmpty(_ssfProduct.Build) AndAlso Not _ssfProduct.UninstallOnlyUninstall Then
                        ' Both values must be non-empty and UninstallOnlyUninstall must be false.
                        ' Otherwise the product counts as not installed for this comparison and
                        ' the Noicon branch is taken.
                        _ssfProduct.Icons = CommonFunction.IsItAUpgradeOrSp(_ssfProduct.Build, _ssfProduct.InstalledVersion, _setupsIni.Params.Product.AllowBaseInstIfHfExist)
                        ' An installed version newer than Build yields Old: the product is greyed
                        ' and deselected, gets the DoNotInstall action and shows the triangle. The
                        ' Return skips the AlreadyInstalled step below.
                        If _ssfProduct.Icons = TreeViewListIcons.Old Then

                            _ssfProduct.DoGrayChkBox = True
                            _ssfProduct.DoGrayChkBoxSel = False
                            _ssfProduct.VersionType = SSFFiles.SsfProducts2.SsfProductParams.InstallStatus.Smaller
                            _ssfProduct.AddAction(PublicConst.ListVersionActionsConstNames.Item(PublicConst.VersionActionsConstNames.DoNotInstall))
                            _ssfProduct.Icons = TreeViewListIcons.Triangle
                            _ssfProduct.Selected = False
                            Return

                        ElseIf _ssfProduct.Icons = TreeViewListIcons.Oldhf Then
                            ' The Oldhf result is also marked Smaller and deselected with the
                            ' triangle icon, and it also returns early.
                            _ssfProduct.VersionType = SSFFiles.SsfProducts2.SsfProductParams.InstallStatus.Smaller
                            _ssfProduct.Icons = TreeViewListIcons.Triangle
                            ' Only products that cannot be downgraded are greyed and get
                            ' DoNotInstall. A downgradeable product is left ungreyed here, so the
                            ' user can still select it.
                            If Not _ssfProduct.IsDowngradeAble Then
                                _ssfProduct.AddAction(PublicConst.ListVersionActionsConstNames.Item(PublicConst.VersionActionsConstNames.DoNotInstall))
                                _ssfProduct.DoGrayChkBox = True
                                _ssfProduct.DoGrayChkBoxSel = False
                            End If

                            _ssfProduct.Selected = False
                            Return
                        ElseIf Not (_ssfProduct.Icons <> TreeViewListIcons.Sp AndAlso _ssfProduct.Icons <> TreeViewListIcons.Ug) OrElse _ssfProduct.Icons = TreeViewListIcons.Hf Then
                            _ssfProduct.IsUpgrade = True

                        End If
                    Else

                        'Not Installed
                        _ssfProduct.Icons = TreeViewListIcons.Noicon
                    End If


                    'Installed

                    If _ssfProduct.AlreadyInstalled Then
                        ' Only Noicon is promoted to Installed, so a product can still show
                        ' Installed when InstalledVersion is empty or UninstallOnlyUninstall is
                        ' set. Icons already set by the comparison are kept.
                        If _ssfProduct.Icons = TreeViewListIcons.Noicon Then
                            _ssfProduct.Icons = TreeViewListIcons.Installed
                        End If
                    End If

                End If
            Catch ex As Exception
                ' On an exception the icon and flags keep whatever the method had set before the
                ' failure.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Pulls the license text that sits between the start and end markers of the parameter
        ''' file, reading the file as raw text instead of through IniFile, and stores it in both the
        ''' working and the raw value.
        ''' </summary>
        Private Sub GetLicenseStart()
            Dim sFileContent As String = String.Empty
            Dim iLicStart As Integer = 0
            Dim iLicEnd As Integer = 0

            Try
                ' The whole file is read on every call, and markers are searched
                ' case-insensitively.
                sFileContent = File.ReadAllText(IniFile.FullPath)
                iLicStart = sFileContent.IndexOf(InterfaceFor.OptionFileProduct.ListOptionFileString.Item(InterfaceFor.OptionFileProduct.OptionFileString.LicenseStart), System.StringComparison.OrdinalIgnoreCase)

                ' Without a start marker nothing is stored, and LicenseXmlString keeps its
                ' previous value.
                If iLicStart <> -1 Then
                    iLicEnd = sFileContent.IndexOf(InterfaceFor.OptionFileProduct.ListOptionFileString.Item(InterfaceFor.OptionFileProduct.OptionFileString.LicenseEnd), System.StringComparison.OrdinalIgnoreCase)

                    ' Moves past the marker so the marker itself is excluded. For example, a
                    ' 5-character marker at index 10 and an end marker at 40 give a substring from
                    ' 15 with length 25.
                    iLicStart = iLicStart + InterfaceFor.OptionFileProduct.ListOptionFileString.Item(InterfaceFor.OptionFileProduct.OptionFileString.LicenseStart).Length

                    ' If the end marker is missing (index -1) or comes before the start, the
                    ' length is negative. Substring then throws, and the catch below only logs it,
                    ' so nothing is stored.
                    _ssfProduct.LicenseXmlString = sFileContent.Substring(iLicStart, iLicEnd - iLicStart)
                    _ssfProduct.OriginalValue.LicenseXmlString = _ssfProduct.LicenseXmlString

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Builds ListUninstallProducts from numbered key pairs in the uninstall-list section,
        ''' starting at 1.
        ''' </summary>
        Private Sub GetListUninstallProducts()
            Dim x As Integer = 1
            Dim TempUpgradeCode As String = String.Empty

            Try
                IniFile.SectionName = ListSsfProductSectionString.Item(SsfProductSectionStrings.ListOfProductsToUninstall)

                ' Numbering must be continuous. With upgrade-code keys 1, 2 and 4 present, two
                ' items are added and key 4 is never read, because the first empty upgrade code
                ' ends the loop.
                Do
                    TempUpgradeCode = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.ListUninstallUpgradeCode) & x, String.Empty, False)
                    If Not String.IsNullOrEmpty(TempUpgradeCode) Then
                        ' Each pair gets a new item. Its AddParameter may be empty, because only
                        ' the upgrade code decides whether the entry counts.
                        Dim TempUninstallParams As New SsfProductUninstallItem

                        TempUninstallParams.UpgradeCode = TempUpgradeCode
                        TempUninstallParams.AddParameter = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.ListUninstallAddParameter) & x, String.Empty, False)

                        CommonFunction.PrintLog("SSFProductUninstallItem: " & "Upgradecode=" & TempUpgradeCode & " AddParameter=" & TempUninstallParams.AddParameter, True)

                        ' Items are appended, so calling this again without clearing the list
                        ' duplicates the entries.
                        _ssfProduct.ListUninstallProducts.Add(TempUninstallParams)
                        x += 1
                    Else
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Collects numbered program entries from whichever section IniFile currently points to. It
        ''' is called from GetGeneralSection, so it reads the general section.
        ''' </summary>
        Private Sub GetNotStartOnEndProgram()
            Dim TempStartOnBegin As String = String.Empty
            Dim x As Integer = 1

            Try
                Do
                    ' Keys are the base name with 1, 2, 3 and so on appended. Each found value
                    ' goes into both the raw and the working list, so the two lists stay the same
                    ' length.
                    TempStartOnBegin = IniFile.GetString(ListSsfProductString.Item(SsfProductStrings.NotStartOnEndProgram) & x, String.Empty, False)
                    If Not String.IsNullOrEmpty(TempStartOnBegin) Then
                        _ssfProduct.OriginalValue.ListNotStartOnEndPrograms.Add(TempStartOnBegin)
                        _ssfProduct.ListNotStartOnEndPrograms.Add(TempStartOnBegin)
                    End If
                    ' The counter also advances on the empty read, but the loop condition then
                    ' stops it. A gap, such as keys 1 and 3 with no 2, ends the list after entry
                    ' 1.
                    x += 1
                Loop Until String.IsNullOrEmpty(TempStartOnBegin)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
    End Class
End Namespace
