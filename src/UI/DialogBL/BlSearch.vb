' Runs the search step of the setup by reading the SSF files under the bundle path through SsfRead
' and building the product and package collections held on the shared MainTemplateData. Initialize
' is the only entry point, and every private helper relies on the fields it copies from
' mainTemplateData, so the helpers run only after those assignments. Once the collections are
' built, it maps tree-view paths to products, evaluates package selection terms, runs the MSI
' check, applies update-only or ra_auto.ini selection, and hands over to the next dialog.
' OnlyFillTheCollection and the withoutDialog flag turn off the dialog work, and most steps log
' exceptions instead of passing them on.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls

Namespace UI.DialogBL
    Friend Class BlSearch

#Region " Fields and Property's "

        ''' <summary>
        ''' Three-state result for one package check: None means the check did not apply, because
        ''' the select term is empty or the OS data is not initialized, which is not the same as the
        ''' check failing.
        ''' </summary>
        Enum BooleanStatus
            None
            FalseValue
            TrueValue
        End Enum

        Private ReadOnly _iniFile As New IniFile
        Private _listDir As ArrayString
        ''' <summary>
        ''' Filled from resource Searchmsg, either by SetTexts or when the read finds no products,
        ''' and written to the log in that case.
        ''' </summary>
        Private _searchMessageNoFoundSsfFiles As String = String.Empty

        'Control
        Private _barStep As Integer

        'All I
        Private _setupsIni As ParameterFiles.IniFiles.SetupsIni2
        ''' <summary>
        ''' Dialog whose LabelStatus, LabelSearch and BarControl are written here; CallNextDialog on
        ''' it ends a normal dialog run.
        ''' </summary>
        Private WithEvents _dcSearch As DcSearch
        Private _resources As ParameterFiles.IniFiles.Resources
        Private _ssfProducts As ParameterFiles.SSFFiles.SsfProducts2
        Private _ssfPackages As ParameterFiles.SSFFiles.SsfPackages2
        Private _ssfMain As ParameterFiles.SSFFiles.SsfMain
        Private _mainTemplateData As Main.MainTemplateData
        Private _cachedData As New Data.Tools.CachedData
        ''' <summary>
        ''' Declared WithEvents so that the ProgressBarTick events raised during ReadSsfFiles
        ''' advance the dialog's progress bar.
        ''' </summary>
        Private WithEvents _ssfRead As ParameterFiles.SSFFiles.SsfRead

        Property IsTest As Boolean
        ''' <summary>
        ''' Must be set before Initialize, which reads it. When True with a dialog, it skips the
        ''' labels, the bar, the application kill on an empty search, and the update or auto-ini
        ''' selection.
        ''' </summary>
        Property OnlyFillTheCollection As Boolean

        Public ReadOnly Property DialogTitle As ParameterFiles.IniFiles.Resources.ResourceId
            Get
                Return ResourceId.Searchinstruction
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle As ParameterFiles.IniFiles.Resources.ResourceId
            Get
                Return ResourceId.Searchinstruction2
            End Get
        End Property

        ''' <summary>
        ''' Copy of Initialize's withoutDialog argument, so that the helpers can skip dialog and
        ''' serialization work.
        ''' </summary>
        Private _withoutDialog As Boolean

#End Region

#Region " Initialization "

        ''' <summary>
        ''' The order matters: fields are assigned first because DelAllItemsInCollection clears the
        ''' lists on _ssfProducts and _ssfPackages, and the final selection steps need the
        ''' collections built by the steps before them.
        ''' </summary>
        Sub Initialize(ByRef dcSearch As DcSearch, ByRef mainTemplateData As Main.MainTemplateData, Optional isUnitTest As Boolean = False, Optional withoutDialog As Boolean = False)
            ' Created outside the Try block, so an exception from this constructor is not logged
            ' here.
            Dim unInstallEntries As New UninstallEntries(mainTemplateData)
            Try

                _mainTemplateData = mainTemplateData
                _dcSearch = dcSearch

                _setupsIni = mainTemplateData.Setupsini2
                _ssfMain = mainTemplateData.SsfMain
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
                ' Both collections get a back-reference to the shared template data.
                _ssfProducts.MainTemplateData = mainTemplateData
                _ssfPackages = mainTemplateData.SsfMain.SsfPackages2
                _ssfPackages.MainTemplateData = mainTemplateData

                _resources = mainTemplateData.Resources
                _ssfRead = mainTemplateData.SsfRead
                _withoutDialog = withoutDialog

                ' Empties the product and package lists, so a repeated call does not add to
                ' earlier results.
                DelAllItemsInCollection()

                If Not OnlyFillTheCollection AndAlso Not withoutDialog Then
                    SetTexts()
                    InitializeBarControl()
                    _dcSearch.LabelStatus.Text = _resources.GetResource(ResourceId.Statuslabelreadinfo)
                End If

                ' Lets the dialog repaint the new status text before the read blocks the UI
                ' thread.
                Application.DoEvents()
                ' Search depth and sort order come from the Bundle section of the setups ini.
                ' ProgressBarTick events raised during this read advance the bar before the
                ' per-product step is computed.
                _ssfRead.ReadSsfFiles(_setupsIni.Params.Bundle.BundlePath, _setupsIni.Params.Bundle.SsfSearchLevel, _setupsIni.Params.Bundle.SortSsfFiles)


                ' When no product data is found, the message box appears only in a visible run
                ' with a dialog, but the message is always logged. The application is killed with
                ' code 0 unless only the collection is filled; in that case execution continues
                ' with empty lists.
                If _ssfRead.ListProductData.Count = 0 Then
                    _searchMessageNoFoundSsfFiles = _resources.GetResource(ResourceId.Searchmsg)
                    If Not PublicInstances.PCommandline.InvisibleMode AndAlso
                       Not withoutDialog Then
                        CustomMessageBox.Show(_searchMessageNoFoundSsfFiles, "", MsgBoxStyle.OkOnly, MessageBoxIcon.Exclamation, MsgBoxStyle.OkOnly) 'No *.ssf-files
                    End If
                    Dim txt = "SearchMessage: " & _searchMessageNoFoundSsfFiles
                    CommonFunction.PrintLog(txt, True)
                    If Not OnlyFillTheCollection Then CommonFunction.KillApplication(0)
                Else
                    If Not OnlyFillTheCollection AndAlso Not withoutDialog Then
                        ' _barStep shares the remaining bar width equally among the products.
                        ' Example: Maximum 1000 and Value 1 after InitializeBarControl give a
                        ' range of 999; with 4 products, 999/4 = 249.75 rounds to 250, and
                        ' SetStatusBarPoint clamps the overshoot at 1000. The step stays 0 in
                        ' fill-only or dialog-less runs.
                        Dim widthRange = _dcSearch.BarControl.Maximum - _dcSearch.BarControl.Value
                        _barStep = CInt(widthRange / _ssfRead.ListProductData.Count)
                    End If
                End If

                Dim txt2 As String = "SSF-Files version comparison"
                CommonFunction.PrintLogHeader(txt2, True)
                If Not OnlyFillTheCollection AndAlso Not withoutDialog Then
                    _dcSearch.LabelStatus.Text = _resources.GetResource(ResourceId.Statuslabelanalyseinfo)
                End If

                ' Products are built before packages, and the placeholder default-path check runs
                ' only after both exist.
                InitializeProducts()
                InitializePackages()

                'Matching default path
                _mainTemplateData.SsfMain.SsfProducts2.CheckPlaceholderDefaultPath()

                'Read uninstall-information
                PublicInstances.PUnInstallProducts2.MainTemplateData = _mainTemplateData
                unInstallEntries.GetUninstallInformation()


                'Read ComponentenEntries...
                If PublicInstances.PComponentenPool.ListOfPool.Count > 0 Then
                    PublicInstances.PComponentenPool.ReadStartClientEntries()
                End If

                ' SetTreeviewArrangement looks up the product keys just created, and
                ' CheckPackageTerm resets package selection, so both must follow
                ' InitializeProducts and InitializePackages.
                SetTreeviewArrangement()
                CheckPackageTerm()
                CheckMsiAndDotNet()

                ' Selection and hand-over run in a dialog run without fill-only, and in every
                ' dialog-less run even when fill-only is set; only a fill-only run with a dialog
                ' skips them.
                If (Not OnlyFillTheCollection) OrElse withoutDialog Then

                    If PublicInstances.PCommandline.OnlyUpdate Then
                        SelectOnlyUpdateProducts()
                    Else
                        ReadAutoIni()
                    End If

                    SetDefaultObjects()
                    ' A unit test stops here instead of opening the next dialog.
                    If Not withoutDialog AndAlso Not isUnitTest Then _dcSearch.CallNextDialog()

                End If

            Catch ex As Exception
                ' Any failure is only logged, and Initialize returns normally with whatever state
                ' was built so far.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Selection update the installed products...
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SelectOnlyUpdateProducts()
            ' Selects the products that can be upgraded, resolves their dependencies for
            ' InstallType.OnlyUpdate, and stores the resulting install list as ActionList.
            Dim checkBox As New CheckBoxLogic
            Try
                Dim text = "Only Updatemode is active."
                CommonFunction.PrintLog(text, True)

                _mainTemplateData.SsfMain.SsfProducts2.SelectOnlyUpgradeProducts()
                checkBox.ListSsfFile = _mainTemplateData.SsfMain.SsfProducts2
                checkBox.CheckAllSetupDependencies2(RsEnums.InstallType.OnlyUpdate)
                _mainTemplateData.SsfMain.ActionList = _mainTemplateData.SsfMain.SsfProducts2.SelectItemsToInstall(True)

                'The SilentModeUnicode is always initialized....
                If Not _mainTemplateData.SsfMain.SsfProducts2.CheckDriveSpace(False) Then
                    InterfaceFor.SilentModeUnicode.WriteSuccess(False, False)
                    InterfaceFor.SilentModeUnicode.WriteErrorGeneral(_mainTemplateData.SsfMain.SsfProducts2.MsgNoSpaceOnDrive, False)
                    InterfaceFor.SilentModeUnicode.WriteErrorCode("1001", False)
                    InterfaceFor.SilentModeUnicode.SaveIniFile()
                    If Not CommonFunction.IsInDebugMode Then
                        StaticFunctions.ExitCodeProcess(1001)
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the ra_auto.ini-file and fills the related parameters.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReadAutoIni()
            Try
                ' Runs only in silent mode. A successful read is followed by the same drive-space
                ' check and 1001 exit used for update-only mode.
                If PublicInstances.PCommandline.SilentMode Then
                    If InterfaceFor.SilentModeUnicode.ReadAutoIni(PublicInstances.PCommandline.RaAutoFullPath, _mainTemplateData, False) Then
                        Dim text = "File Ra_Auto.ini is succesfully read."
                        CommonFunction.PrintLog(text, True)
                        If Not _mainTemplateData.SsfMain.SsfProducts2.CheckDriveSpace(False) Then
                            InterfaceFor.SilentModeUnicode.WriteSuccess(False, False)
                            InterfaceFor.SilentModeUnicode.WriteErrorGeneral(_mainTemplateData.SsfMain.SsfProducts2.MsgNoSpaceOnDrive, False)
                            InterfaceFor.SilentModeUnicode.WriteErrorCode("1001", False)
                            InterfaceFor.SilentModeUnicode.SaveIniFile()
                            If Not CommonFunction.IsInDebugMode Then
                                StaticFunctions.ExitCodeProcess(1001)
                            End If
                        End If
                    Else
                        Dim text = "<Error> with read of the file Ra_Auto.ini"
                        CommonFunction.PrintLog(text, True)
                        ' A failed read ends the process with 1003 only when UnderSmcControl is
                        ' set; otherwise it is just logged and setup continues with the current
                        ' selection.
                        If PublicInstances.PCommandline.UnderSmcControl Then
                            InterfaceFor.SilentModeUnicode.WriteSuccess(False, False)
                            InterfaceFor.SilentModeUnicode.WriteErrorGeneral("Error: file Ra_Auto.ini can't be read.", False)
                            InterfaceFor.SilentModeUnicode.WriteErrorCode("1003", False)
                            InterfaceFor.SilentModeUnicode.SaveIniFile()
                            If Not CommonFunction.IsInDebugMode Then
                                StaticFunctions.ExitCodeProcess(1003)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub SetDefaultObjects()
            Try
                ' Saves a serialized copy of the product collection tagged AfterRead, and only in
                ' dialog runs.
                If Not _withoutDialog Then SerializerHandling.CreateCopy(_ssfMain.SsfProducts2, SerializerHandling.NameOfFile.AfterRead)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub InitializeBarControl()
            Try
                If Not _withoutDialog Then
                    ' Fixed range 0 to 1000; the first point of 1 leaves 999 for the read ticks
                    ' and the product steps.
                    _dcSearch.BarControl.Maximum = 1000
                    _dcSearch.BarControl.Minimum = 0
                    _dcSearch.BarControl.Value = 0
                    SetStatusBarPoint(1)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub CheckMsiAndDotNet()
            Dim msi As New ShellClasses.MsiSetup

            Try
                'Check MSI
                If _setupsIni.Params.Checks.ChkMsi Then
                    Dim text = "Check MSI"
                    CommonFunction.PrintLogHeader(text, False)
                    ' Runs the MSI check against the product collection, only when ChkMsi is set
                    ' in the setups ini.
                    msi.CheckMsi(_ssfProducts)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        '''The packages wich are in the level of one folder arround the products can be packadges...
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CheckPackageTerm()
            ' All packages are deselected first, then each is decided from its select term and OS
            ' check. It is selected for (None, True), (True, True) or (True, None). Example: a
            ' term that evaluates False with a passing OS check gives (False, True), and the
            ' package stays deselected.
            Try
                If _ssfPackages.ListSsfParams.Count > 0 Then
                    Dim packageAllreadySelected = False
                    'Clear selection
                    For Each package In _ssfPackages.ListSsfParams.Values
                        package.Selected = False
                    Next

                    For Each package In _ssfPackages.ListSsfParams.Values
                        Dim resultOfSelectTerm As BooleanStatus = BooleanStatus.None
                        Dim resultOfDependencyOS As BooleanStatus = BooleanStatus.None


                        ' SelectTermResult counts only when a select term text exists; an empty
                        ' term leaves the status None.
                        If Not String.IsNullOrEmpty(package.Unit.SelectTerm) AndAlso
                            package.SelectTermResult = True Then 'Ja
                            resultOfSelectTerm = BooleanStatus.TrueValue
                        ElseIf Not String.IsNullOrEmpty(package.Unit.SelectTerm) AndAlso
                            Not package.SelectTermResult = True Then 'Nein
                            resultOfSelectTerm = BooleanStatus.FalseValue
                        End If

                        'OS version
                        If package.Item.Initialized Then
                            If PublicInstances.POsExtensions.CheckOsVersion(package) Then
                                resultOfDependencyOS = BooleanStatus.TrueValue
                            Else
                                resultOfDependencyOS = BooleanStatus.FalseValue
                            End If
                        End If


                        Dim selectItem As Boolean
                        selectItem = (resultOfSelectTerm = BooleanStatus.None AndAlso
                            resultOfDependencyOS = BooleanStatus.TrueValue) OrElse
                            (resultOfSelectTerm = BooleanStatus.TrueValue AndAlso
                            resultOfDependencyOS = BooleanStatus.TrueValue) OrElse
                            (resultOfSelectTerm = BooleanStatus.TrueValue AndAlso
                            resultOfDependencyOS = BooleanStatus.None)

                        If selectItem Then
                            package.Selected = True
                            packageAllreadySelected = True
                            Continue For
                        End If

                        ' With no rule that applies, the package keeps the deselection made by the
                        ' first loop.
                        If resultOfSelectTerm = BooleanStatus.None AndAlso
                            resultOfDependencyOS = BooleanStatus.None Then
                            Continue For
                        End If

                        package.Selected = False
                    Next
                    ' If no package qualified, the package collection decides the selection
                    ' through ResetPackageSelect.
                    If Not packageAllreadySelected Then
                        _ssfPackages.ResetPackageSelect()
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub DelAllItemsInCollection()
            Try
                _ssfPackages.ListSsfParams.Clear()
                _ssfProducts.ListSsfParams.Clear()
                ' Also clears the back-from-product-selection flag, so the next dialogs treat this
                ' as a fresh search.
                _listDir = New ArrayString
                PublicVariable.PIsBackProductSelection = False

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub InitializeProducts()
            Try
                _ssfProducts.ClearAllList()
                ' ClearAllList runs before the adapter is attached and the products are added, so
                ' entries from an earlier search are dropped.
                _ssfProducts.BundleXmlAdapter = _mainTemplateData.SsfMain.BundleXmlAdapter
                Dim ssfProduct As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams
                For Each item As Data.IniFiles.ProductData In _ssfRead.ListProductData.Values

                    Application.DoEvents()
                    CommonFunction.PrintLogSubHeader(item.Unit.SsfCode)
                    ' Add may return Nothing, and the loop then skips that item; the progress step
                    ' is still applied.
                    ssfProduct = _ssfProducts.Add(item, False)

                    If ssfProduct IsNot Nothing Then
                        ' Language-dependent values are first resolved for the default language.
                        ssfProduct.SetActualLanguageDepent(PublicVariable.PDefaultLanguage)
                        'added for component..
                        If ssfProduct.Unit.FileType = ParameterFiles.SSFFiles.SsfBaseUnitParams.FileTypes.Component AndAlso
                            Not ssfProduct.Uninstall.OnlyUninstall Then
                            ' Only component products that are not uninstall-only go into the
                            ' pool. A registry key name is added to ListNotUninstall only when the
                            ' component has a client uninstall.
                            PublicInstances.PComponentenPool.AddToListOfPool(ssfProduct.Unit.SsfCode)
                            If Not String.IsNullOrEmpty(ssfProduct.Component.RegKeyName) AndAlso Not ssfProduct.Component.HasNoClientUninstall Then
                                PublicInstances.PComponentenPool.ListNotUninstall.AddWithExistTest(ssfProduct.Component.RegKeyName)
                            End If
                        End If

                    End If

                    ' Advances the bar by _barStep for each product read, which fills the range
                    ' computed in Initialize.
                    If Not OnlyFillTheCollection Then SetStatusBar()
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Sets the values for the packages... In the process the setting in "Languagedepend" can be step in another level.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitializePackages()
            Try
                _ssfPackages.ClearAllList()
                ' The list is cleared before Initialize, so the packages are rebuilt from the
                ' current SSF data each time.
                _ssfPackages.Initialize()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try

        End Sub

        ''' <summary>
        ''' If a product has a parameter in the setupsini2 wich is 
        ''' defining the position of teh product in the name of the treeview
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SetTreeviewArrangement()
            ' The source list is ProductTreeView from the setups ini when that list has entries;
            ' otherwise it is the tree-view list of the current package.
            Dim ssfPackageParam As New ParameterFiles.SSFFiles.SsfPackages2.SsfPackageParams()
            Dim path As String = String.Empty
            Dim dir() As String
            Dim count As Integer = 0
            Dim count2 As Integer = 0
            Dim detectFromIni As Boolean
            Try

                'Position der dateien festlegen...
                If _setupsIni.Params.ListProductTreeView.Count > 0 Then
                    count2 = _setupsIni.Params.ListProductTreeView.Count
                    detectFromIni = True
                Else
                    ssfPackageParam = _ssfMain.SsfPackages2.ActualPackage
                    count2 = ssfPackageParam.ListTreeView.Count
                End If


                'Ssf-Files finden die  eine angabe haben.....(Nur diese im feld anzeigen)
                For i = 0 To count2 - 1
                    If detectFromIni Then
                        path = _setupsIni.Params.ListProductTreeView(i)
                    Else
                        path = ssfPackageParam.ListTreeView(i)
                    End If

                    ' The last path segment, upper-cased, is used as the product key. Example:
                    ' "Group\Tools\prod1" gives the key PROD1, and the full original path is
                    ' stored on that product.
                    dir = path.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)

                    ' Paths ending in a backslash have no product segment and are skipped, as are
                    ' paths that split into nothing.
                    If Not String.IsNullOrEmpty(path) AndAlso path.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then Continue For

                    If dir.Length = 0 Then Continue For
                    count = dir.Length - 1
                    dir(count) = dir(count).ToUpperInvariant()

                    'Nur wenn teh key exitiert das Ini ausgelesen werden kann....
                    If _ssfProducts.ListSsfParams.ContainsKey(dir(count)) = True Then
                        With _ssfProducts.ListSsfParams(dir(count))
                            .ArrangementStructur = path 'to set the path as it is.. it is important to set the needed path in the file IniTreeViewFile.vb
                        End With
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Advances the bar by the per-product step computed in Initialize.
        ''' </summary>
        Private Sub SetStatusBar()
            SetStatusBarPoint(_barStep)
        End Sub

        ''' <summary>
        ''' Adds width to the bar value, but never beyond Maximum. Example: value 900 plus 250 is
        ''' set to 1000, and once the value reaches Maximum further calls change nothing. Nothing
        ''' happens without a dialog or bar.
        ''' </summary>
        Private Sub SetStatusBarPoint(ByRef width As Integer)
            Try

                If (Not _withoutDialog) AndAlso _dcSearch IsNot Nothing AndAlso _dcSearch.BarControl IsNot Nothing Then
                    If _dcSearch.BarControl.Value < _dcSearch.BarControl.Maximum Then
                        If _dcSearch.BarControl.Value + width > _dcSearch.BarControl.Maximum Then
                            _dcSearch.BarControl.Value = _dcSearch.BarControl.Maximum
                        Else
                            _dcSearch.BarControl.Value += width
                        End If
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub SetTexts()
            Try
                ' Also loads the no-SSF message here, so it is ready before the read starts.
                _dcSearch.LabelStatus.Text = _resources.GetResource(ResourceId.Statuslabel)
                _dcSearch.LabelSearch.Text = _resources.GetResource(ResourceId.Search)
                _searchMessageNoFoundSsfFiles = _resources.GetResource(ResourceId.Searchmsg)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

#Region " EventsHandling "

        ''' <summary>
        ''' Sets teh value on the progress value...
        ''' </summary>
        ''' <param name="value"></param>
        ''' <remarks></remarks>
        Private Sub _ssfRead_ProgressBarTick(value As Integer) Handles _ssfRead.ProgressBarTick
            Try
                SetStatusBarPoint(value)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class
End Namespace
