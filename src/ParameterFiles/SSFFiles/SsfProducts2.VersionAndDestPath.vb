' Works on the product currently held in _activeProduct, using its parsed parameter data in
' _activeProductData. It chooses which version entry applies, works out the destination path and
' drive from the registry or from defaults, and finds the uninstall display name. It also sets the
' tree icon and upgrade or downgrade state, and decides whether installing over a newer installed
' version is allowed. Registry lookups go through GetRegValue, which splits a
' "ROOT\key\...\ValueName" string into key and value name. Every method catches and logs its own
' exceptions, so a failure leaves the product with whatever was assigned before the throw.
' GetIcons and GetActionExistNewerInstallation read ActualVersionItem, which IniVersionSection
' assigns, and they compare VersionSettings.Release, which ActionsVersion can replace, so those
' two steps must run first.
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls

Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions

        ''' <summary>
        ''' Compares the new Release with InstalledVersion one dot-separated number at a time, from
        ''' left to right. The loop stops at the first index where they differ, and that index is
        ''' left in matchValue. For example, new "2.1.0" against installed "2.3.0" is equal at index
        ''' 0 and smaller at index 1, so a newer installation is found with matchValue = 1. Each
        ''' later index lets more ActionExistNewInst settings permit installing over it. This method
        ''' only ever sets InstallOverNewerVersion and CommandSelectAble to True; it never clears
        ''' them.
        ''' </summary>
        Public Sub GetActionExistNewerInstallation()
            Dim NewStringParts() As String
            Dim InstalledVersionParts() As String
            ' i and j hold the numeric value of the current part of the new and installed version
            ' respectively.
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim blnNewerInstallation As Boolean = False
            ' matchValue outlives the loop and is the index used by the Select Case below. When
            ' the loop runs through without an Exit For, it ends one past the last index, but
            ' blnNewerInstallation is then still False, so that value is never used.
            Dim matchValue As Integer = 0

            Try
                If Not String.IsNullOrEmpty(_activeProduct.InstalledVersion) Then
                    If String.IsNullOrEmpty(_activeProduct.VersionSettings.Release) Then
                        ' With no Release, matchValue stays 0, so the Case 0 branch decides and
                        ' only the Allow setting permits installing over the installed version.
                        CommonFunction.PrintLog("Warning: ProductCode=" & _activeProduct.Unit.SsfCode & " has no build parameter", True)
                        blnNewerInstallation = True ' build is empty how can this happen??
                    Else
                        ' CInt below throws on a part that is not a number after
                        ' ReplaceCharsFromVersion. The catch then logs the error and neither flag
                        ' is set.
                        NewStringParts = CommonFunction.ReplaceCharsFromVersion(_activeProduct.VersionSettings.Release).Split(CChar("."))
                        InstalledVersionParts = CommonFunction.ReplaceCharsFromVersion(_activeProduct.InstalledVersion).Split(CChar("."))
                        For matchValue = 0 To NewStringParts.Length - 1
                            i = CInt(NewStringParts(matchValue))
                            ' When the new version has more parts than the installed one, e.g. new
                            ' "1.2.3" against installed "1.2", the comparison stops at index 2
                            ' with no newer installation detected.
                            If matchValue > InstalledVersionParts.Length - 1 Then
                                Exit For
                            End If
                            j = CInt(InstalledVersionParts(matchValue))
                            ' A larger new part means this is an upgrade, so comparing the
                            ' remaining parts could not change the result.
                            If i > j Then  'Upgrade/Update/Hotfix
                                blnNewerInstallation = False
                                Exit For
                            End If
                            If i < j Then  'Newer installation exist
                                blnNewerInstallation = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Only Allow permits a difference in the first part; the second part also
                    ' accepts MinorVersion, the third adds ServicePack and the fourth adds Hotfix.
                    ' A difference at index 4 or beyond matches no case and changes nothing.
                    If blnNewerInstallation Then
                        Select Case matchValue
                            Case 0
                                If _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.Allow Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                End If

                            Case 1
                                If _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.Allow Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                ElseIf _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.MinorVersion Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                End If

                            Case 2
                                If _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.Allow Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                ElseIf _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.MinorVersion Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                ElseIf _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.ServicePack Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                End If

                            Case 3
                                If _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.Allow Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                ElseIf _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.MinorVersion Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                ElseIf _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.ServicePack Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                ElseIf _activeProduct.VersionSettings.ActionExistNewInst = SsfProducts2.SsfProductParams.ActionExistNewInstValues.Hotfix Then
                                    _activeProduct.InstallOverNewerVersion = True
                                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = True
                                End If
                        End Select
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Sets the product's tree icon, IsUpgrade, VersionType and selectability from the terms
        ''' checkbox and from how Release compares with InstalledVersion. The comparison result
        ''' comes from CommonFunction.IsItAUpgradeOrSp, which also receives the
        ''' AllowBaseInstIfHfExist setting.
        ''' </summary>
        Private Sub GetIcons()
            Try
                Dim tmpIcon As TreeViewListIcons
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    CommonFunction.PrintLogHeader("Product Code: " & _activeProduct.Unit.SsfCode & " Class 'SsfProducts' Function 'GetIcons' is executed.", False)
                    CommonFunction.PrintLog("If .IsCheckTerm = 0 Then", True)
                End If

                ' Without accepted terms, the product is shown greyed out with the Triangle icon
                ' and cannot be selected, whatever the version comparison says.
                If Not _activeProduct.IsCheckTerm Then ' Terms checkbox has not been checked in the setup GUI
                    _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = False
                    _activeProduct.Icons = TreeViewListIcons.Triangle
                    _activeProduct.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(_activeProduct.CheckBox) & " Terms: .IsCheckTerm = False", True)
                    End If
                    If Not String.IsNullOrEmpty(_activeProduct.InstalledVersion) AndAlso Not String.IsNullOrEmpty(_activeProduct.VersionSettings.Release) Then

                        ' The comparison result is only used to flag IsUpgrade here; Icons stays
                        ' Triangle because tmpIcon is never written back to Icons.
                        Dim targetIcon As TreeViewListIcons = CommonFunction.IsItAUpgradeOrSp(_activeProduct.VersionSettings.Release, _activeProduct.InstalledVersion,
                                                                                              _setupsIni.Params.Product.AllowBaseInstIfHfExist)
                        tmpIcon = targetIcon

                        Select Case tmpIcon
                            Case TreeViewListIcons.Sp, TreeViewListIcons.Hf, TreeViewListIcons.Ug
                                _activeProduct.IsUpgrade = True
                        End Select
                    End If
                Else

                    ' The comparison is skipped when either version is missing or the product is
                    ' only to be uninstalled; the Else branch then shows no icon.
                    If Not String.IsNullOrEmpty(_activeProduct.InstalledVersion) AndAlso Not String.IsNullOrEmpty(_activeProduct.VersionSettings.Release) AndAlso Not _activeProduct.Uninstall.OnlyUninstall Then

                        _activeProduct.Icons = CommonFunction.IsItAUpgradeOrSp(_activeProduct.VersionSettings.Release,
                                                                                _activeProduct.InstalledVersion,
                                                                                _setupsIni.Params.Product.AllowBaseInstIfHfExist)

                        ' Old means the product to install is older than the installed one. It
                        ' becomes unselectable but deselectable, is marked Smaller, is shown as
                        ' Triangle and is deselected. The early Exit Sub skips the Installed icon
                        ' check below.
                        If _activeProduct.Icons = TreeViewListIcons.Old Then
                            _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = False
                            _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble = True
                            _activeProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller
                            _activeProduct.Icons = TreeViewListIcons.Triangle
                            _activeProduct.Selected = False
                            Exit Sub

                        ElseIf _activeProduct.Icons = TreeViewListIcons.Oldhf Then
                            _activeProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller
                            _activeProduct.Icons = TreeViewListIcons.Triangle
                            If Not _activeProduct.VersionSettings.ShowDowngradeAbleText Then ' Downgrade text not shown for existing product -> Set CommandSelectAble False
                                _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = False
                                _activeProduct.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble = True
                            End If
                            _activeProduct.Selected = False
                            Exit Sub

                        ElseIf _activeProduct.Icons = TreeViewListIcons.Sp OrElse _activeProduct.Icons = TreeViewListIcons.Ug OrElse _activeProduct.Icons = TreeViewListIcons.Hf Then
                            _activeProduct.IsUpgrade = True
                        End If

                    Else
                        _activeProduct.Icons = TreeViewListIcons.Noicon
                    End If
                    ' The Installed icon is used only when no comparison icon was chosen, for
                    ' example when the product is flagged OnlyUninstall or has no Release. Any
                    ' other comparison icon is kept.
                    If _activeProduct.AlreadyInstalled AndAlso _activeProduct.Icons = TreeViewListIcons.Noicon Then
                        _activeProduct.Icons = TreeViewListIcons.Installed
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Runs only when ChkVersion8Digits is on and the unit's version ini has a Release. That
        ''' Release then replaces VersionSettings.Release, which is the value the version
        ''' comparisons in this class read, and the registry items are adjusted.
        ''' </summary>
        Private Sub ActionsVersion()
            Try
                'Change regkey and regValue with build parameter
                If MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits AndAlso Not String.IsNullOrEmpty(_activeProduct.Unit.VersionIni.Release) Then
                    CommonFunction.PrintLog("CheckVersion8Digits->Change build to " & _activeProduct.Unit.VersionIni.Release, True)
                    _activeProduct.VersionSettings.Release = _activeProduct.Unit.VersionIni.Release
                    ActionVersion8Digits()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Walks the version registry items in the order their collection's Values return them.
        ''' Only the first item whose registry location, opened with the value name "Release",
        ''' reports values is changed. It gets its RegKeyValue from GetRegValue and Cut is switched
        ''' off; every later item is left as it was.
        ''' </summary>
        Private Sub ActionVersion8Digits()
            ' One Registry instance is reused for all items; SetRegPath and SetRegView retarget it
            ' on each pass.
            Dim l_reg As New Registry(Registry.RegView.ModeSameAsApplication)

            Try
                For Each singleRegItem As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams.VersionRegItem In _activeProduct.VersionSettings.ListVersionReg.Values

                    l_reg.SetRegPath(singleRegItem.RegKeyWithValueName, "Release")
                    l_reg.SetRegView(singleRegItem.Is64Bit)

                    If l_reg.HasValues Then
                        'Change RegKeyValue temporary
                        CommonFunction.PrintLog("CheckVersion8Digits->Change RegKey to Release", True)
                        singleRegItem.RegKeyValue = GetRegValue(singleRegItem.RegKeyWithValueName, singleRegItem.Is64Bit)
                        'Change RegValueCutUnderline temporary
                        CommonFunction.PrintLog("CheckVersion8Digits->Change RegValueCutUnderline to False", True)
                        singleRegItem.Cut = False
                        Exit For
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Fills DestinationPath and DestinationDrive in the product's DefaultPath. A value read
        ''' from the registry wins; otherwise the configured default path is used, or the global
        ''' default installation path when the default path is empty. Both branches set
        ''' AlreadyInstalled.
        ''' </summary>
        Private Sub GetDestPath()
            Dim strDestPath As String = String.Empty
            Dim strDestDrive As String = String.Empty

            Try
                'Get RegDestDestPath
                GetRegDefaultDestPath()

                ' RegDefaultDestPath is empty both when no registry value name is configured and
                ' when the value is missing, because GetRegValue returns String.Empty and never
                ' Nothing.
                If String.IsNullOrEmpty(_activeProduct.DefaultPath.RegDefaultDestPath) Then 'reg key not found or no reg key definied
                    strDestPath = _activeProduct.DefaultPath.DefaultPath
                    _activeProduct.AlreadyInstalled = True
                    If String.IsNullOrEmpty(strDestPath) AndAlso Not String.IsNullOrEmpty(_mainTemplateData.Setupsini2.Params.Product.DefaultInstallPath) Then 'No default destpath definied, but a default installation path exists
                        Dim strDefaultInstallationPath As String = _mainTemplateData.Setupsini2.Params.Product.DefaultInstallPath
                        Dim blnPlaceholderFound As Boolean = False
                        ' The global path has its placeholders resolved and is normalized, then
                        ' the product's DefaultPathSuffix is appended. blnPlaceholderFound is not
                        ' read afterwards.
                        strDestPath = FileDisk.NormalizePath(Placeholder2.CheckForPlaceholder(strDefaultInstallationPath, blnPlaceholderFound)) & _activeProduct.DefaultPath.DefaultPathSuffix
                    Else
                        ' A path with no colon is treated as relative to the system drive:
                        ' "\Apps\X" drops its leading backslash and "Apps\X" is used as is, so
                        ' both become PSystemDrive & "Apps\X". An empty path becomes PSystemDrive
                        ' alone.
                        If strDestPath.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                            If strDestPath.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                strDestPath = PublicVariable.PSystemDrive & strDestPath.Substring(1, strDestPath.Length - 1)
                            Else
                                strDestPath = PublicVariable.PSystemDrive & strDestPath
                            End If
                        End If
                    End If
                    _activeProduct.DefaultPath.DestinationPath = strDestPath
                    ' The drive is the first two characters, e.g. "D:\Apps" gives "D:". UNC paths
                    ' starting with "\\" leave DestinationDrive unchanged. A path shorter than two
                    ' characters throws here; it is logged, and DestinationPath stays assigned
                    ' while the drive is not.
                    If Not strDestPath.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                        _activeProduct.DefaultPath.DestinationDrive = strDestPath.Substring(0, 2)
                    End If
                    ' Only one trailing backslash is removed, so "D:\Apps\" becomes "D:\Apps". The
                    ' registry branch below does no trimming and no UNC check.
                    If _activeProduct.DefaultPath.DestinationPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                        _activeProduct.DefaultPath.DestinationPath = _activeProduct.DefaultPath.DestinationPath.Substring(0, _activeProduct.DefaultPath.DestinationPath.Length - 1)
                    End If
                Else ' value of reg key exist -> existing product
                    _activeProduct.AlreadyInstalled = True
                    _activeProduct.DefaultPath.DestinationPath = _activeProduct.DefaultPath.RegDefaultDestPath
                    _activeProduct.DefaultPath.DestinationDrive = _activeProduct.DefaultPath.DestinationPath.Substring(0, 2)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Stores the registry destination path on the active product and clears it when no
        ''' registry value name is configured. GetDestPath relies on this result.
        ''' </summary>
        Private Sub GetRegDefaultDestPath()
            Try
                If Not String.IsNullOrEmpty(_activeProduct.DefaultPath.RegDefaultDestPathItem.RegkeyWithValueName) Then
                    _activeProduct.DefaultPath.RegDefaultDestPath = GetRegValue(_activeProduct.DefaultPath.RegDefaultDestPathItem.RegkeyWithValueName,
                                                                                _activeProduct.DefaultPath.RegDefaultDestPathItem.Is64Bit)
                Else
                    _activeProduct.DefaultPath.RegDefaultDestPath = String.Empty
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' Does the same lookup as the private overload for any given item, but returns the result
        ''' instead of storing it. If the item itself is Nothing, the exception is logged and the
        ''' initial Nothing is returned instead of an empty string.
        ''' </summary>
        Public Function GetRegDefaultDestPath(ByVal regDefaultDestPathItem As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams.RegDefaultDestPathItem) As String
            Dim strReturnvalue As String = Nothing

            Try
                If Not String.IsNullOrEmpty(regDefaultDestPathItem.RegkeyWithValueName) Then
                    strReturnvalue = GetRegValue(regDefaultDestPathItem.RegkeyWithValueName,
                                                      regDefaultDestPathItem.Is64Bit)
                Else
                    strReturnvalue = String.Empty
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
            Return strReturnvalue
        End Function

        ''' <summary>
        ''' Sets Uninstall.DisplayName from the DisplayName value under the Windows uninstall key.
        ''' It first looks under the MSI product code, then under each product code in
        ''' ListUninstallName in list order, and the first non-empty name wins. If every lookup is
        ''' empty, any DisplayName already set is kept.
        ''' </summary>
        Private Sub GetDisplayName()
            Dim strDisplayName As String = String.Empty
            Dim strTmp As String = String.Empty
            Dim l_int As Integer = 1
            Dim l_reg As New Registry(Registry.RegView.ModeSameAsApplication)

            Try
                If Not String.IsNullOrEmpty(_activeProduct.Uninstall.ProductCodeMsi) Then
                    If Not String.IsNullOrEmpty(_activeProduct.Uninstall.ProductCodeMsi) Then
                        l_reg.SetRegPath(Registry.KnownRegPath.WindowsUninstall, _activeProduct.Uninstall.ProductCodeMsi)
                        strDisplayName = l_reg.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
                        If Not String.IsNullOrEmpty(strDisplayName) Then
                            _activeProduct.Uninstall.DisplayName = strDisplayName
                        End If
                    End If
                End If

                ' The fallback list is only consulted when the MSI code gave no name, or when
                ' there was none and no name was set earlier.
                If String.IsNullOrEmpty(_activeProduct.Uninstall.DisplayName) Then
                    For Each singleUnist As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams.UninstallNameItem In _activeProduct.ListUninstallName
                        If Not String.IsNullOrEmpty(singleUnist.ProductCode) Then
                            l_reg.SetRegPath(Registry.KnownRegPath.WindowsUninstall, singleUnist.ProductCode)
                            strDisplayName = l_reg.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
                            If Not String.IsNullOrEmpty(strDisplayName) Then
                                _activeProduct.Uninstall.DisplayName = strDisplayName
                                Exit For
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Assigns the same list reference from the parameter data; if there is no WaitAppTitle
        ''' section, ListWaitAppTitle keeps its previous value.
        ''' </summary>
        Private Sub IniWaitAppTitleSection()
            Try
                If _activeProductData.WaitAppTitle IsNot Nothing Then
                    _activeProduct.ListWaitAppTitle = _activeProductData.WaitAppTitle.ListWaitAppTitle
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Builds one VersionItem per row of ListFirstInstAction that has both a first-install
        ''' action and a default action at the same index, then chooses ActualVersionItem. The
        ''' default-action and check-package lists are read with the same index i, so they must be
        ''' at least as long; a shorter list throws. That exception is logged and the remaining rows
        ''' are not processed.
        ''' </summary>
        Private Sub IniVersionSection()
            Dim item As SsfProductParams.VersionItem
            Dim i As Integer
            Dim j As Integer
            Dim strParamVersion As String = String.Empty
            Dim singlevalue As SsfProductParams.VersionActionItem
            Try
                'Set ActiveVersion
                If _activeProductData.Version IsNot Nothing Then
                    For i = 0 To _activeProductData.Version.ListFirstInstAction.Count - 1
                        If Not String.IsNullOrEmpty(_activeProductData.Version.ListFirstInstAction(i).FirstInstAction_) AndAlso
                            Not String.IsNullOrEmpty(_activeProductData.Version.ListDefaultAction(i).DefaultAction_) Then
                            item = New SsfProductParams.VersionItem

                            If _activeProductData.Version.ListCheckPackageResult IsNot Nothing Then
                                item.CheckPackageResult = _activeProductData.Version.ListCheckPackageResult(i).CheckPackageResult_
                            End If

                            singlevalue = New SsfProductParams.VersionActionItem(SsfProductParams.VersionActionItem.ActionTypes.FirstInstall)
                            singlevalue.ActionString = _activeProductData.Version.ListFirstInstAction(i).FirstInstAction_
                            item.FirstInstAction = singlevalue

                            singlevalue = New SsfProductParams.VersionActionItem(SsfProductParams.VersionActionItem.ActionTypes.DefaultAction)
                            singlevalue.ActionString = _activeProductData.Version.ListDefaultAction(i).DefaultAction_
                            item.DefaultAction = singlevalue

                            ' Extra actions are read as "VersionAction_<row>_<n>" with the row
                            ' counted from 1, e.g. row i = 0 reads "VersionAction_1_1",
                            ' "VersionAction_1_2" and so on. Reading stops at the first missing or
                            ' empty n, and at n = 20, so "VersionAction_1_4" is never read if
                            ' "VersionAction_1_3" is absent.
                            j = 1
                            For j = 1 To 20
                                strParamVersion = GetParameterValueInList("VersionAction_" & (i + 1) & "_" & j, _activeProductData.Version.ListVersion, "")
                                If Not String.IsNullOrEmpty(strParamVersion) Then
                                    singlevalue = New SsfProductParams.VersionActionItem(SsfProductParams.VersionActionItem.ActionTypes.VersionAction)
                                    singlevalue.ActionString = strParamVersion
                                    item.ListVersionAction.Add(j, singlevalue)
                                Else
                                    Exit For
                                End If

                            Next

                            'Add Item to version list
                            _activeProduct.ListVersion.Add(i, item)
                        End If
                    Next

                    ' ListVersion is keyed by the source row index i, so ListVersion(0) means the
                    ' entry built from the first row, not whichever entry comes first. With no
                    ' entries, ActualVersionItem is left untouched.
                    If _activeProduct.ListVersion.Count = 1 Then
                        _activeProduct.ActualVersionItem = _activeProduct.ListVersion(0)
                    ElseIf _activeProduct.ListVersion.Count > 1 Then
                        ' Compare CheckPackageResult of each version with the registry value
                        If Not String.IsNullOrEmpty(_activeProduct.VersionSettings.ChkPackageReg) Then ' Get Vaule From Reg and Compare
                            ' The check-package value is read from the 32-bit registry view first,
                            ' and from the 64-bit view only when that gives nothing.
                            _activeProduct.VersionSettings.ChkPackageRegResult = GetRegValue(_activeProduct.VersionSettings.ChkPackageReg, False)
                            If String.IsNullOrEmpty(_activeProduct.VersionSettings.ChkPackageRegResult) Then
                                _activeProduct.VersionSettings.ChkPackageRegResult = GetRegValue(_activeProduct.VersionSettings.ChkPackageReg, True)
                            End If
                            If Not String.IsNullOrEmpty(_activeProduct.VersionSettings.ChkPackageRegResult) Then
                                _activeProduct.ActualVersionItem = Nothing
                                For Each singleVersion As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams.VersionItem In _activeProduct.ListVersion.Values

                                    ' The match ignores letter case and takes the first version in
                                    ' Values order; with no match, the first row's entry is the
                                    ' fallback.
                                    If singleVersion.CheckPackageResult.ToLowerInvariant = _activeProduct.VersionSettings.ChkPackageRegResult.ToLowerInvariant Then
                                        _activeProduct.ActualVersionItem = singleVersion
                                        Exit For
                                    End If
                                Next
                                If _activeProduct.ActualVersionItem Is Nothing Then
                                    _activeProduct.ActualVersionItem = _activeProduct.ListVersion(0)
                                End If
                            Else
                                _activeProduct.ActualVersionItem = _activeProduct.ListVersion(0) ' reg key don't  deliver a value
                            End If
                        Else
                            _activeProduct.ActualVersionItem = _activeProduct.ListVersion(0)
                        End If
                    End If
                Else
                    ' Without a Version section, a default item is created whose first-install
                    ' action lists only the product's own SsfCode.
                    _activeProduct.ActualVersionItem = New SsfProductParams.VersionItem
                    _activeProduct.ActualVersionItem.FirstInstAction = New SsfProductParams.VersionActionItem(SsfProductParams.VersionActionItem.ActionTypes.FirstInstall)
                    _activeProduct.ActualVersionItem.FirstInstAction.ListSSFCodes.Add(_activeProduct.Unit.SsfCode)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads a registry string given as "ROOT\key\...\ValueName", where a single leading
        ''' backslash is allowed. Example: "HKEY_LOCAL_MACHINE\SOFTWARE\App\InstallPath" opens key
        ''' "HKEY_LOCAL_MACHINE\SOFTWARE\App\" and reads the value "InstallPath". It returns
        ''' String.Empty, never Nothing, for a bad root, a missing or empty value, or any exception,
        ''' such as a Nothing argument.
        ''' </summary>
        Private Function GetRegValue(ByVal value As String, Optional ByVal is64Bit As Boolean = False) As String
            Dim l_reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim strPathParts() As String
            Dim strRegPathPart As String = String.Empty
            Dim strValueTemp As String = String.Empty
            Dim strRootKey As String
            Dim intRegValueLevel As Integer
            Try
                If value.StartsWith("\") Then
                    strPathParts = value.Substring(1).Split(CChar("\"))
                Else
                    strPathParts = value.Split(CChar("\"))
                End If

                strRootKey = strPathParts(0).ToUpperInvariant
                ' Only the three listed roots are accepted, in any letter case; their empty cases
                ' simply fall through to the read. Any other first part, such as an abbreviation
                ' like "HKLM", is logged and rejected.
                Select Case strRootKey
                    Case "HKEY_LOCAL_MACHINE"
                    Case "HKEY_CURRENT_USER"
                    Case "HKEY_USERS"
                    Case Else
                        CommonFunction.PrintLogError("The Registrykey has a wrong format: ", value, "", Nothing)
                        Return String.Empty
                End Select


                ' Every part except the last is joined into the key path, with a backslash after
                ' each part; the last part is the value name.
                For intRegValueLevel = 0 To strPathParts.Length - 2
                    strRegPathPart = strRegPathPart & strPathParts(intRegValueLevel) & "\"
                Next

                l_reg.SetRegPath(strRegPathPart, RegistryEx.MsiRootKey.Local)
                ' is64Bit selects the registry view to read, which lets callers such as
                ' IniVersionSection try both views.
                l_reg.SetRegView(is64Bit)
                strValueTemp = l_reg.GetValue(Of String)(strPathParts(strPathParts.Length - 1), Nothing)
                If Not String.IsNullOrEmpty(strValueTemp) Then
                    Return strValueTemp
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function
    End Class
End Namespace
