' Drives the package-selection step of the setup dialog: Initialize wires the DcPackages control
' to the shared setup data, builds a tri-state tree from the PackageArrangement list in the setups
' ini, and mirrors each package's CheckBox state onto its node. Tree events flow through
' TriStateTreeViewChangeStatus and TriStateTreeViewChangeNode, which update the SsfPackage model,
' rerun dependency checks, repaint node states and show the package description or term message.
' NextDialogAction runs when the user moves on and turns the final selection into global flags in
' PublicVariable. Initialize must run before any other member, because every private field is set
' there.
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace DialogBL
    Friend NotInheritable Class BlPackages

        Public Property IsTest As Boolean
        Public Property EnableButtonContinue As Boolean

        ''' <summary>
        ''' Both titles are fixed resource IDs and do not depend on the current selection.
        ''' </summary>
        Public ReadOnly Property DialogTitle As Resources.ResourceId
            Get
                Return Resources.ResourceId.Setuptypeinstructions2
            End Get
        End Property
        Public ReadOnly Property DialogSubTitle As Resources.ResourceId
            Get
                Return Resources.ResourceId.Setuptypeinstructions3
            End Get
        End Property

        ''' <summary>
        ''' Declared WithEvents so that assigning the control in Initialize also hooks up the
        ''' EnableButtonContinue handler at the end of the class.
        ''' </summary>
        Private WithEvents _dcPackages As DcPackages
        Private _resources As Resources
        Private _setupsIni As SetupsIni
        Private _ssfMain As SsfMain
        Private _triStateTreeView As TriStateTreeView
        ''' <summary>
        ''' Created anew on each Initialize; its ListSsfFile is pointed at the package list in
        ''' FillList and at the product list in NextDialogAction, so every dependency check works on
        ''' whichever list was assigned last.
        ''' </summary>
        Private _checkBoxLogic As CheckBoxLogic
        Private _ssfPackages As SsfPackages
        ''' <summary>
        ''' Placeholder text shown in the description box when no package code is held in
        ''' _selectedPackage; it is loaded by SetTexts, which must run before the first
        ''' CollectionItemChanged.
        ''' </summary>
        Private _textNoPackageSelect As String
        ''' <summary>
        ''' Product code of the node last selected or toggled, used as the key into _ssfPackages.Key
        ''' by the status and description logic.
        ''' </summary>
        Private _selectedPackage As String
        Private _mainTemplateData As MainTemplateData

        ''' <summary>
        ''' Called when leaving the step; reads the final Selected flags, not the tree, so the model
        ''' must already reflect the user's clicks.
        ''' </summary>
        Public Sub NextDialogAction()
            Try
                Dim isUser As Boolean
                Dim isStandard As Boolean

                ' If USERDEF does not exist, both flags stay False and the else branch applies.
                ' isStandard is True when USERDEF exists but is not selected, or when another
                ' package is selected alongside it.
                If _ssfPackages.ListPackages.ContainsKey("USERDEF") Then
                    If _ssfPackages.Key("USERDEF").Selected Then
                        isUser = True
                        For Each key As String In _ssfPackages.ListPackages.Keys
                            If Not String.Equals(key, "USERDEF", StringComparison.OrdinalIgnoreCase) AndAlso _ssfPackages.ListPackages(key).Selected Then
                                isStandard = True
                                Exit For
                            End If
                        Next
                    Else
                        isStandard = True
                    End If
                End If

                'If the the user is selecting die USERDEF as the only item Update mode needn't be shown in the finish dialog
                If isUser AndAlso Not isStandard Then
                    PublicVariable.PIsUserPackageSelected = True
                    PublicVariable.PIsUpdateFunctionality = _setupsIni.UserPackUpAllowed
                Else
                    PublicVariable.PIsUserPackageSelected = False
                    PublicVariable.PIsUpdateFunctionality = True
                End If
                ' The product collection components are set from the inverse of the
                ' PackageProductGrayCheckBox ini setting, after they were reset in Initialize.
                _ssfMain.SsfProducts.SetCollectionComponents(Not _setupsIni.PackageProductGrayCheckBox)

                ' Only in record mode on a first install are product dependencies, licensing and
                ' the action list resolved here; otherwise the product list is left as set above.
                If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall Then
                    ' Switches the shared CheckBoxLogic from the package list to the product list
                    ' before the dependency pass.
                    _checkBoxLogic.ListSsfFile = _ssfMain.SsfProducts

                    _checkBoxLogic.CheckAllSetupDependencies()
                    _ssfMain.SsfProducts.CheckProductLicense()
                    _ssfMain.ActionList = _ssfMain.SsfProducts.SelectItemsToInstall(True)
                    _ssfMain.SsfProducts.CheckSecon()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "ContinueBtnClick", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Order matters: fields first, then texts, then the tree handle, then the collection reset
        ''' and visibility pass, and only then FillList and the continue-button check, which read
        ''' all of these.
        ''' </summary>
        Public Sub Initialize(ByRef controlPackages As DcPackages, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcPackages = controlPackages
                _setupsIni = mainTemplateData.Setupsini
                _ssfMain = mainTemplateData.SsfMain
                _ssfPackages = mainTemplateData.SsfMain.SsfPackages
                _resources = mainTemplateData.Resources
                _checkBoxLogic = New CheckBoxLogic
                _mainTemplateData = mainTemplateData
                ' Cleared on every load of the step.
                PublicVariable.PIsShowTermInstallation = False

                SetTexts()
                CreateTreeview()

                '====================================================================
                'Reset all coll-Items
                _ssfMain.SsfProducts.ResetCollectionComponents()
                '====================================================================

                If Not PublicVariable.PIsBackProductSelection Then
                    For Each pack As SsfPackage In _ssfPackages.ListPackages.Values
                        If Not pack.Visible Then
                            pack.Selected = False
                        End If
                    Next
                Else
                    ' The back flag is consumed here so that the next normal entry deselects
                    ' hidden packages again.
                    PublicVariable.PIsBackProductSelection = False
                End If

                FillList()
                CheckContinueButton()
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "FormLoad", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Reads the tree's SelectedNode rather than the passed node; group (folder) nodes have no
        ''' Tag and are ignored, so the description is only updated for package nodes.
        ''' </summary>
        Public Sub TriStateTreeViewChangeNode(treeNodeItem As TreeNode)
            Try
                If _triStateTreeView.SelectedNode.Tag IsNot Nothing Then
                    _selectedPackage = CType(_triStateTreeView.SelectedNode.Tag, SsfPackage).ProductCode
                    CollectionItemChanged()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "TriStateTreeView1ChangeNode", "", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Only Checked and Unchecked change the model; a gray state leaves CheckBox and Selected
        ''' as they were but still runs the dependency check and repaint below.
        ''' </summary>
        Public Sub TriStateTreeViewChangeStatus(treeNodeItem As TreeNode, ByRef intStatus As CheckBoxState)
            Try
                If treeNodeItem.Tag IsNot Nothing Then
                    _selectedPackage = CType(treeNodeItem.Tag, SsfPackage).ProductCode

                    If intStatus = CheckBoxState.Checked Then
                        _ssfPackages.Key(_selectedPackage).CheckBox = RsEnums.CheckBoxStatus.Checked
                        _ssfPackages.Key(_selectedPackage).Selected = True
                    ElseIf intStatus = CheckBoxState.Unchecked Then
                        _ssfPackages.Key(_selectedPackage).CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        _ssfPackages.Key(_selectedPackage).Selected = False
                    End If

                    ' Runs after the model change so dependent packages react to the new state;
                    ' the third argument enables the second-level check unless
                    ' DontSecondLevelDependChk is set in the ini.
                    _checkBoxLogic.CheckSetupDependencies2(_selectedPackage, False, Not _setupsIni.DontSecondLevelDependChk)
                    ' Dependency checks may change other packages' CheckBox values, so all visible
                    ' nodes are repainted from the model before the description and button state
                    ' are updated.
                    SetListViewItems()
                    CollectionItemChanged()
                    CheckContinueButton()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "TriStateTreeView1ChangeStatus", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Sets only the EnableButtonContinue property: True as soon as one package is Selected,
        ''' False when none is or the list is empty.
        ''' </summary>
        Private Sub CheckContinueButton()
            Try
                EnableButtonContinue = False
                For Each pack As SsfPackage In _ssfPackages.ListPackages.Values
                    If pack.Selected Then
                        EnableButtonContinue = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "CheckContinueButton", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Picks the message-box variant from the package file's ProdInfoSection, compared
        ''' case-insensitively with four language names; any other section uses the default branch.
        ''' </summary>
        Private Sub CollectionItemChanged()
            Try
                Dim isJapanese, isChinese, isTaiwanese, isKorean As Boolean
                If String.Equals(_ssfPackages.ProdInfoSection, PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Japanese), StringComparison.OrdinalIgnoreCase) Then
                    isJapanese = True
                ElseIf String.Equals(_ssfPackages.ProdInfoSection, PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Chinese), StringComparison.OrdinalIgnoreCase) Then
                    isChinese = True
                ElseIf String.Equals(_ssfPackages.ProdInfoSection, PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Taiwanese), StringComparison.OrdinalIgnoreCase) Then
                    isTaiwanese = True
                ElseIf String.Equals(_ssfPackages.ProdInfoSection, PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Korean), StringComparison.OrdinalIgnoreCase) Then
                    isKorean = True
                End If

                ' With no package code held, the placeholder text is shown; with one, the term
                ' message (if any) appears on every select or toggle of that package.
                If Not String.IsNullOrEmpty(_selectedPackage) Then
                    If Not String.IsNullOrEmpty(_ssfPackages.Key(_selectedPackage).TermMessage) Then
                        If isJapanese Then
                            ' Each recognised language passes its own fixed number and True; the
                            ' default branch passes -1 and False.
                            MessageFunction.Msg(_ssfPackages.Key(_selectedPackage).TermMessage, MsgBoxStyle.Information, _setupsIni.AppTitle, "", 0, 1041, True)
                        ElseIf isChinese Then
                            MessageFunction.Msg(_ssfPackages.Key(_selectedPackage).TermMessage, MsgBoxStyle.Information, _setupsIni.AppTitle, "", 0, 2052, True)
                        ElseIf isTaiwanese Then
                            MessageFunction.Msg(_ssfPackages.Key(_selectedPackage).TermMessage, MsgBoxStyle.Information, _setupsIni.AppTitle, "", 0, 1028, True)
                        ElseIf isKorean Then
                            MessageFunction.Msg(_ssfPackages.Key(_selectedPackage).TermMessage, MsgBoxStyle.Information, _setupsIni.AppTitle, "", 0, 1042, True)
                        Else
                            MessageFunction.Msg(_ssfPackages.Key(_selectedPackage).TermMessage, MsgBoxStyle.Information, _setupsIni.AppTitle, "", 0, -1, False)
                        End If
                    End If
                    ' The long description is reformatted by MakeMultipleLine before display.
                    _dcPackages.TextBoxDescription.Text = CommonFunction.MakeMultipleLine(_ssfPackages.Key(_selectedPackage).LongDescript)
                    CheckContinueButton()
                Else
                    _dcPackages.TextBoxDescription.Text = _textNoPackageSelect
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "CollectionItemChanged", "", ex)
            End Try
        End Sub

        Private Sub CreateTreeview()
            ' Binds the field to the control's tree and empties it, so repeated Initialize calls
            ' rebuild the tree from scratch.
            _triStateTreeView = _dcPackages.TriStateTreeView1
            _triStateTreeView.Nodes.Clear()
        End Sub

        ''' <summary>
        ''' Each arrangement entry is a backslash-separated path. An entry ending in a backslash
        ''' creates folder nodes, for example "A\B\" adds A at root and B under it, reusing nodes
        ''' that already exist. Any other entry names a package in its last segment.
        ''' </summary>
        Private Sub FillArrangementList()
            Try
                Dim structurePackage As String = String.Empty
                Dim levelPackage As Integer
                Dim structurePackage2() As String
                Dim parentNode As TreeNode = Nothing
                Dim newNode As TreeNode
                Dim key As String = String.Empty
                Dim pack As SsfPackage
                For Each structurePackage In _setupsIni.ListPackageArrangement.GetList
                    ' For a trailing-backslash entry the split yields an empty last segment, which
                    ' the folder loop skips.
                    structurePackage2 = structurePackage.Split(CChar("\"))

                    ' The trailing backslash is the only thing that marks an entry as a folder
                    ' path rather than a package.
                    If structurePackage.Substring(structurePackage.Length - 1) = "\" Then
                        For Each strLevelPackage As String In structurePackage2
                            If Not String.IsNullOrEmpty(strLevelPackage) Then
                                ' The folder name is looked up under the node chosen for the previous
                                ' segment, or at root for the first one. If not found, it is added there.
                                Dim levelNodes As TreeNodeCollection = If(parentNode Is Nothing, _triStateTreeView.Nodes, parentNode.Nodes)
                                If levelNodes.ContainsKey(strLevelPackage) Then
                                    parentNode = levelNodes(strLevelPackage)
                                Else
                                    If parentNode Is Nothing Then
                                        parentNode = _triStateTreeView.Nodes.Add(strLevelPackage, strLevelPackage, 1, 1)
                                    Else
                                        parentNode = parentNode.Nodes.Add(strLevelPackage, strLevelPackage, 1, 1)
                                    End If
                                End If
                            End If
                        Next strLevelPackage
                    Else
                        ' Example: "A\B\PKG" splits into three segments, so levelPackage is 2, the
                        ' key is "PKG" in upper case, and the parent is node "B".
                        levelPackage = structurePackage2.Length - 1
                        key = structurePackage2(levelPackage).ToUpperInvariant()
                        ' Entries naming packages not in the package file are skipped silently.
                        If _ssfPackages.ListPackages.ContainsKey(key) Then
                            pack = _ssfPackages.ListPackages.Item(key)
                            If levelPackage >= 1 Then
                                ' The parent is found by searching the whole tree for the segment
                                ' just before the package and taking the first match, so only that
                                ' last folder name matters and folder names should be unique.
                                parentNode = _triStateTreeView.Nodes.Find(structurePackage2(levelPackage - 1), True)(0)
                                ' Packages flagged with the Triangle icon get a different image
                                ' and can start user-checkable when IsCheckTerm is set; all others
                                ' start GrayUnchecked. SetListViewItems later overwrites these
                                ' states from the model.
                                If (pack.Icons And TreeViewListIcons.Triangle) <> 0 Then
                                    newNode = parentNode.Nodes.Add(structurePackage2(levelPackage), pack.Description, 5, 5)
                                    If pack.IsCheckTerm Then
                                        _triStateTreeView.SetTreeNodeState(newNode, CheckBoxState.Unchecked)
                                    Else
                                        _triStateTreeView.SetTreeNodeState(newNode, CheckBoxState.GrayUnchecked)
                                    End If
                                Else
                                    newNode = parentNode.Nodes.Add(structurePackage2(levelPackage), pack.Description, 0, 0)
                                    _triStateTreeView.SetTreeNodeState(newNode, CheckBoxState.GrayUnchecked)
                                End If
                                ' The node key is the package code as written in the ini, and the
                                ' Tag holds the SsfPackage; later lookups find nodes by
                                ' ProductCode and read the Tag to get the package back.
                                newNode.Tag = _ssfPackages.Key(structurePackage2(levelPackage))
                            Else
                                ' A package entry with no folder segment is added at root with the
                                ' same icon and state rules.
                                If (pack.Icons And TreeViewListIcons.Triangle) <> 0 Then
                                    newNode = _triStateTreeView.Nodes.Add(structurePackage2(levelPackage), pack.Description, 5, 5)
                                    If pack.IsCheckTerm Then
                                        _triStateTreeView.SetTreeNodeState(newNode, CheckBoxState.Unchecked)
                                    Else
                                        _triStateTreeView.SetTreeNodeState(newNode, CheckBoxState.GrayUnchecked)
                                    End If
                                Else
                                    newNode = _triStateTreeView.Nodes.Add(structurePackage2(levelPackage), pack.Description, 0, 0)
                                    _triStateTreeView.SetTreeNodeState(newNode, CheckBoxState.GrayUnchecked)
                                End If
                                newNode.Tag = _ssfPackages.Key(structurePackage2(levelPackage))
                            End If
                        End If
                    End If
                    ' Reset after every entry so that each folder path starts its lookup at root.
                    parentNode = Nothing
                Next structurePackage
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "FillArrangementList", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Without an arrangement the tree stays empty and a message asks for the ini setting;
        ''' otherwise the tree is built, the first root node is selected, and a dependency pass over
        ''' all packages runs before node states are painted.
        ''' </summary>
        Private Sub FillList()
            Try
                If _setupsIni.ListPackageArrangement.Count > 0 Then
                    FillArrangementList()
                    _triStateTreeView.ExpandAll()
                    _triStateTreeView.SelectedNode = _triStateTreeView.Nodes.Item(0)
                    CollectionItemChanged()
                    _checkBoxLogic.ListSsfFile = _ssfMain.SsfPackages
                    _checkBoxLogic.CheckAllSetupDependencies()
                Else
                    MsgBox("Please parametrize PackageArrangement in the Setups.ini")
                End If
                ' Runs in both branches; with an empty tree no node is found and nothing changes.
                SetListViewItems()
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "FillList", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Copies each visible package's CheckBox status onto its tree node, matched by ProductCode
        ''' and using the first node found; hidden packages and packages without a node are skipped.
        ''' </summary>
        Private Sub SetListViewItems()
            Try
                Dim tn() As TreeNode
                Dim n As TreeNode
                For Each elem As SsfPackage In _ssfPackages.ListPackages.Values
                    If elem.Visible Then
                        tn = _triStateTreeView.Nodes.Find(elem.ProductCode, True)
                        If tn IsNot Nothing AndAlso tn.Length > 0 Then
                            n = tn(0)
                            If n IsNot Nothing Then
                                Select Case elem.CheckBox
                                    Case RsEnums.CheckBoxStatus.Checked
                                        _triStateTreeView.SetTreeNodeState(n, CheckBoxState.Checked)
                                    Case RsEnums.CheckBoxStatus.GreyChecked
                                        _triStateTreeView.SetTreeNodeState(n, CheckBoxState.GrayChecked)
                                    Case RsEnums.CheckBoxStatus.GreyUnchecked
                                        _triStateTreeView.SetTreeNodeState(n, CheckBoxState.GrayUnchecked)
                                    Case RsEnums.CheckBoxStatus.Unchecked
                                        _triStateTreeView.SetTreeNodeState(n, CheckBoxState.Unchecked)
                                End Select
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "SetListViewItems", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Loads the frame caption and the placeholder description from resources; it must run
        ''' before CollectionItemChanged can show the placeholder.
        ''' </summary>
        Private Sub SetTexts()
            Try
                _dcPackages.FrameDescription.Text = _resources.GetResource(Resources.ResourceId.Descriptionframe)
                _textNoPackageSelect = _resources.GetResource(Resources.ResourceId.SetupTypeNopackageselect)
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "SetTexts", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Forwards the control's enable request to the main dialog's Continue button; it depends
        ''' on _mainTemplateData being set by Initialize.
        ''' </summary>
        Private Sub _dcPackages_EnableButtonContinue(sender As Object, e As DcPackages.EnableButtonContinueEventArgs) Handles _dcPackages.EnableButtonContinue
            Try
                _mainTemplateData.MainDialog.cmdContinue.Enabled = e.isEnabled
            Catch ex As Exception
                CommonFunction.PrintLogError("BlPackages", "_dcPackages_EnableButtonContinue", "", ex)
            End Try
        End Sub
    End Class
End Namespace
