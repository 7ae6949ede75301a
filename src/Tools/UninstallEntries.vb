Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace Tools
	''' <summary>
	''' Every public method creates its own Registry object and the private helpers work on the one
	''' passed to them, so moving the path in one method never moves another method's object; the
	''' only instance state is the template data and the view flag.
	''' </summary>
	Friend NotInheritable Class UninstallEntries
		''' <summary>
		''' Suffixes, and for ProdCode_ a prefix, of the value names stored under the persist key; a
		''' name is built as code plus suffix, and a running number is appended for list kinds such
		''' as _DeinstallKey, _DeinstallParam, _DeinstallIgnoreCommandLine, _DeinstallMSIExec and
		''' _DeinstallComponent.
		''' </summary>
		Public Enum RegUninstallEntriesNames
			Deinstallkey
			DeinstallIgnoreCommandLine
			DeinstallMsiExec
			DeinstallParam

			_DeinstallParam
			_DeinstallIgnoreCommandLine
			_DeinstallMSIExec
			_DeinstallKey

			_Uninstall_UpgradeCode
			_Uninstall_AddParameter
			_Uninstall_IgnoreCommandline
			_Uninstall_UseUninstallstring

			_MSIExecCall

			_LongDescriptionA
			_LongDescriptionB
			_LongDescriptionC
			_LongDescriptionD
			_LongDescriptionE
			_LongDescriptionJ
			_LongDescriptionK
			_LongDescriptionP
			_LongDescriptionQ
			_DeinstallComponent
			ProdCode_
		End Enum
		''' <summary>
		''' Every lookup in this class goes through this table, so the string, not the enum name, is
		''' what ends up in the registry: DeinstallMsiExec maps to "DeinstallMSIExec". Changing a
		''' string renames the stored value and hides records written with the old name from the
		''' reader and the delete methods. Example: code "P1" with _DeinstallKey and number 2 gives
		''' the value name "P1_DeinstallKey2".
		''' </summary>
		Public Shared ReadOnly ListRegUninstallEntriesNames As New Dictionary(Of RegUninstallEntriesNames, String) From {
	  {RegUninstallEntriesNames.Deinstallkey, "Deinstallkey"},
	  {RegUninstallEntriesNames.DeinstallIgnoreCommandLine, "DeinstallIgnoreCommandLine"},
	  {RegUninstallEntriesNames.DeinstallMsiExec, "DeinstallMSIExec"},
	  {RegUninstallEntriesNames.DeinstallParam, "DeinstallParam"},
	  {RegUninstallEntriesNames._DeinstallParam, "_DeinstallParam"},
	  {RegUninstallEntriesNames._DeinstallIgnoreCommandLine, "_DeinstallIgnoreCommandLine"},
	  {RegUninstallEntriesNames._DeinstallMSIExec, "_DeinstallMSIExec"},
	  {RegUninstallEntriesNames._DeinstallKey, "_DeinstallKey"},
	  {RegUninstallEntriesNames._Uninstall_UpgradeCode, "_Uninstall_UpgradeCode"},
	  {RegUninstallEntriesNames._Uninstall_AddParameter, "_Uninstall_AddParameter"},
	  {RegUninstallEntriesNames._Uninstall_IgnoreCommandline, "_Uninstall_IgnoreCommandline"},
	  {RegUninstallEntriesNames._Uninstall_UseUninstallstring, "_Uninstall_UseUninstallstring"},
	  {RegUninstallEntriesNames._MSIExecCall, "_MSIExecCall"},
	  {RegUninstallEntriesNames._LongDescriptionA, "_LongDescriptionA"},
	  {RegUninstallEntriesNames._LongDescriptionB, "_LongDescriptionB"},
	  {RegUninstallEntriesNames._LongDescriptionC, "_LongDescriptionC"},
	  {RegUninstallEntriesNames._LongDescriptionD, "_LongDescriptionD"},
	  {RegUninstallEntriesNames._LongDescriptionE, "_LongDescriptionE"},
	  {RegUninstallEntriesNames._LongDescriptionJ, "_LongDescriptionJ"},
	  {RegUninstallEntriesNames._LongDescriptionK, "_LongDescriptionK"},
	  {RegUninstallEntriesNames._LongDescriptionP, "_LongDescriptionP"},
	  {RegUninstallEntriesNames._LongDescriptionQ, "_LongDescriptionQ"},
	  {RegUninstallEntriesNames._DeinstallComponent, "_DeinstallComponent"},
	  {RegUninstallEntriesNames.ProdCode_, "ProdCode_"}}

        ''' <summary>
        ''' Set by CheckKeyExistAlso64Bit to True only when the key was missing with
        ''' SetRegView(False) and then found with SetRegView(True); GetUninstallInformation passes
        ''' it to SetRegView before reading DisplayName and the uninstall strings, so those come
        ''' from the view where the key was found.
        ''' </summary>
        Private _keyExistIn64Bit As Boolean

        ''' <summary>
        ''' Supplies PersistRegKey, the ListUnInstallOrder list and the SSF product parameters; it
        ''' is set once by the constructor and read by every public method.
        ''' </summary>
        Private _mainTemplateData As MainTemplateData

        ''' <summary>
        ''' Raised only by SetActualProductCode2UnInstallKey, with a progress line for the start,
        ''' the persist key and each value written, so a UI can echo what is stored.
        ''' </summary>
        Public Event ShowMessages(ByRef strMessage As String)

        Public Sub New(mainTemplateData As MainTemplateData)
            _mainTemplateData = mainTemplateData
        End Sub

        ''' <summary>
        ''' Returns True when the recorded Windows uninstall keys of a product are gone, and False
        ''' when one still exists with a DisplayName or UninstallString, or when an exception
        ''' occurs. With upgradeCodeUninstallKey given, only that key is checked; otherwise
        ''' productCode_DeinstallKey1, 2, ... are followed until one is empty. Example: K1 stored as
        ''' number 1 is absent, and K2 stored as number 2 exists with a DisplayName, so the result
        ''' is False. With no number 1 at all, the loop ends at once and returns True. Only the view
        ''' set at the start is searched, without the second-view retry of CheckKeyExistAlso64Bit.
        ''' </summary>
        Public Function CheckIsUninstallParamDel(ByVal productCode As String, Optional ByRef upgradeCodeUninstallKey As String = "") As Boolean
            Dim registry As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim m_MessageOut As String = String.Empty
            Dim displayName As String = String.Empty
            Dim uninstallString As String = String.Empty
            Dim index As Integer
            Dim uninstallKey As String = String.Empty
            Try

                ' Success is assumed; only an existing key with a name or an uninstall string
                ' clears it.
                CheckIsUninstallParamDel = True
                Dim persistRegKey As String = _mainTemplateData.Setupsini2.Params.Uninstall.PersistRegKey

                ' The numbered key names live in the per-user persist key, so that path is
                ' selected before the first read; it is restored after each pass because the
                ' existence check moves the same object to the Windows uninstall path.
                registry.SetRegView(False)
                registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)

                index = 1
                Do
                    ' A caller-supplied key replaces the numbered list; since it is never cleared
                    ' inside the loop, the Exit Do below is what stops the loop in that case.
                    If Not String.IsNullOrEmpty(upgradeCodeUninstallKey) Then
                        uninstallKey = upgradeCodeUninstallKey
                    Else
                        'Uninstallkey
                        uninstallKey = registry.GetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallKey) & index, Nothing)
                    End If


                    'Search for the next Uninstallkeys in list
                    If Not String.IsNullOrEmpty(uninstallKey) Then
                        registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, uninstallKey)
                        ' The first existing key decides the result and ends the search, so later
                        ' numbered keys are never checked. A key that exists but has neither
                        ' DisplayName nor UninstallString still ends the loop, and the result
                        ' stays True.
                        If registry.KeyExists Then
                            m_MessageOut = "Uninstallkey '" & uninstallKey & "' exists.The uninstallation is not successful."
                            PrintLog(m_MessageOut, True)
                            'Uninstall is not successful
                            displayName = registry.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
                            uninstallString = registry.GetValue(Registry.KnownRegStringValue.UninstallString, Nothing)
                            If Not String.IsNullOrEmpty(displayName) OrElse Not String.IsNullOrEmpty(uninstallString) Then
                                CheckIsUninstallParamDel = False
                            End If
                            Exit Do
                        Else
                            m_MessageOut = "Uninstallkey '" & persistRegKey & "' doesn't exist. The uninstallation is successful."
                            PrintLog(m_MessageOut, True)
                        End If
                        ' The next number is taken only after a missing key. The loop condition
                        ' ends the search when the key just read was empty, and a value that does
                        ' not exist ends it too, because VB's string = treats Nothing as equal to
                        ' String.Empty.
                        index += 1
                        registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)
                    End If

                    If Not String.IsNullOrEmpty(upgradeCodeUninstallKey) Then
                        Exit Do
                    End If
                Loop While Not uninstallKey = String.Empty

            Catch ex As Exception
                ' An exception means the uninstall is reported as not confirmed.
                PrintLogError(ex, "")
                Return False
            End Try

        End Function

        'Delete the Remote Setup Uninstall entries
        Public Function DelRsUninstallEntries(ByVal productCode As String) As Boolean
            ' Removes the values recorded under productCode, including the upgrade-code values,
            ' but only when the "ProdCode_" marker for that code exists; without the marker
            ' nothing is touched and True is still returned. This method uses its own Registry
            ' object, so calling it from inside GetUninstallInformation's loop does not move that
            ' loop's path. Once the marker is gone, a repeated call does nothing, which is why the
            ' repeated calls from RemoveDoubleDeinstallEntries have no further effect.
            Dim registry As New Registry(Registry.RegView.ModeSameAsApplication)
            Try
                registry.SetRegPath(_mainTemplateData.Setupsini2.Params.Uninstall.PersistRegKey, RegistryEx.MsiRootKey.CurrentUser)
                If registry.ValueExists(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_) & productCode) Then
                    registry.DeleteValue(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_) & productCode)
                    ' _DeinstallParam, _DeinstallIgnoreCommandLine and _DeinstallMSIExec are
                    ' stored both without and with a number, so the unnumbered forms are deleted
                    ' here and the numbered series again below.
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionA))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionB))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionC))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionD))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionE))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionJ))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionK))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionP))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionQ))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallIgnoreCommandLine))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallMSIExec))

                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UpgradeCode))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_AddParameter))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_IgnoreCommandline))
                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UseUninstallstring))

                    registry.DeleteValue(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._MSIExecCall))

                    ' Each numbered series is cleared from 1 upwards by DeleteContinueEntries,
                    ' which stops at the first missing number.
                    DeleteContinueEntries(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent), registry)
                    DeleteContinueEntries(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallKey), registry)
                    DeleteContinueEntries(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallIgnoreCommandLine), registry)
                    DeleteContinueEntries(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallMSIExec), registry)
                    DeleteContinueEntries(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam), registry)
                End If

                ' True also when no marker existed. False only when an exception was caught, which
                ' can leave some values deleted and others not.
                Return True
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try

        End Function

        'Delete the Remote Setup Uninstall entries
        Public Function DelRsUninstallEntriesUpgradeCode(ByVal upgradeCode As String) As Boolean
            ' Counterpart of DelRsUninstallEntries for records named after an upgrade code. It
            ' deletes the marker, the four _Uninstall_ values and the numbered _DeinstallComponent
            ' series. Unlike DelRsUninstallEntries, it makes no marker check first. It leaves the
            ' _DeinstallKey and _DeinstallParam families alone, which the upgrade-code branch of
            ' SetActualProductCode2UnInstallKey never writes.
            Try

                Dim registry As New Registry(Registry.RegView.ModeSameAsApplication)
                registry.SetRegPath(_mainTemplateData.Setupsini2.Params.Uninstall.PersistRegKey, RegistryEx.MsiRootKey.CurrentUser)

                registry.DeleteValue(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_) & upgradeCode)
                registry.DeleteValue(upgradeCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UpgradeCode))
                registry.DeleteValue(upgradeCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_AddParameter))
                registry.DeleteValue(upgradeCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_IgnoreCommandline))
                registry.DeleteValue(upgradeCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UseUninstallstring))
                DeleteContinueEntries(upgradeCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent), registry)

                Return True
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

#Region "GetUninstallInformation"
        'Search for the unistall information in registry from not removed product
        Public Function GetUninstallInformation() As Boolean

            ' Scans every value under the persist key and, for each "ProdCode_" marker, rebuilds a
            ' product to uninstall. The result is True only if at least one product was added to
            ' PUnInstallProducts2; otherwise it stays False. Records whose Windows key cannot be
            ' found, or whose code is not in ListUnInstallOrder, are deleted during the scan. An
            ' exception is logged and ends the scan; the function then returns True if a product
            ' had been added before it.
            Dim registry As Registry = New Registry(Registry.RegView.ModeSameAsApplication)
            Dim msiFunctions As MsiFunctions
            Try
                Dim uninstallDependenciesRegKey As String
                Dim n As Integer
                Dim splitProdCode As String()

                Dim ssfProduct As SsfProducts2.SsfProductParams
                Dim blnFuncSuccess As Boolean
                Dim quietUninstall As String = String.Empty
                Dim blnUninstallString As Integer
                Dim numSetupCommand As Integer
                Dim m As Integer
                Dim beforeProductcodeUninstall As Boolean
                Dim uninstallKey As String = String.Empty
                Dim uninstallParameter As String = String.Empty
                Dim blnBeforeProdcodeMsi As Boolean
                Dim persistRegKey As String = String.Empty
                Dim dic As Dictionary(Of String, String)

                persistRegKey = _mainTemplateData.Setupsini2.Params.Uninstall.PersistRegKey

                registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)

                PrintLogHeader("Start to find uninstall information in registry key: '" & persistRegKey & "'", False)

                ' All string values of the persist key are read once up front. The loop then moves
                ' the same Registry object between this key and Windows uninstall keys while it
                ' walks this result.
                dic = registry.GetValues(Of String)
                If Not dic Is Nothing Then
                    For Each kvP As KeyValuePair(Of String, String) In dic

                        ' Each marker starts again from the persist key in the False view, because
                        ' the previous marker may have left the object on a Windows uninstall key
                        ' or in the other view.
                        registry.SetRegView(False)
                        registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)

                        ' "ProdCode_" is matched anywhere in the value name, ignoring case; other
                        ' values such as "P1_DeinstallKey1" are only read as details of their
                        ' marker.
                        If Not kvP.Key.IndexOf(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_), StringComparison.OrdinalIgnoreCase) = -1 Then
                            PrintLogSubHeader("Read Key: '" & kvP.Key & "'")
                            'Read Entries
                            splitProdCode = Split(kvP.Key, "_")
                            ' A fresh product and fresh flags are used per marker. The code is
                            ' element 1 of the name split on "_", e.g. "ProdCode_P1" gives "P1".
                            ' Because the name contains "ProdCode_", that element always exists,
                            ' but a code containing "_" is cut at its first underscore:
                            ' "ProdCode_A_B" yields "A".
                            ssfProduct = New SsfProducts2.SsfProductParams
                            blnFuncSuccess = False
                            blnUninstallString = 0

                            ' The stored code becomes both SsfCode and ArrangementStructur, and
                            ' every later read builds its value names from it. For a record
                            ' written by SetActualProductCode2UnInstallKey with a non-empty
                            ' upgrade code, this code is the upgrade code itself.
                            ssfProduct.Unit.SsfCode = splitProdCode(1)
                            ssfProduct.ArrangementStructur = splitProdCode(1)
                            ssfProduct.Uninstall.UpgradeCode = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UpgradeCode), Nothing)

                            PrintLog("Uninstall->UpgradeCode=" & ssfProduct.Uninstall.UpgradeCode, True)

                            ' A non-empty _Uninstall_UpgradeCode selects the upgrade-code path,
                            ' where the MSI product code is looked up at run time; otherwise the
                            ' numbered _DeinstallKey list is used.
                            If Not String.IsNullOrEmpty(ssfProduct.Uninstall.UpgradeCode) Then

                                uninstallKey = splitProdCode(1)

                                'Read Uninstall Key
                                If Not String.IsNullOrEmpty(uninstallKey) Then

                                    'Read add. Parameter
                                    ssfProduct.Uninstall.AddParameter = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_AddParameter), Nothing)
                                    ' A missing add parameter is set to String.Empty, so the
                                    ' placeholder search and concatenations below work on a
                                    ' string.
                                    If String.IsNullOrEmpty(ssfProduct.Uninstall.AddParameter) Then
                                        ssfProduct.Uninstall.AddParameter = String.Empty
                                    End If
                                    PrintLog("Uninstall->AddParameter=" & ssfProduct.Uninstall.AddParameter, True)

                                    'Read IgnoreCommandline
                                    ssfProduct.Uninstall.IgnoreCommandline = registry.GetBoolValue(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_IgnoreCommandline), False)
                                    PrintLog("Uninstall->IgnoreCommandline=" & ssfProduct.Uninstall.IgnoreCommandline.ToString, True)

                                    'Read UseUninstallstring
                                    ssfProduct.Uninstall.UseUninstallString = registry.GetValue(Of Boolean)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UseUninstallstring), False)

                                    PrintLog("Uninstall->UseUninstallstring=" & ssfProduct.Uninstall.UseUninstallString.ToString, True)

                                    ' Marks the product as resolved through its upgrade code. This
                                    ' skips the description and _DeinstallParam step after the
                                    ' branches, and the writer uses the same flag to store
                                    ' upgrade-code values again.
                                    ssfProduct.Uninstall.OverUpgradeCode = True

                                    'productcodeMSI
                                    If PMainTemplateData.VirtualInstIni.IsInitialized Then
                                        ' With VirtualInstIni initialized, the product code comes
                                        ' from its uninstall-list entry and MSI is not asked.
                                        ' Otherwise MsiFunctions.RelatedProductCodes is called
                                        ' with the upgrade code. An empty result leads to the "Key
                                        ' don't exist" branch and to deletion of the record.
                                        If PMainTemplateData.VirtualInstIni.ExistProductInUninstallList(uninstallKey) Then
                                            ssfProduct.Uninstall.ProductCodeMsi = PMainTemplateData.VirtualInstIni.GetUninstallProduct(uninstallKey).ExistProdCode
                                        End If
                                    Else

                                        msiFunctions = New MsiFunctions()
                                        ssfProduct.Uninstall.ProductCodeMsi = msiFunctions.RelatedProductCodes(ssfProduct.Uninstall.UpgradeCode)
                                    End If

                                    If Not String.IsNullOrEmpty(ssfProduct.Uninstall.ProductCodeMsi) Then
                                        registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, ssfProduct.Uninstall.ProductCodeMsi)
                                        PrintLog("KeyName: '" & registry.CurrentRegPath & "'", True)
                                    End If

                                    ' AndAlso skips the lookup when no MSI code was found.
                                    ' CheckKeyExistAlso64Bit tries both views, answers True
                                    ' without looking when VirtualInstIni is initialized, and sets
                                    ' _keyExistIn64Bit. SetRegView below relies on that flag, so
                                    ' the check must come first.
                                    If Not String.IsNullOrEmpty(ssfProduct.Uninstall.ProductCodeMsi) AndAlso CheckKeyExistAlso64Bit(registry) Then
                                        PrintLog("Key exist " & ssfProduct.Uninstall.ProductCodeMsi, True)
                                        'Read the DisplayName
                                        If PMainTemplateData.VirtualInstIni.IsInitialized Then
                                            ssfProduct.Uninstall.DisplayName = PMainTemplateData.VirtualInstIni.GetUninstallProduct(uninstallKey).DisplayName
                                        Else
                                            registry.SetRegView(_keyExistIn64Bit)
                                            ssfProduct.Uninstall.DisplayName = registry.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
                                            'Read the uninstallten path
                                            quietUninstall = registry.GetValue(Registry.KnownRegStringValue.QuietUninstallString, Nothing)
                                            ' QuietUninstallString is preferred; UninstallString
                                            ' is the fallback when it is missing or empty.
                                            If String.IsNullOrEmpty(quietUninstall) Then
                                                quietUninstall = registry.GetValue(Registry.KnownRegStringValue.UninstallString, Nothing)
                                            End If
                                        End If
                                        PrintLog("DisplayName=" & ssfProduct.Uninstall.DisplayName, True)
                                        ssfProduct.CreateDummySectionLanguageDependent(ssfProduct.Uninstall.DisplayName, ssfProduct.Uninstall.DisplayName)

                                        If Not String.IsNullOrEmpty(ssfProduct.Uninstall.AddParameter) Then
                                            ' "%ProductCode%" is checked first and "[ProductCode]"
                                            ' only if the first is absent. All occurrences are
                                            ' replaced, ignoring case, with the MSI product code
                                            ' in braces. Example: "/l %productcode%.log" with code
                                            ' "ABC" becomes "/l {ABC}.log".
                                            If Not ssfProduct.Uninstall.AddParameter.IndexOf("%ProductCode%", StringComparison.OrdinalIgnoreCase) = -1 Then
                                                ssfProduct.Uninstall.AddParameter = Replace(ssfProduct.Uninstall.AddParameter, "%ProductCode%", "{" & ssfProduct.Uninstall.ProductCodeMsi & "}", 1, -1, CompareMethod.Text)
                                                PrintLog("Uninstall->AddParameter=" & ssfProduct.Uninstall.AddParameter, True)
                                            ElseIf Not ssfProduct.Uninstall.AddParameter.IndexOf("[ProductCode]", StringComparison.OrdinalIgnoreCase) = -1 Then
                                                ssfProduct.Uninstall.AddParameter = Replace(ssfProduct.Uninstall.AddParameter, "[ProductCode]", "{" & ssfProduct.Uninstall.ProductCodeMsi & "}", 1, -1, CompareMethod.Text)
                                                PrintLog("Uninstall->AddParameter=" & ssfProduct.Uninstall.AddParameter, True)
                                            End If
                                        End If

                                        ' UseUninstallString chooses the uninstall command stored
                                        ' in the Windows key; otherwise an msiexec call is built
                                        ' from the MSI product code.
                                        If ssfProduct.Uninstall.UseUninstallString Then
                                            PrintLog("UnInstallString: '" & quietUninstall & "'", True)
                                            ssfProduct.Uninstall.UninstallStringReg = quietUninstall
                                            ' The command is split right after the first ".exe":
                                            ' SetupFile keeps everything up to and including it,
                                            ' and a quote character directly after it sets
                                            ' blnUninstallString to 1. Example: for
                                            ' "C:\App\setup.exe" /x, with its leading quote,
                                            ' ".exe" is at index 13. SetupFile becomes the first
                                            ' 17 characters, i.e. the opening quote and the path
                                            ' without the closing quote. The quote at index 17
                                            ' sets the flag.
                                            numSetupCommand = quietUninstall.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)

                                            If numSetupCommand > -1 Then
                                                ' Guards the one-character look-ahead: when ".exe"
                                                ' ends the string there is no next character, and
                                                ' blnUninstallString stays 0.
                                                If (quietUninstall.Length - 1 >= numSetupCommand + 4) Then
                                                    If String.Equals(quietUninstall.Substring(numSetupCommand + 4, 1), """", StringComparison.OrdinalIgnoreCase) Then
                                                        blnUninstallString = 1
                                                    End If
                                                End If

                                                ssfProduct.ActualLanguageDepent.SetupFile = quietUninstall.Substring(0, numSetupCommand + 4)
                                                ' With IgnoreCommandline, the arguments from the
                                                ' registry are dropped and only AddParameter is
                                                ' passed.
                                                If ssfProduct.Uninstall.IgnoreCommandline Then
                                                    ssfProduct.ActualLanguageDepent.SetupFileParameters = ssfProduct.Uninstall.AddParameter
                                                Else
                                                    If Not String.IsNullOrEmpty(ssfProduct.Uninstall.AddParameter) Then
                                                        ssfProduct.Uninstall.AddParameter = ssfProduct.Uninstall.AddParameter.Trim
                                                    End If

                                                    If blnUninstallString = 1 Then
                                                        ssfProduct.ActualLanguageDepent.SetupFileParameters = quietUninstall.Substring(numSetupCommand + 4).Trim & " " & ssfProduct.Uninstall.AddParameter & """"
                                                    Else
                                                        ssfProduct.ActualLanguageDepent.SetupFileParameters = quietUninstall.Substring(numSetupCommand + 4 + blnUninstallString).Trim & " " & ssfProduct.Uninstall.AddParameter
                                                    End If
                                                End If
                                            End If
                                        Else
                                            'Set Setupfile to MsiExec (e.g. <System Root>\system32\MsiExec.exe
                                            ssfProduct.ActualLanguageDepent.SetupFile = PSystemDir & "MSIExec.exe"

                                            If ssfProduct.Uninstall.IgnoreCommandline Then
                                                ssfProduct.ActualLanguageDepent.SetupFileParameters = ssfProduct.Uninstall.AddParameter
                                            Else
                                                ' The msiexec call uses /x with ADS_DEINST=1 and
                                                ' /qn. Braces are added only when the code does not
                                                ' already start with "{" and end with "}". Example:
                                                ' code "1234-AB" and AddParameter "/norestart" give
                                                ' "/x {1234-AB} ADS_DEINST=1 /qn /norestart".
                                                If ssfProduct.Uninstall.ProductCodeMsi.StartsWith("{", StringComparison.OrdinalIgnoreCase) AndAlso ssfProduct.Uninstall.ProductCodeMsi.EndsWith("}", StringComparison.OrdinalIgnoreCase) Then
                                                    ssfProduct.ActualLanguageDepent.SetupFileParameters = ("/x " & ssfProduct.Uninstall.ProductCodeMsi & " ADS_DEINST=1 /qn " & ssfProduct.Uninstall.AddParameter)
                                                Else
                                                    ssfProduct.ActualLanguageDepent.SetupFileParameters = ("/x {" & ssfProduct.Uninstall.ProductCodeMsi & "} ADS_DEINST=1 /qn " & ssfProduct.Uninstall.AddParameter)
                                                End If
                                            End If
                                        End If
                                        PrintLog("SetupFile: '" & ssfProduct.ActualLanguageDepent.SetupFile & "'", True)
                                        PrintLog("SetupFileParameters: '" & ssfProduct.ActualLanguageDepent.SetupFileParameters & "'", True)

                                        ' Success here only means the key was found; whether the
                                        ' product is queued or its record deleted is decided after
                                        ' the branches by ListUnInstallOrder.
                                        blnFuncSuccess = True
                                    Else
                                        PrintLog("Key don't exist", True)
                                        blnFuncSuccess = False
                                    End If
                                End If

                                ' Back to the persist key, so the dependency list read after the
                                ' branches comes from the record and not from the Windows
                                ' uninstall key.
                                registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)
                            Else
                                'Read uninstallStringIgnoreCommandLine 
                                blnBeforeProdcodeMsi = registry.GetBoolValue(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallIgnoreCommandLine), False)

                                ' The numbered _DeinstallKey values are tried from 1, and the
                                ' first whose Windows key exists and has a DisplayName is used.
                                ' Example: K1 is missing and K2 exists with a name, so K2 is used.
                                ' If none is usable, the loop ends at the first missing number
                                ' with blnFuncSuccess False. blnBeforeProdcodeMsi starts from the
                                ' unnumbered _DeinstallIgnoreCommandLine value read just before.
                                m = 1
                                Do
                                    uninstallKey = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallKey) & m, Nothing)
                                    PrintLog("Read UninstallKey: '" & uninstallKey & "'", True)

                                    'Check UninstallKey
                                    If Not String.IsNullOrEmpty(uninstallKey) Then
                                        registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, uninstallKey)

                                        PrintLog("RegKeyName: '" & registry.CurrentRegPath & "'", True)

                                        If CheckKeyExistAlso64Bit(registry) Then
                                            PrintLog("RegKey exist", True)

                                            'Read Deskription
                                            registry.SetRegView(_keyExistIn64Bit)
                                            ssfProduct.Uninstall.DisplayName = registry.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
                                            PrintLog("DisplayName: '" & ssfProduct.Uninstall.DisplayName & "'", True)
                                            ssfProduct.CreateDummySectionLanguageDependent(ssfProduct.Uninstall.DisplayName, ssfProduct.Uninstall.DisplayName)

                                            ' A key without a DisplayName is treated like a
                                            ' missing one, and the next number is tried.
                                            If Not String.IsNullOrEmpty(ssfProduct.Uninstall.DisplayName) Then
                                                'Read uninstallstring
                                                quietUninstall = registry.GetValue(Registry.KnownRegStringValue.QuietUninstallString, Nothing)

                                                Dim quietUninstallTemp As Boolean

                                                ' quietUninstallTemp records whether
                                                ' QuietUninstallString was found before falling back
                                                ' to UninstallString.
                                                If String.IsNullOrEmpty(quietUninstall) Then
                                                    quietUninstall = registry.GetValue(Registry.KnownRegStringValue.UninstallString, Nothing)
                                                    quietUninstallTemp = False
                                                Else
                                                    quietUninstallTemp = True
                                                End If
                                                ' The per-key settings below are stored in the
                                                ' persist key, so the path switches back after the
                                                ' Windows key's values have been read.
                                                registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)

                                                'Read Uninstallparameter
                                                If Not quietUninstallTemp Then
                                                    uninstallParameter = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam), Nothing)
                                                End If

                                                'Read uninstallParam
                                                If Not String.IsNullOrEmpty(registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam) & m, Nothing)) Then
                                                    ' A non-empty numbered _DeinstallParam overrides the
                                                    ' unnumbered one, which is read only when no quiet
                                                    ' string was found.
                                                    uninstallParameter = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam) & m, Nothing)
                                                End If

                                                'Read uninstallStringIgnoreCommandLine 
                                                If registry.GetBoolValue(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallIgnoreCommandLine) & m, False) Then
                                                    ' A numbered IgnoreCommandLine can only switch the
                                                    ' flag on, never off. Once on, the unnumbered
                                                    ' _DeinstallParam replaces the parameters after the
                                                    ' loop instead of being appended.
                                                    blnBeforeProdcodeMsi = True
                                                End If

                                                'Read uninstallstringIsMsiexec
                                                beforeProductcodeUninstall = registry.GetBoolValue(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallMSIExec) & m, False)

                                                'Is msi uninstall
                                                ssfProduct.Uninstall.IsMSIUninstall = CheckUnInstallString(quietUninstall)
                                                PrintLog("MsiUninstall: '" & ssfProduct.Uninstall.IsMSIUninstall & "'", True)

                                                ' With the numbered _DeinstallMSIExec flag, the
                                                ' uninstall string from the registry is not used.
                                                ' msiexec /x is run with the Windows key name
                                                ' itself, e.g. key "{AB-12}" gives "/x {AB-12}", and
                                                ' UninstallStringReg records that composed command.
                                                If beforeProductcodeUninstall Then
                                                    'Set Setupfile to MsiExec (e.g. <System Root>\system32\MsiExec.exe
                                                    ssfProduct.ActualLanguageDepent.SetupFile = PSystemDir & "MSIExec.exe"

                                                    ssfProduct.ActualLanguageDepent.SetupFileParameters = "/x " & uninstallKey
                                                    ssfProduct.Uninstall.UninstallStringReg = ssfProduct.ActualLanguageDepent.SetupFile & " " & ssfProduct.ActualLanguageDepent.SetupFileParameters
                                                    PrintLog("UnInstallString: '" & ssfProduct.Uninstall.UninstallStringReg & "'", True)
                                                Else
                                                    ssfProduct.Uninstall.UninstallStringReg = quietUninstall
                                                    PrintLog("UnInstallString: '" & quietUninstall & "'", True)
                                                    numSetupCommand = quietUninstall.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)

                                                    If numSetupCommand > -1 Then
                                                        If (quietUninstall.Length - 1 >= numSetupCommand + 4) Then
                                                            If String.Equals(quietUninstall.Substring(numSetupCommand + 4, 1), """", StringComparison.OrdinalIgnoreCase) Then
                                                                blnUninstallString = 1
                                                            End If
                                                        End If

                                                        ssfProduct.ActualLanguageDepent.SetupFile = quietUninstall.Substring(0, numSetupCommand + 4)
                                                        ' Same split at ".exe" as in the upgrade-code path,
                                                        ' but adding blnUninstallString to the start skips
                                                        ' the closing quote. Example: "C:\App\setup.exe" /x
                                                        ' gives SetupFile "C:\App\setup.exe with the opening
                                                        ' quote only, and parameters "/x". Without ".exe",
                                                        ' neither field is set.
                                                        ssfProduct.ActualLanguageDepent.SetupFileParameters = quietUninstall.Substring(numSetupCommand + 4 + blnUninstallString).Trim
                                                    End If
                                                End If
                                                PrintLog("SetupFile: '" & ssfProduct.ActualLanguageDepent.SetupFile & "'", True)
                                                PrintLog("SetupFileParameters: '" & ssfProduct.ActualLanguageDepent.SetupFileParameters & "'", True)

                                                blnFuncSuccess = True

                                                ' Clearing the key ends the Do loop after the first
                                                ' usable key.
                                                uninstallKey = String.Empty
                                            Else
                                                ' The key exists but has no name, so the next number
                                                ' is tried and the product stays unresolved unless a
                                                ' later key succeeds.
                                                m += 1
                                                blnFuncSuccess = False
                                            End If
                                        Else
                                            PrintLog("RegKey don't exist", True)
                                            m += 1
                                            blnFuncSuccess = False
                                        End If

                                        ' Restores the persist key for the next numbered read,
                                        ' since the Windows key path was selected above.
                                        registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)
                                        PrintLog("RegKeyName: '" & persistRegKey & "'", True)
                                    End If
                                Loop While Not uninstallKey = String.Empty
                            End If

                            ' Resolved products are completed and then queued or dropped.
                            ' Unresolved ones go to the Else branch, where their record is deleted
                            ' so the next scan does not find them again.
                            If blnFuncSuccess Then
                                'Not set ArrangementStructur
                                If Not ssfProduct.Uninstall.OverUpgradeCode Then
                                    'Read language dependent entries A = DE, B = EN, C = FR, D = ES, E = IT, J = JP, K = ZH, P = TW, Q = KR
                                    Select Case PDefaultLanguage
                                        ' Only key-list records, with OverUpgradeCode False, reach
                                        ' this selection. An empty description in the chosen
                                        ' language falls back to the English value just below.
                                        Case RsEnums.LanguageAvailableId.German
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionA), Nothing)
                                        Case RsEnums.LanguageAvailableId.English
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionB), Nothing)
                                        Case RsEnums.LanguageAvailableId.French
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionC), Nothing)
                                        Case RsEnums.LanguageAvailableId.Spanish
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionD), Nothing)
                                        Case RsEnums.LanguageAvailableId.Italian
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionE), Nothing)
                                        Case RsEnums.LanguageAvailableId.Japanese
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionJ), Nothing)
                                        Case RsEnums.LanguageAvailableId.Chinese
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionK), Nothing)
                                        Case RsEnums.LanguageAvailableId.Taiwanese
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionP), Nothing)
                                        Case RsEnums.LanguageAvailableId.Korean
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionQ), Nothing)
                                        Case Else
                                            'customer no languages --> take english message
                                            ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionB), Nothing)
                                    End Select

                                    If String.IsNullOrEmpty(ssfProduct.ActualLanguageDepent.Description) Then
                                        'read englisg message if language message is empty
                                        ssfProduct.ActualLanguageDepent.Description = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._LongDescriptionB), Nothing)
                                    End If

                                    ' blnBeforeProdcodeMsi replaces the parameters built from the
                                    ' uninstall string with the unnumbered _DeinstallParam;
                                    ' otherwise that value is appended after a space. Example:
                                    ' "/S" and "/norestart" give "/S /norestart". A missing value
                                    ' leaves "/S " because & treats Nothing as empty.
                                    If blnBeforeProdcodeMsi Then
                                        ssfProduct.ActualLanguageDepent.SetupFileParameters = registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam), Nothing)
                                    Else
                                        'Set add. Uninstall parameter
                                        ssfProduct.ActualLanguageDepent.SetupFileParameters = ssfProduct.ActualLanguageDepent.SetupFileParameters & " " & registry.GetValue(Of String)(splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam), Nothing)
                                    End If
                                End If

                                ' The product is shown unchecked, and ArrangementStructur is set
                                ' back to the code.
                                ssfProduct.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                ssfProduct.ArrangementStructur = ssfProduct.Unit.SsfCode

                                'Read uninstall dependencies
                                n = 1
                                ' Dependencies are read as code_DeinstallComponent1, 2, ... until
                                ' the first empty or missing number. A gap therefore ends the
                                ' list: with numbers 1, 2 and 4 present, only 1 and 2 are added.
                                uninstallDependenciesRegKey = splitProdCode(1) & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent)
                                Do
                                    uninstallKey = registry.GetValue(Of String)(uninstallDependenciesRegKey & n, Nothing)
                                    If Not (String.IsNullOrEmpty(uninstallKey) = True) Then
                                        ssfProduct.ListUninstallDependencies.Add(uninstallKey)
                                    End If
                                    n += 1
                                Loop While Not String.IsNullOrEmpty(uninstallKey)

                                ssfProduct.IsCheckTerm = True
                                ' Only codes in ListUnInstallOrder are queued. Others lose their
                                ' record, through the upgrade code if one was read and otherwise
                                ' through the code, so they are not found on the next scan.
                                If _mainTemplateData.Setupsini2.Params.ListUnInstallOrder.Contains(ssfProduct.Unit.SsfCode) Then
                                    PrintLog("Add key to uninstall list.", True)
                                    ' Assigning the function's name here makes True mean that at
                                    ' least one product was queued.
                                    PUnInstallProducts2.AddItem(ssfProduct)
                                    GetUninstallInformation = True
                                Else
                                    If Not String.IsNullOrEmpty(ssfProduct.Uninstall.UpgradeCode) Then
                                        PrintLog("Del UpgradeCode '" & ssfProduct.Uninstall.UpgradeCode & "' entries of uninstall list, because of not in the list of uninstallorder.", True)
                                        DelRsUninstallEntriesUpgradeCode(ssfProduct.Uninstall.UpgradeCode)
                                    Else
                                        PrintLog("Del ProductCode '" & ssfProduct.Unit.SsfCode & "' entries of uninstall list, because of not in the list of uninstallorder.", True)
                                        DelRsUninstallEntries(ssfProduct.Unit.SsfCode)
                                    End If
                                End If
                            Else
                                ' Unresolved records are removed the same way. A key-list record
                                ' has an empty UpgradeCode and goes to DelRsUninstallEntries,
                                ' which deletes only when its marker exists.
                                If Not String.IsNullOrEmpty(ssfProduct.Uninstall.UpgradeCode) Then
                                    PrintLog("Del UpgradeCode '" & ssfProduct.Uninstall.UpgradeCode & "' entries of uninstall list.", True)
                                    DelRsUninstallEntriesUpgradeCode(ssfProduct.Uninstall.UpgradeCode)
                                Else
                                    PrintLog("Del ProductCode '" & ssfProduct.Unit.SsfCode & "' entries of uninstall list.", True)
                                    DelRsUninstallEntries(ssfProduct.Unit.SsfCode)
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Only logged; the Boolean result keeps whatever was assigned before the
                ' exception.
                PrintLogError(ex, "")
            End Try
        End Function
#End Region

        'Add ProdCode to the registry entry uninstallstring in the key "_DeinstallComponent"
        Public Sub SetActualProductCode2UnInstallKey(ByVal ssfProduct As SsfProducts2.SsfProductParams)
            'Declaration of variables and field for setting the registry entry
            Dim registry As New Registry(Registry.RegView.ModeSameAsApplication)

            ' Writes the records GetUninstallInformation reads back: the "ProdCode_" marker, the
            ' upgrade-code settings when OverUpgradeCode is set, else the numbered uninstall keys,
            ' and the numbered dependency list.
            ' Exceptions are logged, not raised.
            Dim uninstallEntries As String = String.Empty
            Dim addEntries As Boolean
            Dim i As Integer
            Dim messageOut As String
            Dim uninstalDependency As String
            Dim persistRegKey As String = String.Empty
            Dim productCode As String = String.Empty

            Try
                ' The record is named after the upgrade code when OverUpgradeCode is set and an
                ' upgrade code exists, and after SsfCode otherwise. GetUninstallInformation later
                ' takes that name back from the marker.
                persistRegKey = _mainTemplateData.Setupsini2.Params.Uninstall.PersistRegKey

                If ssfProduct.Uninstall.OverUpgradeCode Then
                    If Not String.IsNullOrEmpty(ssfProduct.Uninstall.UpgradeCode) Then
                        productCode = ssfProduct.Uninstall.UpgradeCode
                    Else
                        productCode = ssfProduct.Unit.SsfCode
                    End If
                Else
                    productCode = ssfProduct.Unit.SsfCode
                End If

                ' Codes containing the AppStartOnEndBegin text from ListRsNeededConstNames are not
                ' recorded at all.
                If Not productCode.IndexOf(ListRsNeededConstNames(RsNeededConstNames.AppStartOnEndBegin), StringComparison.OrdinalIgnoreCase) = -1 Then
                    Exit Sub
                End If

                'Uninstall-Registry-Settings löschen wenn vorhanden
                messageOut = "Delete old registry values from Prodcode=" & ssfProduct.Unit.SsfCode & " in the registrypath=" & persistRegKey
                PrintLog(messageOut, True)

                ' Old values are removed under SsfCode, not under productCode, and only if the
                ' marker for SsfCode exists. This runs before anything is written, so the numbered
                ' lists are written into a cleared record.
                DelRsUninstallEntries(ssfProduct.Unit.SsfCode)

                RaiseEvent ShowMessages("Start")
                ' DoEvents lets the Windows Forms message loop process pending messages, so a
                ' ShowMessages handler can update its display before the registry work continues.
                System.Windows.Forms.Application.DoEvents()

                registry.SetRegPath(persistRegKey, RegistryEx.MsiRootKey.CurrentUser)
                RaiseEvent ShowMessages("SetupsIni persistRegKey=" & persistRegKey)

                'Set a new registry entry
                PrintLog(String.Empty, True)
                PrintLog("Uninstall Setting:", True)
                PrintLog(" ProdCode=" & productCode, True)
                RaiseEvent ShowMessages("Uninstall Setting")
                RaiseEvent ShowMessages(" ProdCode=" & productCode)

                ' uninstallEntries collects codes followed by ";", and addEntries records whether
                ' there is anything to write. Without upgrade-code mode and with no uninstall name
                ' carrying a product code, nothing at all is written, not even the marker.
                If ssfProduct.Uninstall.OverUpgradeCode Then
                    uninstallEntries = ssfProduct.Uninstall.UpgradeCode & ";"
                    PrintLog(" UpgradeCode=" & ssfProduct.Uninstall.UpgradeCode, True)
                    RaiseEvent ShowMessages("UpgradeCode=" & ssfProduct.Uninstall.UpgradeCode)
                    addEntries = True
                Else
                    For Each uninstallName As SsfProducts2.SsfProductParams.UninstallNameItem In ssfProduct.ListUninstallName
                        If Not String.IsNullOrEmpty(uninstallName.ProductCode) Then
                            uninstallEntries = uninstallEntries & uninstallName.ProductCode & ";"
                            addEntries = True
                        End If
                    Next
                End If

                If addEntries Then

                    ' The trailing ";" is cut, so "K1;K2;" becomes "K1;K2". Other queued products
                    ' that use one of these Windows keys then lose their record. This happens
                    ' before the writes below, so the new values are not deleted even if this
                    ' product is itself in PUnInstallProducts2.
                    If Not ssfProduct.Uninstall.OverUpgradeCode Then
                        uninstallEntries = uninstallEntries.Substring(0, uninstallEntries.Length - 1)
                        PrintLog(" UninstallKeyFound=" & uninstallEntries, True)
                        RaiseEvent ShowMessages("UninstallKeyFound=" & uninstallEntries)

                        'Delete double entries
                        RemoveDoubleDeinstallEntries(uninstallEntries)
                    End If

                    ' Writes use the False view, the same view GetUninstallInformation and
                    ' CheckIsUninstallParamDel select before reading the persist key.
                    registry.SetRegView(False)
                    ' The marker's name carries the code and its value is the product's release.
                    ' GetUninstallInformation finds records only through this value.
                    registry.SetValue(Of String)(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_) & productCode, ssfProduct.VersionSettings.Release)
                    PrintLog(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_) & productCode & "=" & ssfProduct.VersionSettings.Release & " Name:" & ssfProduct.ActualLanguageDepent.Title, True)
                    RaiseEvent ShowMessages(ListRegUninstallEntriesNames(RegUninstallEntriesNames.ProdCode_) & productCode & "=" & ssfProduct.VersionSettings.Release & " Name:" & ssfProduct.ActualLanguageDepent.Title)

                    ' Upgrade-code records store the upgrade code, the add parameter and two
                    ' flags, but no MSI product code; the reader resolves that code from the
                    ' upgrade code at run time.
                    If ssfProduct.Uninstall.OverUpgradeCode Then
                        registry.SetRegView(False)
                        registry.SetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UpgradeCode), ssfProduct.Uninstall.UpgradeCode)
                        PrintLog(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UpgradeCode) & "=" & ssfProduct.Uninstall.UpgradeCode, True)
                        RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UpgradeCode) & "=" & ssfProduct.Uninstall.UpgradeCode)

                        registry.SetRegView(False)
                        registry.SetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_AddParameter), ssfProduct.Uninstall.AddParameter)
                        PrintLog(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_AddParameter) & "=" & ssfProduct.Uninstall.AddParameter, True)
                        RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_AddParameter) & "=" & ssfProduct.Uninstall.AddParameter)

                        registry.SetRegView(False)
                        registry.SetValue(Of Boolean)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_IgnoreCommandline), ssfProduct.Uninstall.IgnoreCommandline)
                        PrintLog(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_IgnoreCommandline) & "=" & ssfProduct.Uninstall.IgnoreCommandline, True)
                        RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_IgnoreCommandline) & "=" & ssfProduct.Uninstall.IgnoreCommandline)

                        registry.SetRegView(False)
                        registry.SetValue(Of Boolean)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UseUninstallstring), ssfProduct.Uninstall.UseUninstallString)
                        PrintLog(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UseUninstallstring) & "=" & ssfProduct.Uninstall.UseUninstallString, True)
                        RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._Uninstall_UseUninstallstring) & "=" & ssfProduct.Uninstall.UseUninstallString)
                    Else
                        ' The Windows uninstall key and parameter of each uninstall name with a
                        ' product code, numbered from 1 without gaps as the readers expect.
                        For Each uninstallName As SsfProducts2.SsfProductParams.UninstallNameItem In ssfProduct.ListUninstallName
                            If Not String.IsNullOrEmpty(uninstallName.ProductCode) Then
                                i += 1
                                registry.SetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallKey) & i, uninstallName.ProductCode)
                                PrintLog(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallKey) & i & "=" & uninstallName.ProductCode, True)
                                RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallKey) & i & "=" & uninstallName.ProductCode)
                                registry.SetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam) & i, uninstallName.Commandline)
                                PrintLog(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam) & i & "=" & uninstallName.Commandline, True)
                                RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallParam) & i & "=" & uninstallName.Commandline)
                            End If
                        Next
                    End If

                    'Write the uninstall dependecies in the corresponding registry key 
                    If ssfProduct.ListUninstallDependencies.Count > 0 Then
                        ' i restarts at 0 because it was used above to number the _DeinstallKey
                        ' values.
                        i = 0
                        registry.SetRegView(False)
                        Dim iterator As Integer = 1
                        For Each uninstalDependency In ssfProduct.ListUninstallDependencies
                            ' In upgrade-code mode, each dependency name is looked up in
                            ' SsfProducts2.ListSsfParams and its upgrade code is stored instead.
                            ' Unknown names, or names without an upgrade code, are skipped, and i
                            ' counts only the written ones, so the numbers have no gaps. Example:
                            ' D1 (U1), D2 (unknown) and D3 (U3) are stored as 1=U1 and 2=U3.
                            If ssfProduct.Uninstall.OverUpgradeCode Then
                                If Not String.IsNullOrEmpty(uninstalDependency) Then
                                    If _mainTemplateData.SsfMain.SsfProducts2.ListSsfParams.ContainsKey(uninstalDependency) Then
                                        If Not String.IsNullOrEmpty(_mainTemplateData.SsfMain.SsfProducts2.ListSsfParams(uninstalDependency).Unit.VersionIni.UpgradeCode) Then
                                            i += 1
                                            registry.SetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent) & i, _mainTemplateData.SsfMain.SsfProducts2.ListSsfParams(uninstalDependency).Unit.VersionIni.UpgradeCode)
                                            RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent) & i & "=" & _mainTemplateData.SsfMain.SsfProducts2.ListSsfParams(uninstalDependency).Unit.VersionIni.UpgradeCode)
                                        End If
                                    End If
                                End If
                            Else
                                ' Otherwise every dependency name is stored as given, numbered by
                                ' iterator, which counts every item. An empty name is written as
                                ' an empty value, and the reader's loop stops at the first empty
                                ' number.
                                registry.SetValue(Of String)(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent) & iterator, uninstalDependency)
                                RaiseEvent ShowMessages(productCode & ListRegUninstallEntriesNames(RegUninstallEntriesNames._DeinstallComponent) & iterator & "=" & uninstalDependency)
                            End If
                            iterator = iterator + 1
                        Next
                    End If

                    PrintLog(String.Empty, True)
                    PrintLog("Uninstall setting end", True)

                    PrintLog(String.Empty, True)
                    RaiseEvent ShowMessages("Uninstall setting end")
                End If

            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reports whether the key at the object's current path exists: first with
        ''' SetRegView(False), then, on a 64-bit OS and only if not found, with SetRegView(True).
        ''' _keyExistIn64Bit is True only when the second lookup found the key, and the object is
        ''' left in the view last set. With VirtualInstIni initialized, it returns True without any
        ''' lookup and leaves the flag and the view unchanged. Exceptions are swallowed, and the
        ''' result is whatever had been assigned, False if nothing.
        ''' </summary>
        Private Function CheckKeyExistAlso64Bit(registry As Registry) As Boolean
            Try
                If PMainTemplateData.VirtualInstIni.IsInitialized Then
                    Return True
                End If

                registry.SetRegView(False)

                CheckKeyExistAlso64Bit = registry.KeyExists
                _keyExistIn64Bit = False

                'Standard situation and not found = 32Bit return always false

                If POsExtensions.Is64BitOs Then
                    'On 64Bit OS:
                    If Not CheckKeyExistAlso64Bit Then
                        registry.SetRegView(True)
                        _keyExistIn64Bit = registry.KeyExists
                        CheckKeyExistAlso64Bit = _keyExistIn64Bit
                    End If
                End If

            Catch ex As Exception

            End Try
        End Function

        'deletes all counted entries, so stops at first number that doesn't exist anymore
        Private Sub DeleteContinueEntries(ByVal regKeyName As String, registry As Registry)
            ' The caller must already have set the object's path. Example: with base name
            ' "P1_DeinstallKey" and numbers 1, 2 and 4 present, 1 and 2 are deleted and 4 remains.
            ' An exception is logged and ends the deletion at that number.
            Dim i As Integer = 1
            Try
                Do
                    If registry.ValueExists(regKeyName & i) Then
                        registry.DeleteValue(regKeyName & i)
                        i = i + 1
                    Else
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' For each code in the ";"-separated list, deletes the stored record of every product in
        ''' PUnInstallProducts2 that has an uninstall name with that product code, compared
        ''' case-insensitively. The products themselves stay in PUnInstallProducts2. A product
        ''' matching several codes is passed to DelRsUninstallEntries several times, and after the
        ''' first call its missing marker makes the later calls do nothing. Example: "K1;K2" with a
        ''' queued product P2 listing K2 removes P2's stored values.
        ''' </summary>
        Private Sub RemoveDoubleDeinstallEntries(ByVal unInstallKey As String)
            Dim ssfProduct As SsfProducts2.SsfProductParams
            Dim splitUninstallEntries As String()
            Dim innerUninstallKey As String = String.Empty
            Dim iLen As Integer
            Dim i As Integer
            Dim m_MessageOut As String

            Try
                ' Without a PUnInstallProducts2 list there is nothing to compare against, and only
                ' a log line is written.
                If Not PUnInstallProducts2 Is Nothing Then
                    splitUninstallEntries = Split(unInstallKey, ";")

                    'Remove dublicate entries
                    iLen = splitUninstallEntries.Length - 1
                    For i = 0 To iLen
                        innerUninstallKey = splitUninstallEntries(i)

                        For Each ssfProduct In PUnInstallProducts2.ListSsfParams.Values
                            For Each uninstall As SsfProducts2.SsfProductParams.UninstallNameItem In ssfProduct.ListUninstallName
                                If String.Equals(uninstall.ProductCode, innerUninstallKey, StringComparison.OrdinalIgnoreCase) Then
                                    m_MessageOut = "Remove uninstall entries ProductCode=" & ssfProduct.Unit.SsfCode
                                    PrintLog(m_MessageOut, True)
                                    DelRsUninstallEntries(ssfProduct.Unit.SsfCode)
                                End If
                            Next
                        Next
                    Next
                Else
                    m_MessageOut = "Found no uninstall information."
                    PrintLog(m_MessageOut, True)
                End If

            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub
    End Class
End Namespace
