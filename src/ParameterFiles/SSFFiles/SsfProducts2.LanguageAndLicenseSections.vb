' Copies one parsed SSF product description from _activeProductData into the runtime product
' object _activeProduct, one section per method. Each Ini…Section method skips its section when
' the source part is Nothing, copies or maps its fields, and logs any exception instead of
' rethrowing, so assignments made before a failure stay in place. License handling, install type
' and language codes are matched case-insensitively and fall back to a default on unknown input.
' The language step builds one SectionLanguageDependent per language present, records their letter
' codes and then selects the active section from the global default language. Update dependencies
' are read from a bundle XML table filtered by SSF code and target bitness.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles.ProductData
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports System.Data
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace ParameterFiles.SSFFiles

  Partial Public Class SsfProducts2
    Inherits SsfBaseFunctions
    Implements Interfaces.ISsfFiles



#Region "Ini File"

    ''' <summary>
    ''' When the source has no OpfileEntries section, ListOpfileEntries keeps whatever it already
    ''' held.
    ''' </summary>
    Private Sub IniOPFileEntriesSection()
      Try
        If _activeProductData.OpfileEntries IsNot Nothing Then
          _activeProduct.ListOpfileEntries = _activeProductData.OpfileEntries.ListOpfileEntries
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub

    ''' <summary>
    ''' Copies four OPFile fields into the existing _activeProduct.OPFile object; if that object
    ''' were Nothing, the exception is logged and the remaining fields stay unset.
    ''' </summary>
    Private Sub IniOPFileSection()
      Try
        If _activeProductData.OPFile IsNot Nothing Then

          _activeProduct.OPFile.AddInstLang = _activeProductData.OPFile.AddInstLang
          _activeProduct.OPFile.OPFileFullPath = _activeProductData.OPFile.OPFileFullPath
          _activeProduct.OPFile.RSInstallVersion = _activeProductData.OPFile.RSInstallVersion
          _activeProduct.OPFile.SetupMode = _activeProductData.OPFile.SetupMode

        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub

    Private Sub IniNotStartOnEndExeSection()
      Try
        If _activeProductData.NotStartOnEndExe IsNot Nothing Then
          _activeProduct.ListNotStartOnEndExe = _activeProductData.NotStartOnEndExe.ListNotStartOnEndExe
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub
    ''' <summary>
    ''' Only EstimatedTime and ProgramDiskspace are taken over, into the existing Measurement
    ''' object.
    ''' </summary>
    Private Sub IniMeasurementSection()
      Try
        If _activeProductData.Measurement IsNot Nothing Then
          _activeProduct.Measurement.EstimatedTime = _activeProductData.Measurement.EstimatedTime
          _activeProduct.Measurement.ProgramDiskspace = _activeProductData.Measurement.ProgramDiskspace
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub
    ''' <summary>
    ''' Appends every entry to the current LicenseXML with no separator, so entries "&lt;a&gt;" and
    ''' "&lt;/a&gt;" give "&lt;a&gt;&lt;/a&gt;"; running it twice on the same product would append
    ''' the list a second time.
    ''' </summary>
    Private Sub IniLicenseXMLSection()
      Try
        If _activeProductData.LicenseXML IsNot Nothing Then
          For Each lic As String In _activeProductData.LicenseXML.ListLicenseXML
            _activeProduct.LicenseXML += lic
          Next
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub
    Private Sub IniLicenseSection()
      Try
        If _activeProductData.License IsNot Nothing Then
          _activeProduct.License.ShowMsgNewLicense = _activeProductData.License.ShowMsgNewLicense

          ' A Handling of Nothing throws on ToLowerInvariant; the catch logs it and LicenseKeyName
          ' below is then left unset. Matching ignores case, so "OnlyRS" and "onlyrs" both give
          ' OnlyRS, and both empty and unknown values end as None, the unknown ones with a logged
          ' warning.
          Select Case _activeProductData.License.Handling.ToLowerInvariant
            Case "none", ""
              _activeProduct.License.Handling = LicenseManagerHandling.None
            Case "onlyrs"
              _activeProduct.License.Handling = LicenseManagerHandling.OnlyRS
            Case "rsandproduct"
              _activeProduct.License.Handling = LicenseManagerHandling.RSAndProduct
            Case "onlyproduct"
              _activeProduct.License.Handling = LicenseManagerHandling.OnlyProduct
            Case Else
              Dim message As String = "Warning: Unknown license handling " & _activeProductData.License.Handling.ToLowerInvariant & " in ssf file " & _activeProductData.FullPath
              CommonFunction.PrintLog(message, True)
              _activeProduct.License.Handling = LicenseManagerHandling.None
          End Select

          ' Set after the Select so it is skipped if the Select throws.
          _activeProduct.License.LicenseKeyName = _activeProductData.License.LicenseKeyName
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub
    ''' <summary>
    ''' Adds one dictionary entry per language present and appends that language's letter in this
    ''' fixed order; German, English and Japanese present give "ABJ". Add throws on a key already in
    ''' ListLanguageDependentSections, and the catch then skips the later languages,
    ''' AvailableLanguages and the active-language selection.
    ''' </summary>
    Private Sub IniLanguageDepentSection()
      Dim availableLanguages As String = String.Empty
      Try
        If _activeProductData.German IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.German, GetSectionLanguageDependent(_activeProductData.German))

          availableLanguages &= "A"
        End If

        If _activeProductData.English IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.English, GetSectionLanguageDependent(_activeProductData.English))

          availableLanguages &= "B"
        End If

        If _activeProductData.French IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.French, GetSectionLanguageDependent(_activeProductData.French))

          availableLanguages &= "C"
        End If

        If _activeProductData.Spanish IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.Spanish, GetSectionLanguageDependent(_activeProductData.Spanish))

          availableLanguages &= "D"
        End If

        If _activeProductData.Italian IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.Italian, GetSectionLanguageDependent(_activeProductData.Italian))

          availableLanguages &= "E"
        End If

        If _activeProductData.Japanese IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.Japanese, GetSectionLanguageDependent(_activeProductData.Japanese))

          availableLanguages &= "J"
        End If

        If _activeProductData.Chinese IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.Chinese, GetSectionLanguageDependent(_activeProductData.Chinese))

          availableLanguages &= "K"
        End If

        If _activeProductData.Taiwanese IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.Taiwanese, GetSectionLanguageDependent(_activeProductData.Taiwanese))

          availableLanguages &= "P"
        End If

        If _activeProductData.Korean IsNot Nothing Then
          _activeProduct.ListLanguageDependentSections.Add(LanguageAvailableId.Korean, GetSectionLanguageDependent(_activeProductData.Korean))

          availableLanguages &= "Q"
        End If

        _activeProduct.AvailableLanguages = availableLanguages

        ' Needed after the loop because each GetSectionLanguageDependent call points
        ' ActualLanguageDepent at its new section, which would otherwise leave the last language
        ' added as the active one.
        _activeProduct.SetActualLanguageDepent(PublicVariable.PDefaultLanguage)
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub
    ''' <summary>
    ''' Builds one language section from its parsed counterpart; on any exception it logs and
    ''' returns a new empty section instead of the partly filled one.
    ''' </summary>
    Private Function GetSectionLanguageDependent(languageDependent As LanguageDependentSection) As SsfProductParams.SectionLanguageDependent
      Dim returnValue As New SsfProductParams.SectionLanguageDependent

      ' Term messages are keyed 1..n in source order, so the first TermMsg gets key 1.
      Dim counter As Integer = 1

      Try
        ' Points the product's active section at the object being built; if an exception follows,
        ' ActualLanguageDepent still refers to this partly filled object while the caller receives
        ' the empty replacement.
        _activeProduct.ActualLanguageDepent = returnValue

        returnValue.Description = languageDependent.Description
        returnValue.LicenseFileUnmodified = languageDependent.LicenseFile
        ' The license file is kept as given, unlike ReadMeFile and SetupFile, which go through
        ' path resolution below.
        returnValue.LicenseFile = returnValue.LicenseFileUnmodified

        For Each setupFileTerm As LanguageDependentSetupFileTerms In languageDependent.ListSetupFileTerm
          returnValue.ListSetupFileTerm.Add(setupFileTerm.SetupFileTerm)
        Next
        For Each termMsg As LanguageDependentTermMsg In languageDependent.ListTermMsg
          returnValue.ListTermMsg.Add(counter, termMsg.TermMsg)
          counter += 1
        Next
        returnValue.MediaID = languageDependent.MediaID

        returnValue.ReadMeFileUnmodified = languageDependent.ReadMeFile
        returnValue.ReadMeFile = SetBundlePathIntoParam(returnValue.ReadMeFileUnmodified)
        returnValue.SetupFileUnmodified = languageDependent.SetupFile
        returnValue.SetupFile = GetSetupFile(returnValue.SetupFileUnmodified)
        ' Trim throws when the parameter string is Nothing, which sends the whole section to the
        ' empty fallback in the catch.
        returnValue.SetupFileParameters = languageDependent.SetupFileParameters.Trim
        returnValue.SetupFileParametersUnmodified = languageDependent.SetupFileParameters.Trim
        returnValue.SetupFile64BitUnmodified = languageDependent.SetupFile64Bit
        returnValue.SetupFile64Bit = GetSetupFile(returnValue.SetupFile64BitUnmodified)
        returnValue.SetupFileParameters64Bit = languageDependent.SetupFileParameters64Bit.Trim
        returnValue.SetupFileParameters64BitUnmodified = languageDependent.SetupFileParameters64Bit.Trim

        ' When only the 64-bit setup resolves to a non-empty value, it and its parameters also
        ' serve as the plain setup; e.g. SetupFile empty and SetupFile64Bit "x64\setup.exe" leave
        ' both pointing to "x64\setup.exe". The test uses the resolved values, so a non-empty
        ' SetupFile that resolves to empty also triggers the fallback.
        If String.IsNullOrEmpty(returnValue.SetupFile) And Not String.IsNullOrEmpty(returnValue.SetupFile64Bit) Then
          returnValue.SetupFileUnmodified = languageDependent.SetupFile64Bit
          returnValue.SetupFile = returnValue.SetupFile64Bit

          returnValue.SetupFileParameters = languageDependent.SetupFileParameters64Bit.Trim
          returnValue.SetupFileParametersUnmodified = languageDependent.SetupFileParameters64Bit.Trim
        End If

        returnValue.TermMsgOS = languageDependent.TermMsgOS
        returnValue.TermMsgWarningOS = languageDependent.TermMsgWarningOS
        returnValue.Title = languageDependent.Title
        returnValue.TitleDialogInstall = languageDependent.TitleDialogInstall.Trim
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")

        returnValue = New SsfProductParams.SectionLanguageDependent

      End Try

      Return returnValue
    End Function
    ''' <summary>
    ''' Copies twelve flags and values one to one; a missing DuringInstall section leaves the
    ''' product's defaults untouched.
    ''' </summary>
    Private Sub IniDuringInstallSection()
      Try
        If _activeProductData.DuringInstall IsNot Nothing Then
          _activeProduct.DuringInstall.ChkEnviromentVariableOrder = _activeProductData.DuringInstall.ChkEnviromentVariableOrder
          _activeProduct.DuringInstall.ChkNetwork = _activeProductData.DuringInstall.ChkNetwork
          _activeProduct.DuringInstall.HideWindow = _activeProductData.DuringInstall.HideWindow
          _activeProduct.DuringInstall.HideWindowInvisibleMode = _activeProductData.DuringInstall.HideWindowInvisibleMode
          _activeProduct.DuringInstall.HideInstallList = _activeProductData.DuringInstall.HideInstallList
          _activeProduct.DuringInstall.IgnoreErrorFastSetups = _activeProductData.DuringInstall.IgnoreErrorFastSetups
          _activeProduct.DuringInstall.IsCriticalUnit = _activeProductData.DuringInstall.IsCriticalUnit
          _activeProduct.DuringInstall.ReturnError = _activeProductData.DuringInstall.ReturnError
          _activeProduct.DuringInstall.ReturnOK = _activeProductData.DuringInstall.ReturnOK
          _activeProduct.DuringInstall.RebootAfterInstall = _activeProductData.DuringInstall.RebootAfterInstall
          _activeProduct.DuringInstall.TermToInstall = _activeProductData.DuringInstall.TermToInstall
          _activeProduct.DuringInstall.ShowDialogWait = _activeProductData.DuringInstall.ShowDialogWait

        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub
    ''' <summary>
    ''' Unlike the other sections, a missing DialogSettings section is reported with a logged
    ''' warning.
    ''' </summary>
    Private Sub IniDialogSettingsSection()
      Try
        If _activeProductData.DialogSettings IsNot Nothing Then

          _activeProduct.DialogSettings.AllowPackageGrayChkBox = _activeProductData.DialogSettings.AllowPackageGrayChkBox
          ' Only "onlyinstall" or "1" select OnlyInstall, and only "onlyupdate" or "2" select OnlyUpdate. Every
          ' other value, including empty, gives None.
          Select Case _activeProductData.DialogSettings.InstallType.ToLowerInvariant
            Case "onlyinstall", "1"
              _activeProduct.DialogSettings.InstallType = SsfProductParams.InstallType.OnlyInstall
            Case "onlyupdate", "2"
              _activeProduct.DialogSettings.InstallType = SsfProductParams.InstallType.OnlyUpdate
            Case Else
              _activeProduct.DialogSettings.InstallType = SsfProductParams.InstallType.None
          End Select

          ' Unknown or empty language codes resolve to English through GetLanguage.
          _activeProduct.DialogSettings.LanguageDefault = GetLanguage(_activeProductData.DialogSettings.LanguageDefault)

          ' The per-product drive selection button is honoured only when the global dialog
          ' settings allow it; otherwise it is forced off whatever the SSF file says.
          If MainTemplateData.Setupsini2.Params.DialogProduct.ShowDriveSelectionButton Then
            _activeProduct.DialogSettings.ShowDriveSelectionButton = _activeProductData.DialogSettings.ShowDriveSelectionButton
          Else
            _activeProduct.DialogSettings.ShowDriveSelectionButton = False
          End If
        Else

          Dim message As String = "Warning: Please parametrize the DialogSettings section in the SSF-File " & _activeProductData.FullPath
          CommonFunction.PrintLog(message, True)
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub

    ''' <summary>
    ''' Maps a language code, ignoring case, to its enum value, e.g. "ZH-TW" gives Taiwanese.
    ''' Japanese is matched by "jp" only. Any other string gives English, while a value of Nothing
    ''' throws, is logged, and returns the enum's default value.
    ''' </summary>
    Private Function GetLanguage(value As String) As LanguageAvailableId
      Dim returnValue As LanguageAvailableId
      Try
        Select Case value.ToLowerInvariant
          Case "de"
            returnValue = LanguageAvailableId.German
          Case "en"
            returnValue = LanguageAvailableId.English
          Case "fr"
            returnValue = LanguageAvailableId.French
          Case "es"
            returnValue = LanguageAvailableId.Spanish
          Case "it"
            returnValue = LanguageAvailableId.Italian
          Case "jp"
            returnValue = LanguageAvailableId.Japanese
          Case "zh-cn"
            returnValue = LanguageAvailableId.Chinese
          Case "zh-tw"
            returnValue = LanguageAvailableId.Taiwanese
          Case "ko"
            returnValue = LanguageAvailableId.Korean
          Case Else
            returnValue = LanguageAvailableId.English

        End Select
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try

      Return returnValue
    End Function
    Private Sub IniUpdateDependenciesSection()
      Try
        ' The boolean selects the 64-bit rows when the unit targets 64-bit and the other rows
        ' otherwise.
        Dim rows As DataRow() = BundleXmlAdapter.GetSSFCodeDataRows(BundleXmlAdapter.DataTableNames.UpdateDependencies, _activeProductData.Unit.SsfCode, CBool(IIf(_activeProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._64Bit, True, False))) ' Bitness-allgemein
        ' Nothing or an empty array adds no dependencies, and ListUpdateDependencies keeps its
        ' current contents.
        If rows IsNot Nothing AndAlso rows.Length > 0 Then
          For i As Integer = 0 To rows.GetUpperBound(0)
            ' Only the third column of each row is kept, converted to text, with rows added in the
            ' order returned.
            _activeProduct.ListUpdateDependencies.Add(rows(i).Item(2).ToString)
          Next
        End If
      Catch ex As Exception
        CommonFunction.PrintLogError(ex, "")
      End Try
    End Sub

#End Region

  End Class

End Namespace
