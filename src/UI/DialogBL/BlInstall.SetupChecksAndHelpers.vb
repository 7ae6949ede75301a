' Checks and helpers for the installation dialog logic, built around the shared fields
' _ssfProductActual, _ssfProducts, _ssfMain.ActionList, _setupsIni and _runningSetupFileName.
' InitializeIntern runs first: it sets unattended, language and restart state, and on a fresh run
' rewrites the action list through CheckVersionDependencies. For each product, CheckSetupfileExist
' applies CheckSetupFileTerm and then loops, asking the user to insert media until the setup file
' checks pass or the user cancels. The other helpers resolve executable command lines and working
' directories, keep the SharedPath registry value present in both registry views, clear component
' client lists and log restored state after a reboot.
#Region "Imports"

Imports System.IO

Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

#End Region

Namespace UI.DialogBL

Partial Friend NotInheritable Class BlInstall


#Region "Member"

#End Region ' Member

#Region "PrivateMethods"

    Private Function CheckSetupfileExist() As Boolean
        Dim isOk As Boolean
        Dim persistVersion As String = String.Empty
        Dim discName As String = String.Empty
        Dim message As String = String.Empty
        Dim mediaId As String = String.Empty
        Dim isDiscMedium As Boolean = False
        Dim result As MsgBoxResult
        Dim setupsIniFile As New IniFile()

        Try
            ' A product with upgrade codes to uninstall, or with no setup file, skips the media
            ' check and counts as OK.
            If _ssfProductActual.ListUninstallUpgradecodes.Count > 0 Then
                isOk = True
                CommonFunction.PrintLog("Uninstalllist", True)
            ElseIf String.IsNullOrEmpty(_ssfProductActual.ActualLanguageDepent.SetupFile) Then
                isOk = True
                CommonFunction.PrintLog("ProductCode: " & _ssfProductActual.Unit.SsfCode & " has no setupfile parameter!", True)
            Else
                ' Terms are evaluated before the media lookup, so a setup file chosen by a
                ' matching term replaces the configured one for the rest of this check.
                CheckSetupFileTerm(_ssfProductActual)
                isOk = True
                setupsIniFile.FullPath = _setupsIni.FileFullPath
                mediaId = _ssfProductActual.ActualLanguageDepent.MediaID
                ' The disc name comes from the setups ini section named after the media ID; with
                ' no ID, or no such section, it stays empty and the prompt shows no disc name.
                If Not String.IsNullOrEmpty(mediaId) AndAlso setupsIniFile.SectionExist(mediaId) Then
                    setupsIniFile.SectionName = mediaId
                    discName = setupsIniFile.GetString("DiscName", String.Empty, False)
                Else
                    discName = String.Empty
                End If

                ' The loop repeats until the checks pass or the prompt is cancelled; confirming
                ' with OK retries the whole check after any disc wait.
                Do
                    setupsIniFile.FullPath = _setupsIni.BundleSetupsIniFullPath
                    setupsIniFile.SectionName = "Bundle"
                    persistVersion = setupsIniFile.GetString("PersistVersion", String.Empty, False)
                    ' Only the text after the first "]-[" is compared, for example "[A]-[B]"
                    ' becomes "B]"; a value without the separator is compared as it is.
                    If Not String.IsNullOrEmpty(persistVersion) AndAlso persistVersion.IndexOf("]-[", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        persistVersion = persistVersion.Split(New String() {"]-["}, StringSplitOptions.None)(1)
                    End If

                    ' The loop ends when the running setup path contains "msiexec.exe", or when no
                    ' VB error is pending, CheckRunningSetupFileName returns True and, if the
                    ' network check is enabled, the persisted bundle version matches the
                    ' configured one.
                    If Not ((Err.Number <> 0 OrElse Not CheckRunningSetupFileName() OrElse (_ssfProductActual.DuringInstall.ChkNetwork AndAlso Not String.Equals(persistVersion, _setupsIni.Params.Bundle.PersistVersionItems.Value, StringComparison.OrdinalIgnoreCase))) AndAlso _runningSetupFileName.IndexOf("msiexec.exe", StringComparison.OrdinalIgnoreCase) = -1) Then
                        Exit Do
                    End If

                    CommonFunction.PrintLog("File not found: " & _runningSetupFileName, True)
                    ' A product with a media ID gets the insert-disc message and a later wait for
                    ' the drive; otherwise the message names the missing file.
                    If Not String.IsNullOrEmpty(_ssfProductActual.ActualLanguageDepent.MediaID) Then
                        message = _fileCheckMessage & Environment.NewLine & Environment.NewLine & discName
                        isDiscMedium = True
                    Else
                        message = _fileNotFoundMessage1 & Environment.NewLine & _runningSetupFileName & Environment.NewLine & Environment.NewLine & _fileNotFoundMessage2
                    End If
                    message = CommonFunction.MakeMultipleLine(message)

                    ' With no UI the failure cannot be resolved, so it is treated as a cancel and
                    ' the dialog is allowed to close.
                    If PublicInstances.PCommandline.InvisibleMode Then
                        result = MsgBoxResult.Cancel
                        _IsOkToClose = True
                    Else
                        result = CustomMessageBox.Show(message, "", MsgBoxStyle.OkCancel, MessageBoxIcon.Exclamation, MsgBoxStyle.OkOnly)
                    End If

                    If result = MsgBoxResult.Cancel Then
                        CommonFunction.PrintLog("Check running setup: " & message, True)
                        isOk = False
                        Exit Do
                    End If

                    ' The check is only repeated once the disc drive can be read again.
                    If isDiscMedium Then
                        IsCdRomReadyLoop(_runningSetupFileName)
                        CommonFunction.PrintLog("Disc medium is changed to discname='" & discName & "'", True)
                    End If
                    ' The legacy error state is reset so an earlier error does not force another
                    ' round through the exit condition.
                    Err.Clear()
                Loop
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            ' Any exception counts as a failed check, so the caller does not go on with the setup.
            isOk = False
        End Try
        Return isOk
    End Function

    ''' <summary>
    ''' Changes the product only when terms exist and CheckSetupFileTerms succeeds; otherwise
    ''' SetupFile and SetupFileParameters stay as configured. Exceptions are logged and swallowed,
    ''' so the caller always continues.
    ''' </summary>
    Private Sub CheckSetupFileTerm(ByRef product As SsfProducts2.SsfProductParams)
        Dim setupFile As String = String.Empty
        Dim setupFileParameters As String = String.Empty

        Try
            CommonFunction.PrintLog("Test: Count" & product.ActualLanguageDepent.ListSetupFileTerm.Count, True)
            If product.ActualLanguageDepent.ListSetupFileTerm.Count > 0 AndAlso product.CheckSetupFileTerms(setupFile, setupFileParameters) Then
                product.ActualLanguageDepent.SetupFile = setupFile
                product.ActualLanguageDepent.SetupFileParameters = setupFileParameters
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when there is no current product, no term, or a term that holds against
    ''' _mainTemplateData; returns False when the term fails or an exception occurs.
    ''' </summary>
    Private Function CheckTermToInstall() As Boolean
        Dim term As String = String.Empty
        Dim termCheck As New Terms2()

        Try
            If _ssfProductActual IsNot Nothing Then
                term = _ssfProductActual.DuringInstall.TermToInstall
                If Not String.IsNullOrEmpty(term) Then
                    CommonFunction.PrintLog("Term to install=" & term, True)
                    ' The flag is cleared first so a result left from an earlier evaluation does
                    ' not persist when the term now holds.
                    _ssfProductActual.DuringInstall.IsTermToInstall = False
                    If Not termCheck.CheckOneTerm(term, _mainTemplateData) Then
                        _ssfProductActual.DuringInstall.IsTermToInstall = True
                        _ssfProductActual.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Excl
                        Return False
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This is a case-insensitive substring match, so an allowed entry "setup.exe" matches
    ''' "C:\Temp\SETUP.EXE /q"; an empty list yields False, and an empty entry matches any file,
    ''' because IndexOf("") returns 0.
    ''' </summary>
    Private Function CheckUnattendedInstallationAllowed(ByRef setupFile As String) As Boolean
        Try
            For Each allowedFile As String In _setupsIni.Params.ListUnattendedInstStartAppOnEndAllowed
                If setupFile.IndexOf(allowedFile, StringComparison.OrdinalIgnoreCase) <> -1 Then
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
    ''' Builds a new action list from the products named by each listed product's version action
    ''' item and then replaces _ssfMain.ActionList with it. A listed product stays only if some
    ''' action item names it and its IsCheckTerm is True. Returns False on an exception, which makes
    ''' InitializeIntern end the application.
    ''' </summary>
    Private Function CheckVersionDependencies() As Boolean
        Dim selectedProducts As New ArrayString()
        Dim actionItem As SsfProducts2.SsfProductParams.VersionActionItem

        Try
            For Each ssfCode As String In _ssfMain.ActionList.GetList
                If Not String.IsNullOrEmpty(ssfCode) Then
                    ' Installed or upgraded products follow the action for their actual version;
                    ' new products follow the first-install action.
                    If _ssfProducts.ListSsfParams(ssfCode).AlreadyInstalled OrElse _ssfProducts.ListSsfParams(ssfCode).IsUpgrade Then
                        actionItem = _ssfProducts.ListSsfParams(ssfCode).ActualVersionItem.ActualVersionActionItem
                    Else
                        actionItem = _ssfProducts.ListSsfParams(ssfCode).ActualVersionItem.FirstInstAction
                    End If

                    For Each dependentCode As String In actionItem.ListSSFCodes
                        ' Codes that are unknown are only logged and dropped, so a bad reference
                        ' never stops the check.
                        If _ssfProducts.ListSsfParams.ContainsKey(dependentCode) Then
                            If _ssfProducts.ListSsfParams(dependentCode).IsCheckTerm Then selectedProducts.AddWithExistTest(dependentCode)
                        Else
                            CommonFunction.PrintLog("Product '" & dependentCode & "' not found!", True)
                        End If
                    Next
                End If
            Next

            CommonFunction.PrintLogHeader("Selected Products after Versionchecks", False)
            ' Without this option the list keeps the order in which the codes were found: action
            ' list order, then the order within each action item.
            If _setupsIni.Params.DialogInstallation.IsInstallOrderAfterVersionCheck Then
                CommonFunction.PrintLog("SetupsIni->DialogInstallation->IsInstallOrderAfterVersionCheck is active", True)
                selectedProducts = _ssfProducts.SortItemsInInstallOrder(selectedProducts)
            End If
            _ssfMain.ActionList = selectedProducts

            For Each selectedCode As String In selectedProducts.GetList
                CommonFunction.PrintLog(selectedCode, True)
            Next
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes SharedPath only into registry views where it is missing, and never overwrites an
    ''' existing value.
    ''' </summary>
    Private Sub CreateSharedPathKey()
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim sharedPath32 As String = String.Empty
        Dim sharedPath64 As String = String.Empty
        Dim sharedPath As String = String.Empty

        Try
            reg.SetRegPath(Registry.KnownRegPath.SiemensAutSwGlobal)
            reg.SetRegView(False)
            sharedPath32 = reg.GetValue(Of String)("SharedPath", Nothing)
            reg.SetRegView(True)
            sharedPath64 = reg.GetValue(Of String)("SharedPath", Nothing)
            ' The base path is the common program files folder plus "Siemens", for example
            ' "C:\Program Files (x86)\Common Files\Siemens".
            sharedPath = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonProgramFiles), "Siemens")

            If String.IsNullOrEmpty(sharedPath32) Then
                reg.SetRegView(False)
                reg.SetValue(Of String)("SharedPath", sharedPath)
                If PublicInstances.POsExtensions.Is64BitOs Then
                    reg.SetRegView(True)
                    ' For the second view " (x86)" is removed, which turns the example into
                    ' "C:\Program Files\Common Files\Siemens"; the log line then shows this last
                    ' written value.
                    sharedPath = sharedPath.Replace(" (x86)", "")
                    reg.SetValue(Of String)("SharedPath", sharedPath)
                End If
                CommonFunction.PrintLog("Create SharedPath=" & sharedPath, True)
            ElseIf PublicInstances.POsExtensions.Is64BitOs AndAlso String.IsNullOrEmpty(sharedPath64) Then
                sharedPath = sharedPath.Replace(" (x86)", "")
                reg.SetValue(Of String)("SharedPath", sharedPath)
                CommonFunction.PrintLog("Create SharedPath only for 64Bit=" & sharedPath, True)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub DcomStartCheck()
        Dim dcom As New DcomHandling()

        Try
            ' AndAlso means ChkDcomSettings runs only when the DCOM check is enabled; a reboot is
            ' requested only when that call returns True.
            If _setupsIni.Params.Checks.ChkDcom AndAlso dcom.ChkDcomSettings() Then
                Reboot(False, False, "")
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub EndEnviromentSettingsNoZoneChecks()
        Try
            ' Sets the variable in this process's environment, so only processes started
            ' afterwards see it; this is the counterpart of the call made in InitializeIntern.
            Environment.SetEnvironmentVariable("SEE_MASK_NOZONECHECKS", "0")
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every value under the component's Clients key in the chosen view; subkeys stay. A
    ''' key with no value list counts as success, and only an exception returns False.
    ''' </summary>
    Private Function EraseComponentClientList(regKeyName As String, is64BitReg As Boolean) As Boolean
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)

        Try
            reg.SetRegPath("SOFTWARE\SIEMENS\Shared Tools\" & regKeyName & "\Clients", Siemens.Automation.Setup.Core.Tools.RegistryEx.MsiRootKey.LocalMachine)
            reg.SetRegView(is64BitReg)
            Dim valueNames As List(Of String) = reg.GetValueNames()
            If valueNames Is Nothing Then
                Return True
            End If
            CommonFunction.PrintLog("EraseComponentClientList Values Count=" & valueNames.Count, True)

            If valueNames.Count > 0 Then
                For Each valueName As String In valueNames
                    CommonFunction.PrintLog("EraseComponentClientList Value Name=" & valueName, True)
                    reg.DeleteValue(valueName)
                Next
            End If
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    Private Sub FormEndStatus()
        _isCancelButtonInvisible = False
        _isAbordMsgVisible = False
    End Sub

    ''' <summary>
    ''' Splits a command line at the first ".exe"; for example, "C:\a\setup.exe /q" gives
    ''' "C:\a\setup.exe" and " /q". Returns True for any non-empty input, even without ".exe", and
    ''' then leaves both outputs unchanged.
    ''' </summary>
    Private Function GetFileExe(ByRef pathWithParameter As String, ByRef fileFullPath As String, ByRef fileParam As String) As Boolean
        Try
            If Not String.IsNullOrEmpty(pathWithParameter) Then
                Dim exePosition As Integer
                Dim extensionLength As Short = 4
                exePosition = pathWithParameter.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)
                If exePosition > -1 Then
                    fileFullPath = pathWithParameter.Substring(0, exePosition + 4)
                    ' For "\"C:\a\s.exe\" /q" the cut gives "\"C:\a\s.exe", so the closing quote
                    ' is added back.
                    If fileFullPath.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then fileFullPath = fileFullPath & """"
                    ' When ".exe" ends the string no parameters follow, and fileParam keeps its
                    ' incoming value.
                    If Not (pathWithParameter.Length - 1 < exePosition + extensionLength) Then
                        fileParam = pathWithParameter.Substring(exePosition + extensionLength)
                        ' After a quoted path the parameters start with that closing quote, so it
                        ' is skipped, which leaves " /q".
                        If fileParam.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            If Not (pathWithParameter.Length - 1 < exePosition + extensionLength + 1) Then
                                fileParam = pathWithParameter.Substring(exePosition + extensionLength + 1)
                            End If
                        End If
                    End If
                End If
                Return True
            End If
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Entries have the form "file;directory". The first entry whose file part occurs in the setup
    ''' path wins, and its directory is resolved for placeholders. No match gives an empty string,
    ''' and so does an entry without ";", whose missing second part throws and is caught.
    ''' </summary>
    Private Function GetStartOnEndWorkDir(ByRef exeSetupfile As String, ByRef ssfProduct As SsfProducts2.SsfProductParams) As String
        Dim parts As String()
        Dim workingDir As String = String.Empty

        Try
            For Each entry As String In ssfProduct.ListOpfileStartOnEndWorkingDir
                ' The whole entry is lowercased, so the directory passed to placeholder resolution
                ' is lowercase too.
                parts = entry.ToLowerInvariant().Split(New Char() {";"c})
                If exeSetupfile.IndexOf(parts(0), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    workingDir = Placeholder2.CheckForPlaceholder(parts(1), False)
                    CommonFunction.PrintLog("     " & exeSetupfile & " working dir is set to " & workingDir, True)
                    Exit For
                End If
            Next
            Return workingDir
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Sub InitializeIntern()
        Try
            StartEnviromentSettingsNoZoneChecks()
            ' Unattended installs always enable automatic reboot.
            If PublicVariable.PIsUnattendedInstall Then
                IsUnattendedInstallation = PublicVariable.PIsUnattendedInstall
                PublicVariable.PIsAutoReboot = True
            End If
            PublicInstances.PSystemExtensions.SetSystemErrorDisable()

            ' An uninstall-only run works on the uninstall product set instead of the install
            ' products.
            If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                _ssfProducts = PublicInstances.PUnInstallProducts2
            ElseIf PublicInstances.PCommandline.SilentMode Then
                For Each product As SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values
                    ' In silent mode nobody can pick a language, so each product gets the install
                    ' language if it supports it, and the English constant otherwise.
                    If CommonFunction.HaveCommonLanguages(PublicVariable.PInstallLanguage, product.AvailableLanguages) Then
                        product.Languages = PublicVariable.PInstallLanguage
                    Else
                        product.Languages = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                    End If
                Next
            End If

            If PublicVariable.PIsAlreadyReboot Then CommonFunction.KillApplication(0)
            _IsOkToClose = False

            ' Only a fresh start resets the running index to -1; a run continued after a restart
            ' keeps the index restored from before the reboot. The version dependency filter runs
            ' only for fresh runs that are not uninstall-only.
            If Not PublicVariable.PIsContinuedAfterRestart AndAlso Not (PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall) Then
                CommonFunction.PrintLog("Debug: Changed Runningindex in InitializeIntern", True)
                RunningSetupIndex = -1
                If Not CheckVersionDependencies() Then
                    _IsOkToClose = True
                    CommonFunction.KillApplication(0)
                End If
            ElseIf Not PublicVariable.PIsContinuedAfterRestart AndAlso PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                CommonFunction.PrintLog("Debug: Changed Runningindex in InitializeIntern", True)
                RunningSetupIndex = -1
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub InstallComponentpool()
        Try
            ' Components run one after another, each result checked right after its setup; an
            ' exception stops all remaining components.
            For Each componentCode As String In PublicInstances.PComponentenPool.ListInstall
                RunSetup(componentCode)
                CheckComponentResult(componentCode)
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Dir raises an error while the medium cannot be read, and the handler resumes at the label,
    ''' so this retries without any delay until Dir completes. A missing file on a readable medium
    ''' returns an empty string without error and ends the wait.
    ''' </summary>
    Private Sub IsCdRomReadyLoop(ByRef filePath As String)
        On Error GoTo OuterHandler
CheckMedium:
        On Error GoTo RetryHandler
        Dir(filePath, FileAttribute.Normal)
        Exit Sub
RetryHandler:
        Resume CheckMedium
ExitPoint:
        Exit Sub
OuterHandler:
        Resume ExitPoint
    End Sub

    Private Sub LoadInstallationStatus()
        Try
            ' The reboot settings are read first, so the values logged below are the ones restored
            ' from before the restart.
            ReadRebootSettings()
            CommonFunction.PrintLog("Ra->Read Dump", True)
            CommonFunction.PrintLog("Ra->  RunningSetupIndex=" & RunningSetupIndex, True)
            If _dcInstallation IsNot Nothing Then
                CommonFunction.PrintLog("Ra->  ListViewSetupIndex=" & _dcInstallation.InstallList.ActualPositionSSFCode, True)
            End If
            CommonFunction.PrintLog("Ra->  SetupStatus=" & _setupStatusId, True)
            CommonFunction.PrintLog("Ra->  RunningSetupFileName=" & _runningSetupFileName, True)
            CommonFunction.PrintLog("Ra->  VisibleProductsStep=" & VisibleProductsStep, True)
            CommonFunction.PrintLog("Ra->  VisibleProductsCount=" & VisibleProductsCount, True)
            CommonFunction.PrintLog("Installation status loaded. Continue with setup.", True)
            CommonFunction.PrintLog("-------------------------------------------------------", True)
            CommonFunction.PrintLog(String.Empty, True)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region ' PrivateMethods

End Class

End Namespace
