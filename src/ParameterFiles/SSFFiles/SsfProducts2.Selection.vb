' Works on the products held in ListSsfParams: it looks them up, sets and clears their Selected
' flags, works out check box states, picks languages and builds the ordered list of SSF codes to
' install. Each method walks ListSsfParams.Values and reads or changes the per-product flags
' (Selected, AlwaysLocked, AlwaysInstall, CheckBox), so what one method finds depends on which
' selection methods ran before it. SelectItemsToInstall reads the Selected flags and rebuilds
' _listInstallAction from start-on-begin entries, directly installed products and one component
' pool entry, then sorts it in INI order. Every method catches and logs its own exceptions;
' functions then return an empty string, False or Nothing.
#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls

#End Region

Namespace ParameterFiles.SSFFiles
Partial Public Class SsfProducts2
    Inherits SsfBaseFunctions
    Implements ISsfFiles

    ''' <summary>
    ''' Scans every product and compares the upgrade code of its version INI with guidId, ignoring
    ''' case. The first match wins, so if two products share an upgrade code the one met first in
    ''' dictionary order is returned. No match, or an exception, gives an empty string rather than
    ''' Nothing.
    ''' </summary>
    Public Function GetSSFCodeFromGuid(guidId As String) As String
        Try
            For Each prds As SsfProductParams In ListSsfParams.Values
                If String.Equals(prds.Unit.VersionIni.UpgradeCode, guidId, StringComparison.OrdinalIgnoreCase) Then
                    Return prds.Unit.SsfCode
                End If
            Next

            Return String.Empty

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' True as soon as one product has the Ug or Sp icon, is not an install-only product and has a
    ''' non-empty ArrangementStructur. All three must hold together. An empty product list returns
    ''' False.
    ''' </summary>
    Public Function HasUpdates() As Boolean
        Try
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                If (ssfProduct.Icons = TreeViewListIcons.Ug OrElse ssfProduct.Icons = TreeViewListIcons.Sp) AndAlso
                    ssfProduct.DialogSettings.InstallType <> SsfProductParams.InstallType.OnlyInstall AndAlso
                    Not String.IsNullOrEmpty(ssfProduct.ArrangementStructur) Then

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
    ''' ssfCode is passed ByRef but never assigned here. A null or empty code returns False, as does
    ''' a code not in ListSsfParams. Any VersionType other than NotInstalled counts as installed.
    ''' </summary>
    Public Function IsAlreadyInstalled(ByRef ssfCode As String) As Boolean
        Try

            If Not String.IsNullOrEmpty(ssfCode) Then
                If ListSsfParams.ContainsKey(ssfCode) Then
                    If ListSsfParams(ssfCode).VersionType = SsfProductParams.InstallStatus.NotInstalled Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
            End If

            Return False

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Before each Initialize call, both fields are set to the current product and to its entry in
    ''' ListOriginalData, found by SsfCode. After the loop they still point at the last product. The
    ''' catch wraps the whole loop, so one exception stops the products that come after it.
    ''' </summary>
    Public Sub NewInitialize()
        Try
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                _activeProduct = ssfProduct
                _activeProductData = ListOriginalData.Item(ssfProduct.Unit.SsfCode)
                Initialize()
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works out the check box icon of each product and writes it back to CheckBox. The log lines
    ''' only run when the command line asks for check box logging and do not change the result.
    ''' </summary>
    Public Sub PrepareCheckBox()
        Dim logText As String = "Function PrepareCheckboxes is executed."

        Try
            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader(logText, False)
            End If

            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                ' Starts from the current icon, so a product that is not visible keeps its
                ' CheckBox value unchanged.
                Dim newCheckBoxStatus As RsEnums.CheckBoxStatus = ssfProduct.CheckBox

                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    logText = "ProductCode: " & ssfProduct.Unit.SsfCode & " Has CheckBox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus)
                    CommonFunction.PrintLog(logText, True)
                    logText = "If ssfProduct.Visible Then"
                    CommonFunction.PrintLog(logText, True)
                End If

                If ssfProduct.Visible Then
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        logText = "-If ssfProduct.Selected Then"
                        CommonFunction.PrintLog(logText, True)
                    End If

                    If ssfProduct.Selected Then
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            logText = "--If ssfProduct.AlwaysInstall Or (ssfProduct.AlwaysLocked And ssfProduct.CheckBox = P_LV_GRAYCHECKSTATUS) Then"
                            CommonFunction.PrintLog(logText, True)
                        End If

                        ' An always-locked product becomes GreyChecked here only if it was
                        ' GreyChecked already. Otherwise the next branch keeps its current icon.
                        ' AlwaysInstall alone is enough to force GreyChecked.
                        If ssfProduct.VersionSettings.AlwaysInstall OrElse (ssfProduct.AlwaysLocked AndAlso ssfProduct.CheckBox = RsEnums.CheckBoxStatus.GreyChecked) Then
                            newCheckBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) &
                                    " Terms: Visible=True and Selected=True and (AlwaysInstall=True or (AlwaysLocked=True and CheckBox = GRAYCHECKSTATUS))"
                                CommonFunction.PrintLog(logText, True)
                            End If
                        Else
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "--Else"
                                CommonFunction.PrintLog(logText, True)
                                logText = "---If ssfProduct.AlwaysLocked Then"
                                CommonFunction.PrintLog(logText, True)
                            End If

                            If ssfProduct.AlwaysLocked Then
                                newCheckBoxStatus = ssfProduct.CheckBox
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    logText = "----Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) & " Terms: AlwaysLocked=True"
                                    CommonFunction.PrintLog(logText, True)
                                End If
                            Else
                                newCheckBoxStatus = RsEnums.CheckBoxStatus.Checked
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    logText = "---Else"
                                    CommonFunction.PrintLog(logText, True)
                                    logText = "----Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) & " Terms: AlwaysLocked=False"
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

                        ' For an unselected product, being locked keeps the existing icon. An
                        ' unlocked one becomes Unchecked.
                        If ssfProduct.AlwaysLocked Then
                            newCheckBoxStatus = ssfProduct.CheckBox
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) & " Terms: AlwaysLocked=True"
                                CommonFunction.PrintLog(logText, True)
                            End If
                        Else
                            newCheckBoxStatus = RsEnums.CheckBoxStatus.Unchecked
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "--Else"
                                CommonFunction.PrintLog(logText, True)
                                logText = "---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) & " Terms: AlwaysLocked=False"
                                CommonFunction.PrintLog(logText, True)
                            End If
                        End If
                    End If

                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        logText = "-If ssfProduct.DoGrayChkBox And ssfProduct.DoGrayChkBoxSel Then"
                        CommonFunction.PrintLog(logText, True)
                    End If

                    ' These overrides run after the Selected-based choice above, so they win over
                    ' it. The deselect test comes first, so a product that can neither be
                    ' deselected nor selected ends up GreyChecked and Selected. Example: a
                    ' visible, selected, unlocked product first gets Checked, but if
                    ' CommandSelectAble is False it ends as GreyUnchecked.
                    If ssfProduct.ActualVersionItem IsNot Nothing Then
                        If Not ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble Then
                            newCheckBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
                            ' Forces the selection so that the flag agrees with the grey checked
                            ' icon the user cannot change.
                            ssfProduct.Selected = True
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) & " Terms: DoGrayChkBox=True and DoGrayChkBoxSel=True"
                                CommonFunction.PrintLog(logText, True)
                            End If
                        ElseIf Not ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble Then
                            newCheckBoxStatus = RsEnums.CheckBoxStatus.GreyUnchecked
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                logText = "-ElseIf ssfProduct.DoGrayChkBox Then"
                                CommonFunction.PrintLog(logText, True)
                                logText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(newCheckBoxStatus) & " Terms: DoGrayChkBox=True"
                                CommonFunction.PrintLog(logText, True)
                            End If
                        End If
                    End If
                End If

                ' Written for every product, visible or not. For products that are not visible
                ' this just writes back the value read at the start.
                ssfProduct.CheckBox = newCheckBoxStatus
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
    ''' Removes the code from both product dictionaries so they stay keyed alike. If the first
    ''' removal throws, the second is skipped.
    ''' </summary>
    Private Sub RemoveToListSSFParams(ssfCode As String)
        Try
            ListSsfParams.Remove(ssfCode)
            ListSsfParamsISSFFile.Remove(ssfCode)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection of every product that is neither always installed nor always locked.
    ''' CheckBox is left as it is, so icons keep their old state until PrepareCheckBox runs again.
    ''' </summary>
    Public Sub ResetApplicationSelect()
        Try
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                If Not ssfProduct.VersionSettings.AlwaysInstall AndAlso Not ssfProduct.AlwaysLocked Then
                    ssfProduct.Selected = False
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Undoes package-driven choices. IsPackageItem is cleared on every item. Items that were
    ''' locked only by a package, and are not always installed, are also unselected, unlocked and
    ''' set to Unchecked.
    ''' </summary>
    Public Sub ResetCollectionComponents()
        Try
            Dim logText As String = "Class 'SsfProducts' Function 'ResetCollectionComponents' is executed."
            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader(logText, False)
            End If

            ' With no product dictionary there is nothing to reset. Note that the header above may
            ' already have been logged.
            If ListSsfParams Is Nothing Then
                Return
            End If

            For Each ssfItem As SsfProductParams In ListSsfParams.Values
                ssfItem.IsPackageItem = False
                If ssfItem.AlwaysLockedPackage AndAlso Not ssfItem.AlwaysInstall Then
                    ssfItem.Selected = False
                    ssfItem.AlwaysLocked = False
                    ssfItem.AlwaysLockedPackage = False
                    ssfItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        logText = "If ssfProduct.AlwaysLockedPackage And ssfProduct.AlwaysInstall = False Then"
                        CommonFunction.PrintLog(logText, True)
                        logText = "-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus((ssfItem.CheckBox))
                        CommonFunction.PrintLog(logText, True)
                    End If
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only ever sets Selected to True and never clears it, so earlier selections stay in place.
    ''' Upgrade or service pack items (Ug or Sp icon) are picked only when their terms check passes.
    ''' Always-install items are picked regardless.
    ''' </summary>
    Public Sub SelectOnlyUpgradeProducts()
        Try
            'Select only UG (Upgradable)
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                If (ssfProduct.Icons = TreeViewListIcons.Ug OrElse ssfProduct.Icons = TreeViewListIcons.Sp) AndAlso
                    ssfProduct.IsCheckTerm Then

                    ssfProduct.Selected = True
                End If
                If ssfProduct.AlwaysInstall Then
                    ssfProduct.Selected = True
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only products with a registry version item and a non-empty installed version are looked at.
    ''' Selection also needs SelectForUpgrade, and the current version action must allow both
    ''' package select and select. Like the other select methods, this one never clears a selection.
    ''' </summary>
    Public Sub SelectComponentsForUpdateAndInstall()
        Dim logText As String = String.Empty

        Try
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                If ssfProduct.VersionSettings.ActualVersionRegItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(ssfProduct.InstalledVersion) Then
                    If ssfProduct.VersionSettings.SelectForUpgrade AndAlso
                       ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandPackageSelect AndAlso
                       ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandSelectAble Then
                        ssfProduct.Selected = True
                    End If
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gets the default language as a character key. A product that shares it keeps that key. Any
    ''' other product falls back to the first character of its AvailableLanguages.
    ''' </summary>
    Public Sub SelectDefaultLanguage()
        Dim defaultLanguage As String = String.Empty

        Try

            defaultLanguage = CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.Character, RsEnums.LanguageAvailableId.None)
            For Each ssfParam As SsfProductParams In ListSsfParams.Values
                If CommonFunction.HaveCommonLanguages(defaultLanguage, ssfParam.AvailableLanguages) Then
                    ssfParam.Languages = defaultLanguage
                Else
                    ' An empty AvailableLanguages makes Substring throw. The catch then ends the
                    ' loop, and the remaining products keep their old Languages value.
                    ssfParam.Languages = ssfParam.AvailableLanguages.Substring(0, 1)
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the ordered list of SSF codes to run from the current Selected flags and returns the
    ''' _listInstallAction field. An exception returns Nothing, so callers must allow for that.
    ''' </summary>
    Public Function SelectItemsToInstall(Optional ByVal isCheckStartOnBeginTerm As Boolean = False) As ArrayString
        Dim logText As String
        Dim tmpComponentPoolList As New Dictionary(Of String, SsfProductParams)
        Dim ssfProductParam As SsfProductParams

        Try
            ' Cleared on every call so that codes from an earlier call do not carry over.
            _listInstallAction.Clear()

            ' Start-on-begin entries are added only when the run is not uninstall-only. Each one
            ' must be allowed to install and match the current install type, or be marked for all
            ' install types.
            If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
                Dim ii As Integer = 0

                'Find Start on Begin entries
                For Each infoItem As StartAppOnItem In _mainTemplateData.Setupsini2.Params.ListStartAppOnBegin
                    If infoItem.AllowedToInstall Then
                        If (PublicVariable.PInstallType = infoItem.InstallType OrElse infoItem.InstallType = RsEnums.InstallType.All) Then
                            ' Codes are the upper-cased prefix plus the counter ii, which only
                            ' grows when an entry is added. So allowed, matching entries are
                            ' numbered 0, 1, 2 in list order, and skipped entries leave no gaps.
                            If _listInstallAction.FindString("GlobalStartOnEndBegin".ToUpperInvariant & ii) = -1 Then
                                Dim ssfCode As String = "GlobalStartOnEndBegin".ToUpperInvariant & ii
                                ' Creates a product parameter object for the setup file and its
                                ' parameters. Only its SsfCode goes into the install list.
                                Dim productParam As SsfProductParams = CreateNewSsfParam2(infoItem.SetupFile, infoItem.SetupFileParameters, ssfCode, "", "", False, "", "", False, "", "", "", "", "", "", True, _mainTemplateData, False, True)

                                _listInstallAction.Add(productParam.Unit.SsfCode)

                                If isCheckStartOnBeginTerm Then
                                    ' Gets the whole start-on-begin list plus the position of this
                                    ' entry in it.
                                    CommonFunction.CheckStartOnBeginTerms(_mainTemplateData.Setupsini2.Params.ListStartAppOnBegin, _mainTemplateData.Setupsini2.Params.ListStartAppOnBegin.IndexOf(infoItem))
                                End If
                                ii += 1
                            End If
                        End If
                    End If
                Next
            End If

            ' Select SSFs to Call and remove Parent in Component Pool
            PublicInstances.PComponentenPool.ListInstall.Clear()
            ' Only products that are selected and pass the terms check are installed. A component
            ' that is not uninstall-only and not installed directly goes to the component pool.
            ' Everything else goes straight into the action list, where AddWithExistTest adds the
            ' code only if it is not there already.
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values 'SSFFilelist
                If ssfProduct.Selected Then
                    If ssfProduct.IsCheckTerm Then
                        If ssfProduct.Unit.FileType = SsfBaseUnitParams.FileTypes.Component AndAlso
                           ssfProduct.Uninstall.OnlyUninstall = False AndAlso
                           ssfProduct.Component.InstallDirect = False Then

                            'zu installieren in der Komponentenpool
                            PublicInstances.PComponentenPool.AddToListInstall(ssfProduct.Unit.SsfCode)
                        Else
                            'zu installieren sonst
                            _listInstallAction.AddWithExistTest(ssfProduct.Unit.SsfCode)
                        End If
                    End If
                End If
            Next

            ' All pooled components show up in the action list as one COMPONENTPOOL code. The pool
            ' is first sorted by ListComponentPoolOrder. The pool code is added after the direct
            ' items and is then ordered along with them by the sort below.
            If PublicInstances.PComponentenPool.ListInstall.Count > 0 Then
                'Add ComponentPool in Installliste
                PublicInstances.PComponentenPool.SortInstallPool(_mainTemplateData.Setupsini2.Params.ListComponentPoolOrder)
                Dim tmpSsfProductParam As SsfProductParams = CreateNewSsfParam2("ComponentPool", "", "ComponentPool".ToUpperInvariant, "", "", False, "", "", False, "", "", "", "", "", "", False, Nothing, True, True)
                _listInstallAction.Add(tmpSsfProductParam.Unit.SsfCode)
            End If

            'SortiereList in INI Order
            If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                ' For uninstall-only runs the uninstall order from the setups INI is used when it
                ' has entries. Otherwise the uninstall order of the active package is used.
                If _mainTemplateData.Setupsini2.Params.ListUnInstallOrder.Count > 0 Then
                    SortItemInUninstallOrder(_mainTemplateData.Setupsini2.Params.ListUnInstallOrder, False)
                Else
                    SortItemInUninstallOrder(_mainTemplateData.SsfMain.SsfPackages2.ActualPackage.ListUninstallOrder, False)
                End If
            ElseIf _mainTemplateData.Setupsini2.Params.Package.ProductCodeListIsInstallOrder Then
                ' Sort ProductCode List in Package Order
                SortItemsInPackageOrder()
            Else
                ' Sort ProductCode List in Installation Order
                SortItemsInInstallOrder()
            End If

            ' The selected codes are logged only on the call that also checks start-on-begin
            ' terms, and they are logged in their final sorted order.
            If isCheckStartOnBeginTerm Then
                logText = "Selected Products"
                CommonFunction.PrintLogHeader(logText, False)
                For Each ssfCode As String In _listInstallAction.GetList
                    CommonFunction.PrintLog(ssfCode, True)
                Next
            End If

            Return _listInstallAction
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Sets the global show-terms flag when any package item fails its terms check and has a term
    ''' message. The flag is never set back to False here, so an earlier True stays.
    ''' </summary>
    Public Sub SetShowTermInstForPackageSimco()
        Try
            For Each ssfParam As SsfProductParams In ListSsfParams.Values
                'Check ShowTermInstallation
                If ssfParam.IsPackageItem AndAlso Not ssfParam.IsCheckTerm AndAlso Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                    PublicVariable.PIsShowTermInstallation = True
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
End Class
End Namespace
