' Checks and derives settings across the product entries held in ListSsfParams. It picks the SQL
' instance to use, decides which upgradeable products take part in an update and whether a term
' dialog is needed, and builds new product entries for programs started at the end of another
' product's install. It also answers simple queries about licences, languages and the first entry.
' CreateNewSsfParam resolves a path relative to an existing entry and passes that entry's settings
' to CreateNewSsfParam2, which builds the new entry and can register it through AddItem. Results
' go into shared state: PublicInstances.PSqlDialogInfos and each entry's IsPackageItem flag. Every
' method catches and logs exceptions instead of rethrowing.
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces

Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements ISsfFiles

        ''' <summary>
        ''' Gathers SQL requirements from the selected products into PSqlDialogInfos, then reads the
        ''' installed instances and either marks the dialog for display or chooses an instance and
        ''' its bitness automatically. Example: nothing requests the dialog, one instance "A" is
        ''' found and it is not 64-bit, so SelectedInstance becomes "A" and x86 becomes True.
        ''' </summary>
        Public Sub CheckSqlSettings()
            Dim counter As Integer = 0
            Dim isShowSQL As Boolean = False
            Try
                ' The instance key list is rebuilt on each call, so keys from products deselected
                ' since an earlier call do not carry over.
                PublicInstances.PSqlDialogInfos.ListSqlInstanz.Clear()
                ' Because the flag is reset here, the check at the end of the loop depends only on
                ' ShowSqlDialog, and both outcome branches set the flag again.
                Me._isReadSqlInstances = False
                For Each param As SsfProductParams In Me.ListSsfParams.Values
                    If param.Selected Then
                        ' Each selected product with a non-empty default instance overwrites the
                        ' previous one, so the last such product in enumeration order wins.
                        If Not String.IsNullOrEmpty(param.Sql.DefaultInstanceName) Then
                            PublicInstances.PSqlDialogInfos.DefaultInstanceName = param.Sql.DefaultInstanceName
                            CommonFunction.PrintLog("SQL default instance in for loop =" & PublicInstances.PSqlDialogInfos.DefaultInstanceName, True)
                        End If
                        ' Used as a marker that at least one product is selected. It is not
                        ' cleared before the loop, so a True left by earlier code also lets the
                        ' block after the loop run.
                        PublicInstances.PSqlDialogInfos.ShowSqlDialog = True
                        ' Latches to True once any selected product asks for the dialog. Later
                        ' products cannot turn it back off.
                        If isShowSQL = False Then
                            isShowSQL = param.Sql.ShowSQLDialog
                        End If

                        ' Only the first non-empty product name is kept. A name set before this
                        ' call is not replaced, because ProductName is never cleared here.
                        If String.IsNullOrEmpty(PublicInstances.PSqlDialogInfos.ProductName) Then
                            PublicInstances.PSqlDialogInfos.ProductName = param.Sql.ProductName
                        End If
                        ' AddWithExistTest keeps the key list free of duplicates when several
                        ' products name the same instance key.
                        For Each instanz As String In param.Sql.ListInstanzRegKey
                            PublicInstances.PSqlDialogInfos.ListSqlInstanz.AddWithExistTest(instanz)
                        Next
                    End If
                Next
                ' The marker is cleared first, so the dialog is shown afterwards only when the
                ' multi-instance branch sets it again.
                If PublicInstances.PSqlDialogInfos.ShowSqlDialog AndAlso Not _isReadSqlInstances Then
                    PublicInstances.PSqlDialogInfos.ShowSqlDialog = False
                    ' Reads the installed instance names using the setup ini data. The count
                    ' checks below rely on ListInstanzNames being filled by this read and by
                    ' CheckSQL64BitPiority.
                    PublicInstances.PSqlDialogInfos.ExistInstance =
                                PublicInstances.PSqlDialogInfos.ReadSqlInstanceNames(_mainTemplateData.Setupsini2)
                    CheckSQL64BitPiority()
                    If isShowSQL Then
                        ' With the dialog requested and more than one instance available, the user
                        ' chooses, so no instance is selected here.
                        If PublicInstances.PSqlDialogInfos.ListInstanzNames.Count > 1 Then
                            CommonFunction.PrintLog("Show SQL Dialog because it has more than one sql instance", True)
                            PublicInstances.PSqlDialogInfos.ShowSqlDialog = True
                        ElseIf PublicInstances.PSqlDialogInfos.ListInstanzNames.Count = 1 Then
                            ' With exactly one instance there is nothing to choose. x86 is the
                            ' inverse of that entry's Sql64Bit, found through the default indexer
                            ' of PSqlDialogInfos.
                            PublicInstances.PSqlDialogInfos.SelectedInstance =
                                PublicInstances.PSqlDialogInfos.FirstInstanceName
                            PublicInstances.PSqlDialogInfos.x86 =
                                Not PublicInstances.PSqlDialogInfos(PublicInstances.
                                                                    PSqlDialogInfos.SelectedInstance).Sql64Bit
                        Else
                            ' No instance was found, so the configured default name is used and
                            ' x86 is forced to False.
                            PublicInstances.PSqlDialogInfos.SelectedInstance =
                                PublicInstances.PSqlDialogInfos.DefaultInstanceName
                            CommonFunction.PrintLog("SQL selected instance in if loop =" &
                                                    PublicInstances.PSqlDialogInfos.SelectedInstance, True)
                            PublicInstances.PSqlDialogInfos.x86 = False
                        End If
                        _isReadSqlInstances = True
                    Else
                        ' Without a dialog request, several instances are resolved automatically
                        ' by SetSQLInstancePiority instead of asking the user.
                        If PublicInstances.PSqlDialogInfos.ListInstanzNames.Count > 1 Then
                            PublicInstances.PSqlDialogInfos.SetSQLInstancePiority()
                        ElseIf PublicInstances.PSqlDialogInfos.ListInstanzNames.Count = 1 Then
                            PublicInstances.PSqlDialogInfos.SelectedInstance =
                                PublicInstances.PSqlDialogInfos.FirstInstanceName
                            PublicInstances.PSqlDialogInfos.x86 =
                                Not PublicInstances.PSqlDialogInfos(PublicInstances.
                                                                    PSqlDialogInfos.SelectedInstance).Sql64Bit
                        Else
                            ' Same fallback as the dialog branch: the default instance name is
                            ' used, and x86 is False.
                            PublicInstances.PSqlDialogInfos.SelectedInstance =
                                PublicInstances.PSqlDialogInfos.DefaultInstanceName
                            CommonFunction.PrintLog("SQL selected instance in else loop =" &
                                                    PublicInstances.PSqlDialogInfos.SelectedInstance, True)
                            PublicInstances.PSqlDialogInfos.x86 = False
                        End If
                        _isReadSqlInstances = True
                    End If
                    CommonFunction.PrintLog("SQL selected instance=" & PublicInstances.PSqlDialogInfos.SelectedInstance,
                                            True)
                    CommonFunction.PrintLog("SQL x86=" & PublicInstances.PSqlDialogInfos.x86, True)
                End If
            Catch ex As Exception
                ' Any failure is only logged, so PSqlDialogInfos may be left partly updated, for
                ' example with the key list filled but no instance selected.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Marks as package items the upgradeable products that belong to the given package and fit
        ''' the current install type. Returns True when at least one marked product has a term
        ''' message, which tells the caller to show the term dialog.
        ''' </summary>
        Public Function CheckUpdatesShowTermDialogWithPackage(ByRef ssfPackage As SsfPackages2.SsfPackageParams) As Boolean
            Dim returnValue As Boolean
            Try
                returnValue = False

                For Each ssfParam As SsfProductParams In Me.ListSsfParams.Values
                    ' Every entry is reset first, so only entries matching this package end up
                    ' marked. If an exception stops the loop, entries not yet reached keep their
                    ' previous flag.
                    ssfParam.IsPackageItem = False
                    ' All of these must hold: the product code is listed in the package, the entry
                    ' is an upgrade, its tree icon is Triangle, and IsAlreadyInstalled returns
                    ' False for its NotChkTermAlreadyInstalled setting.
                    If ssfPackage.ListIncludeSsfCode.Contains(ssfParam.Unit.SsfCode) AndAlso ssfParam.IsUpgrade AndAlso
                       ssfParam.Icons = UI.Controls.TreeViewListIcons.Triangle AndAlso
                       Not IsAlreadyInstalled(ssfParam.TermSettings.NotChkTermAlreadyInstalled) Then
                        ' In an update-only run, products restricted to plain install are skipped.
                        ' In any other run, products restricted to update-only are skipped.
                        If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate Then
                            If Not ssfParam.DialogSettings.InstallType = SsfProductParams.InstallType.OnlyInstall Then
                                ' A product can be marked without a term message. In that case it
                                ' joins the package but does not on its own cause the dialog.
                                If Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                                    returnValue = True
                                End If
                                ssfParam.IsPackageItem = True
                            End If
                        Else
                            If Not ssfParam.DialogSettings.InstallType = SsfProductParams.InstallType.OnlyUpdate Then
                                If Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                                    returnValue = True
                                End If
                                ssfParam.IsPackageItem = True
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' On failure the caller sees False, so no term dialog is shown, even if flags were
                ' already set on some entries.
                returnValue = False
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' Same selection as the package variant but without the package membership test, so every
        ''' upgradeable Triangle entry that is not already installed is a candidate.
        ''' </summary>
        Public Function CheckUpdatesShowTermDialogWithOutPackage() As Boolean
            Dim returnValue As Boolean
            Try
                returnValue = False

                For Each ssfParam As SsfProductParams In Me.ListSsfParams.Values
                    ssfParam.IsPackageItem = False
                    If ssfParam.IsUpgrade AndAlso ssfParam.Icons = UI.Controls.TreeViewListIcons.Triangle AndAlso
                       Not IsAlreadyInstalled(ssfParam.TermSettings.NotChkTermAlreadyInstalled) Then
                        If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate Then
                            If Not ssfParam.DialogSettings.InstallType = SsfProductParams.InstallType.OnlyInstall Then
                                If Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                                    returnValue = True
                                End If
                                ssfParam.IsPackageItem = True
                            End If
                        Else
                            If Not ssfParam.DialogSettings.InstallType = SsfProductParams.InstallType.OnlyUpdate Then
                                If Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                                    returnValue = True
                                End If
                                ssfParam.IsPackageItem = True
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                ' On failure the function returns False, and any IsPackageItem flags already set
                ' stay set.
                CommonFunction.PrintLogError(ex, "")
                returnValue = False
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' Builds an entry for a program that runs at the end of the install of the entry keyed by
        ''' ssfCode. It inherits that entry's languages, error handling, destination and licence
        ''' settings. The new code is the parent code, a fixed constant and the counter, so counter
        ''' 2 on parent "ABC" gives "ABC", the constant and "2", upper-cased.
        ''' </summary>
        Public Function CreateNewSsfParam(ByVal startOnEndProgram As String, ByVal startOnEndParameter As String,
                                          ByVal ssfCode As String, ByVal startOnEndCounter As Integer,
                                          Optional ByVal workDir As String = "",
                                          Optional ByRef mainTemplateData As MainTemplateData = Nothing,
                                          Optional ByVal AddItemToDictionary As Boolean = True) As SsfProductParams
            Dim returnValue As SsfProductParams
            Dim stAppCode As String = String.Empty
            Dim setupFile As String = String.Empty
            Try
                stAppCode = Me.ListSsfParams(ssfCode).Unit.SsfCode &
                            PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.AppStartOnEndBegin) &
                            CType(startOnEndCounter, String)
                'In der SetupFile soll der Pfad neu zusammengebaut werden.
                'Denn wenn ein Name also  "2.0\setup.exe" kommt, muss das verändert werden.
                If Not startOnEndProgram.IndexOf("[") = -1 Then
                    ' Placeholders are resolved before the path is classified, so a placeholder
                    ' that expands to a drive or UNC path is taken as absolute below.
                    startOnEndProgram = Placeholder2.CheckForPlaceholder(startOnEndProgram, False)
                End If
                ' A non-empty path containing ":\" or starting with "\\" is treated as absolute
                ' and used unchanged.
                If Not (String.IsNullOrEmpty(startOnEndProgram) OrElse startOnEndProgram.IndexOf(":\", StringComparison.OrdinalIgnoreCase) = -1) OrElse
                   startOnEndProgram.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                    setupFile = startOnEndProgram
                ElseIf Not String.IsNullOrEmpty(startOnEndProgram) AndAlso startOnEndProgram.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    setupFile =
                            IO.Path.Combine(
                                PublicInstances.PFileDisk.GetPathPart(
                                    Me.ListSsfParams(ssfCode).ActualLanguageDepent.SetupFile),
                                startOnEndProgram.Substring(1, startOnEndProgram.Length - 1))
                Else

                    ' Relative names such as "2.0\setup.exe" are placed under the path part of the
                    ' parent's current language-dependent setup file. An empty program name falls
                    ' through to here, and Path.Combine then returns that path part alone.
                    setupFile =
                    IO.Path.Combine(
                        PublicInstances.PFileDisk.GetPathPart(Me.ListSsfParams(ssfCode).ActualLanguageDepent.SetupFile),
                        startOnEndProgram)
                End If
                ' The call always passes True for isHideInstall and True for isDontNeedData. As a
                ' result, the new entry is hidden in the install list and does not get
                ' MainTemplateData copied onto it.
                returnValue = CreateNewSsfParam2(setupFile, startOnEndParameter, stAppCode.ToUpperInvariant(), workDir,
                                                 Me.ListSsfParams(ssfCode).AvailableLanguages,
                                                 Me.ListSsfParams(ssfCode).DuringInstall.IsCriticalUnit,
                                                 Me.ListSsfParams(ssfCode).DuringInstall.ReturnError,
                                                 Me.ListSsfParams(ssfCode).DuringInstall.ReturnOK,
                                                 Me.ListSsfParams(ssfCode).VersionSettings.UpdateChkNotDeselectAble,
                                                 Me.ListSsfParams(ssfCode).DefaultPath.DestinationDrive,
                                                 Me.ListSsfParams(ssfCode).DefaultPath.DestinationPath,
                                                 Me.ListSsfParams(ssfCode).DefaultPath.RegDefaultDestPath,
                                                 Me.ListSsfParams(ssfCode).License.LicenseDrive,
                                                 Me.ListSsfParams(ssfCode).License.LicenseDestDrive,
                                                 Me.ListSsfParams(ssfCode).Languages, True, mainTemplateData, True,
                                                 AddItemToDictionary)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Callers must check for Nothing. Any exception is swallowed here, including one
                ' from the parent lookup or path handling.
                returnValue = Nothing
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' Creates a selected product entry with a dummy language-dependent section and a first
        ''' install action, fills it from the arguments and, by default, registers it through
        ''' AddItem. It returns Nothing if anything fails.
        ''' </summary>
        Public Function CreateNewSsfParam2(ByVal setupFile As String, ByVal setupFileParameter As String,
                                           ByVal ssfCode As String,
                                           Optional ByVal workDir As String = "",
                                           Optional ByVal availableLanguages As String = "",
                                           Optional ByVal isCriticalUnit As Boolean = False,
                                           Optional ByVal returnError As String = "",
                                           Optional ByVal returnOK As String = "",
                                           Optional ByVal updateChkNotDeselectAble As Boolean = False,
                                           Optional ByVal destinationDrive As String = "",
                                           Optional ByVal destinationPath As String = "",
                                           Optional ByVal regDefaultDestPath As String = "",
                                           Optional ByVal authorDrive As String = "", Optional ByVal authorDestDrive As String = "",
                                           Optional ByVal languages As String = "", Optional ByVal isHideInstall As Boolean = False,
                                           Optional ByRef mainData As MainTemplateData = Nothing,
                                           Optional ByRef isDontNeedData As Boolean = False,
                                           Optional ByVal AddItemToDictionary As Boolean = True) As SsfProductParams
            Dim returnValue As SsfProductParams
            Dim stTemp As String
            Try
                returnValue = New SsfProductParams
                ' The instance member MainTemplateData is filled from mainData only when it is
                ' still empty. An existing value is never replaced here.
                If MainTemplateData Is Nothing Then
                    MainTemplateData = mainData
                End If
                stTemp = "         Created new SSF Product Entry with ProductCode: " & ssfCode
                CommonFunction.PrintLog(stTemp, True)
                stTemp = "                                          and SetupFile: " & setupFile
                CommonFunction.PrintLog(stTemp, True)
                ' The code is stored in upper case whatever the caller passes, so entries created
                ' through either overload are keyed the same way.
                returnValue.Unit.SsfCode = ssfCode.ToUpperInvariant()
                returnValue.CreateDummySectionLanguageDependent(ssfCode, ssfCode)
                ' The setup file path is checked against the bundle path from the setups ini
                ' before it is stored. The parameters are kept exactly as given.
                returnValue.ActualLanguageDepent.SetupFile =
                    PublicInstances.
                    PFileDisk.CheckSetupFilePath(setupFile, _setupsIni.Params.Bundle.BundlePath)
                returnValue.ActualLanguageDepent.SetupFileParameters = setupFileParameter
                returnValue.Unit.FileType = SsfBaseUnitParams.FileTypes.Product
                returnValue.WorkDir = workDir
                returnValue.AvailableLanguages = availableLanguages
                returnValue.DuringInstall.IsCriticalUnit = isCriticalUnit
                returnValue.DuringInstall.ReturnError = returnError
                returnValue.DuringInstall.ReturnOK = returnOK
                returnValue.VersionSettings.UpdateChkNotDeselectAble = updateChkNotDeselectAble
                returnValue.DefaultPath.DestinationDrive = destinationDrive
                returnValue.DefaultPath.DestinationPath = destinationPath
                returnValue.DefaultPath.RegDefaultDestPath = regDefaultDestPath
                returnValue.License.LicenseDrive = authorDrive
                returnValue.License.LicenseDestDrive = authorDestDrive
                returnValue.Languages = languages
                ' New entries start selected and with term checking enabled, so they take part in
                ' the selection-based checks in this class straight away.
                returnValue.Selected = True
                returnValue.DuringInstall.HideInstallList = isHideInstall
                returnValue.CreateFirstInstAction()
                returnValue.IsCheckTerm = True
                ' The member is copied onto the entry only when the caller allows it and a value
                ' is available, so the entry's MainTemplateData may stay unset.
                If Not isDontNeedData AndAlso Not MainTemplateData Is Nothing Then
                    returnValue.MainTemplateData = MainTemplateData
                End If
                ' Passing False builds the entry without adding it to the collection. The caller
                ' then owns it and must add it later if it is to be processed.
                If AddItemToDictionary Then
                    AddItem(returnValue)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                returnValue = Nothing
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' Returns True as soon as any selected product names a licence key. It returns False for
        ''' an empty collection, when no product qualifies, or after a logged exception.
        ''' </summary>
        Public Function ExistLicense() As Boolean
            Dim value As Boolean

            Try
                For Each param As SsfProductParams In Me.ListSsfParams.Values
                    If Not String.IsNullOrEmpty(param.License.LicenseKeyName) AndAlso param.Selected Then
                        Return True
                    End If
                Next

                value = False
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                value = False
            End Try
            Return value
        End Function

        ''' <summary>
        ''' Collects every language marker that appears in any product's AvailableLanguages, without
        ''' duplicates. Matching is a case-insensitive substring search. The output order is fixed
        ''' by the order of the checks below, not by product order, so products offering
        ''' French+English and English+German always give the German, English and French markers in
        ''' that order.
        ''' </summary>
        Public Function GetCommonLanguages() As String
            Dim returnValue As String
            Dim commonLanguage As String
            Try
                commonLanguage = String.Empty
                For Each param As SsfProductParams In Me.ListSsfParams.Values
                    ' Each block appends a marker only if this product contains it and the result
                    ' does not contain it yet. Adding a language means adding one more block of
                    ' the same shape.
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr)
                    End If
                    If param.AvailableLanguages.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr),
                        StringComparison.OrdinalIgnoreCase) <> -1 _
                        AndAlso commonLanguage.IndexOf(
                        PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr),
                        StringComparison.OrdinalIgnoreCase) = -1 Then
                        commonLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr)
                    End If
                Next
                ' With no products, or none containing a known marker, the result is an empty
                ' string.
                returnValue = commonLanguage
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                returnValue = String.Empty
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' Returns whichever entry the Values enumeration yields first, or Nothing when the
        ''' collection is empty.
        ''' </summary>
        Public Function GetFirstProduct() As SsfProductParams
            Dim returnValue As SsfProductParams
            Try
                For Each param As SsfProductParams In Me.ListSsfParams.Values
                    Return param
                Next
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Reached only after a logged exception, so the caller then gets Nothing, the same
                ' as for an empty collection.
                returnValue = Nothing
            End Try
            Return returnValue
        End Function

    End Class
End Namespace
