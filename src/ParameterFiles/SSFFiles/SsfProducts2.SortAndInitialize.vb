' Decides which parsed ssf products are selected and how their checkboxes look, keeps the shared
' install-action list ordered, and fills one product's settings from its file sections.
' SetCollectionComponents marks products that belong to selected packages and locks or checks them
' from their term results, and it can drop products that belong to no package. The sort methods
' all read and then replace the shared _listInstallAction. SortItemInUninstallOrder builds it from
' uninstall codes, SortItemsInPackageOrder keeps only the actual package's entries in package
' order, and SortItemsInInstallOrder reorders it by the setup ini's install order. Initialize
' reads every section for _activeProduct in a fixed sequence, then evaluates terms and versions.
' Each method logs and swallows its own exceptions, so a failure leaves state partly updated
' instead of reaching the caller.
#Region " Imports "

Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices

Imports Microsoft.VisualBasic.Compatibility.VB6

Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Exceptions
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Managers
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.Dialogs

Imports SiUtilityLibrary.SiCheckOsCond
Imports SiUtilityLibrary.SiIniFile

#End Region

Namespace ParameterFiles.SSFFiles

#Region " Public Class "

Partial Public Class SsfProducts2
    Inherits SsfBaseFunctions
    Implements ISsfFiles

#Region " Fields "

#End Region

#Region " Public,Final "

#Region " Methods "

#Region " Public "

    ''' <summary>
    ''' Recomputes IsPackageItem for every product and raises PIsShowTermInstallation when a product
    ''' in a selected package failed its term check but has a term message. For package products
    ''' whose action demands selection, isOnlyCheckBox chooses between two paths: setting only the
    ''' checkbox (Checked or GreyChecked) or the term-based locking path. The ByRef parameter is
    ''' never reassigned here.
    ''' </summary>
    Public Sub SetCollectionComponents(Optional ByRef isOnlyCheckBox As Boolean = False)

        Try
            If PCommandline.LogCheckBoxStatus Then
                Dim methodName As String = "Class 'SsfProducts' Function 'SetCollectionComponents' is executed."

                PrintLogHeader(methodName, False)
            End If

            ' The flag is reset first so it reflects only the current package selection; inside
            ' the loops it is only ever raised, so one matching product is enough.
            PIsShowTermInstallation = False

            ' Clearing every product first means a product that was removed from all selected
            ' packages loses its package status; only the loop below sets it back.
            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                ssfProduct.IsPackageItem = False
            Next

            'Info: set ssfproduct.IsPackageItem

            For Each ssfPackage As SsfPackages2.SsfPackageParams In _mainTemplateData.SsfMain.SsfPackages2.ListSsfParams.Values
                If (Not ssfPackage.Selected) Then
                    Continue For
                End If

                For Each includeSsfCode As String In ssfPackage.ListIncludeSsfCode
                    ' Codes that a package lists but that have no parsed product are skipped
                    ' instead of raising KeyNotFoundException.
                    If (Not ListSsfParams.ContainsKey(includeSsfCode)) Then
                        Continue For
                    End If

                    Dim ssfProduct As SsfProductParams = ListSsfParams(includeSsfCode)
                    ssfProduct.IsPackageItem = True

                    '25.11.2010
                    If (Not ssfProduct.IsCheckTerm AndAlso _
                        Not String.IsNullOrEmpty(ssfProduct.TermMessage.Trim())) Then

                        PIsShowTermInstallation = True
                    End If

                    '27.04.2011
                    'If value of PackageSelect is true then review to tag "DeselectAble -- Greyed Checked & Checked.
                    If (ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandPackageSelect) Then
                        If PCommandline.LogCheckBoxStatus Then
                            Dim methodName As String = _
                                "If ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandPackageSelect Then"

                            PrintLog(methodName, True)
                        End If

                        ' Only products whose action has CommandPackageSelect are forced to
                        ' Selected here; other package products keep the selection they already
                        ' had.
                        ssfProduct.Selected = True

                        If (isOnlyCheckBox) Then
                            If PCommandline.LogCheckBoxStatus Then
                                Dim methodName As String = _
                                    "-If ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble = False Then"

                                PrintLog(methodName, True)
                            End If

                            '27.04.2011: 
                            'Note: you can reset unwanted components or packages in a files *.ssf, so it is unselectable
                            'because installation reason. In the  action 'RefreshSsfFile' or 'GetActivePackages'
                            If (ssfProduct.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble) Then
                                ' DeselectAble gives a normal Checked box the user can still
                                ' clear; otherwise the box is GreyChecked and cannot be changed.
                                ssfProduct.CheckBox = CheckBoxStatus.Checked

                                If PCommandline.LogCheckBoxStatus Then
                                    PrintLog("--Change Checkbox Icon: " & GetStringCheckBoxStatus(ssfProduct.CheckBox), True)
                                End If
                            Else
                                ssfProduct.CheckBox = CheckBoxStatus.GreyChecked

                                If PCommandline.LogCheckBoxStatus Then
                                    PrintLog("--Change Checkbox Icon: " & GetStringCheckBoxStatus(ssfProduct.CheckBox), True)
                                End If
                            End If
                        Else
                            '22.04.2011
                            If (ssfProduct.IsCheckTerm) Then
                                ' Products whose term check failed fall through unchanged. Passing
                                ' products are locked both as products and as package items; when
                                ' grey boxes are not allowed they simply show Checked.
                                If (Not ssfProduct.DialogSettings.AllowPackageGrayChkBox) Then
                                    ssfProduct.AlwaysLocked = True
                                    ssfProduct.CheckBox = CheckBoxStatus.Checked
                                    ssfProduct.AlwaysLockedPackage = True

                                    If (PCommandline.LogCheckBoxStatus) Then
                                        PrintLog("--Change Checkbox Icon: " & GetStringCheckBoxStatus(ssfProduct.CheckBox), True)
                                    End If
                                Else
                                    ssfProduct.AlwaysLocked = True
                                    ssfProduct.AlwaysLockedPackage = True

                                    ' With grey boxes allowed, a product whose VersionType is
                                    ' Smaller shows Unchecked although it is locked; every other
                                    ' status shows GreyChecked.
                                    If (ssfProduct.VersionType <> _
                                        SsfProductParams.InstallStatus.Smaller) Then

                                        ssfProduct.CheckBox = CheckBoxStatus.GreyChecked
                                    Else
                                        ssfProduct.CheckBox = CheckBoxStatus.Unchecked
                                    End If

                                    If (PCommandline.LogCheckBoxStatus) Then
                                        PrintLog("If SSFProduct.IsCheckTerm <> 0 Then", True)
                                        PrintLog("--Change Checkbox Icon: " & GetStringCheckBoxStatus((ssfProduct.CheckBox)), True)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            '04.07.2012
            If (_mainTemplateData.Setupsini2.Params.Package.OnlyProductCodeListIsVisible) Then
                ' The keys are copied to a list so entries can be removed without changing the
                ' dictionary while it is enumerated. Products outside every selected package are
                ' removed from ListSsfParams for good; calling again does not restore them.
                Dim dictionaryKeys As New List(Of String)(ListSsfParams.Keys)

                For Each key As String In dictionaryKeys
                    Dim ssfProduct As SsfProductParams = ListSsfParams(key)

                    If (Not ssfProduct.IsPackageItem) Then
                        ListSsfParams.Remove(key)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure stops the loops midway, leaving some products updated and others not.
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the data on the class and gives each product a reference to that data and back to
    ''' this collection. Products added to ListSsfParams later do not get these references unless
    ''' this runs again.
    ''' </summary>
    Public Sub SetMainTemplateData(ByVal maintempdata As MainTemplateData)

        Try
            MainTemplateData = maintempdata

            For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                ssfProduct.MainTemplateData = maintempdata
                ssfProduct.SsfProducts2 = Me
            Next
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <returns>boolen</returns>
    Public Function SetSelectAllApp(ByRef isSelected As Boolean) As Boolean

        ' Applies isSelected to every product that is neither AlwaysInstall nor AlwaysLocked, so
        ' mandatory and locked products keep their state. Returns True when the loop finishes and
        ' False after a logged exception.
        Try

            For Each ssfProduct As SsfProductParams In ListSsfParams.Values

                If (Not ssfProduct.VersionSettings.AlwaysInstall And Not ssfProduct.AlwaysLocked) Then
                    ssfProduct.Selected = isSelected
                End If

            Next

            Return True

        Catch ex As Exception
            PrintLogError(ex, "")

            Return False
        End Try
    End Function

    ''' <summary>
    ''' The functione is starting from top and search the first exist unistall order from the boading file
    ''' It will be search an unistall entry in the dialogfile (Component only for ProductOption activ)
    ''' the First entry in the listUnInstallOrder and sshProduct. Selected = True will be writen in the
    ''' Condition: UninstallOrder = Uninstall Entry (example: SimaticStep7) 
    ''' </summary>
    Public Sub SortItemInUninstallOrder(ByRef listUnInstallOrder As List(Of String), _
                                 ByRef isAllProducts As Boolean)

        ' The list built here replaces _listInstallAction at the end. If listUnInstallOrder is
        ' Nothing, the action list becomes empty. Entries follow the order of listUnInstallOrder.
        ' Example: codes {A, B} where A is selected with a title and B is unselected with a title
        ' give {A} when isAllProducts is False and {A, B} when it is True.
        Dim listTarget As New ArrayString

        Try

            'If boarding file is different 0
            If (Not listUnInstallOrder Is Nothing) Then
                'function search only the first entry and exit after find the entry in the ssfProduct.ListSsfParams
                For Each unInstallOrderCode As String In listUnInstallOrder


                    ' For each code, the search stops at the first product whose SsfCode matches,
                    ' ignoring case. Later products with the same code are ignored, and a code
                    ' with no match adds nothing.
                    For Each ssfProduct As SsfProductParams In ListSsfParams.Values

                        If (String.Equals(ssfProduct.Unit.SsfCode, unInstallOrderCode, StringComparison.OrdinalIgnoreCase)) Then

                            ' In all-products mode, selection does not matter; every matched
                            ' product that has a title is collected.
                            If (isAllProducts) Then

                                'This set we use to delete a ssfFiles to get a all uninstall information
                                'For example application name for icons names
                                If (Not String.IsNullOrEmpty(ssfProduct.ActualLanguageDepent.Title)) Then
                                    listTarget.AddWithExistTest(ssfProduct.Unit.SsfCode)
                                End If
                            Else
                                'test if ssfproduct is new installed exist a Ssfproduct.ActualVersion pr if
                                'ssfproduct.ActualVersion is exist also for UpdateVersion then update inst
                                If (Not String.IsNullOrEmpty(ssfProduct.ActualLanguageDepent.Title) AndAlso _
                                   listTarget.FindString(ssfProduct.Unit.SsfCode) = -1) Then

                                    '13.08.2009
                                    'Note: if SsfProduct.IsPackageItem is true, then in a function 'SetItemCounter in 'SesProduct.vb' Uninstall-Action only option was chekced or not
                                    'Solution: if component in the package .ssf und Action uninstallOrderCode get the check option (.Selected = true), then Uninstall-Action will be executed
                                    If (ssfProduct.Selected) Then
                                        ' Selection is required here. A product in a package only
                                        ' gets its uninstall action when it is explicitly
                                        ' Selected.
                                        listTarget.AddWithExistTest(ssfProduct.Unit.SsfCode)
                                    End If
                                Else
                                    ' This branch runs when the title is empty or the code is
                                    ' already listed. Such a product is added only when
                                    ' VirtualInstIni is initialized, and its title is set to the
                                    ' ssf code so that it has text to show.
                                    If PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
                                        '20.09.2011
                                        ssfProduct.ActualLanguageDepent.Title = ssfProduct.Unit.SsfCode

                                        listTarget.AddWithExistTest(ssfProduct.Unit.SsfCode)
                                    End If

                                End If
                            End If

                            Exit For
                        End If
                    Next
                Next
            Else
                ' Without an uninstall order, only this log line is written; _listInstallAction is
                ' still overwritten with the empty list below.
                Dim methodName As String = "No uninstallorder is parametrized"

                PrintLog(methodName, True)
            End If

            _listInstallAction = listTarget
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub SortItemsInPackageOrder()

        ' Rebuilds _listInstallAction following the actual package's include list. For each
        ' included code, it scans the current actions, copying start-on-end actions as it passes
        ' them and then the action equal to that code. All other actions are dropped. With no
        ' packages, the list stays unchanged.
        Dim targetArray As New ArrayString

        Try

            'Only for the Actual Package executed
            If (_mainTemplateData.SsfMain.SsfPackages2.ListSsfParams.Count > 0) Then
                Dim ssfPackage As SsfPackages2.SsfPackageParams = _mainTemplateData.SsfMain.SsfPackages2.ActualPackage

                For Each ssfCode As String In ssfPackage.ListIncludeSsfCode

                    '04.08.2010
                    For Each priorityAction As String In _listInstallAction.GetList
                        ' The condition reduces to this: the action contains the
                        ' AppStartOnEndBegin constant name or "GlobalStartOnEndBegin", and it is
                        ' not yet in targetArray. Example: actions [S, P2, P1] with S a
                        ' start-on-end action and includes [P1, P2]. Scanning for P1 adds S and
                        ' then P1. Scanning for P2 adds P2. The result is [S, P1, P2].
                        If (Not (priorityAction.IndexOf(ListRsNeededConstNames(RsNeededConstNames.AppStartOnEndBegin), _
                            StringComparison.OrdinalIgnoreCase) = -1 OrElse targetArray.FindString(priorityAction) <> -1) OrElse _
                            (priorityAction.IndexOf("GlobalStartOnEndBegin", _
                            StringComparison.OrdinalIgnoreCase) <> -1 AndAlso targetArray.FindString(priorityAction) = -1)) Then

                            targetArray.AddWithExistTest(priorityAction)
                        End If

                        'Suche jetzt ob vorgegebenes Package --> Product in den PriorityAction enthalten ist
                        If (String.Equals(priorityAction, ssfCode, StringComparison.OrdinalIgnoreCase)) Then
                            targetArray.AddWithExistTest(priorityAction)
                            ' Stopping at the match means start-on-end actions listed after it are
                            ' only copied during a later code's scan, or not at all if no later
                            ' scan reaches them.
                            Exit For
                        End If
                    Next
                Next

                ' The list is replaced only when packages exist; otherwise the previous order is
                ' kept.
                _listInstallAction = targetArray
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub SortItemsInInstallOrder()
        ' Same pattern as package ordering, but driven by the setup ini's ListInstallOrder. The
        ' list is always replaced, so an empty ListInstallOrder empties it, and actions that are
        ' neither listed nor start-on-end are dropped.
        Dim targetArray As New ArrayString

        Try


            For Each order As String In _mainTemplateData.Setupsini2.Params.ListInstallOrder
                ' Example: ListInstallOrder [B, A] and actions [A, S, B] with S a start-on-end
                ' action. The scan for B passes A, adds S and then B. The scan for A adds A. The
                ' result is [S, B, A].
                For Each action As String In _listInstallAction.GetList
                    '10.02.2009
                    If (targetArray.FindString(action) = -1 AndAlso (action.IndexOf(ListRsNeededConstNames(RsNeededConstNames.AppStartOnEndBegin), _
                        StringComparison.OrdinalIgnoreCase) <> -1 OrElse action.IndexOf("GlobalStartOnEndBegin", _
                        StringComparison.OrdinalIgnoreCase) <> -1)) Then

                        targetArray.AddWithExistTest(action)
                    End If

                    'los geht's
                    If (String.Equals(action, order, StringComparison.OrdinalIgnoreCase)) Then
                        targetArray.AddWithExistTest(action)
                        Exit For
                    End If
                Next
            Next

            'Am Schluss sowieso die ListInstallAction speichern
            _listInstallAction = targetArray
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads listTarget into the shared field, sorts it in place and returns the field, so
    ''' _listInstallAction is changed as a side effect. Callers get the same ArrayString the class
    ''' now holds.
    ''' </summary>
    Public Function SortItemsInInstallOrder(ByVal listTarget As ArrayString) As ArrayString

        Try
            'Initialisieren des Arrays zum Bearbeiten
            _listInstallAction = listTarget

            'Folgende Aktion durchführen, um diese Liste Innerhalb der Klasse zu bearbeiten
            SortItemsInInstallOrder()

            'Ergebnis zurückgeben
            Return _listInstallAction
        Catch ex As Exception
            ' The empty ArrayString below is returned only when an exception reaches this Catch;
            ' the parameterless sort handles its own.
            PrintLogError(ex, "")
        End Try

        'Error Case, return empty Array
        Return New ArrayString

    End Function

    Private Sub CheckSQL64BitPiority()
        ' If any instance in PSqlDialogInfos.ListInstanzNames is 64-bit, all non-64-bit instances
        ' are removed; if none is, the dictionary stays unchanged. Example: A (32-bit), B (64-bit)
        ' and C (32-bit) leave only B.
        Dim sqlInstanzNameItemKey As List(Of String) = New List(Of String)
        Dim sql64BitPiority As Boolean

        Try
            ' #2.0.6
            For Each namedInstanceKey As String In PSqlDialogInfos.ListInstanzNames.Keys

                ' Once one 64-bit instance is found, the next iteration exits, so the scan stops
                ' early.
                If Not sql64BitPiority Then
                    sql64BitPiority = PSqlDialogInfos.ListInstanzNames(namedInstanceKey).Sql64Bit
                Else
                    Exit For
                End If
            Next

            If sql64BitPiority Then
                For Each nameInstanceKey As String In PSqlDialogInfos.ListInstanzNames.Keys

                    If Not PSqlDialogInfos.ListInstanzNames(nameInstanceKey).Sql64Bit Then
                        sqlInstanzNameItemKey.Add(nameInstanceKey)
                    End If
                Next

                ' All non-64-bit instances are removed. Their keys are collected first so the
                ' dictionary is not changed while enumerated.
                If sqlInstanzNameItemKey.Count > 0 Then
                    For Each keyItem As String In sqlInstanzNameItemKey
                        PSqlDialogInfos.ListInstanzNames.Remove(keyItem)
                    Next
                End If
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try

    End Sub

#End Region

#Region " Private "

    Private Sub Initialize()

        Try

            ' The product's path, its file settings path and its back-reference are set before any
            ' section is read.
            _activeProduct.FullPath = _activeProductData.FullPath

            _activeProduct.SSFFileSettings.FileFullPath = _activeProductData.FullPath

            _activeProduct.SsfProducts2 = Me

            ' All steps share one Try, so an exception in any reader skips every later step and
            ' leaves the product partly initialized. The term check runs only after the terms
            ' settings, terms and term-logic sections are read, and the version checks run after
            ' the version section.
            IniUnit()

            IniComponentSection()

            IniDefaultPathSection()

            IniDependenciesSection()

            '02.09.2011
            IniUpdateDependenciesSection()

            IniDialogSettingsSection()

            IniDuringInstallSection()

            IniLanguageDepentSection()

            IniVersionSettingsSection()

            _activeProduct.ReadVersionIni()

            IniLicenseSection()

            IniLicenseXMLSection()

            IniMeasurementSection()

            IniNotStartOnEndExeSection()

            IniOPFileSection()

            IniOPFileEntriesSection()

            IniOPFileStartOnEndWorkingDirSection()

            IniOSSection()

            '02.11.2011
            IniRegistrySection()

            IniSeconSection()

            IniSilentInstallSection()

            IniSimcoSection()

            IniSQLSection()

            IniStartAppOnBeginAndEnd()

            IniTermsSettingSection()

            IniTermsSection()

            IniTermLogicSection()

            CheckTermsAndOsTerms()

            IniUninstallSection()

            '26.10.2011
            IniUninstallUpgradeCodesSection()

            IniUninstallRegSection()

            IniUninstallDependenciesSection()

            IniVersionSection()

            IniWaitAppTitleSection()

            ' For one specific ssf code, an empty line is written to the log.
            If (_activeProduct.Unit.SsfCode = "STEP7") Then
                Dim logmessage As String = ""
                PrintLog(logmessage, True)
            End If

            ' Version evaluation and the display name come last, after all sections are loaded.
            CheckVersionsSection()

            '25.11.2013
            GetDisplayName()

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Check Terminstallation and OsTerminstallation
    ''' </summary>
    Private Sub CheckTermsAndOsTerms()

        ' Sets IsCheckTerm (true when the product's conditions pass) in one of three modes. In an
        ' SMC-controlled first install without a client ini, the checks are treated as passed.
        ' When a client ini exists, the term message is taken from it. Otherwise the product's own
        ' term checks are evaluated.
        Dim termMessage As String = String.Empty

        Try

            '25.11.2009 Add Pcommandline.FirstInstall  
            If (PCommandline.FirstInstall AndAlso PCommandline.UnderSmcControl AndAlso MainTemplateData.CheckClientIni Is Nothing) Then
                Dim logmessage As String = "No product check term because UnderSMCControl is active"
                PrintLog(logmessage, True)

                '25.11.2009
                _activeProduct.IsCheckTerm = True
                ' In this mode all three results are set to passed without evaluating anything;
                ' only the exclusions below can clear IsCheckTerm.
                _activeProduct.IsCheckOsTermResult = True
                _activeProduct.IsCheckNotAus = True

                '18.02.2011
                If (_setupsIni.Params.ListSimcoExclude.Count > 0 AndAlso _setupsIni.Params.ListSimcoExclude.Contains(_activeProduct.Unit.SsfCode)) Then
                    ' Products on the Simco exclusion list, and the two codes compared next, are
                    ' marked as failing even in this mode.
                    _activeProduct.IsCheckTerm = False
                End If

                '08.07.2010
                If String.Equals(_activeProduct.Unit.SsfCode, "SMA", StringComparison.OrdinalIgnoreCase) _
               OrElse String.Equals(_activeProduct.Unit.SsfCode, "SMMC", StringComparison.OrdinalIgnoreCase) Then
                    _activeProduct.IsCheckTerm = False
                End If

            Else

                'Hole nur die Termbeschreibung
                If MainTemplateData.CheckClientIni IsNot Nothing Then

                    '08.07.2010
                    'Note: in Klient file ssf code is capitaliziation, why??
                    If PCommandline.UnderSmcControl AndAlso (String.Equals(_activeProduct.Unit.SsfCode, "SMA", StringComparison.OrdinalIgnoreCase) _
                        OrElse String.Equals(_activeProduct.Unit.SsfCode, "SMMC", StringComparison.OrdinalIgnoreCase)) Then

                        _activeProduct.IsCheckTerm = False
                    ElseIf PCommandline.UnderSmcControl AndAlso _setupsIni.Params.ListSimcoExclude.Count > 0 AndAlso _setupsIni.Params.ListSimcoExclude.Contains(_activeProduct.Unit.SsfCode) Then

                        _activeProduct.IsCheckTerm = False
                    Else

                        ' Products excluded under SMC control skip the client-ini lookup. For all
                        ' others, a non-empty message from the ini means the product fails its
                        ' terms.
                        termMessage = MainTemplateData.CheckClientIni.GetProductTermMessage(_activeProduct.Unit.SsfCode)

                        If Not String.IsNullOrEmpty(termMessage) Then
                            _activeProduct.IsCheckTerm = False

                            _activeProduct.SetupDependRegValueExist = True

                            ' The message is split on ";" and the second part becomes TermMessage.
                            ' Example: "code;text;more" gives "text".
                            _activeProduct.TermMessage = Split(termMessage, ";", , CompareMethod.Text)(1)
                        Else
                            _activeProduct.IsCheckTerm = True
                            _activeProduct.IsCheckOsTermResult = True
                            _activeProduct.IsCheckNotAus = True
                        End If
                    End If
                Else

                    ' All four checks are evaluated first. The chain below then leaves IsCheckTerm
                    ' true only if terms, OS terms, NotAus and term logic all pass.
                    _activeProduct.IsCheckTermLogic = _activeProduct.CallCheckTermsLogic()

                    _activeProduct.IsCheckTerm = _activeProduct.CallCheckTerms()

                    _activeProduct.IsCheckOsTermResult = _activeProduct.CheckOsTerms()

                    ' CheckNotAus receives the current language's code page, converted to Integer.
                    _activeProduct.IsCheckNotAus = _activeProduct.CheckNotAus( _
                        CInt(CommonFunction.GetLanguageKey(LanguageReturnTypes.CodePage, LanguageAvailableId.None)))

                    '22.04.2011: move here
                    If (_activeProduct.IsCheckTerm) Then
                        _activeProduct.IsCheckTerm = _activeProduct.IsCheckOsTermResult
                    End If

                    If (_activeProduct.IsCheckTerm) Then
                        _activeProduct.IsCheckTerm = _activeProduct.IsCheckNotAus
                    End If

                    '07.06.2011
                    If (_activeProduct.IsCheckTerm) Then
                        _activeProduct.IsCheckTerm = _activeProduct.IsCheckTermLogic
                    End If
                End If

                'Terms Installation if Term message is avaiable
                If Not PIsShowTermInstallationProduct Then

                    '15.11.2011
                    PIsShowTermInstallationProduct = _activeProduct.ShowTermDialog
                End If

                '26.10.2011
                If (_activeProduct.Unit.FileType = SsfBaseUnitParams.FileTypes.Component AndAlso _
                    _activeProduct.Component.OSPlatform <> SsfProductParams.ComponentOSPlatform.All) Then

                    ' Components bound to a platform fail their terms on a mismatch. _32Bit
                    ' requires x86, Wow32 requires x64, and _64Bit fails only on x86. This applies
                    ' in both the client-ini and evaluation modes, but not in the SMC
                    ' first-install mode.
                    Select Case _activeProduct.Component.OSPlatform
                        Case SsfProductParams.ComponentOSPlatform._32Bit
                            If (POsExtensions.OsArchitectur <> SystemClasses.OsEnums.OsArchitectur.X86) Then
                                _activeProduct.IsCheckTerm = False
                            End If
                        Case SsfProductParams.ComponentOSPlatform.Wow32
                            If (POsExtensions.OsArchitectur <> SystemClasses.OsEnums.OsArchitectur.X64) Then
                                _activeProduct.IsCheckTerm = False
                            End If
                        Case SsfProductParams.ComponentOSPlatform._64Bit
                            If (POsExtensions.OsArchitectur = SystemClasses.OsEnums.OsArchitectur.X86) Then
                                _activeProduct.IsCheckTerm = False
                            End If
                    End Select
                End If

            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub CheckVersionsSection()
        Dim versionManagerInstance As New SsfFilesVersion

        Try

            '12.08.2010: drin statt oben - Coupy und IsLowerS7CpVers überarbeiten, zeitlicher Ablauf
            ActionsVersion()

            ' A new SsfFilesVersion instance evaluates _activeProduct's versions against the
            ' template data and sets VersionType.
            versionManagerInstance.CheckVersionsSection(_activeProduct, MainTemplateData)

            '12.08.2010
            If (_activeProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.NotInstalled) Then
                ' A NotInstalled result always overrides AlreadyInstalled to False; other results
                ' leave AlreadyInstalled as it is.
                _activeProduct.AlreadyInstalled = False
            End If

            ' Icons and the newer-installation check come after version evaluation, since they
            ' follow the product's install status.
            GetIcons()

            '14.10.2015: 54959, 54823, actioncheck ausgeben
            GetActionExistNewerInstallation()

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class

#End Region

End Namespace
