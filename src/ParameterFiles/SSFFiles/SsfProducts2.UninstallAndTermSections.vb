' Fills the active product's version, uninstall, term and start-application settings from its
' loaded product data. Each Ini method copies one section from _activeProductData into
' _activeProduct, converting text values into enums, registry lookups or parsed items on the way.
' Registry reads go through ReadComponentUpgradeCode and ReadUninstallString, which both use
' CheckKeyExistAlso64Bit to choose the registry view. Every method catches its own exceptions and
' logs them, so a failing section can be left half filled while the next section still runs.
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Exceptions
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Collections
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Service
Imports Siemens.Automation.Setup.RaSetup.Security
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace ParameterFiles.SSFFiles

    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements ISsfFiles

#Region "fields "

#End Region

#Region "private methods "

        ''' <summary>
        ''' Copies the version settings section when it exists. Each version registry entry is
        ''' parsed and resolved through GetVersionRegItem.
        ''' </summary>
        Private Sub IniVersionSettingsSection()
            Try
                If Me._activeProductData.VersionSettings IsNot Nothing Then
                    Dim n As Integer
                    Dim vritem As SsfProductParams.VersionRegItem

                    ' The text is matched case-insensitively against five names. Any other value
                    ' leaves ActionExistNewInst unchanged.
                    Select Case Me._activeProductData.VersionSettings.ActionExistNewInst.ToLowerInvariant()
                        Case "notallow"
                            Me._activeProduct.VersionSettings.ActionExistNewInst = SsfProductParams.ActionExistNewInstValues.NotAllow
                        Case "hotfix"
                            Me._activeProduct.VersionSettings.ActionExistNewInst = SsfProductParams.ActionExistNewInstValues.Hotfix
                        Case "servicepack"
                            Me._activeProduct.VersionSettings.ActionExistNewInst = SsfProductParams.ActionExistNewInstValues.ServicePack
                        Case "minorversion"
                            Me._activeProduct.VersionSettings.ActionExistNewInst = SsfProductParams.ActionExistNewInstValues.MinorVersion
                        Case "allow"
                            Me._activeProduct.VersionSettings.ActionExistNewInst = SsfProductParams.ActionExistNewInstValues.Allow
                    End Select

                    Me._activeProduct.VersionSettings.AlwaysInstall = Me._activeProductData.VersionSettings.AlwaysInstall
                    Me._activeProduct.VersionSettings.ChkInstWithPackageAndVersion = Me._activeProductData.VersionSettings.ChkInstWithPackageAndVersion
                    Me._activeProduct.VersionSettings.ChkPackageReg = Me._activeProductData.VersionSettings.ChkPackageReg
                    Me._activeProduct.VersionSettings.Release = Me._activeProductData.VersionSettings.Release
                    Me._activeProduct.VersionSettings.SelectForUpgrade = Me._activeProductData.VersionSettings.SelectForUpgrade
                    Me._activeProduct.VersionSettings.ShowDowngradeAbleText = Me._activeProductData.VersionSettings.ShowDowngradeAbleText
                    Me._activeProduct.VersionSettings.UpdateChkNotDeselectAble = Me._activeProductData.VersionSettings.UpdateChkNotDeselectAble
                    Me._activeProduct.VersionSettings.LogProductVersion = Me._activeProductData.VersionSettings.LogProductVersion

                    ' The target list is cleared only when source entries exist, so a missing list
                    ' keeps whatever the target already held.
                    If Me._activeProductData.VersionSettings.ListVersionReg IsNot Nothing Then
                        n = 0
                        Me._activeProduct.VersionSettings.ListVersionReg.Clear()
                        For Each vreg As ProductData.VersionRegItem In Me._activeProductData.VersionSettings.ListVersionReg
                            ' Keys are 1-based positions in the source list. GetVersionRegItem
                            ' returns an item on every path, so the keys run 1, 2, 3 and so on
                            ' without gaps.
                            n += 1
                            vritem = Me.GetVersionRegItem(vreg.VersionReg)
                            If vritem IsNot Nothing Then
                                ' Each entry whose registry value could be read replaces the
                                ' previous one, so ActualVersionRegItem ends as the last entry in
                                ' list order that has a non-empty value.
                                If Not String.IsNullOrEmpty(vritem.RegKeyValue) Then
                                    Me._activeProduct.VersionSettings.ActualVersionRegItem = vritem
                                End If
                                Me._activeProduct.VersionSettings.ListVersionReg.Add(n, vritem)
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Parses an entry of the form key]-[cut option]-[bitness and reads the named registry
        ''' value. On any exception it logs the error and returns an empty item.
        ''' </summary>
        Private Function GetVersionRegItem(ByVal value As String) As SsfProductParams.VersionRegItem
            Dim item As New SsfProductParams.VersionRegItem
            Dim strs As String()
            Try
                item.VersionRegString = value
                ' Empty pieces are dropped, so "A\B\Ver]-[cut]-[64bit" gives three parts while
                ' "A\B\Ver]-[]-[64bit" gives only two, and the bitness is then ignored.
                strs = value.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
                Dim pathParts As String()
                If strs.Length = 1 Then
                    item.RegKeyWithValueName = strs(0)
                ElseIf strs.Length > 1 Then
                    item.RegKeyWithValueName = strs(0)
                    ' Only "cut" and "notcut" are recognised, in any letter case. Any other text
                    ' leaves Cut at its default.
                    Select Case strs(1).ToLowerInvariant()
                        Case "cut"
                            item.Cut = True
                        Case "notcut"
                            item.Cut = False
                    End Select
                End If

                If Not String.IsNullOrEmpty(item.RegKeyWithValueName) Then
                    ' Every segment except the last, which is the value name, is appended with a
                    ' leading backslash. For "Software\Prod\Version" this appends
                    ' "\Software\Prod".
                    pathParts = item.RegKeyWithValueName.Split(CChar("\"))
                    Dim n As Integer
                    For n = 0 To pathParts.Length - 2
                        item.RegKeyPath &= "\" & pathParts(n)
                    Next
                End If

                ' The bitness is read only when exactly three parts are present. Otherwise Is64Bit
                ' keeps its default.
                If strs.Length = 3 Then
                    Select Case strs(2).ToLowerInvariant()
                        Case "32bit"
                            item.Is64Bit = False
                        Case "64bit"
                            item.Is64Bit = True
                    End Select
                End If

                If Not String.IsNullOrEmpty(item.RegKeyWithValueName) Then
                    item.RegKeyValue = Me.GetRegValue(item.RegKeyWithValueName, item.Is64Bit)
                End If
                Return item
            Catch ex As Exception
                PrintLogError(ex, "")
                Return New SsfProductParams.VersionRegItem
            End Try
        End Function

        ''' <summary>
        ''' Appends the third column of each uninstall dependency row for this product's SSF code.
        ''' The rows are filtered by whether the unit targets a 64-bit OS architecture.
        ''' </summary>
        Private Sub IniUninstallDependenciesSection()
            Try
                Dim rows As DataRow() = Me.BundleXmlAdapter.GetSSFCodeDataRows(BundleXmlAdapter.DataTableNames.UninstallDependencies, Me._activeProductData.Unit.SsfCode, CBool(IIf(Me._activeProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._64Bit, True, False)))
                Dim i As Integer
                If (rows IsNot Nothing) AndAlso (rows.Length > 0) Then
                    For i = 0 To rows.GetUpperBound(0)
                        ' The list is not cleared first, so repeated calls add the rows again.
                        Me._activeProduct.ListUninstallDependencies.Add(rows(i)(2).ToString)
                    Next
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Appends the msiexec calls and the uninstall name entries from the UninstallReg section.
        ''' Names are split into product code, command line and flag.
        ''' </summary>
        Private Sub IniUninstallRegSection()
            Try
                If (Me._activeProductData.UninstallReg Is Nothing) Then
                    Return
                End If

                If (Me._activeProductData.UninstallReg.ListMsiExecCall IsNot Nothing) Then
                    For Each uInstallItem As ProductData.UninstallMsiExecCallItem In Me._activeProductData.UninstallReg.ListMsiExecCall
                        Dim item As New SsfProductParams.MsiExecCallItem
                        item.MsiExecCall = uInstallItem.MsiExecCall
                        item.MsiExecCallTerm = uInstallItem.MsiExecCallTerm
                        Me._activeProduct.ListMsiExecCall.Add(item)
                    Next
                End If
                If (Me._activeProductData.UninstallReg.ListUninstallName IsNot Nothing) Then
                    Dim nameitem As SsfProductParams.UninstallNameItem
                    Dim strs As String()
                    For Each unInstallName As ProductData.UninstallRegNameItem In Me._activeProductData.UninstallReg.ListUninstallName
                        If String.IsNullOrEmpty(unInstallName.UninstallName) Then
                            Continue For
                        End If
                        nameitem = New SsfProductParams.UninstallNameItem
                        nameitem.UninstallName = unInstallName.UninstallName
                        nameitem.UninstallNameTerm = unInstallName.UninstallNameTerm
                        ' StringSplitOptions.None keeps empty pieces, so "{code}]-[" yields two
                        ' parts, with an empty command line.
                        strs = nameitem.UninstallName.Split(New String() {"]-["}, StringSplitOptions.None)
                        ' A name with more than three parts is still added, but without a product
                        ' code, command line or flag.
                        If (strs.Length = 1) Then
                            nameitem.ProductCode = strs(0)
                        ElseIf (strs.Length = 2) Then
                            nameitem.ProductCode = strs(0)
                            nameitem.Commandline = strs(1)
                        ElseIf (strs.Length = 3) Then
                            nameitem.ProductCode = strs(0)
                            nameitem.Commandline = strs(1)
                            nameitem.Flag = strs(2)
                            ' "add" anywhere in the flag, in any letter case, turns
                            ' IgnoreCommandline off. For "{code}]-[/qn]-[noadd" it is also turned
                            ' off, and a flag without "add" leaves the existing value unchanged.
                            If nameitem.Flag.IndexOf("add", StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                nameitem.IgnoreCommandline = False
                            End If
                        End If
                        Me._activeProduct.ListUninstallName.Add(nameitem)
                    Next
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Replaces the target list of upgrade codes with copies of the source items. The target is
        ''' left untouched when the section is absent.
        ''' </summary>
        Private Sub IniUninstallUpgradeCodesSection()
            Try
                If Me._activeProductData.UninstallUpgradecodes Is Nothing Then
                    Return
                End If
                Me._activeProduct.ListUninstallUpgradecodes.Clear()
                For Each uninstallUpgradecode As ProductData.UninstallUpgradecodesItem In Me._activeProductData.UninstallUpgradecodes.ListUninstallUpgradecode
                    Dim item As New SsfProductParams.SectionUninstallUpgradecodes
                    item.AddParameter = uninstallUpgradecode.AddParameter
                    item.UpgradeCode = uninstallUpgradecode.UpgradeCode
                    Me._activeProduct.ListUninstallUpgradecodes.Add(item)
                Next
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies the uninstall flags, then works out the upgrade code, the MSI product code and,
        ''' for uninstall-only products, the uninstall command.
        ''' </summary>
        Private Sub IniUninstallSection()
            Try
                If Me._activeProductData.Uninstall Is Nothing Then
                    Return
                End If

                Me._activeProduct.Uninstall.AddParameter = Me._activeProductData.Uninstall.AddParameter
                Me._activeProduct.Uninstall.CompentRegkeyName = Me._activeProductData.Uninstall.CompentRegkeyName
                Me._activeProduct.Uninstall.DelOldUninstInfo = Me._activeProductData.Uninstall.DelOldUninstInfo
                Me._activeProduct.Uninstall.IgnoreCommandline = Me._activeProductData.Uninstall.IgnoreCommandline
                Me._activeProduct.Uninstall.OnlyUninstall = Me._activeProductData.Uninstall.OnlyUninstall
                Me._activeProduct.Uninstall.OverUpgradeCode = Me._activeProductData.Uninstall.OverUpgradeCode
                Me._activeProduct.Uninstall.UninstExist = Me._activeProductData.Uninstall.UninstExist
                Me._activeProduct.Uninstall.UninstExistReboot = Me._activeProductData.Uninstall.UninstExistReboot
                Me._activeProduct.Uninstall.UseUninstallString = Me._activeProductData.Uninstall.UseUnInstallString
                Me._activeProduct.Uninstall.UpgradeCode = Me._activeProductData.Uninstall.UpgradeCode
                Dim msiFunctions As MsiFunctions
                Dim iPos As Integer
                Dim log As String

                ' OverUpgradeCode takes precedence and uses the unit's version INI upgrade code.
                ' For an uninstall-only product with a component key name, the code is read from
                ' that component's registry key, and the view the key was found in is recorded.
                If Me._activeProduct.Uninstall.OverUpgradeCode Then
                    Me._activeProduct.Uninstall.UpgradeCode = Me._activeProduct.Unit.VersionIni.UpgradeCode
                Else
                    If Me._activeProduct.Uninstall.OnlyUninstall Then
                        If [String].IsNullOrEmpty(Me._activeProduct.Uninstall.CompentRegkeyName) Then
                            ' The data's upgrade code was already copied above, so this branch
                            ' keeps the same value.
                            Me._activeProduct.Uninstall.UpgradeCode = Me._activeProductData.Uninstall.UpgradeCode
                        Else
                            Dim is64bit As Boolean
                            Me._activeProduct.Uninstall.UpgradeCode = Me.ReadComponentUpgradeCode(Me._activeProduct.Uninstall.CompentRegkeyName, is64bit)
                            log = "Uninstall UpgradeCode=" & Me._activeProduct.Uninstall.UpgradeCode
                            PrintLog(log, True)
                            Me._activeProduct.Uninstall.Is64Bit = is64bit
                        End If
                    End If
                End If

                ' With OverUpgradeCode alone, only ProductCodeMsi is resolved. The uninstall
                ' string is read only for uninstall-only products.
                If Me._activeProduct.Uninstall.OverUpgradeCode OrElse Me._activeProduct.Uninstall.OnlyUninstall Then
                    If (Not String.IsNullOrEmpty(Me._activeProduct.Uninstall.UpgradeCode)) Then
                        msiFunctions = New MsiFunctions
                        Me._activeProduct.Uninstall.ProductCodeMsi = msiFunctions.RelatedProductCodes(Me._activeProduct.Uninstall.UpgradeCode)
                        log = "Uninstall ProductCode=" & Me._activeProduct.Uninstall.ProductCodeMsi
                        PrintLog(log, True)
                    End If
                    If Me._activeProduct.Uninstall.OnlyUninstall Then
                        If [String].IsNullOrEmpty(Me._activeProduct.Uninstall.CompentRegkeyName) Then
                            ' Without a component name, the uninstall string comes from the
                            ' Windows uninstall key named by the product code resolved above.
                            ' Uninstall.Is64Bit is updated to the view where that key was found.
                            Me._activeProduct.Uninstall.UninstallStringReg = Me.ReadUninstallString(Me._activeProduct.Uninstall.ProductCodeMsi, Me._activeProduct.Uninstall.Is64Bit, False)
                            log = "Uninstall String=" & Me._activeProduct.Uninstall.UninstallStringReg
                            PrintLog(log, True)
                        Else
                            Me._activeProduct.Uninstall.UninstallStringReg = Me.ReadUninstallString(Me._activeProduct.Uninstall.CompentRegkeyName, Me._activeProduct.Uninstall.Is64Bit, True)
                            ' When the component's uninstall string contains "/X" in any case,
                            ' setup runs msiexec from the system directory with everything from
                            ' "/X" onward. For "MsiExec.exe /X{GUID} /qn" the parameters become
                            ' "/X{GUID} /qn".
                            iPos = (Me._activeProduct.Uninstall.UninstallStringReg.IndexOf("/X", StringComparison.OrdinalIgnoreCase))
                            If (iPos <> -1) Then
                                Me._activeProduct.ActualLanguageDepent.SetupFile = PublicVariable.PSystemDir & "MSIExec.exe"
                                log = "Uninstall SetupFile=" & Me._activeProduct.ActualLanguageDepent.SetupFile
                                PrintLog(log, True)
                                Me._activeProduct.ActualLanguageDepent.SetupFileParameters = Me._activeProduct.Uninstall.UninstallStringReg.Substring(iPos)
                                log = "Uninstall SetupFileParameters=" & Me._activeProduct.ActualLanguageDepent.SetupFileParameters
                                PrintLog(log, True)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Returns the Win_UpgradeCode value from the named component key in HKEY_LOCAL_MACHINE, or
        ''' an empty string when the key is absent in both views or an error occurs.
        ''' </summary>
        Private Function ReadComponentUpgradeCode(regKeyName As String, ByRef is64Bit As Boolean) As String
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim upgradeCode As String = [String].Empty
            Dim isUpgradeCode64Bit As Boolean = False
            Try
                reg.SetRegPath("SOFTWARE\SIEMENS\Shared Tools\" & regKeyName, Core.Tools.RegistryEx.MsiRootKey.HKey_Local_Machine)
                ' The view set here is overridden by CheckKeyExistAlso64Bit, which always starts
                ' from the 32-bit view.
                reg.SetRegView(is64Bit)
                If Me.CheckKeyExistAlso64Bit(reg, isUpgradeCode64Bit) Then
                    upgradeCode = reg.GetValue(Of String)("Win_UpgradeCode", Nothing)
                    ' is64Bit is written only when the key is found. On the other paths the
                    ' caller's value is left as it was.
                    is64Bit = isUpgradeCode64Bit
                    Return upgradeCode
                Else
                    Return [String].Empty
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
                Return [String].Empty
            End Try
        End Function

        ''' <summary>
        ''' Reads the uninstall command either from a component key, when isComponent is true, or
        ''' from the Windows uninstall key of a product code. The incoming is64Bit is not read; it
        ''' is only set when the key is found.
        ''' </summary>
        Private Function ReadUninstallString(productCode As String, ByRef is64Bit As Boolean, Optional isComponent As Boolean = False) As String
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim unintallString As [String] = [String].Empty
            Dim isUnistallString64Bit As Boolean = False
            Try

                If isComponent Then
                    reg.SetRegPath("SOFTWARE\SIEMENS\Shared Tools\" & productCode, Core.Tools.RegistryEx.MsiRootKey.HKey_Local_Machine)
                Else
                    reg.SetRegPath(Registry.KnownRegPath.WindowsUninstall, productCode)
                End If

                If Me.CheckKeyExistAlso64Bit(reg, isUnistallString64Bit) Then
                    ' The view is set again to the one where CheckKeyExistAlso64Bit found the key,
                    ' so the values are read from that same key.
                    reg.SetRegView(isUnistallString64Bit)
                    ' QuietUninstallString is preferred. UninstallString is used only when the
                    ' quiet value is missing or empty.
                    unintallString = reg.GetValue(Of String)("QuietUninstallString", Nothing)
                    If [String].IsNullOrEmpty(unintallString) Then
                        unintallString = reg.GetValue(Of String)("UninstallString", Nothing)
                    End If
                    is64Bit = isUnistallString64Bit
                    Return unintallString
                Else
                    Return [String].Empty
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
                Return [String].Empty
            End Try
        End Function

        ''' <summary>
        ''' Looks for the registry key in the 32-bit view first, then in the 64-bit view only on a
        ''' 64-bit OS. The registry object is left set to the last view tried.
        ''' </summary>
        Private Function CheckKeyExistAlso64Bit(ByRef registry As Registry, ByRef is64Bit As Boolean) As Boolean
            Dim keyExist As Boolean = False
            Try
                registry.SetRegView(False)
                keyExist = registry.KeyExists()
                is64Bit = False
                If PublicInstances.POsExtensions.Is64BitOs Then
                    If Not keyExist Then
                        registry.SetRegView(True)
                        keyExist = registry.KeyExists()
                        ' is64Bit becomes True even when the key is also missing in the 64-bit
                        ' view. In that case the function returns False and the callers ignore the
                        ' flag.
                        is64Bit = True
                    End If
                End If
                Return keyExist
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Adds the term logic elements under the keys "Logic1", "Logic2" and so on, then the term
        ''' logic items under "TermLogic1" and so on. The two lists are numbered independently in
        ''' source order.
        ''' </summary>
        Private Sub IniTermLogicSection()
            Try
                Dim termLogic As SsfTermLogicItem
                Dim termLogic2 As SsfTermLogic
                Dim n As Integer = 1
                If Me._activeProductData.TermLogic Is Nothing Then
                    Return
                End If
                For Each logic As ProductData.TermLogicElement In Me._activeProductData.TermLogic.ListLogic
                    termLogic = New SsfTermLogicItem
                    termLogic.TermLogic = logic.Logic
                    termLogic.TermKey = "Logic" & n
                    Me._activeProduct.TermLogic.ListLogic.Add(termLogic.TermKey, termLogic)
                    n += 1
                Next
                ' The counter restarts so the second list's keys also begin at 1.
                n = 1
                For Each term As ProductData.TermLogicItem In Me._activeProductData.TermLogic.ListTermLogic
                    termLogic2 = New SsfTermLogic
                    termLogic2.TermLogic = term.TermLogic
                    termLogic2.TermKey = "TermLogic" & n
                    Me._activeProduct.TermLogic.ListTermLogic.Add(termLogic2.TermKey, termLogic2)
                    n += 1
                Next
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Assigns the source's term list to the product as a whole instead of copying item by
        ''' item. An absent section leaves the existing list in place.
        ''' </summary>
        Private Sub IniTermsSection()
            Try
                If Me._activeProductData.Terms Is Nothing Then
                    Return
                End If
                Me._activeProduct.ListTerms = Me._activeProductData.Terms.ListTerms
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Only NotChkTermAlreadyInstalled is taken from the term settings section.
        ''' </summary>
        Private Sub IniTermsSettingSection()
            Try
                If Me._activeProductData.TermSettings Is Nothing Then
                    Return
                End If
                Me._activeProduct.TermSettings.NotChkTermAlreadyInstalled = Me._activeProductData.TermSettings.NotChkTermAlreadyInstalled
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Builds the begin and end start-application lists with GetListStartAppOn. Each list is
        ''' set only when its own section exists, so a missing begin section does not stop the end
        ''' list from being built.
        ''' </summary>
        Private Sub IniStartAppOnBeginAndEnd()
            Try
                If Me._activeProductData.StartAppOnBegin IsNot Nothing Then
                    Me._activeProduct.ListStartAppOnBegin = GetListStartAppOn(Me._activeProductData.StartAppOnBegin.ListStartAppOnBegin)
                End If
                If Me._activeProductData.StartAppOnEnd IsNot Nothing Then
                    Me._activeProduct.ListStartAppOnEnd = GetListStartAppOn(Me._activeProductData.StartAppOnEnd.ListStartAppOnEnd)
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub


#End Region

    End Class

End Namespace
