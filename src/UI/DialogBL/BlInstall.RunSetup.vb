' Starts, uninstalls and reports on individual product setups for the install dialog, and records
' each outcome in the log. RunSetup reads a product's SSF parameters, falls back to the 64-bit
' setup file when no default is given, and resolves placeholders. When the UnderSmcControl flag is
' set it also reports progress. It then launches the setup either blocking or by returning the
' started process. RunUninstall chooses between an upgrade-code MSI path and an older path driven
' by the Windows uninstall registry entry. The remaining methods decide Secon handling, mark
' failed and critical products, write the component-setup registry interface and persist a pack
' version, all working on shared class fields such as _ssfProductActual, _registry and
' _shellAdapter.
Imports CustomMessageBox
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.[Extension]
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfProducts2
Imports rs = Siemens.Automation.Setup.RaSetup
Imports rsP = Siemens.Automation.Setup.RaSetup.Tools.RsParameter
Imports rst = Siemens.Automation.Setup.RaSetup.Tools
Imports rsi = Siemens.Automation.Setup.RaSetup.UI.Controls
Imports rsc = Siemens.Automation.Setup.RaSetup.StaticClasses
Imports rss = Siemens.Automation.Setup.RaSetup.SystemClasses
Imports rse = Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports rsui = Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Setup.Core

Namespace UI.DialogBL
Partial Friend NotInheritable Class BlInstall
#Region "Members"

#End Region


#Region "Methods"

  'Start the setupfile with parameter
  Private Function RunSetup(ssfCode As String) As Process
    ' ps is set only on the path that starts a setup without waiting. Every other path returns
    ' Nothing, so callers get a Process only when they must track it themselves.
    Dim ps As Process = Nothing
    Dim setupPath As String = String.Empty
    Dim setupFile As String = String.Empty
    Dim setupParameters As String = String.Empty
    Dim ssfProductParams = New SsfProductParams
    ' Defaults to True. It is replaced by the product's HideWindowInvisibleMode setting only when
    ' running in invisible mode.
    Dim isHideInvisibleMode = True

    Try
      ssfProductParams = _ssfProducts.ListSsfParams(ssfCode)

      If PCommandline.InvisibleMode Then
        isHideInvisibleMode = ssfProductParams.DuringInstall.HideWindowInvisibleMode
      End If

      ' With no default setup file, all four setup-file fields are overwritten from their 64-bit
      ' counterparts, so the launch and the catch block below see the 64-bit file. If both are
      ' empty, nothing starts and Nothing is returned.
      If String.IsNullOrEmpty(ssfProductParams.ActualLanguageDepent.SetupFile) Then
        ssfProductParams.ActualLanguageDepent.SetupFile = ssfProductParams.ActualLanguageDepent.SetupFile64Bit
        ssfProductParams.ActualLanguageDepent.SetupFileUnmodified = ssfProductParams.ActualLanguageDepent.SetupFile64BitUnmodified
        ssfProductParams.ActualLanguageDepent.SetupFileParameters = ssfProductParams.ActualLanguageDepent.SetupFileParameters64Bit
        ssfProductParams.ActualLanguageDepent.SetupFileParametersUnmodified = ssfProductParams.ActualLanguageDepent.SetupFileParameters64BitUnmodified
      End If

      ' Runs before the emptiness check below, so it is called even when SetupFile is still empty.
      ChangeActualDir(ssfProductParams.ActualLanguageDepent.SetupFile)

      ' The {0:T} format writes Now in the current culture's long time pattern.
      Dim logMsg = " TimeStamp - Start Product=" & String.Format("{0:T}", Now) & " (hh:mm:ss)" &
                   Environment.NewLine
      PrintLogSubHeader(logMsg)

      'start the rahmensetup File 
      If Not String.IsNullOrEmpty(ssfProductParams.ActualLanguageDepent.SetupFile) Then
        setupPath = ssfProductParams.ActualLanguageDepent.SetupFile
        setupParameters = ssfProductParams.ActualLanguageDepent.SetupFileParameters
        Dim hasLogName = False
        ' Placeholders are resolved before logging and launching, so the logged command line
        ' matches what is executed.
        setupParameters = Placeholder2.CheckForPlaceholder(setupParameters, hasLogName)


        logMsg = "Call setup with parameter=" & setupPath & " " & setupParameters
        PrintLog(logMsg, True)

        ' The progress text has the form Title%%STEP=n/count. For example, the third of seven
        ' visible products titled "Prod" gives "Prod%%STEP=3/7". It is skipped for products hidden
        ' from the install list.
        If PCommandline.UnderSmcControl Then
          If Not ssfProductParams.DuringInstall.HideInstallList Then
            logMsg = ssfProductParams.ActualLanguageDepent.Title & "%%STEP=" & VisibleProductsStep & "/" &
                     VisibleProductsCount
            InterfaceFor.SilentModeUnicode.WriteProgress(logMsg, True)
          End If
          If ssfProductParams.Simco.MsgAgentServiceDown Then
            InterfaceFor.SilentModeUnicode.WriteMsgAgentServiceDown(True)
          End If
        End If

        ' There are three branches: a component that is only uninstalled, a component install, and
        ' every other unit type.
        If ssfProductParams.Unit.FileType = SsfBaseUnitParams.FileTypes.Component AndAlso ssfProductParams.Uninstall.OnlyUninstall Then
          'Only Uninstall a Component
          logMsg = "Component->OnlyUninstall Uninstall_ComponentRegKeyName=" & ssfProductParams.Uninstall.CompentRegkeyName &
                    "Uninstall_Is64Bit=" & ssfProductParams.Uninstall.Is64Bit
          PrintLog(logMsg, True)

          ' The uninstall string from the SSF runs only when removing the client list entry
          ' reported success; otherwise the component stays installed.
          Dim isEraseOk = EraseComponentClientList(ssfProductParams.Uninstall.CompentRegkeyName, ssfProductParams.Uninstall.Is64Bit)

          If isEraseOk Then
            UnInstallComponent(ssfProductParams.Uninstall.UninstallStringReg)
          End If
        ElseIf ssfProductParams.Unit.FileType = SsfBaseUnitParams.FileTypes.Component Then
          ' The registry view for the component interface follows the component's declared OS
          ' platform, not the bitness of the running process.
          If ssfProductParams.Component.OSPlatform = SsfProductParams.ComponentOSPlatform._64Bit Then
            Call SetComponentInterface(True, ssfProductParams.Languages)
          Else
            Call SetComponentInterface(False, ssfProductParams.Languages)
          End If

          If PCommandline.InvisibleMode Then
            ' In invisible mode the silent switch is put in front of the trimmed parameters. For
            ' example, " /x abc " becomes "-silent /x abc".
            setupParameters = "-silent " + setupParameters.Trim()
          End If

          ' Component setups are always awaited here, so ps stays Nothing on this branch.
          _shellAdapter.CallShellExeAndWait(_mainHWnd, setupPath, setupParameters,
                                            ssfProductParams.DuringInstall.HideWindow,
                                            ssfProductParams.DuringInstall.ShowDialogWait,
                                            ssfProductParams.WorkDir, False, True, isHideInvisibleMode)
        Else
          'Start all installationfiles(GeneralStarter, MSI, RA-Package)
          'do not wait for setups like:MSDTC , WCU
          If ssfProductParams.Uninstall.IsMSIUninstall Then
            _shellAdapter.CallShellExeAndWait(_mainHWnd, setupPath, setupParameters,
                                              ssfProductParams.DuringInstall.HideWindow,
                                              ssfProductParams.DuringInstall.ShowDialogWait,
                                              ssfProductParams.WorkDir, False, False, isHideInvisibleMode)
          Else
            ps = _shellAdapter.CallShellExe(_mainHWnd, setupPath, setupParameters,
                                            ssfProductParams.DuringInstall.HideWindow,
                                            ssfProductParams.DuringInstall.ShowDialogWait,
                                            ssfProductParams.WorkDir, False, isHideInvisibleMode)
            CommonFunction.Wait(2)
          End If
        End If
      Else
        ps = Nothing
      End If

      Return ps
    Catch ex As Exception
      ' Any exception during preparation or launch is reported as a missing file. The message box
      ' appears only outside invisible mode and only when a setup file name is known, while the
      ' log entry is written in every case.
      If Not String.IsNullOrEmpty(ssfProductParams.ActualLanguageDepent.SetupFile) Then
        setupFile = _fileNotFoundMessage1 & Environment.NewLine & ssfProductParams.ActualLanguageDepent.SetupFile
        If Not PCommandline.InvisibleMode Then
          Show(setupFile, "", OkOnly, MessageBoxIcon.Error, OkOnly)
        End If
      Else
        setupFile = _fileNotFoundMessage1
      End If
      Dim logMsg = "FileNotFoundMsg: " & setupFile
      PrintLog(logMsg, True)

      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Looks up the uninstall registry entry behind each version registry item and returns its
  ''' DisplayName, stopping at the first non-empty one. Only items whose key contains DisplayVersion
  ''' are used, and their last path segment is dropped. For example, "{ABC}\DisplayVersion" gives
  ''' the uninstall subkey "{ABC}". If no entry matches, or an error occurs, the SSF title is
  ''' returned.
  ''' </summary>
  Private Function GetDisplayName(ssfProduct As SsfProductParams) As String
    Try
      Dim registry2 As New Registry(Registry.RegView.ModeSameAsApplication)

      For Each item As SsfProductParams.VersionRegItem In ssfProduct.VersionSettings.ListVersionReg.Values

        Dim pos = item.RegKeyWithValueName.LastIndexOf("\"c)
        If pos <> -1 AndAlso item.RegKeyWithValueName.Contains(DisplayVersion) Then
          Dim uninstallPath = item.RegKeyWithValueName.Substring(0, pos)
          registry2.SetRegPath(uninstallPath, RegistryEx.MsiRootKey.HklmSoftwareMicrosoftWindowsCurrentVersionUninstall)
          ' The view is set per item, so 32-bit and 64-bit entries are each read from their own
          ' registry view.
          registry2.SetRegView(item.Is64Bit)

          Dim displayName = registry2.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
          If Not String.IsNullOrEmpty(displayName) Then
            Dim logMsg = "Registry Key  : " & uninstallPath
            PrintLog(logMsg, True)
            logMsg = "Registry Value from VersionReg  : " & displayName
            PrintLog(logMsg, True)
            Return displayName
          End If
        End If
      Next
    Catch ex As Exception
      ' An exception ends the search early and falls through to the SSF title.
      PrintLogError(ex, "")
    End Try

    Dim logMsg2 = "Title from SSF file: " & ssfProduct.ActualLanguageDepent.Title
    PrintLog(logMsg2, True)
    Return ssfProduct.ActualLanguageDepent.Title
  End Function

  Private Sub RunUninstall()

    Try
      ' OverUpgradeCode selects MSI removal by upgrade code. Otherwise the older product-code path
      ' runs. Errors from either path are only logged.
      If Me._ssfProductActual.Uninstall.OverUpgradeCode Then
        RunMsiUninstall()
      Else
        RunUninstallOld()
      End If
    Catch ex As Exception
      PrintLogError(ex, "")
    End Try
  End Sub

  Private Sub RunUninstallOld()

    Dim uninstallFileCommandLine = String.Empty
    Dim uninstallFilePath = String.Empty
    Dim uninstallRegStrings = String.Empty
    Dim uninstallRegString = String.Empty

    Try
      ' Cleared on every entry, even when nothing ends up being uninstalled.
      PublicVariable.PIsAlreadyUninstalled = False
      Dim productCode = Me._ssfProductActual.ActualUninstallNameItem.ProductCode.Trim()

      ' An empty product code, or an empty UninstallString, means nothing is run and
      ' _isRunDeinstall stays unchanged.
      If Not String.IsNullOrEmpty(productCode) Then
        If Me._dcInstallation IsNot Nothing Then
          Me._dcInstallation.InstallList.PositionChangeText(rsi.InstallListText.Uninstall)
        End If

        ' DoEvents lets the changed list text repaint before the registry read and the blocking
        ' uninstall call.
        Application.DoEvents()

        ' The product code is used as the subkey name under the Windows uninstall key.
        _registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, New String() {productCode})
        uninstallRegStrings = _registry.GetValue(Of String)("UninstallString", Nothing)

        If Not String.IsNullOrEmpty(uninstallRegStrings) Then
          Me._isRunDeinstall = True

          Dim logMsg1 As String = Environment.NewLine &
                                  "------------- b e g i n - u n i n s t a l l - o l d   w a y ------------"
          PrintLog(logMsg1, True)

          Dim logMsg = "Uninstall  : " & productCode
          PrintLog(logMsg, True)


          ' GetFileExe splits the registry string into executable path and argument string. If it
          ' fails, nothing is run.
          If GetFileExe(uninstallRegStrings, uninstallFilePath, uninstallRegString) Then
            Dim pos As Integer

            ' Argument rules: IgnoreCommandline uses the SSF command line verbatim, and "/OR"
            ' replaces everything with " /OR". Otherwise, registry arguments containing -f get "-a
            ' -y" inserted; for MsiExec the SSF command line replaces the arguments; and in any
            ' other case it is appended.
            If Not Me._ssfProductActual.ActualUninstallNameItem.IgnoreCommandline Then
              If Me._ssfProductActual.ActualUninstallNameItem.Commandline <> "/OR" Then
                pos = uninstallRegString.IndexOf(" -f", StringComparison.OrdinalIgnoreCase)

                If pos > -1 Then
                  ' "-a -y " is inserted before -f. The space before -f is kept only when other
                  ' arguments precede it. For example, " -f abc" (pos 0) becomes "-a -y -f abc".
                  uninstallRegString = uninstallRegString.Substring(0, pos) & If(pos > 0, " ", "") & "-a -y " & uninstallRegString.Substring(pos + 1)
                Else
                  ' For example, "MsiExec.exe /X{ID}" has its registry arguments discarded in
                  ' favour of the SSF Commandline.
                  pos = uninstallFilePath.IndexOf("MsiExec.exe", StringComparison.OrdinalIgnoreCase)
                  If pos > -1 Then
                    uninstallRegString = Me._ssfProductActual.ActualUninstallNameItem.Commandline
                  Else
                    ' Appended without a separator, so the SSF Commandline must carry its own
                    ' leading space.
                    uninstallRegString &= Me._ssfProductActual.ActualUninstallNameItem.Commandline
                  End If
                End If
              Else
                uninstallRegString = " /OR"
              End If
            Else
              uninstallRegString = Me._ssfProductActual.ActualUninstallNameItem.Commandline
            End If

            logMsg = "Registry uninstallstring: " & uninstallRegStrings
            PrintLog(logMsg, True)

            logMsg = "Uninstall call: " & uninstallFilePath & " " & uninstallRegString
            PrintLog(logMsg, True)

            ' Waits for the uninstaller. Its result is not inspected, so the setup's own uninstall
            ' entries for this SSF code are removed whenever the call returns.
            Me._shellAdapter.CallShellExeAndWait(Me._mainHWnd, uninstallFilePath, uninstallRegString, False, False, "", False, False, True)

            _uninstallEntries.DelRsUninstallEntries(Me._ssfProductActual.Unit.SsfCode)

            Const logMsg2 As String = "--------------- e n d - u n i n s t a l l - o l d  w a y ------------"
            PrintLog(logMsg2, True)
          End If
        End If
      End If
    Catch ex As Exception
      PrintLogError(ex, "")
    End Try
  End Sub


  ''' <summary>
  ''' A decision table on the setups.ini handling and the product handling. If the product says
  ''' None, the result is False. If the product says Rahmensetup or ProductSetup, the result is
  ''' True. If the product says NoParameter, the result is True only when the ini says Rahmensetup
  ''' or ProductSetup. For example, ini None with product NoParameter gives False. Unknown values
  ''' and errors give False.
  ''' </summary>
  Private Function SeconExecute(ssfProduct As SsfProductParams) As Boolean
    Try
      Select Case _setupsIni.Params.Secon.Handling
        Case SetupsIni2.SeconHandling.NoParameter
          Select Case ssfProduct.Secon.Handling
            Case SetupsIni2.SeconHandling.NoParameter
              Return False
            Case SetupsIni2.SeconHandling.None
              Return False
            Case SetupsIni2.SeconHandling.Rahmensetup
              Return True
            Case SetupsIni2.SeconHandling.ProductSetup
              Return True
            Case Else
              Return False
          End Select
        Case SetupsIni2.SeconHandling.None
          Select Case ssfProduct.Secon.Handling
            Case SetupsIni2.SeconHandling.NoParameter
              Return False
            Case SetupsIni2.SeconHandling.None
              Return False
            Case SetupsIni2.SeconHandling.Rahmensetup
              Return True
            Case SetupsIni2.SeconHandling.ProductSetup
              Return True
            Case Else
              Return False
          End Select
        Case SetupsIni2.SeconHandling.Rahmensetup
          Select Case ssfProduct.Secon.Handling
            Case SetupsIni2.SeconHandling.NoParameter
              Return True
            Case SetupsIni2.SeconHandling.None
              Return False
            Case SetupsIni2.SeconHandling.Rahmensetup
              Return True
            Case SetupsIni2.SeconHandling.ProductSetup
              Return True
            Case Else
              Return False
          End Select
        Case SetupsIni2.SeconHandling.ProductSetup
          Select Case ssfProduct.Secon.Handling
            Case SetupsIni2.SeconHandling.NoParameter
              Return True
            Case SetupsIni2.SeconHandling.None
              Return False
            Case SetupsIni2.SeconHandling.Rahmensetup
              Return True
            Case SetupsIni2.SeconHandling.ProductSetup
              Return True
            Case Else
              Return False
          End Select
        Case Else
          Return False
      End Select
    Catch ex As Exception
      PrintLogError(ex, "")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Marks the current product as failed in the list and in the failure summary. It returns True
  ''' only for a critical unit that was started but failed, outside an uninstall-only run; in that
  ''' case it also sets _IsOkToClose. isFailedSetup is only read.
  ''' </summary>
  Private Function SetCaptionDontSucceeded(Optional ByRef isFailedSetup As Boolean = False) As Boolean
    Try
      Dim isCritical = False

      If Not Me._ssfProductActual.DuringInstall.HideInstallList Then
        If Me._dcInstallation IsNot Nothing Then
          Me._dcInstallation.InstallList.PositionFailed()
        End If

        Me._ssfProductActual.DuringInstall.InstallationComment = Me._resources.GetResource(
          Resources.ResourceId.Installationfailed)
        Me._ssfProductActual.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.ErrorIcon
      End If

      ' Appends an indented title line to the failure summary regardless of install type,
      ' visibility or criticality.
      PublicVariable.PSetupsFailed += ("   " & Me._ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine)

      Dim logMsg = "SetupFailed=" & Me._ssfProductActual.ActualLanguageDepent.Title &
                   " SSFCode=" & Me._ssfProductActual.Unit.SsfCode
      PrintLog(logMsg, True)

      ' Uninstall-only runs skip both the start-failure message and the critical check, so they
      ' always return False.
      If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
        ' isFailedSetup means the program could not be started. It takes precedence, so the
        ' critical-unit check is skipped.
        If isFailedSetup Then
          If Not PCommandline.InvisibleMode Then
            Show(Me._setupFailedMessage & Environment.NewLine & Me._runningSetupFileName, "", OkOnly, MessageBoxIcon.Error, OkOnly)
          End If

          logMsg = "Error: Could not start program: " & _runningSetupFileName
          PrintLog(logMsg, True)
        Else
          ' Logs the install type as its numeric value.
          logMsg = "Critical message = " & CInt(PublicVariable.PInstallType)
          PrintLog(logMsg, True)

          If Me._ssfProductActual.DuringInstall.IsCriticalUnit Then
            ' The message box appears only when the run is interactive and not under SMC control.
            ' Under SMC control the same text goes to WriteError instead.
            If Not PCommandline.InvisibleMode Then
              If Not PCommandline.UnderSmcControl Then
                Show(Me._criticalComponentFailedMessage1 & Environment.NewLine & Me._ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine &
                     Me._criticalComponentFailedMessage2, "", OkOnly, MessageBoxIcon.Error, OkOnly)
              End If
            End If

            If PCommandline.UnderSmcControl Then
              logMsg = "Critical component: " & Me._criticalComponentFailedMessage1 & " " & Me._ssfProductActual.ActualLanguageDepent.Title & ". " & Me._criticalComponentFailedMessage2
              InterfaceFor.SilentModeUnicode.WriteError(logMsg, "", True)
            End If

            logMsg = "CriticalComponent: " & Me._criticalComponentFailedMessage1 & Environment.NewLine &
                     Me._ssfProductActual.ActualLanguageDepent.Title & Environment.NewLine & Me._criticalComponentFailedMessage2
            PrintLog(logMsg, True)

            Me._IsOkToClose = True
            isCritical = True
          End If
        End If
      End If

      Return isCritical
    Catch ex As Exception
      PrintLogError(ex, "")
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Writes Client and SetupLanguage under the shared-tools CompSetup key, in the view chosen by
  ''' is64Bit. If writing Client throws, neither the log lines nor SetupLanguage are written. The
  ''' exception is only logged.
  ''' </summary>
  Private Sub SetComponentInterface(ByRef is64Bit As Boolean, ByRef setupLanguage As String)
    Dim registry2 = New Registry(Registry.RegView.ModeSameAsApplication)

    Try
      registry2.SetRegPath(Registry.KnownRegPath.SiemensSharedToolsCompSetup)

      registry2.SetRegView(is64Bit)
      registry2.SetValue(Registry.KnownRegStringValue.Client, "RAHMENSETUP")

      Dim logMsg = " Component Interface:"
      PrintLog(logMsg, True)
      logMsg = "      Is64Bit=" & is64Bit
      PrintLog(logMsg, True)
      logMsg = "      Client=Rahmensetup"
      PrintLog(logMsg, True)

      registry2.SetValue(Registry.KnownRegStringValue.SetupLanguage, setupLanguage)
      logMsg = "      SetupLanguage=" & setupLanguage
      PrintLog(logMsg, True)
    Catch ex As Exception
      PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Runs only when both the Key and the Value are non-empty. It writes PackVersion under the
  ''' Windows uninstall root in the 32-bit view, and on a 64-bit OS also in the 64-bit view. That
  ''' leaves _registry in the 64-bit view, so later users of _registry should set their own view.
  ''' </summary>
  Private Sub SetRegistryPackVersionKey()
    Try
      If Not String.IsNullOrEmpty(_setupsIni.Params.Bundle.PersistVersionItems.Key) AndAlso
         Not String.IsNullOrEmpty(_setupsIni.Params.Bundle.PersistVersionItems.Value) Then
        Dim logMsg = "Set Packversion"
        PrintLogHeader(logMsg, False)

        logMsg = " RegKey=" & _setupsIni.Params.Bundle.PersistVersionItems.Key &
                 " Value=" & _setupsIni.Params.Bundle.PersistVersionItems.Value
        PrintLog(logMsg, True)
        _registry.SetRegView(False)
        _registry.SetRegPath(_setupsIni.Params.Bundle.PersistVersionItems.Key, RegistryEx.MsiRootKey.HklmSoftwareMicrosoftWindowsCurrentVersionUninstall)
        _registry.SetValue("PackVersion", _setupsIni.Params.Bundle.PersistVersionItems.Value)

        If PublicInstances.POsExtensions.Is64BitOs Then
          logMsg = " RegKey 64Bit=" & _setupsIni.Params.Bundle.PersistVersionItems.Key &
                   " Value=" & _setupsIni.Params.Bundle.PersistVersionItems.Value
          PrintLog(logMsg, True)

          ' The path is set again after switching the view, so the same key name is opened in the
          ' 64-bit view.
          _registry.SetRegView(True)
          _registry.SetRegPath(_setupsIni.Params.Bundle.PersistVersionItems.Key, RegistryEx.MsiRootKey.HklmSoftwareMicrosoftWindowsCurrentVersionUninstall)
          _registry.SetValue("PackVersion", _setupsIni.Params.Bundle.PersistVersionItems.Value)
        End If
      End If
    Catch ex As Exception
      PrintLogError(ex, "")
    End Try
  End Sub

#End Region
End Class
End Namespace
