' Holds the lookup, query and reset members of the SsfProducts collection, which keeps its
' SsfProduct entries in ListProducts keyed by product code. Some members read product INI files:
' ReadProductIniFile points the shared _ssfProduct, _setupsIni and IniFile fields at one file and
' then runs the section readers in a fixed order. ReadOriginalVersionParameter reads the same file
' through _ssfProduct when no path is passed, so it needs a product set up first. Other members
' walk ListProducts to answer questions such as whether any product is an update. The remaining
' members set or reset Selected and CheckBox, which the tree view uses to show each product's
' check box. GetDefaultPathfromRegistry turns a registry value into an absolute path through the
' shared _registry helper.
Option Strict On

Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls

Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ParameterFiles
    Partial Public NotInheritable Class SsfProducts
        Implements ISsfFiles

#Region "Methods"

        ''' <summary>
        ''' Collects the numbered uninstall entries from the General section of the INI file at
        ''' ssfPath into ssfProduct.ListComponentToUninstall. Keys are the
        ''' General_ComponentToUninstall name plus 1, 2, 3 and so on. Reading stops at the first
        ''' missing or empty key, so with keys 1, 2 and 4 only 1 and 2 are added. Only the product's
        ''' list is changed; neither ByRef argument is reassigned.
        ''' </summary>
        Public Sub GetComponentToUninstall2(ByRef ssfProduct As SsfProduct, ByRef ssfPath As String)
            Dim componentToUninstall As String = String.Empty
            Dim ssfIniFile As IniFile = New IniFile
            Dim cmpNumber As Integer = 1

            Try
                ssfIniFile.FullPath = ssfPath
                ssfIniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.General)
                Do
                    ' The third argument is passed as False to the IniFile reader; an empty
                    ' default means a missing key ends the loop.
                    componentToUninstall = ssfIniFile.GetString(ListSsfProductString(SsfProductStrings.General_ComponentToUninstall) & CStr(cmpNumber), String.Empty, False)
                    If Not String.IsNullOrEmpty(componentToUninstall) Then
                        ' Values are stored in upper case using the invariant culture, so
                        ' comparisons elsewhere can ignore case.
                        ssfProduct.ListComponentToUninstall.Add(componentToUninstall.ToUpperInvariant)
                    End If
                    ' The counter goes up even on the final pass, but the loop condition tests the
                    ' value just read, not the counter.
                    cmpNumber += 1
                Loop Until String.IsNullOrEmpty(componentToUninstall)
            Catch ex As Exception
                ' A failure stops reading at that point; entries already added stay in the list
                ' and the error is only logged.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads registryKey under registryPath and returns it as a path without a trailing
        ''' backslash, or String.Empty when the root is not one of the three handled hives, the
        ''' value is missing, or anything throws. The registryPath must begin with the hive name,
        ''' for example "HKEY_LOCAL_MACHINE\Software\Vendor\App". The hive name and the backslash
        ''' after it are cut off, and the rest is passed to the shared _registry helper. A value
        ''' that has no colon gets PublicVariable.PSystemDrive put in front of it.
        ''' </summary>
        Public Function GetDefaultPathfromRegistry(ByVal registryPath As String, ByVal registryKey As String, ByVal registry64Bit As Boolean) As String
            Dim resultPathRegistry As String = String.Empty
            Dim result As String = String.Empty
            Try
                'Use backslash at the beginning or trailing is not accepted.
                If registryPath.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    ' Removing one leading and one trailing backslash lets the hive-name Substring
                    ' below skip exactly the separator after the hive name.
                    registryPath = registryPath.Substring(1)
                End If
                If registryPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    registryPath = registryPath.Substring(0, registryPath.Length - 1)
                End If

                If registryPath.IndexOf("HKEY_LOCAL_MACHINE", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    ' Skips the hive name plus one separator character. For
                    ' "HKEY_LOCAL_MACHINE\Software\App" this leaves "Software\App". A path that is
                    ' only the hive name throws here, and the catch returns String.Empty.
                    resultPathRegistry = registryPath.Substring("HKEY_LOCAL_MACHINE".Length + 1)
                    _registry.SetRegPath(resultPathRegistry, RegistryEx.MsiRootKey.HKEY_LOCAL_MACHINE)
                    ' The registry view must be set after the path and before the read, because
                    ' registry64Bit decides which view the value is read from.
                    _registry.SetRegView(registry64Bit)
                    result = _registry.GetValue(Of String)(registryKey, Nothing)

                    If String.IsNullOrEmpty(result) = False Then
                        ' A value that has no drive colon is treated as relative to the system
                        ' drive. For example, "\Program Files\App" loses its leading backslash and
                        ' becomes PSystemDrive followed by "Program Files\App".
                        If result.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                            If result.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                result = result.Substring(1)
                            End If
                            result = PublicVariable.PSystemDrive & result
                        End If
                    End If
                End If
                ' The three hive checks are separate If blocks, not ElseIf branches. A path can
                ' only pass one of them, because the Substring and lookup assume the hive name
                ' comes first.
                If registryPath.IndexOf("HKEY_CURRENT_USER", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    resultPathRegistry = registryPath.Substring("HKEY_CURRENT_USER".Length + 1)
                    _registry.SetRegPath(resultPathRegistry, RegistryEx.MsiRootKey.HKEY_CURRENT_USER)
                    _registry.SetRegView(registry64Bit)
                    result = _registry.GetValue(Of String)(registryKey, Nothing)
                    If String.IsNullOrEmpty(result) = False Then
                        If result.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                            If result.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                result = result.Substring(1)
                            End If
                            result = PublicVariable.PSystemDrive & result
                        End If
                    End If
                End If
                ' HKEY_USERS is handled the same way as the two hives above; only the root key
                ' passed to SetRegPath changes.
                If registryPath.IndexOf("HKEY_USERS", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    resultPathRegistry = registryPath.Substring("HKEY_USERS".Length + 1)
                    _registry.SetRegPath(resultPathRegistry, RegistryEx.MsiRootKey.HKEY_USERS)
                    _registry.SetRegView(registry64Bit)
                    result = _registry.GetValue(Of String)(registryKey, Nothing)
                    If String.IsNullOrEmpty(result) = False Then
                        If result.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                            If result.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                result = result.Substring(1)
                            End If
                            result = PublicVariable.PSystemDrive & result
                        End If
                    End If
                End If

                ' Removes one trailing backslash so callers can append "\name" without doubling
                ' the separator. "Program Files\App\" becomes "Program Files\App".
                If Not String.IsNullOrEmpty(result) AndAlso result.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    result = result.Substring(0, result.Length - 1)
                End If
                If String.IsNullOrEmpty(result) Then
                    Return String.Empty
                End If

                Return result
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Returns the first product in the enumeration order of ListProducts, or Nothing when the
        ''' collection is empty. The loop body returns on its first pass, so it never runs twice.
        ''' </summary>
        Public Function GetFirstProduct() As SsfProduct
            Try
                For Each product As SsfProduct In ListProducts.Values
                    Return product
                Next
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Finds the product whose VersionIni.UpgradeCode matches guidId, ignoring case, and
        ''' returns its ProductCode. When several products share the upgrade code, the first one in
        ''' enumeration order wins. String.Empty means no match or an error.
        ''' </summary>
        Public Function GetProductCodefromGuid(ByVal guidId As String) As String
            Try
                For Each product As SsfProduct In ListProducts.Values
                    If String.Equals(product.VersionIni.UpgradeCode, guidId, StringComparison.OrdinalIgnoreCase) Then
                        Return product.ProductCode
                    End If
                Next
                Return String.Empty
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Resolves a setup command line. When Placeholder2.CheckForPlaceholder changes the text,
        ''' the resolved text is returned. When nothing changed and the text contains "MsiExec.exe",
        ''' it is returned unchanged. Every other input, including an empty one, gives String.Empty.
        ''' The ByRef argument is not modified.
        ''' </summary>
        Public Function GetSetupFile(ByRef setupFile As String) As String
            Dim result As String = String.Empty
            Dim resultSetupFile As String = String.Empty
            Try
                If String.IsNullOrEmpty(setupFile) = False Then
                    resultSetupFile = Placeholder2.CheckForPlaceholder(setupFile, False)
                    ' The comparison ignores case, so a resolution that only changes letter case
                    ' counts as no placeholder found.
                    If String.Equals(resultSetupFile, setupFile, StringComparison.OrdinalIgnoreCase) = False Then
                        result = resultSetupFile
                    Else 'no Placeholder found
                        If setupFile.IndexOf("MsiExec.exe", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            result = setupFile
                        Else
                        End If
                    End If
                End If
                Return result
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' True as soon as any product has the Ug or Sp icon and an InstallTyp other than 1; an
        ''' empty collection gives False.
        ''' </summary>
        Public Function HasUpdates() As Boolean
            Try
                For Each product As SsfProduct In ListProducts.Values
                    If (product.Icons = TreeViewListIcons.Ug OrElse product.Icons = TreeViewListIcons.Sp) AndAlso product.InstallTyp <> 1 Then
                        Return True
                    End If
                Next
                Return False
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' True only when productCode is a key in ListProducts and that product's VersionType is
        ''' not NotInstalled. Empty codes and unknown codes give False.
        ''' </summary>
        Public Function IsAlreadyInstalled(ByRef productCode As String) As Boolean
            Try
                ' The function name is used as the result variable; every branch sets it before
                ' the Return below.
                IsAlreadyInstalled = False
                If String.IsNullOrEmpty(productCode) Then
                    IsAlreadyInstalled = False
                Else
                    If Me.ListProducts.ContainsKey(productCode) Then
                        ' Key cannot miss here, because ContainsKey has just confirmed the entry
                        ' exists.
                        If Me.Key(productCode).VersionType = SSFFiles.SsfProducts2.SsfProductParams.InstallStatus.NotInstalled Then
                            IsAlreadyInstalled = False
                        Else
                            IsAlreadyInstalled = True
                        End If
                    End If
                End If
                Return IsAlreadyInstalled
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Passes straight through to the class's own Count member.
        ''' </summary>
        Public Function ISSFFiles_Count() As Integer
            Return Me.Count()
        End Function

        Public Function Item(ByVal productCode As String) As ISsfFile Implements ISsfFiles.Item
            Try
                If ListProducts.ContainsKey(productCode) Then
                End If
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Looks a product up by its product code. Any exception from the indexer, such as a
        ''' missing key, gives Nothing and is not logged, so callers must check for Nothing.
        ''' </summary>
        Public Function Key(ByVal index As String) As SsfProduct
            Try
                Return ListProducts(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Works out each product's check-box state from its flags and writes it back to
        ''' product.CheckBox. For a visible product that is selected, AlwaysInstall, or AlwaysLocked
        ''' with a GreyChecked box, gives GreyChecked. Otherwise AlwaysLocked keeps the current
        ''' state and everything else becomes Checked. An unselected visible product keeps its state
        ''' if AlwaysLocked, or else becomes Unchecked. The DoGrayChkBox flags are checked last and
        ''' override those results. Hidden products are left as they are, because changeCheckBox
        ''' starts from their current CheckBox.
        ''' </summary>
        Public Sub PrepareCheckBox()
            Dim changeCheckBox As RsEnums.CheckBoxStatus
            Dim logText As String

            Try
                ' Every log line in this method is written only when the command line turns on
                ' LogCheckBoxStatus; the state logic runs either way.
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    logText = "Function PrepareCheckboxes is executed."
                    CommonFunction.PrintLogHeader(logText, False)
                End If

                For Each product As SsfProduct In ListProducts.Values
                    ' Starting from the product's current state is what lets hidden and locked
                    ' products keep their state unchanged.
                    changeCheckBox = product.CheckBox
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        logText = "ProductCode: " & product.ProductCode & " Has CheckBox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox)

                        CommonFunction.PrintLog(logText, True)
                        logText = "If ssfProduct.Visible Then"
                        CommonFunction.PrintLog(logText, True)
                    End If

                    If product.Visible Then
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            logText = "-If ssfProduct.Selected Then"
                            CommonFunction.PrintLog(logText, True)
                        End If

                        If product.Selected Then
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "--If ssfProduct.AlwaysInstall Or (ssfProduct.AlwaysLocked And ssfProduct.CheckBox = P_LV_GRAYCHECKSTATUS) Then"
                                CommonFunction.PrintLog(logText, True)
                            End If

                            ' Example: product selected, AlwaysInstall False, AlwaysLocked True,
                            ' CheckBox GreyChecked, so the state stays GreyChecked. If the box had
                            ' been Checked instead, the AlwaysLocked branch below would keep it as
                            ' Checked.
                            If product.AlwaysInstall OrElse (product.AlwaysLocked AndAlso product.CheckBox = RsEnums.CheckBoxStatus.GreyChecked) Then
                                changeCheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    logText = "---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: Visible=True and Selected=True and (AlwaysInstall=True or (AlwaysLocked=True and CheckBox = GRAYCHECKSTATUS))"
                                    CommonFunction.PrintLog(logText, True)
                                End If
                            Else
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    logText = "--Else"
                                    CommonFunction.PrintLog(logText, True)
                                    logText = "---If ssfProduct.AlwaysLocked Then"
                                    CommonFunction.PrintLog(logText, True)
                                End If

                                If product.AlwaysLocked Then
                                    changeCheckBox = product.CheckBox
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        logText = "----Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: AlwaysLocked=True"
                                        CommonFunction.PrintLog(logText, True)
                                    End If
                                Else
                                    changeCheckBox = RsEnums.CheckBoxStatus.Checked
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        logText = "---Else"
                                        CommonFunction.PrintLog(logText, True)

                                        logText = "----Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: AlwaysLocked=False"
                                        CommonFunction.PrintLog(logText, True)
                                    End If
                                End If
                            End If
                        Else
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "-Else"
                                CommonFunction.PrintLog(logText, True)
                                logText = "--If ssfProduct.AlwaysLocked Then"
                                CommonFunction.PrintLog(logText, True)
                            End If

                            If product.AlwaysLocked Then
                                changeCheckBox = product.CheckBox
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    logText = "---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: AlwaysLocked=True"
                                    CommonFunction.PrintLog(logText, True)
                                End If
                            Else
                                changeCheckBox = RsEnums.CheckBoxStatus.Unchecked
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    logText = "--Else"
                                    CommonFunction.PrintLog(logText, True)

                                    logText = "---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: AlwaysLocked=False"
                                    CommonFunction.PrintLog(logText, True)
                                End If
                            End If
                        End If

                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            logText = "-If ssfProduct.DoGrayChkBox And ssfProduct.DoGrayChkBoxSel Then"
                            CommonFunction.PrintLog(logText, True)
                        End If

                        ' Both gray flags force GreyChecked and also set Selected to True, so the
                        ' product counts as chosen even if the user had not ticked it.
                        If product.DoGrayChkBox AndAlso product.DoGrayChkBoxSel Then
                            changeCheckBox = RsEnums.CheckBoxStatus.GreyChecked
                            product.Selected = True
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: DoGrayChkBox=True and DoGrayChkBoxSel=True"
                                CommonFunction.PrintLog(logText, True)
                            End If

                        ElseIf product.DoGrayChkBox Then
                            changeCheckBox = RsEnums.CheckBoxStatus.GreyUnchecked

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "-ElseIf ssfProduct.DoGrayChkBox Then"
                                CommonFunction.PrintLog(logText, True)
                                logText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(changeCheckBox) & " Terms: DoGrayChkBox=True"
                                CommonFunction.PrintLog(logText, True)
                            End If
                        End If
                    End If
                    ' Written for every product, including hidden ones, which just get their own
                    ' value back.
                    product.CheckBox = changeCheckBox

                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        logText = "______"
                        CommonFunction.PrintLog(logText, True)
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Builds one SsfProduct from the INI file at iniFileFullpath. It puts the new product,
        ''' setupsIni and a fresh IniFile in the shared fields, then calls the section readers,
        ''' which fill _ssfProduct from those fields. Any exception gives Nothing, without logging.
        ''' The shared fields still refer to this file afterwards.
        ''' </summary>
        Public Function ReadProductIniFile(ByVal iniFileFullpath As String, ByVal setupsIni As SetupsIni2) As SsfProduct
            Try
                Dim diskHelper As New FileDisk

                _IsInUnitTestMode = True
                _setupsIni = setupsIni
                _ssfProduct = New SsfProduct
                ' The back-reference lets the product reach its owning collection.
                _ssfProduct.SsfProducts = Me
                _ssfProduct.SsfFileFullPath = iniFileFullpath
                IniFile = New IniFile
                IniFile.FullPath = iniFileFullpath
                ' SsfFilePath holds the path part of the full file name that FileDisk.GetPathPart
                ' returns; SsfFileFullPath keeps the full name.
                _ssfProduct.SsfFilePath = diskHelper.GetPathPart(iniFileFullpath)

                Me.GetGeneralSection()
                Me.GetDuringInstallSection()
                Me.GetSetupDependenciesSection()
                Me.GetComponentToUninstall()
                Me.ReadOsSection()
                Me.GetStartOnEndExe()
                Me.GetProdInfoSection("", "")
                Me.GetTermSection()
                Me.GetComponentSection()
                If _IsInUnitTestMode = False Then
                    Me.CheckTermsAndOsTerms()
                End If
                Me.GetUpdateSection()
                Me.GetVersionSection()
                Me.GetLicenseStart()
                Me.GetStartAppOnBeginAndEnd()
                Me.GetSeCon()
                Me.GetSqlSection()
                Me.GetSimcoSection()
                Me.GetUninstallSection()
                If _IsInUnitTestMode = False Then
                    Me.CheckVersionsSection()
                End If
                Me.GetListUninstallProducts()

                Return _ssfProduct

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Copies the raw Versions section of the product file into _ssfProduct.OriginalValue. It
        ''' fills three lists: firstinstAction1.., DefaultAction1.. and Version1.. together with
        ''' their VersionNAction1.. keys. With no path it reads _ssfProduct.SsfFileFullPath, so
        ''' _ssfProduct must already be set, for example by ReadProductIniFile. Each numbered series
        ''' stops at its first missing or empty key.
        ''' </summary>
        Public Sub ReadOriginalVersionParameter(Optional ByVal ssfFileFullPath As String = "")
            Dim ssfIniFile As New IniFile2
            Dim versionNumber As Integer = 1
            Dim versionActionNumber As Integer = 1
            Dim sectionName As String = ""
            Dim versionName As String = ""
            Try
                If String.IsNullOrEmpty(ssfFileFullPath) Then
                    ssfIniFile.Load(_ssfProduct.SsfFileFullPath, False)
                Else
                    ssfIniFile.Load(ssfFileFullPath, False)
                End If
                sectionName = ListSsfProductSectionString(SsfProductSectionStrings.Versions)
                ' A file without a Versions section leaves all three lists untouched.
                If ssfIniFile.Sections.ContainsKey(sectionName) Then
                    'firstinstAction
                    Do
                        versionName = ssfIniFile.GetKeyValue(sectionName, "firstinstAction" & CStr(versionNumber), String.Empty)
                        If (String.IsNullOrEmpty(versionName)) Then
                            Exit Do
                        End If
                        _ssfProduct.OriginalValue.ListVersionFirst.Add(versionNumber, versionName)
                        versionNumber = versionNumber + 1
                    Loop
                    'DefaultAction
                    versionNumber = 1
                    Do
                        versionName = ssfIniFile.GetKeyValue(sectionName, "DefaultAction" & CStr(versionNumber), String.Empty)
                        If (String.IsNullOrEmpty(versionName)) Then
                            Exit Do
                        End If
                        _ssfProduct.OriginalValue.ListVersionDefault.Add(versionNumber, versionName)
                        versionNumber = versionNumber + 1
                    Loop
                    'Version
                    versionNumber = 1
                    Do
                        versionName = ssfIniFile.GetKeyValue(sectionName, "Version" & CStr(versionNumber), String.Empty)
                        ' The action counter is reset for each VersionN, so Version2's actions are
                        ' read from Version2Action1 again.
                        versionActionNumber = 1

                        If (String.IsNullOrEmpty(versionName)) Then
                            Exit Do
                        End If
                        ' ListVersion is keyed by the full INI key name, such as "Version1" and
                        ' "Version1Action1", so versions and their actions share one list.
                        _ssfProduct.OriginalValue.ListVersion.Add("Version" & CStr(versionNumber), versionName)

                        'VersionAction
                        Do
                            versionName = ssfIniFile.GetKeyValue(sectionName, "Version" & CStr(versionNumber) & "Action" & CStr(versionActionNumber), String.Empty)
                            If (String.IsNullOrEmpty(versionName)) Then
                                Exit Do
                            End If
                            _ssfProduct.OriginalValue.ListVersion.Add("Version" & CStr(versionNumber) & "Action" & CStr(versionActionNumber), versionName)
                            versionActionNumber = versionActionNumber + 1
                        Loop
                        ' If VersionN exists but has no actions, the inner loop exits at once and
                        ' the next version is read.
                        versionNumber = versionNumber + 1
                    Loop
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Returns what ListProducts.Remove reports for the key; False on an exception, which is
        ''' logged.
        ''' </summary>
        Public Function Remove(ByVal index As String) As Boolean
            Try
                Return ListProducts.Remove(index)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Empties ListProducts; returns True even when ListProducts is Nothing, and False only if
        ''' Clear throws.
        ''' </summary>
        Public Function RemoveAllItem() As Boolean

            Try
                If Me.ListProducts IsNot Nothing Then
                    Me.ListProducts.Clear()
                End If
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Clears Selected on every product that is neither AlwaysInstall nor AlwaysLocked.
        ''' CheckBox is not touched, so PrepareCheckBox must run again to update the boxes to match.
        ''' </summary>
        Public Sub ResetApplicationSelect()
            Try
                If Me.ListProducts IsNot Nothing Then
                    For Each product As SsfProduct In Me.ListProducts.Values
                        If Not product.AlwaysInstall AndAlso Not product.AlwaysLocked Then
                            product.Selected = False
                        End If
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Clears IsPackageItem on every product. Products locked only by a package
        ''' (AlwaysLockedPackage set, AlwaysInstall not set) are fully released: they are
        ''' deselected, both lock flags are cleared and the box is unchecked. AlwaysInstall products
        ''' keep their package lock.
        ''' </summary>
        Public Sub ResetCollectionComponents()
            Dim logText As String

            Try
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    logText = "Class 'SsfProducts' Function 'ResetCollectionComponents' is executed."
                    CommonFunction.PrintLogHeader(logText, False)
                End If

                If Me.ListProducts IsNot Nothing Then
                    For Each product As SsfProduct In Me.ListProducts.Values
                        product.IsPackageItem = False
                        If product.AlwaysLockedPackage AndAlso Not product.AlwaysInstall Then
                            product.Selected = False
                            ' AlwaysLocked is cleared together with AlwaysLockedPackage, so a
                            ' product that had both flags loses its plain lock too.
                            product.AlwaysLocked = False
                            product.AlwaysLockedPackage = False
                            product.CheckBox = RsEnums.CheckBoxStatus.Unchecked

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "If ssfProduct.AlwaysLockedPackage And ssfProduct.AlwaysInstall = False Then"
                                CommonFunction.PrintLog(logText, True)
                                logText = "-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(product.CheckBox)
                                CommonFunction.PrintLog(logText, True)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Deselects and unchecks every product that is neither AlwaysLocked nor AlwaysInstall.
        ''' Unlike ResetCollectionComponents, it leaves the lock flags and IsPackageItem alone.
        ''' Locked products keep both their selection and their check-box state.
        ''' </summary>
        Public Sub ResetCollectionComponents2()
            Dim logText As String

            Try
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    logText = "Class 'SsfProducts' Function 'ResetCollectionComponents2' is executed."
                    CommonFunction.PrintLogHeader(logText, False)
                End If

                If Me.ListProducts IsNot Nothing Then
                    For Each product As SsfProduct In Me.ListProducts.Values
                        If Not product.AlwaysLocked AndAlso Not product.AlwaysInstall Then
                            product.Selected = False
                            product.CheckBox = RsEnums.CheckBoxStatus.Unchecked

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "If ssfProduct.AlwaysLocked = False And ssfProduct.AlwaysInstall = False Then"
                                CommonFunction.PrintLog(logText, True)
                                logText = "-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(product.CheckBox)
                                CommonFunction.PrintLog(logText, True)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
