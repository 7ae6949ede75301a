' Adds checks and factory helpers to the product collection, working on the keyed ListProducts
' collection and on the single current-product field _ssfProduct. CreateNewSsfProgram resolves a
' program path against an existing product's setup file and derives a new product code. It then
' hands off to CreateNewSsfProgram2, which builds a fresh SsfProduct into _ssfProduct and adds it
' with AddItem. GetActionExistNewerInstallation reads and updates whatever product _ssfProduct
' holds at the time, so it must run after that field is set. The other methods scan every product
' to merge languages, fill PSqlDialogInfos or mark package items. All methods except Count catch
' exceptions, log them with PrintLogError and return False or an empty string.
Imports Siemens.Automation.Setup.RaSetup.Logic
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls

Namespace ParameterFiles
Partial Public NotInheritable Class SsfProducts
    Implements ISsfFiles

#Region " Variables Declarations "

#End Region


#Region " Class SsfProducts "


    'Return the number of the products
    Public Function Count() As Integer Implements ISsfFiles.Count
        ' Counts every entry in ListProducts, selected or not, including entries added through
        ' CreateNewSsfProgram2.
        Return ListProducts.Count
    End Function

#Region " Property ExistAuthorization "

    'Check if there is any selected product with authorization.
    Public Function ExistAuthorization() As Boolean
        Try
            ' A product counts only when it is both selected and has a non-empty AuthorName; the
            ' first match ends the scan, and an empty list yields False.
            For Each value As SsfProduct In ListProducts.Values
                If Not String.IsNullOrEmpty(value.AuthorName) AndAlso value.Selected Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ' Any exception during the scan is logged and reported as no authorization.
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

#End Region

#Region " Sub GetActionExistNewerInstallation "

    ''' <summary>
    ''' Compares the setup's Build against InstalledVersion of the current _ssfProduct segment by
    ''' segment, and allows installing over an installed version that is newer when
    ''' ActionExistNewerInstallation covers the first differing segment. Allow covers segments 0 to
    ''' 3, MinorVersion 1 to 3, ServicePack 2 to 3 and Hotfix only 3.
    ''' </summary>
    Public Sub GetActionExistNewerInstallation()
        Dim buildArr As String()
        Dim versionArr As String()
        Dim buildInt As Integer = 0
        Dim versionInt As Integer = 0
        Dim buildIsGreater As Boolean = False
        Dim i As Integer = 0

        Try

            ' Without an installed version there is nothing to compare, so the product's flags
            ' stay untouched.
            If String.IsNullOrEmpty(_ssfProduct.InstalledVersion) = False Then
                ' Both strings pass through ReplaceCharsFromVersion before splitting at dots, and
                ' each segment then goes through CInt. A non-numeric segment throws, the exception
                ' is logged and the flags are left unchanged.
                buildArr = CommonFunction.ReplaceCharsFromVersion(_ssfProduct.Build).Split(CChar("."))
                versionArr = CommonFunction.ReplaceCharsFromVersion(_ssfProduct.InstalledVersion).Split(CChar("."))
                ' After the loop, i is the index of the first segment that differs, which the
                ' Select Case below uses as the level of the difference.
                For i = 0 To buildArr.Length - 1
                    buildInt = CInt(buildArr(i))

                    ' If the installed version has fewer segments than Build, the loop stops at
                    ' the first missing one with buildIsGreater still False, so nothing is
                    ' allowed.
                    If i > versionArr.Length - 1 Then Exit For
                    versionInt = CInt(versionArr(i))

                    ' buildIsGreater ends True only when the installed segment is larger than the
                    ' build segment, meaning the installed version is the newer one; a larger
                    ' build segment ends the comparison with False.
                    If buildInt > versionInt Then
                        buildIsGreater = False
                        Exit For
                    ElseIf buildInt < versionInt Then
                        buildIsGreater = True
                        Exit For
                    End If
                Next
                If buildIsGreater Then
                    ' A difference at index 4 or later matches no case, so five-part versions that
                    ' differ only there are never allowed.
                    Select Case i
                        Case 0
                            Select Case _ssfProduct.ActionExistNewerInstallation
                                Case SsfProduct.ActionExistNewerInstallationIgnore.Allow
                                    ' These flags are only ever switched on here; a product that
                                    ' does not qualify keeps whatever values it already had.
                                    _ssfProduct.InstallOverNewerVersion = True
                                    _ssfProduct.DoGrayChkBox = False
                            End Select
                        Case 1
                            Select Case _ssfProduct.ActionExistNewerInstallation
                                Case SsfProduct.ActionExistNewerInstallationIgnore.Allow,
                                    SsfProduct.ActionExistNewerInstallationIgnore.MinorVersion
                                    _ssfProduct.InstallOverNewerVersion = True
                                    _ssfProduct.DoGrayChkBox = False
                            End Select
                        Case 2
                            Select Case _ssfProduct.ActionExistNewerInstallation
                                Case SsfProduct.ActionExistNewerInstallationIgnore.Allow,
                                    SsfProduct.ActionExistNewerInstallationIgnore.MinorVersion,
                                    SsfProduct.ActionExistNewerInstallationIgnore.ServicePack
                                    _ssfProduct.InstallOverNewerVersion = True
                                    _ssfProduct.DoGrayChkBox = False
                            End Select
                        Case 3
                            Select Case _ssfProduct.ActionExistNewerInstallation
                                Case SsfProduct.ActionExistNewerInstallationIgnore.Allow,
                                    SsfProduct.ActionExistNewerInstallationIgnore.MinorVersion,
                                    SsfProduct.ActionExistNewerInstallationIgnore.ServicePack,
                                    SsfProduct.ActionExistNewerInstallationIgnore.Hotfix
                                    _ssfProduct.InstallOverNewerVersion = True
                                    _ssfProduct.DoGrayChkBox = False
                            End Select
                    End Select
                End If
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region " Sub CreateNewSsfProgram "

    ''' <summary>
    ''' Creates an extra program entry tied to the existing product found by Key(productCode). The
    ''' new code is that product's code, then the AppStartOnEndBegin constant, then the counter, all
    ''' uppercased. For example, counter 2 appends the constant and "2".
    ''' </summary>
    Public Function CreateNewSsfProgram(ByVal startOnEndProgram As String, _
                                        ByVal startOnEndParameter As String, _
                                        ByVal productCode As String, _
                                        ByVal startOnEndCounter As Integer, _
                                        Optional ByVal workDir As String = "", _
                                        Optional ByRef mainTemplateData As MainTemplateData = Nothing) As String

        Dim productCodesStartOnEnd As String = String.Empty
        Dim startOnEndProgramPath As String = String.Empty


        Try
            productCodesStartOnEnd = Key(productCode).ProductCode _
                                    & ListRsNeededConstNames(RsNeededConstNames.AppStartOnEndBegin) _
                                    & CStr(startOnEndCounter)

            ' A path holding ":\" anywhere or starting with "\\" is used exactly as given; every
            ' other value, including an empty one, is joined to the path part of the parent's
            ' SetupFile.
            If Not String.IsNullOrEmpty(startOnEndProgram) AndAlso (startOnEndProgram.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 OrElse startOnEndProgram.StartsWith("\\", StringComparison.OrdinalIgnoreCase)) Then
                startOnEndProgramPath = startOnEndProgram
            Else
                If Not String.IsNullOrEmpty(startOnEndProgram) AndAlso startOnEndProgram.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    ' Only the single leading backslash is dropped before joining, so
                    ' "\tools\x.exe" becomes the parent's path part followed by "tools\x.exe".
                    startOnEndProgramPath = PFileDisk.GetPathPart(Key(productCode).SetupFile) & startOnEndProgram.Substring(1, startOnEndProgram.Length - 1)
                Else
                    startOnEndProgramPath = PFileDisk.GetPathPart(Key(productCode).SetupFile) & startOnEndProgram
                End If
            End If
            ' The new entry inherits languages, criticality, update check, destination and author
            ' settings from the parent product. It is created hidden (isHideInstall True), and
            ' with isDontNeedData True it gets no MainTemplateData of its own. Returns the new
            ' code, or an empty string after any logged exception.
            Return CreateNewSsfProgram2(startOnEndProgramPath, startOnEndParameter, productCodesStartOnEnd.ToUpperInvariant, _
                                        workDir, Key(productCode).AvailableLanguages, Key(productCode).IsCriticalComponent, Key(productCode).IsUpdateCheckVersion, _
                                        Key(productCode).DestDrive, Key(productCode).DestPath, Key(productCode).RegDefaultDestPath, Key(productCode).AuthorDrive, _
                                        Key(productCode).AuthorDestDrive, Key(productCode).Languages, True, mainTemplateData, True)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function
#End Region

#Region " Sub CreateNewSsfProgram2 "

    ''' <summary>
    ''' Create a new SsfProduct object and add it to the list.
    ''' </summary>
    ''' <param name="setupFile">The SetupFile Parameter.</param>
    ''' <param name="setupFileParameter">The SetupFileParamter Parameter.</param>
    ''' <param name="productCode">The ProductCode Parameter.</param>
    Public Function CreateNewSsfProgram2(ByVal setupFile As String, _
                                         ByVal setupFileParameter As String, _
                                         ByVal productCode As String, _
                                         Optional ByVal workDir As String = "", _
                                         Optional ByVal availableLanguages As String = "", _
                                         Optional ByVal isCriticalComponent As Boolean = False, _
                                         Optional ByVal isUpdateCheckVersion As Boolean = False, _
                                         Optional ByVal destinationDrive As String = "", _
                                         Optional ByVal destinationPath As String = "", _
                                         Optional ByVal regDefaultDestPath As String = "", _
                                         Optional ByVal authorDrive As String = "", _
                                         Optional ByVal authorDestDrive As String = "", _
                                         Optional ByVal languages As String = "", _
                                         Optional ByVal isHideInstall As Boolean = False, _
                                         Optional ByRef mainTemplateData As MainTemplateData = Nothing, _
                                         Optional ByRef isDontNeedData As Boolean = False) As String

        Try
            ' Replaces the current product object before anything else, so from here on
            ' _ssfProduct refers to the new entry. If a later step throws, the field keeps this
            ' partly filled object even though it was never added.
            _ssfProduct = New SsfProduct

            ' copy the MainTemplateData object to this class.

            If _mainTemplateData Is Nothing Then _mainTemplateData = mainTemplateData

            ' Records the new entry in the log before its fields are filled.
            CommonFunction.PrintLog("         Created new SSF Product Entry with ProductCode: " & productCode, True)
            CommonFunction.PrintLog("                                          and SetupFile: " & setupFile, True)

            ' The stored code is uppercased, but the function returns the parameter as passed;
            ' CreateNewSsfProgram already uppercases its code, so both agree on that path.
            _ssfProduct.ProductCode = productCode.ToUpperInvariant
            ' The setup file path is passed through CheckSetupFilePath together with the bundle
            ' path from _setupsIni, so the stored value may differ from the argument.
            _ssfProduct.SetupFile = PFileDisk.CheckSetupFilePath(setupFile, _setupsIni.Params.Bundle.BundlePath)
            _ssfProduct.SetupFileParameters = setupFileParameter
            ' Entries made here are always typed as products, whatever the caller creates them
            ' for.
            _ssfProduct.FileType = SsfProduct.FileTypes.Product
            _ssfProduct.WorkDir = workDir
            _ssfProduct.AvailableLanguages = availableLanguages
            _ssfProduct.IsCriticalComponent = isCriticalComponent
            _ssfProduct.IsUpdateCheckVersion = isUpdateCheckVersion
            _ssfProduct.DestDrive = destinationDrive
            _ssfProduct.DestPath = destinationPath
            _ssfProduct.RegDefaultDestPath = regDefaultDestPath
            _ssfProduct.AuthorDrive = authorDrive
            _ssfProduct.AuthorDestDrive = authorDestDrive
            _ssfProduct.Languages = languages
            ' Defaultwert
            _ssfProduct.Selected = True

            ' Only CreateNewSsfProgram passes True here; the default leaves the entry visible.
            _ssfProduct.HideInstall = isHideInstall


            ' With isDontNeedData True the product gets no MainTemplateData even when one is
            ' supplied, though the class-level _mainTemplateData above may still have taken it.
            If (isDontNeedData = False) Then
                If Not mainTemplateData Is Nothing Then _ssfProduct.MainTemplateData = mainTemplateData
            End If

            ' Until AddItem runs, the new product exists only in _ssfProduct and is not yet part
            ' of ListProducts.
            AddItem(_ssfProduct)
            ' Callers can tell success from failure because success returns the code and failure
            ' returns an empty string.
            Return productCode

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

#End Region

#Region " Sub GetCommonLanguages "

    ''' <summary>
    ''' Builds the union of languages across all products, not only those selected. Each language
    ''' token is appended at most once, in the fixed order German, English, French, Spanish,
    ''' Italian, Japanese, Chinese, Korean, Taiwanese, whatever the order of the products.
    ''' </summary>
    Public Function GetCommonLanguages() As String
        Dim mLanguages As String = String.Empty
        Try
            For Each value As SsfProduct In ListProducts.Values
                ' Each test does a case-insensitive substring search for the token in
                ' AvailableLanguages, then skips tokens already collected. Example: one product
                ' lists English and German and another French and English, so the result is
                ' German, English, French.
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.GermanChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.EnglishChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.FrenchChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.SpanishChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.ItalianChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.JapaneseChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.ChineseChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.KoreanChr)
                If (value.AvailableLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1) _
                AndAlso (mLanguages.IndexOf(ListLanguageConstNames(LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) = -1) Then mLanguages += ListLanguageConstNames(LanguageConstNames.TaiwaneseChr)
            Next
            ' An empty product list returns an empty string.
            Return mLanguages
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            ' A product whose AvailableLanguages is Nothing makes IndexOf throw, so the whole
            ' result becomes empty.
            Return String.Empty
        End Try
    End Function

#End Region

#Region " Sub CheckSqlSettings "

    ''' <summary>
    '''  Read the Sql settings - SetupsIni infos to the Checkboxes and Buttons.
    ''' </summary>
    Public Sub CheckSqlSettings()

        ' sqlShowDialog collects SqlIsSQLDialogVisible: once any matching product sets it, later
        ' products cannot clear it.
        Dim i As Integer = 0
        Dim sqlShowDialog As Boolean = False

        Try
            ' Clearing the instance list and resetting _isReadSqlInstances means every call
            ' rebuilds the SQL state. The later test on that flag therefore always passes here,
            ' and only ShowSqlDialog decides.
            PSqlDialogInfos.ListSqlInstanz.Clear()
            _isReadSqlInstances = False
            For Each value As SsfProduct In ListProducts.Values
                ' Only selected products that ask for the SQL dialog contribute. The last such
                ' product sets DefaultInstanceName, the first non-empty SqlProductName is kept,
                ' and each product's registry keys are added with AddWithExistTest.
                If value.SqlShowDialog AndAlso value.Selected Then
                    PSqlDialogInfos.DefaultInstanceName = value.SqlDefaultInstanceName
                    PSqlDialogInfos.ShowSqlDialog = True
                    If sqlShowDialog = False Then sqlShowDialog = value.SqlIsSQLDialogVisible
                    If String.IsNullOrEmpty(PSqlDialogInfos.ProductName) Then PSqlDialogInfos.ProductName = value.SqlProductName
                    For i = 0 To value.SqlListInstanzRegKey.Count - 1
                        PSqlDialogInfos.ListSqlInstanz.AddWithExistTest(value.SqlListInstanzRegKey(i))
                    Next
                End If
            Next

            If PSqlDialogInfos.ShowSqlDialog AndAlso Not _isReadSqlInstances Then
                ' The dialog flag is switched off before the instances are read and switched back
                ' on only when the dialog is visible and more than one instance exists.
                PSqlDialogInfos.ShowSqlDialog = False

                ' Reads the installed instance names using _setupsIni, then applies
                ' CheckSQL64BitPiority before any instance is chosen.
                PSqlDialogInfos.ExistInstance = PSqlDialogInfos.ReadSqlInstanceNames(_setupsIni)
                CheckSQL64BitPiority()
                ' When the dialog is visible, two or more instances leave the choice to the user.
                ' Exactly one instance is selected directly, and none falls back to
                ' DefaultInstanceName with x86 False.
                If sqlShowDialog Then
                    If PSqlDialogInfos.ListInstanzNames.Count > 1 Then
                        CommonFunction.PrintLog("Show SQL Dialog because it has more than one sql instance", True)
                        PSqlDialogInfos.ShowSqlDialog = True
                    ElseIf PSqlDialogInfos.ListInstanzNames.Count = 1 Then
                        PSqlDialogInfos.SelectedInstance = PSqlDialogInfos.FirstInstanceName
                        ' x86 is the opposite of the selected instance's Sql64Bit, so a 64-bit
                        ' instance gives x86 False.
                        PSqlDialogInfos.x86 = Not PSqlDialogInfos.Item(PSqlDialogInfos.SelectedInstance).Sql64Bit
                    Else
                        PSqlDialogInfos.SelectedInstance = PSqlDialogInfos.DefaultInstanceName
                        PSqlDialogInfos.x86 = False
                    End If
                    _isReadSqlInstances = True
                Else
                    If PSqlDialogInfos.ListInstanzNames.Count > 1 Then
                        ' Without a visible dialog, several instances are resolved by
                        ' SetSQLInstancePiority instead of asking the user.
                        PSqlDialogInfos.SetSQLInstancePiority()
                    ElseIf PSqlDialogInfos.ListInstanzNames.Count = 1 Then
                        PSqlDialogInfos.SelectedInstance = PSqlDialogInfos.FirstInstanceName
                        PSqlDialogInfos.x86 = Not PSqlDialogInfos.Item(PSqlDialogInfos.SelectedInstance).Sql64Bit
                    Else
                        PSqlDialogInfos.SelectedInstance = PSqlDialogInfos.DefaultInstanceName
                        PSqlDialogInfos.x86 = False
                    End If
                    _isReadSqlInstances = True
                End If

                ' The chosen instance and bitness are logged on every pass through this block,
                ' including when the dialog will still be shown.
                CommonFunction.PrintLog("SQL selected instance=" & PSqlDialogInfos.SelectedInstance, True)
                CommonFunction.PrintLog("SQL x86=" & PSqlDialogInfos.x86, True)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region " Check Updates "

    ''' <summary>
    '''  Check if the termdialog should be showed when you want to install only updates and some components has no package.
    ''' </summary>
    Public Function CheckUpdatesShowTermDialogWithOutPackage() As Boolean
        ' Resets IsPackageItem on every product, then marks each upgrade shown with the Triangle
        ' icon whose IsAlreadyInstalled check with DontCheckTermIfProdExist is False. Returns True
        ' when any marked product has a non-empty TermMessage.
        Try
            CheckUpdatesShowTermDialogWithOutPackage = False
            For Each value As SsfProduct In ListProducts.Values
                value.IsPackageItem = False

                ' The scan keeps going after a True result so that every qualifying product is
                ' still marked.
                If value.IsUpgrade AndAlso value.Icons = TreeViewListIcons.Triangle AndAlso Not IsAlreadyInstalled(value.DontCheckTermIfProdExist) Then
                    ' In OnlyUpdate mode every install type but OnlyInstall qualifies; in any
                    ' other mode every type but OnlyUpdate does.
                    If PInstallType = RsEnums.InstallType.OnlyUpdate Then
                        If value.InstallTyp <> SSFFiles.SsfProducts2.SsfProductParams.InstallType.OnlyInstall Then
                            If Not String.IsNullOrEmpty(value.TermMessage) Then CheckUpdatesShowTermDialogWithOutPackage = True
                            ' Marking does not depend on TermMessage; a product without one is
                            ' marked but does not make the result True.
                            value.IsPackageItem = True
                        End If
                    Else
                        If value.InstallTyp <> SSFFiles.SsfProducts2.SsfProductParams.InstallType.OnlyUpdate Then
                            If Not String.IsNullOrEmpty(value.TermMessage) Then CheckUpdatesShowTermDialogWithOutPackage = True
                            value.IsPackageItem = True
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            ' After an exception the result is False, while products already marked keep
            ' IsPackageItem True.
            CheckUpdatesShowTermDialogWithOutPackage = False
        End Try
    End Function

    ''' <summary>
    '''  Check if the termdialog should be showed when you want to install only updates and all components are in the package.
    ''' </summary>
    Public Function CheckUpdatesShowTermDialogWithPackage(ByRef ssfPackage As SsfPackage) As Boolean
        ' Same marking rules as the check without a package, but a product also needs its
        ' ProductCode found by ssfPackage.CheckExistProductCodes. Products outside the package
        ' always end with IsPackageItem False.
        Try
            CheckUpdatesShowTermDialogWithPackage = False
            For Each value As SsfProduct In ListProducts.Values
                value.IsPackageItem = False

                ' The package lookup is evaluated first, so the other conditions, including
                ' IsAlreadyInstalled, are checked only for products in the package.
                If ssfPackage.CheckExistProductCodes(value.ProductCode) AndAlso value.IsUpgrade _
                    AndAlso value.Icons = TreeViewListIcons.Triangle AndAlso Not IsAlreadyInstalled(value.DontCheckTermIfProdExist) Then
                    If PInstallType = RsEnums.InstallType.OnlyUpdate Then
                        If value.InstallTyp <> SSFFiles.SsfProducts2.SsfProductParams.InstallType.OnlyInstall Then
                            If Not String.IsNullOrEmpty(value.TermMessage) Then CheckUpdatesShowTermDialogWithPackage = True
                            value.IsPackageItem = True
                        End If
                    Else
                        If value.InstallTyp <> SSFFiles.SsfProducts2.SsfProductParams.InstallType.OnlyUpdate Then
                            If Not String.IsNullOrEmpty(value.TermMessage) Then CheckUpdatesShowTermDialogWithPackage = True
                            value.IsPackageItem = True
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' As in the check without a package, an exception gives False and leaves the marks
            ' already set on earlier products.
            CommonFunction.PrintLogError(ex, "")
            CheckUpdatesShowTermDialogWithPackage = False
        End Try
    End Function

#End Region

#Region " ExistKey "

    Public Function ExistKey(ByVal keyName As String) As Boolean
        Try
            ' An empty or Nothing key returns False without a lookup; otherwise the result is
            ' ContainsKey on ListProducts.
            If Not String.IsNullOrEmpty(keyName) Then Return ListProducts.ContainsKey(keyName) Else Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

#End Region

#End Region


End Class
End Namespace
