' Works out how a setup product relates to the version already on the machine, and from that sets
' its install status, checkbox state, selection lock and the version action that will run.
' CheckVersionsSection stores its inputs and hands off to Start. Start first calls
' GetInstalledversion to fill InstalledVersion. It then picks a version action, either by an exact
' match in the product's version action list (FoundVersions) or by locating the installed version
' among those entries (IsVersionBiggerThanInst). Both searches move the shared _versionCounter,
' which Start then uses to index the chosen entry.
Option Strict Off
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace ParameterFiles.SSFFiles

	Friend NotInheritable Class SsfFilesVersion
		''' <summary>
		''' Product being evaluated. Every status, checkbox and path result is written back into
		''' this object.
		''' </summary>
		Private _ssfProduct As SsfProducts2.SsfProductParams
		''' <summary>
		''' Most recent version string read from the action list by GetSsfVersion. After
		''' FoundVersions, IsSameVersion logs it.
		''' </summary>
		Private _ssfVersionString As String = String.Empty
		''' <summary>
		''' Key of the current entry in ListVersionAction. Entries are read as 1..Count, so the
		''' search loops increment it before each read. On a fresh instance the first key read is 1.
		''' </summary>
		Private _versionCounter As Integer
		Private _versionSection As String = String.Empty

		Property MainTemplateData As MainTemplateData

		''' <summary>
		''' Calls that fail anywhere below are logged here rather than rethrown, so the caller gets
		''' no error signal.
		''' </summary>
		Public Sub CheckVersionsSection(ByRef ssfProduct As SsfProducts2.SsfProductParams, ByRef mainTemplateDataParam As MainTemplateData)
			Try
				MainTemplateData = mainTemplateDataParam

				_ssfProduct = ssfProduct
				Start()

			Catch e As Exception
				CommonFunction.PrintLogError(e)
			End Try
		End Sub

		''' <summary>
		''' Applies the rules in a fixed order. First the version comparison, then the fallback to
		''' the default action, then the per-action selectable flags, then AlwaysInstall. A later
		''' step overrides the checkbox state set by an earlier one.
		''' </summary>
		Private Sub Start()

			Try
				Dim logMessage As String
				' Writes an empty log line only for this product code.
				If (_ssfProduct.Unit.SsfCode = "LICENSEMANAGER") Then
					logMessage = ""
					CommonFunction.PrintLog(logMessage, True)
				End If

				' Must run first, because both searches and every comparison below read
				' InstalledVersion.
				GetInstalledversion()
				' True only when a list entry equals the installed version. In that case
				' _versionCounter is left on that entry.
				If FoundVersions() Then
					If IsSameVersion() Then
						_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion
						_ssfProduct.AlreadyInstalled = True
						_ssfProduct.CheckBox = CheckBoxStatus.Unchecked
						_ssfProduct.Selected = False
						_ssfProduct.AlwaysLocked = True
					Else
						' The log texts elsewhere show this argument order reads as "release is
						' newer than installed", which is treated as an upgrade. The product is
						' only grey-checked and locked when both IsCheckTerm and SelectForUpgrade
						' hold. Otherwise its checkbox fields are left as they are.
						If CommonFunction.CompareVersion(_ssfProduct.InstalledVersion, _ssfProduct.VersionSettings.Release, CompareOperator.Bigger, MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits) Then
							If Me._ssfProduct.IsCheckTerm AndAlso Me._ssfProduct.VersionSettings.SelectForUpgrade Then
								_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger
								_ssfProduct.AlreadyInstalled = True
								_ssfProduct.CheckBox = CheckBoxStatus.GreyChecked
								_ssfProduct.Selected = True
								_ssfProduct.AlwaysLocked = True
							End If
						Else
							' Reached when the installed version is not older than the release.
							' The product is shown unchecked and locked.
							_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller
							_ssfProduct.AlreadyInstalled = True
							_ssfProduct.CheckBox = CheckBoxStatus.GreyUnchecked
							_ssfProduct.Selected = False
							_ssfProduct.AlwaysLocked = True
						End If
					End If
					' Uses the entry FoundVersions matched, whichever status branch ran above.
					_ssfProduct.ActualVersionItem.ActualVersionActionItem = _ssfProduct.ActualVersionItem.ListVersionAction.Item(_versionCounter)
					If (PublicInstances.PCommandline.LogCheckBoxStatus = True) Then
						logMessage = "Class SSFFilesVersionV6 Function CheckVersionsSection is executed."
						CommonFunction.PrintLogHeader(logMessage)
						logMessage = "If IsSameVersion Then"
						CommonFunction.PrintLog(logMessage)
						logMessage = "---Change Checkbox Icon: " + EnumFunctions.GetStringCheckBoxStatus(_ssfProduct.CheckBox) & " Terms: IsSameVersion"
						CommonFunction.PrintLog(logMessage)
					End If
				Else
					' Nothing detected on the machine, so the first-install action is used.
					If (_ssfProduct.InstalledVersion = String.Empty) Then
						logMessage = "FirstInstAction: " & _ssfProduct.ActualVersionItem.FirstInstAction.ActionString
						CommonFunction.PrintLog(logMessage)
						_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.NotInstalled
						_ssfProduct.ActualVersionItem.ActualVersionActionItem = _ssfProduct.ActualVersionItem.FirstInstAction
					Else
						' With the arguments reversed, true means the installed version is newer
						' than this setup's release, as the log line states.
						Dim checkVersionIsOnlyCheck As Boolean = False
						If (Not (String.IsNullOrEmpty(Me._ssfProduct.VersionSettings.Release))) Then
							checkVersionIsOnlyCheck = CommonFunction.CompareVersion(Me._ssfProduct.VersionSettings.Release, _ssfProduct.InstalledVersion, CompareOperator.Bigger, MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)
						End If

						If checkVersionIsOnlyCheck Then
							logMessage = "The installed version is newer." & Environment.NewLine & "DefaultAction: " & _ssfProduct.ActualVersionItem.DefaultAction.ActionString
							CommonFunction.PrintLog(logMessage)
							_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller
							_ssfProduct.ActualVersionItem.ActualVersionActionItem = _ssfProduct.ActualVersionItem.DefaultAction
						ElseIf ((String.IsNullOrEmpty(Me._ssfProduct.VersionSettings.Release))) Then
							logMessage = "Abort: [VERSION_SETTINGS] Release is empty for product :" + _ssfProduct.Unit.SsfCode
							CommonFunction.PrintLog(logMessage)

							CustomMessageBox.Show(CommonFunction.MakeMultipleLine(MainTemplateData.Resources.GetResource(ResourceId.DiscCheckMessage2)), MainTemplateData.Setupsini2.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Warning)
							CommonFunction.KillApplication(0)
						Else
							' On success, _versionCounter points at the first list entry newer
							' than the installed version. If it returns False, no action is
							' assigned here and the default-action fallback below takes over.
							If IsVersionBiggerThanInst() Then
								' Steps back to the entry before the first newer one. Example:
								' entries 1.0, 2.0, 3.0 with 2.5 installed stop at key 3, so key 2
								' (2.0) supplies the action.
								If _versionCounter > 1 Then
									_versionCounter = _versionCounter - 1
									_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger
									_ssfProduct.AlreadyInstalled = True
									If _ssfProduct.VersionSettings.SelectForUpgrade Then
										If Me._ssfProduct.IsCheckTerm Then
											_ssfProduct.CheckBox = CheckBoxStatus.GreyChecked
											_ssfProduct.Selected = True
											_ssfProduct.AlwaysLocked = True
										End If
									End If
									_ssfProduct.ActualVersionItem.ActualVersionActionItem = _ssfProduct.ActualVersionItem.ListVersionAction.Item(_versionCounter)
								Else
									logMessage = "FirstInstAction: " & _ssfProduct.ActualVersionItem.FirstInstAction.ActionString
									CommonFunction.PrintLog(logMessage)
									_ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.NotInstalled
									_ssfProduct.ActualVersionItem.ActualVersionActionItem = _ssfProduct.ActualVersionItem.FirstInstAction
								End If
							End If
						End If
					End If
				End If
				' Neither a chosen action nor a default exists, so there is no action to run. The
				' user is warned and the application is ended.
				If ((_ssfProduct.ActualVersionItem.ActualVersionActionItem Is Nothing) And (_ssfProduct.ActualVersionItem.DefaultAction Is Nothing)) Then
					logMessage = "Abort: [VERSION] section is not defined for product :" + _ssfProduct.Unit.SsfCode
					CommonFunction.PrintLog(logMessage)

					CustomMessageBox.Show(CommonFunction.MakeMultipleLine(MainTemplateData.Resources.GetResource(ResourceId.DiscCheckMessage2)), MainTemplateData.Setupsini2.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Warning)
					CommonFunction.KillApplication(0)
				ElseIf (_ssfProduct.ActualVersionItem.ActualVersionActionItem Is Nothing) Then
					_ssfProduct.ActualVersionItem.ActualVersionActionItem = _ssfProduct.ActualVersionItem.DefaultAction
				End If
				' An action that may not be deselected forces the product grey-checked and locked.
				If (Not (_ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble)) Then
					_ssfProduct.CheckBox = CheckBoxStatus.GreyChecked
					_ssfProduct.Selected = True
					_ssfProduct.AlwaysLocked = True
				End If

				' Runs after the deselect check. If an action is neither selectable nor
				' deselectable, it ends up unchecked.
				If (Not (_ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble)) Then
					_ssfProduct.CheckBox = CheckBoxStatus.GreyUnchecked
					_ssfProduct.Selected = False
					_ssfProduct.AlwaysLocked = True
				End If

				' Applied last, so AlwaysInstall overrides the selectable flags above. It does not
				' change AlwaysLocked.
				If (_ssfProduct.VersionSettings.AlwaysInstall) Then
					_ssfProduct.Selected = _ssfProduct.VersionSettings.AlwaysInstall

					If (_ssfProduct.VersionSettings.AlwaysInstall) Then
						_ssfProduct.CheckBox = CheckBoxStatus.GreyChecked

					End If
				End If
				' Keeps the drive prefix only, for example "D:\Apps" gives "D:". A path shorter
				' than two characters throws, and the outer handler logs it.
				_ssfProduct.DefaultPath.DestinationDrive = _ssfProduct.DefaultPath.DestinationPath.Substring(0, 2)
				_ssfProduct.License.LicenseDestDrive = PublicVariable.PSystemDrive.Substring(0, 2)
				_ssfProduct.Languages = String.Empty
				_ssfProduct.DuringInstall.InstallationComment = String.Empty

			Catch e As Exception
				CommonFunction.PrintLogError(e)
			End Try
		End Sub

		''' <summary>
		''' Sources are tried in priority order. First the exception list of the initialised virtual
		''' install INI, then the Acrobat Reader special case, then each registry version item. The
		''' registry items are skipped on a first-install command line.
		''' </summary>
		Private Sub GetInstalledversion()
			Dim logMessage As String
			Dim words() As String
			Dim productPath As String = String.Empty
			Dim installedVersionComponent = String.Empty

			Try
				If (PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized) Then
					If (_ssfProduct.Unit.FileType = SsfBaseUnitParams.FileTypes.Component) Then
						If (PublicInstances.PMainTemplateData.VirtualInstIni.ExistComponentInExceptionList(_ssfProduct.Unit.SsfCode)) Then

							installedVersionComponent = PublicInstances.PMainTemplateData.VirtualInstIni.GetComponent(_ssfProduct.Unit.SsfCode).InstalledTechVersion
						End If
					Else
						If (PublicInstances.PMainTemplateData.VirtualInstIni.ExistProductInExceptionList(_ssfProduct.Unit.SsfCode)) Then

							installedVersionComponent = PublicInstances.PMainTemplateData.VirtualInstIni.GetProdCode(_ssfProduct.Unit.SsfCode).InstalledTechVersion
						End If
					End If
				End If
				' A non-empty exception-list version wins, and no registry lookups run.
				If (Not (String.IsNullOrEmpty(installedVersionComponent))) Then
					_ssfProduct.InstalledVersion = installedVersionComponent
				ElseIf ((_ssfProduct.Unit.SsfCode).Equals("ACROREAD", StringComparison.OrdinalIgnoreCase)) Then

					_ssfProduct.InstalledVersion = CommonFunction.GetAcrobatReaderVersion
				Else

					If (Not (PublicInstances.PCommandline.FirstInstall)) Then

						For Each versionItem As SsfProducts2.SsfProductParams.VersionRegItem In _ssfProduct.VersionSettings.ListVersionReg.Values
							If (MainTemplateData.CheckClientIni IsNot Nothing) Then
								' The same code is looked up on every loop pass, so when this
								' source is present, the result does not depend on the registry
								' item.
								productPath = MainTemplateData.CheckClientIni(_ssfProduct.Unit.SsfCode)
								If ((Not (String.IsNullOrEmpty(productPath)))) Then

									' The entry is read as semicolon-separated fields: the second
									' field is the version and the third is the install path.
									' Example: "x;2.1.0;C:\Prog" gives version "2.1.0" and path
									' "C:\Prog". Fewer than three fields throws, and the whole
									' method's catch ends the lookup.
									_ssfProduct.InstalledVersion = Split(productPath, ";", -1, CompareMethod.Text)(1)
									_ssfProduct.DefaultPath.RegDefaultDestPath = Split(productPath, ";", -1, CompareMethod.Text)(2)
									If (Not (String.IsNullOrEmpty(_ssfProduct.DefaultPath.RegDefaultDestPath))) Then
										_ssfProduct.AlreadyInstalled = True

										_ssfProduct.DefaultPath.DestinationPath = _ssfProduct.DefaultPath.RegDefaultDestPath
									End If
								End If

							End If

							' Without that INI source, the version comes from this item's registry
							' value.
							If (MainTemplateData.CheckClientIni Is Nothing) Then
								_ssfProduct.InstalledVersion = versionItem.RegKeyValue

							End If
							' When a package check is configured, a detected version only counts
							' if the package result matches it, ignoring case. Otherwise the
							' version is cleared and the next item is tried.
							If (Not (String.IsNullOrEmpty(_ssfProduct.VersionSettings.ChkInstWithPackageAndVersion))) Then
								If (Not (String.Equals(_ssfProduct.VersionSettings.ChkInstWithPackageAndVersion, _ssfProduct.VersionSettings.ChkPackageRegResult, StringComparison.OrdinalIgnoreCase))) Then

									_ssfProduct.InstalledVersion = String.Empty
								End If
							End If

							' Cut keeps the text before the first underscore, so "5.1_SP2" becomes
							' "5.1". Otherwise every underscore becomes a dot, so "5_1_2" becomes
							' "5.1.2".
							If (versionItem.Cut) Then

								If (Not (_ssfProduct.InstalledVersion.IndexOf("_", StringComparison.OrdinalIgnoreCase) = -1)) Then

									words = Split(_ssfProduct.InstalledVersion, "_", -1, CompareMethod.Text)
									_ssfProduct.InstalledVersion = words(0)
								End If
							Else

								If (Not (String.IsNullOrEmpty(_ssfProduct.InstalledVersion))) Then

									_ssfProduct.InstalledVersion = _ssfProduct.InstalledVersion.Replace("_", ".")
								End If
							End If

							' The first registry item that yields a non-empty version ends the
							' search.
							If (Not (String.IsNullOrEmpty(_ssfProduct.InstalledVersion))) Then

								If (MainTemplateData.CheckClientIni Is Nothing) Then

									' A null registry result is normalised to an empty string
									' below.
									_ssfProduct.InstalledVersionString = GetKeyValueInRegistry(versionItem.RegKeyPath, "VersionString", versionItem.Is64Bit)
									If (String.IsNullOrEmpty(_ssfProduct.InstalledVersionString)) Then

										_ssfProduct.InstalledVersionString = String.Empty
									End If
								End If
								_ssfProduct.IgnoreDestDrvSpace = True
								Exit For

							End If
						Next
					End If
				End If

				If (Not (String.IsNullOrEmpty(_ssfProduct.InstalledVersion))) Then
					logMessage = "Installed Version: " & _ssfProduct.InstalledVersion
					CommonFunction.PrintLog(logMessage, True)
				Else
					logMessage = "No Installed Version."
					CommonFunction.PrintLog(logMessage, True)
				End If

			Catch e As Exception
				CommonFunction.PrintLogError(e)
			End Try
		End Sub

		Private Function GetKeyValueInRegistry(ByVal registryPath As String, ByVal registryKey As String, Optional ByVal isReg64Bit As Boolean = False) As String
			' The constructor runs outside the Try, so a failure there reaches the caller's
			' handler instead of returning empty.
			Dim reg = New Registry(registryPath)
			Try
				reg.SetRegView(isReg64Bit)
				Return reg.GetValue(Of String)(registryKey)
			Catch e As Exception
				CommonFunction.PrintLogError(e)
				Return String.Empty
			End Try
		End Function

		Private Function IsSameVersion() As Boolean
			Dim logMessage As String

			Try

				' The emptiness check stops an empty installed version from counting as equal.
				If CommonFunction.CompareVersion(_ssfProduct.VersionSettings.Release, _ssfProduct.InstalledVersion, CompareOperator.Equal, MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits) AndAlso Not String.IsNullOrEmpty(_ssfProduct.InstalledVersion) Then
					logMessage = "The product " + _ssfProduct.Unit.SsfCode + ":" + _ssfVersionString + " has the same version."
					CommonFunction.PrintLog(logMessage)
					Return True
				End If
				Return False

			Catch e As Exception
				CommonFunction.PrintLogError(e)
				Return False
			End Try
		End Function

		''' <summary>
		''' Walks the action list from the current counter until an entry's version equals the
		''' installed one, or until GetSsfVersion returns empty. An empty installed version never
		''' matches, so the loop runs to the end of the list and returns False.
		''' </summary>
		Private Function FoundVersions() As Boolean
			Dim logMessage As String
			Dim isFound As Boolean = False

			Try
				Do
					_versionCounter = _versionCounter + 1
					_ssfVersionString = GetSsfVersion()

					If (Not (String.IsNullOrEmpty(_ssfVersionString))) AndAlso (Not (String.IsNullOrEmpty(_ssfProduct.InstalledVersion))) Then

						If CommonFunction.CompareVersion(_ssfVersionString, _ssfProduct.InstalledVersion, CompareOperator.Equal, MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits) Then
							logMessage = "The product " + _ssfProduct.Unit.SsfCode + ":" + _ssfVersionString + " has the version" & _versionCounter
							CommonFunction.PrintLog(logMessage)
							isFound = True
						End If
					End If
				Loop Until String.IsNullOrEmpty(_ssfVersionString) = True Or isFound = True

				Return isFound
			Catch e As Exception
				CommonFunction.PrintLogError(e)
				Return False
			End Try
		End Function

		''' <summary>
		''' Resolves the version of the entry at _versionCounter. Keys beyond Count give an empty
		''' string, which ends both search loops. Example: with 3 entries, key 4 returns empty.
		''' </summary>
		Private Function GetSsfVersion() As String
			Dim ssfVersionString As String = String.Empty

			Try

				If (_ssfProduct.ActualVersionItem.ListVersionAction.Count >= _versionCounter) Then
					ssfVersionString = _ssfProduct.ActualVersionItem.ListVersionAction(_versionCounter).Version

					' Both placeholders stand for this setup's own release value.
					If ((ssfVersionString.Equals("[BUILD]", StringComparison.OrdinalIgnoreCase))) Then
						ssfVersionString = _ssfProduct.VersionSettings.Release
					End If

					If ((ssfVersionString.Equals("[RELEASE]", StringComparison.OrdinalIgnoreCase))) Then
						ssfVersionString = _ssfProduct.VersionSettings.Release
					End If
				End If

				Return ssfVersionString
			Catch e As Exception
				CommonFunction.PrintLogError(e)
				Return String.Empty
			End Try
		End Function

		''' <summary>
		''' Resets the counter and scans from key 1 for the first entry newer than the installed
		''' version. Each entry is normalised with the same 8-digit setting used in the comparison.
		''' On False, the counter has run past the last entry.
		''' </summary>
		Private Function IsVersionBiggerThanInst() As Boolean
			Dim logMessage As String
			Dim found As Boolean

			Try
				_versionCounter = 0
				found = False
				Do
					_versionCounter += 1
					_ssfVersionString = GetSsfVersion()

					If (Not (String.IsNullOrEmpty(_ssfVersionString))) Then
						_ssfVersionString = CommonFunction.MakeVersionString(_ssfVersionString, MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)

						If CommonFunction.CompareVersion(_ssfProduct.InstalledVersion, _ssfVersionString, CompareOperator.Bigger, MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits) Then
							logMessage = "For the product " + _ssfProduct.Unit.SsfCode + " there is a version in the SSF-Files, but this is bigger then the installed version. Installed Version=" + _ssfProduct.InstalledVersion
							CommonFunction.PrintLog(logMessage)
							found = True
						End If
					End If
				Loop Until String.IsNullOrEmpty(_ssfVersionString) = True Or found = True

				Return found
			Catch e As Exception
				CommonFunction.PrintLogError(e)
				Return False
			End Try
		End Function
	End Class
End Namespace
