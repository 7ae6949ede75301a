' Reads one product's version, component, uninstall, install-path, disk-space and display-name
' settings from the parameter INI file and the Windows registry into the shared _ssfProduct
' object, and derives its install state, term flags and destination path from them. Many readers
' first set IniFile.SectionName, and others read from whatever section is already active, so the
' order in which the caller runs them decides which section each key comes from. Numbered keys
' (prefix1, prefix2, …) are read in loops that stop at the first missing number. Most settings are
' stored twice: the raw INI string in OriginalValue and the typed value on the product. Each
' method logs and swallows its exceptions, so a failure leaves _ssfProduct only partly filled and
' does not stop the caller.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.DisplayDialog
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Options
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Products
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.SystemComponents

Namespace ParameterFiles
Partial Public NotInheritable Class SsfProducts
  Implements ISsfFiles


#Region "Instance members"

#End Region 'Instance members

#Region "public"

  ''' <summary>
  ''' Does anything only when the setup template enables the eight-digit version check and the
  ''' version INI supplies a release string. In that case the build is replaced by that release, and
  ''' ActionVersion8Digits then redirects the registry lookup.
  ''' </summary>
  Private Sub ActionsVersion()
    Try
      If _mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits Then
        If Not String.IsNullOrEmpty(_ssfProduct.VersionIni.Release) Then
          CommonFunction.PrintLog("CheckVersion8Digits->Change build to " & _ssfProduct.VersionIni.Release, True)
          _ssfProduct.Build = _ssfProduct.VersionIni.Release
          ActionVersion8Digits()
        End If
      End If
    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  Private Sub ActionVersion8Digits()
    ' One Registry instance serves every item, so both its path and its view are set again on each
    ' pass.
    Dim registry As New Registry(Registry.RegView.ModeSameAsApplication)
    Dim ssfProductVersionItem As SsfProductVersionItem
    Try
      ' Looks for a "Release" subkey under each version item's path, in that item's own 32- or
      ' 64-bit view. The first item whose subkey has values is switched to read the "Release" key
      ' with underscore cutting off, and the loop stops there, so later items keep their settings.
      ' If no item matches, nothing changes.
      For i As Integer = 0 To _ssfProduct.ListProductVersion.Count - 1
        ssfProductVersionItem = _ssfProduct.ListProductVersion(i)
        registry.SetRegPath(New String() {ssfProductVersionItem.RegPath, "Release"})
        registry.SetRegView(ssfProductVersionItem.Reg64Bit)
        If registry.HasValues() Then
          CommonFunction.PrintLog("CheckVersion8Digits->Change RegKey to Release", True)
          ssfProductVersionItem.RegKey = "Release"
          CommonFunction.PrintLog("CheckVersion8Digits->Change RegValueCutUnderline to False", True)
          ssfProductVersionItem.RegValueCutUnderline = False
          Exit For
        End If
      Next
    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Checks the 32-bit view first and tries the 64-bit view only on a 64-bit OS when the key was
  ''' not found. The registry is passed ByRef, so the caller keeps the view that was checked last.
  ''' is64Bit reports that view, so on a 64-bit OS where the key exists in neither view, it ends
  ''' True while the result is False.
  ''' </summary>
  Private Function CheckKeyExistAlso64Bit(ByRef registry As Registry, ByRef is64Bit As Boolean) As Boolean

    Dim keyExist As Boolean = False
    Try
      registry.SetRegView(False)
      keyExist = registry.KeyExists()
      is64Bit = False
      If PublicInstances.POsExtensions.Is64BitOs AndAlso Not keyExist Then
        registry.SetRegView(True)
        keyExist = registry.KeyExists()
        is64Bit = True
      End If
      Return keyExist
    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Sets the product's term flags from one of two sources. If a client check INI is loaded, its
  ''' per-product message decides. Otherwise the product's own checks decide. A platform filter for
  ''' components can afterwards only turn IsCheckTerm off.
  ''' </summary>
  Private Sub CheckTermsAndOsTerms()

    Dim message As String = String.Empty

    Try

      If _mainTemplateData.CheckClientIni IsNot Nothing Then
        ' NOTE: From setup.ini STC generation (terms.ini language independent)
        If PublicInstances.PCommandline.UnderSmcControl _
            AndAlso (String.Equals(_ssfProduct.ProductCode, "SMA", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(_ssfProduct.ProductCode, "SMMC", StringComparison.OrdinalIgnoreCase)) Then
          ' Under the command-line control flag, the two listed product codes (compared
          ' case-insensitively) skip the INI lookup, and their term check is simply off.
          _ssfProduct.IsCheckTerm = False
        Else
          message = _mainTemplateData.CheckClientIni.GetProductTermMessage(_ssfProduct.ProductCode)
          ' A non-empty message means the product fails the check. The message is expected to hold
          ' at least two ';'-separated fields, and the second becomes TermMessage; for example
          ' "X;Some text" gives "Some text".
          If Not String.IsNullOrEmpty(message) Then
            _ssfProduct.IsCheckTerm = False
            _ssfProduct.SetupDependRegValueExist = True
            Dim array As String() = Split(message, ";", -1, CompareMethod.Text)
            _ssfProduct.TermMessage = array(1)
          Else
            ' An empty message passes the term, OS-term and NotAus checks together.
            _ssfProduct.IsCheckTerm = True
            _ssfProduct.IsCheckOsTerm = True
            _ssfProduct.IsCheckNotAus = True
          End If
        End If

      Else
        ' All four checks are always evaluated, because each call runs before any result is
        ' combined. CheckNotAus receives the current language's code page as an integer.
        _ssfProduct.IsCheckTermLogic = _ssfProduct.CallCheckTermsLogic()
        _ssfProduct.IsCheckTerm = _ssfProduct.CallCheckTerms()
        _ssfProduct.IsCheckOsTerm = _ssfProduct.CheckOsTerms()
        _ssfProduct.IsCheckNotAus = _ssfProduct.CheckNotAus(
                                        CInt(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.CodePage,
                                                                           RsEnums.LanguageAvailableId.None)))
        ' These three guarded assignments together make IsCheckTerm the logical AND of all four
        ' results.
        If _ssfProduct.IsCheckTerm Then _ssfProduct.IsCheckTerm = _ssfProduct.IsCheckOsTerm
        If _ssfProduct.IsCheckTerm Then _ssfProduct.IsCheckTerm = _ssfProduct.IsCheckNotAus
        If _ssfProduct.IsCheckTerm Then _ssfProduct.IsCheckTerm = _ssfProduct.IsCheckTermLogic
      End If

      ' The global flag latches: once any product sets it True, later products cannot set it back
      ' to False.
      If Not PublicVariable.PIsShowTermInstallationProduct Then
        PublicVariable.PIsShowTermInstallationProduct = _ssfProduct.ShowTermDialog
      End If
      ' Applies only to components whose OSPlatform is non-zero. Bit32 needs an x86 OS, Wow32
      ' needs an x64 OS, and Bit64 rejects x86. Any other value leaves the flag as it is.
      If _ssfProduct.FileType = SsfProduct.FileTypes.Component AndAlso _ssfProduct.ComponentOsPlatform <> 0 Then

        If _ssfProduct.ComponentOsPlatform = SsfProduct.SsfComponentOsPlatform.Bit32 Then

          If PublicInstances.POsExtensions.OsArchitectur <> OsEnums.OsArchitectur.X86 Then
            _ssfProduct.IsCheckTerm = False
          End If
        ElseIf _ssfProduct.ComponentOsPlatform = SsfProduct.SsfComponentOsPlatform.Wow32 Then

          If PublicInstances.POsExtensions.OsArchitectur <> OsEnums.OsArchitectur.X64 Then
            _ssfProduct.IsCheckTerm = False
          End If
        ElseIf _ssfProduct.ComponentOsPlatform = SsfProduct.SsfComponentOsPlatform.Bit64 Then

          If PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X86 Then
            _ssfProduct.IsCheckTerm = False
          End If
        End If
      End If

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' ActionsVersion runs first, so the build and the registry items are already adjusted before the
  ''' install state, icons and newer-installation action are worked out.
  ''' </summary>
  Private Sub CheckVersionsSection()
    Dim ssfFilesVersion As New SSFFiles.SsfFilesVersion
    Try

      ActionsVersion()

      If _ssfProduct.VersionType = SSFFiles.SsfProducts2.SsfProductParams.InstallStatus.NotInstalled Then
        ' Set _alreadyInstalled to false when not installed to avoid an Update instead of an Installation (Version could be higher than the install version)
        _ssfProduct.AlreadyInstalled = False
      End If

      GetIcons()
      GetActionExistNewerInstallation()

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' If the shared SQL instance list holds at least one 64-bit instance, every 32-bit instance is
  ''' removed from it. For example, A(64), B(32), C(32) leaves only A. A list holding only 32-bit
  ''' instances stays unchanged.
  ''' </summary>
  Private Sub CheckSQL64BitPiority()
    Dim at64Bit As Boolean
    Dim instanceNames As New List(Of String)
    Try
      For Each item As String In PublicInstances.PSqlDialogInfos.ListInstanzNames.Keys
        ' Stops scanning at the first 64-bit instance, because at64Bit then stays True and the
        ' loop exits on the next pass.
        If Not at64Bit Then
          at64Bit = PublicInstances.PSqlDialogInfos.ListInstanzNames(item).Sql64Bit
        Else
          Exit For
        End If
      Next item
      'If both a 64bit and a 32bit version of
      'sql exist, the 64bit version has priority to be installed or updated.
      If at64Bit Then
        ' Names are collected first and removed afterwards, because removing entries from the
        ' dictionary while enumerating its Keys would invalidate the enumeration.
        For Each item As String In PublicInstances.PSqlDialogInfos.ListInstanzNames.Keys
          If Not PublicInstances.PSqlDialogInfos.ListInstanzNames(item).Sql64Bit Then
            instanceNames.Add(item)
          End If
        Next
        If instanceNames.Count > 0 Then
          For Each instanceName As String In instanceNames
            PublicInstances.PSqlDialogInfos.ListInstanzNames.Remove(instanceName)
          Next
        End If
      End If

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  Private Sub GetComponentNeedSection()
    Try
      ' Leaves SectionName set to the ComponentNeed section for whichever reader runs next.
      IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.ComponentNeed)
      IniFile.GetSectEntriesEx2(_ssfProduct.ListComponentNeed)
      _ssfProduct.OriginalValue.ListComponentNeed = _ssfProduct.ListComponentNeed

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' An OSPlatform of 0, which is also the default, turns off the platform filter in
  ''' CheckTermsAndOsTerms. HasNoClientUninstall defaults to True and InstallDirect to False.
  ''' </summary>
  Private Sub GetComponentSection()
    Try
      IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Component)
      _ssfProduct.OriginalValue.ComponentOsPlatform = IniFile.GetString("OSPlatform", "0", False)
      _ssfProduct.ComponentOsPlatform = CType(IniFile.GetInt("OSPlatform", 0), SsfProduct.SsfComponentOsPlatform)
      _ssfProduct.OriginalValue.ComponentRegKeyName = IniFile.GetString("RegKeyName", String.Empty, False)
      _ssfProduct.ComponentRegKeyName = IniFile.GetString("RegKeyName", String.Empty, False)
      _ssfProduct.OriginalValue.ComponentHasNoClientUninstall = IniFile.GetString("HasNoClientUninstall", "True", False)
      _ssfProduct.ComponentHasNoClientUninstall = IniFile.GetBoolean("HasNoClientUninstall", True)
      _ssfProduct.OriginalValue.ComponentInstallDirect = IniFile.GetString("InstallDirect", "False", False)
      _ssfProduct.ComponentInstallDirect = IniFile.GetBoolean("InstallDirect", False)

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  Private Sub GetComponentToUninstall()
    Dim componentToUninstall As String = String.Empty
    Dim number As Integer = 1
    Try
      IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.General)
      ' Reads numbered keys starting at 1 until the first one that is missing or empty, so a gap
      ' ends the list; for example, key 3 is never read if key 2 is absent.
      Do
        componentToUninstall = IniFile.GetString(ListSsfProductString(SsfProductStrings.General_ComponentToUninstall) & number,
                                                 String.Empty, False)
        If Not String.IsNullOrEmpty(componentToUninstall) Then
          _ssfProduct.OriginalValue.ListComponentToUninstall.Add(componentToUninstall)
          ' The working list holds the value in invariant upper case for case-insensitive
          ' matching, while OriginalValue keeps the text exactly as written.
          _ssfProduct.ListComponentToUninstall.Add(componentToUninstall.ToUpperInvariant())
        End If
        number += 1
      Loop While Not String.IsNullOrEmpty(componentToUninstall)


    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Does not set a section, so it reads from whatever section the caller made active. Each
  ''' numbered criterion N is paired with its "N" &amp; "Path" key, and reading stops at the first
  ''' empty criterion. GetDestPath later uses each pair as Value and Value2.
  ''' </summary>
  Private Sub GetDefaultPathCriterium()
    Dim defaultPathCriteriumZ As String = String.Empty
    Dim defaultPathCriteriumPath As String = String.Empty
    Dim number As Integer = 1
    Try
      Do
        defaultPathCriteriumZ = IniFile.GetString(ListSsfProductString(SsfProductStrings.DefaultPathCriterium) & number,
                                                  String.Empty, False)
        If Not String.IsNullOrEmpty(defaultPathCriteriumZ) Then
          defaultPathCriteriumPath =
            IniFile.GetString(ListSsfProductString(SsfProductStrings.DefaultPathCriterium) & number & "Path",
                              String.Empty, False)
          _ssfProduct.OriginalValue.ListDefaultPathCriterium.Add(New KeyValuePair(Of String, String)(
            defaultPathCriteriumZ, defaultPathCriteriumPath))
          _ssfProduct.AddDefaultPathCriterium(defaultPathCriteriumZ, defaultPathCriteriumPath)
        End If
        number += 1
      Loop While Not String.IsNullOrEmpty(defaultPathCriteriumZ)

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Reads keys suffixed number_i; for example, number 2 reads prefix2_1, prefix2_2 and so on until
  ''' the first missing registry path. An entry that has a path but no key is skipped. The first
  ''' entry with both sets the product's uninstall path, key and expected value. If the value read
  ''' from HKLM differs from the expected value (case-insensitive), it clears the DisplayName that
  ''' GetDisplayName has just set.
  ''' </summary>
  Private Sub GetDeinstallExtension(number As Integer)
    Dim actionRegPath As String = String.Empty
    Dim actionRegKey As String = String.Empty
    Dim destinationDfad As String = String.Empty
    Dim i As Integer = 1
    Try
      Do
        actionRegPath =
          IniFile.GetString(ListSsfProductString(SsfProductStrings.DeinstallRegPath) & number & "_" & i,
                            String.Empty, False)
        If Not String.IsNullOrEmpty(actionRegPath) Then
          actionRegKey =
            IniFile.GetString(ListSsfProductString(SsfProductStrings.DeinstallRegKey) & number & "_" & i,
                              String.Empty, False)
          If Not String.IsNullOrEmpty(actionRegKey) Then
            _ssfProduct.DeinstallRegPath = actionRegPath
            _ssfProduct.DeinstallRegKey = actionRegKey
            _ssfProduct.DeinstallExpectedValue =
              IniFile.GetString(ListSsfProductString(SsfProductStrings.DeinstallExpectedValue) & number & "_" & i,
                                String.Empty, False)
            _registry.SetRegPath(actionRegPath, RegistryEx.MsiRootKey.LocalMachine)
            destinationDfad = _registry.GetValue(Of String)(actionRegKey, CType(Nothing, String))
            If Not String.Equals(_ssfProduct.DeinstallExpectedValue, destinationDfad, StringComparison.OrdinalIgnoreCase) Then _ssfProduct.DisplayName = String.Empty
            Exit Do
          End If
        End If
        i += 1
      Loop While Not String.IsNullOrEmpty(actionRegPath)

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Takes the registry default path when one is found and uses it unchanged. Otherwise it builds
  ''' the path from the criteria, the product default path or the setups INI default, then adds a
  ''' drive and trims a trailing backslash. Both branches set AlreadyInstalled to True.
  ''' </summary>
  Private Sub GetDestPath()
    Dim regValue As String = String.Empty
    Dim displayName As String = String.Empty
    Dim pcn As String
    Dim hasConstantPath As Boolean
    Try

      GetRegDefaultDestPath()
      If String.IsNullOrEmpty(_ssfProduct.RegDefaultDestPath) Then
        ' Analyze the registry entries to get the installation path

        If _ssfProduct.ListDefaultPathCriterium.Count = 0 Then
          regValue = _ssfProduct.DefaultPath
        Else

          For i As Integer = 0 To _ssfProduct.ListDefaultPathCriterium.Count - 1
            ' Each criterion value must have exactly four ';' fields: a key path, a subkey, a
            ' value name and an expected value. The key read is field0\field1 under HKLM. The
            ' first criterion whose registry value equals field3 supplies its Value2 as the path.
            Dim splitText As String() = _ssfProduct.ListDefaultPathCriterium(i).Value.Split(CType(";", Char))
            If splitText.Length - 1 = 3 Then
              Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
              reg.SetRegPath(String.Format("{0}\{1}", splitText(0), splitText(1)), RegistryEx.MsiRootKey.LocalMachine)
              displayName = reg.GetValue(Of String)(splitText(2), CType(Nothing, String))

              If displayName = splitText(3) Then
                regValue = _ssfProduct.ListDefaultPathCriterium(i).Value2
                Exit For
              End If
            Else
              ' A malformed criterion is logged and falls back to DefaultPath at once, so criteria
              ' listed after it are never checked.
              Dim p As String
              p = PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.MessageStart) &
                  " Defaultpath Criterium is written in wrong format."
              CommonFunction.PrintLog(p, True)
              p = "DefaultPathCriterium" & i & "=" & _ssfProduct.ListDefaultPathCriterium(i).ToString()
              CommonFunction.PrintLog(p, True)
              CommonFunction.PrintLog(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.MessageEnd), True)
              regValue = _ssfProduct.DefaultPath
              Exit For
            End If
          Next
          ' When no criterion matches, DefaultPath is used.
          If String.IsNullOrEmpty(regValue) Then
            regValue = _ssfProduct.DefaultPath
          End If
        End If


        _ssfProduct.AlreadyInstalled = True

        ' Only when the path is still empty and the setups INI defines a default install path:
        ' placeholders in that path are resolved, the path is normalized, and the product's path
        ' extension is appended.
        If String.IsNullOrEmpty(regValue) AndAlso Not String.IsNullOrEmpty(_setupsIni.Params.Product.DefaultInstallPath) Then

          pcn = _setupsIni.Params.Product.DefaultInstallPath
          hasConstantPath = False
          regValue = FileDisk.NormalizePath(Placeholder2.CheckForPlaceholder(pcn, hasConstantPath)) &
                         _ssfProduct.DefaultPathExtension

        Else
          ' A path without ':' is treated as having no drive and gets the system drive put in
          ' front, with a leading backslash dropped first; for example, "\Apps\X" becomes
          ' PSystemDrive & "Apps\X".
          If regValue.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
            If regValue.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
              regValue = PublicVariable.PSystemDrive & regValue.Substring(1, regValue.Length - 1)
            Else
              regValue = PublicVariable.PSystemDrive & regValue
            End If
          End If
        End If

        _ssfProduct.DestPath = regValue

        ' Set default drive in SSFprodukt
        If Not regValue.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
          _ssfProduct.DestDrive = regValue.Substring(0, 2)
        End If
        ' Removes one trailing backslash, so "D:\App\" becomes "D:\App".
        If _ssfProduct.DestPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
          _ssfProduct.DestPath = _ssfProduct.DestPath.Substring(0, _ssfProduct.DestPath.Length - 1)
        End If
      Else
        ' Set _alreadyInstalled to true if a value for InstallationPath can be found in one of the Keys in setups.ini/ssf file
        _ssfProduct.AlreadyInstalled = True
        _ssfProduct.DestPath = _ssfProduct.RegDefaultDestPath
      End If

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  Private Sub GetDiskSpaceDestDrv()
    Try
      ' The first read uses the section that is active on entry. The same key is then read from
      ' sections A to Q of the common data, so SectionName is left at SectionQ afterwards. Values
      ' that are missing or not numeric give 0.
      _ssfProduct.OriginalValue.DiskSpaceDestDrv = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrv = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)

      IniFile.SectionName = _ssfCommon.SectionA
      _ssfProduct.OriginalValue.DiskSpaceDestDrvA = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvA = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionB
      _ssfProduct.OriginalValue.DiskSpaceDestDrvB = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvB = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionC
      _ssfProduct.OriginalValue.DiskSpaceDestDrvC = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvC = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionD
      _ssfProduct.OriginalValue.DiskSpaceDestDrvD = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvD = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionE
      _ssfProduct.OriginalValue.DiskSpaceDestDrvE = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvE = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionJ
      _ssfProduct.OriginalValue.DiskSpaceDestDrvJ = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvJ = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionK
      _ssfProduct.OriginalValue.DiskSpaceDestDrvK = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvK = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionP
      _ssfProduct.OriginalValue.DiskSpaceDestDrvP = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvP = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)
      IniFile.SectionName = _ssfCommon.SectionQ
      _ssfProduct.OriginalValue.DiskSpaceDestDrvQ = IniFile.GetString(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), "0", False)
      _ssfProduct.DiskSpaceDestDrvQ = IniFile.GetInt(ListSsfProductString(SsfProductStrings.DiskSpaceDestDrv), 0)

      ' Copies the available languages and the default language section from the common data.
      _ssfProduct.AvailableLanguages = _ssfCommon.AvailableLanguages
      _ssfProduct.LanguageSectionDefault = _ssfCommon.SectionX

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' If DeinstallKey is already set, only that uninstall entry is looked up, and no numbered keys
  ''' or extension are read. Otherwise numbered DeinstallKey entries are tried in order, and the
  ''' first whose uninstall entry has a DisplayName wins. DeinstallKey is overwritten with each
  ''' candidate, so a search that finds nothing leaves it set to the last non-empty one.
  ''' </summary>
  Private Sub GetDisplayName()
    Dim displayName As String = String.Empty
    Dim includedComponent As String = String.Empty
    Dim number As Integer = 1
    Try
      If Not String.IsNullOrEmpty(_ssfProduct.DeinstallKey) Then
        _registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, New String() {_ssfProduct.DeinstallKey})
        displayName = _registry.GetValue(Registry.KnownRegStringValue.DisplayName, CType(Nothing, String))
        If Not String.IsNullOrEmpty(displayName) Then
          _ssfProduct.DisplayName = displayName
          _ssfProduct.DeinstallName = _ssfProduct.DeinstallKey
        End If
      Else
        Do
          includedComponent = IniFile.GetString(ListSsfProductString(SsfProductStrings.DeinstallKey) & number,
                                                String.Empty, False)
          If Not String.IsNullOrEmpty(includedComponent) Then
            _ssfProduct.DeinstallKey = includedComponent
            _registry.SetRegPath(Registry.KnownRegPath.WindowsUninstall, New String() {includedComponent})
            displayName = _registry.GetValue(Registry.KnownRegStringValue.DisplayName, CType(Nothing, String))
            If Not String.IsNullOrEmpty(displayName) Then
              _ssfProduct.DisplayName = displayName
              _ssfProduct.DeinstallName = includedComponent
              ' The MsiExec, IgnoreCommandline and Param values for the matched number use the
              ' product's current values as defaults, so missing keys keep those settings.
              _ssfProduct.DeinstallMsiExec =
                IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.DeinstallMsiExec) & number,
                                   _ssfProduct.DeinstallMsiExec)
              _ssfProduct.DeinstallIgnoreCommandLine =
                IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.DeinstallIgnoreCommandline) & number,
                                   _ssfProduct.DeinstallIgnoreCommandLine)
              _ssfProduct.DeinstallParam =
                IniFile.GetString(ListSsfProductString(SsfProductStrings.DeinstallParam) & number, _ssfProduct.DeinstallParam,
                                  False)

              ' Runs after DisplayName is set, because the extension check may clear it again.
              GetDeinstallExtension(number)
              Exit Do
            End If
          End If
          number += 1
        Loop While Not String.IsNullOrEmpty(includedComponent)
      End If

    Catch ex As Exception
      CommonFunction.PrintLogError(ex, "")
    End Try
  End Sub

#End Region 'public
End Class
End Namespace
