' Drives a package-selection dialog: it builds a tri-state tree from the configured package
' arrangement, mirrors each visible package's check state into that tree, and writes the user's
' check changes back into the shared package list. Initialize must run first, because it captures
' the control, ini parameters, package list and resources that every other method reads. Tree
' events come in through TriStateTreeViewChangeNode and TriStateTreeViewChangeStatus, which
' refresh the description box, rerun dependency checks and recompute EnableButtonContinue.
' NextDialogAction then turns the final selection into global flags in PublicVariable for the
' steps that follow.
Option Explicit On

Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace UI.DialogBL
    Friend NotInheritable Class BlPackages
#Region "Properties"
        Public Property IsTest As Boolean
        ''' <summary>
        ''' Recomputed by CheckContinueButton: True once at least one package in the list has
        ''' Selected set, False for an empty list or when nothing is selected.
        ''' </summary>
        Public Property EnableButtonContinue As Boolean
        Public ReadOnly Property DialogTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Setuptypeinstructions2
            End Get
        End Property
        Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Setuptypeinstructions3
            End Get
        End Property
#End Region

#Region "Construction and Initialization"
        ''' <summary>
        ''' Declared WithEvents so that assigning it in Initialize wires
        ''' DcPackagesEnableButtonContinue to the control's EnableButtonContinue event.
        ''' </summary>
        Private WithEvents _dcPackages As DcPackages
        Private _resources As Resources
        Private _setupsIni As SetupsIni2
        Private _ssfMain As SsfMain
        Private _triStateTreeView As TriStateTreeView
        Private _checkBoxLogic As CheckBoxLogicPackage
        Private _ssfPackages As SsfPackages2
        Private _textNoPackageSelect As String
        ''' <summary>
        ''' SsfCode of the package node last focused or toggled, used as the key into ListSsfParams;
        ''' while it is empty, CollectionItemChanged shows the no-package text instead of a
        ''' description.
        ''' </summary>
        Private _selectedPackage As String
        Private _mainTemplateData As MainTemplateData
#End Region

#Region "Public function"
        ''' <summary>
        ''' Reads the Selected flags of the package list after the user is done with the dialog and
        ''' publishes them as global flags before the next dialog runs.
        ''' </summary>
        Public Sub NextDialogAction()
            Try
                Dim isUserPackageSelected As Boolean
                Dim isOtherPackageSelected As Boolean
                ' isOtherPackageSelected is set when USERDEF exists and is unselected, or when any
                ' other package is selected alongside it. So the user-only branch runs exactly when
                ' USERDEF is present and selected and no other package is selected.
                If _ssfPackages.ListSsfParams.ContainsKey("USERDEF") Then
                    If _ssfPackages.ListSsfParams("USERDEF").Selected Then
                        isUserPackageSelected = True
                        For Each key As String In _ssfPackages.ListSsfParams.Keys
                            If key <> "USERDEF" AndAlso _ssfPackages.ListSsfParams(key).Selected Then
                                isOtherPackageSelected = True
                                Exit For
                            End If
                        Next
                    Else
                        isOtherPackageSelected = True
                    End If
                End If
                ' Example: USERDEF plus one other package selected sets isOtherPackageSelected, so
                ' the Else branch runs; with no USERDEF key at all both flags stay False and the
                ' Else branch also runs. Only a lone USERDEF selection lets the ini's
                ' AllowUserPackageUpdate decide update functionality; every other case forces it
                ' to True.
                If isUserPackageSelected AndAlso Not isOtherPackageSelected Then
                    PublicVariable.PIsUserPackageSelected = True
                    PublicVariable.PIsUpdateFunctionality = _setupsIni.Params.DialogPackage.AllowUserPackageUpdate

                Else
                    PublicVariable.PIsUserPackageSelected = False
                    PublicVariable.PIsUpdateFunctionality = True
                End If
                ' Runs after both branches, so the product components are set up whichever package
                ' mix was chosen.
                _ssfMain.SsfProducts2.SetCollectionComponents(Not _setupsIni.Params.Package.SelectedProductsGrayChkBox)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Order matters: the fields must be set before SetTexts and CreateTreeview use them, the
        ''' tree must be cleared before FillList adds nodes, and invisible packages are deselected
        ''' before FillList runs dependency checks. CheckContinueButton runs last so it sees the
        ''' final Selected flags.
        ''' </summary>
        Public Sub Initialize(ByRef controlPackages As DcPackages, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcPackages = controlPackages
                _setupsIni = mainTemplateData.Setupsini2
                _ssfMain = mainTemplateData.SsfMain
                _ssfPackages = mainTemplateData.SsfMain.SsfPackages2
                _resources = mainTemplateData.Resources
                _checkBoxLogic = New CheckBoxLogicPackage()
                _mainTemplateData = mainTemplateData

                PublicVariable.PIsShowTermInstallation = False
                SetTexts()
                CreateTreeview()
                _ssfMain.SsfProducts2.ResetCollectionComponents()
                ' When returning from product selection, the earlier selections are kept as they
                ' are and the flag is reset, so the next plain entry deselects invisible packages
                ' again.
                If Not PublicVariable.PIsBackProductSelection Then
                    For Each _ssfPack As SsfPackages2.SsfPackageParams In _ssfPackages.ListSsfParams.Values
                        'new = always invisible = Selected false
                        If Not _ssfPack.Visible Then
                            _ssfPack.Selected = False
                        End If
                    Next
                Else
                    PublicVariable.PIsBackProductSelection = False
                End If
                FillList()
                CheckContinueButton()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' The treeNodeItem argument is not used; the package is read from the tree's SelectedNode.
        ''' Folder nodes carry no Tag, so focusing one leaves _selectedPackage and the description
        ''' unchanged.
        ''' </summary>
        Public Sub TriStateTreeViewChangeNode(ByVal treeNodeItem As TreeNode)
            Try
                If _triStateTreeView.SelectedNode.Tag IsNot Nothing Then
                    Dim selectedNode As TreeNode = _triStateTreeView.SelectedNode
                    _selectedPackage = DirectCast(selectedNode.Tag, SsfPackages2.SsfPackageParams).Unit.SsfCode
                    CollectionItemChanged()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Only Checked and Unchecked change the package's CheckBox and Selected values. Any other
        ''' state leaves them as they are, but the dependency check and tree refresh below still
        ''' run.
        ''' </summary>
        Public Sub TriStateTreeViewChangeStatus(ByVal treeNodeItem As TreeNode, ByRef intStatus As CheckBoxState)
            Try
                ' Folder nodes carry no Tag and are ignored.
                If treeNodeItem.Tag IsNot Nothing Then
                    _selectedPackage = DirectCast(treeNodeItem.Tag, SsfPackages2.SsfPackageParams).Unit.SsfCode
                    If intStatus = CheckBoxState.Checked Then
                        _ssfPackages.ListSsfParams(_selectedPackage).CheckBox = RsEnums.CheckBoxStatus.Checked
                        _ssfPackages.ListSsfParams(_selectedPackage).Selected = True

                    ElseIf intStatus = CheckBoxState.Unchecked Then
                        _ssfPackages.ListSsfParams(_selectedPackage).CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        _ssfPackages.ListSsfParams(_selectedPackage).Selected = False
                    End If
                    ' Dependencies are checked before SetListViewItems so that any CheckBox values
                    ' changed here are pushed back into the tree. CheckContinueButton runs last so
                    ' the Continue state reflects the final flags.
                    _checkBoxLogic.CheckSetupDependencies2(_selectedPackage, False, _setupsIni.Params.Checks.Chk2LevelProductDepend)
                    SetListViewItems()
                    CollectionItemChanged()
                    CheckContinueButton()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
#End Region

#Region "Helper function"
        ''' <summary>
        ''' Resets to False first and stops at the first Selected package. It only sets the
        ''' property; the button itself is enabled by DcPackagesEnableButtonContinue.
        ''' </summary>
        Private Sub CheckContinueButton()

            Try
                EnableButtonContinue = False
                For Each pack As SsfPackages2.SsfPackageParams In _ssfPackages.ListSsfParams.Values
                    If pack.Selected Then
                        EnableButtonContinue = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Called on every focus or toggle, so a package with non-empty TermMessages shows its
        ''' message box each time it is focused or toggled. The description is run through
        ''' MakeMultipleLine before it is shown.
        ''' </summary>
        Private Sub CollectionItemChanged()
            Try
                If Not String.IsNullOrEmpty(_selectedPackage) Then
                    If Not String.IsNullOrEmpty(_ssfPackages.ListSsfParams(_selectedPackage).TermMessages) Then
                        CustomMessageBox.Show(_ssfPackages.ListSsfParams(_selectedPackage).TermMessages, _setupsIni.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Information)
                    End If
                    _dcPackages.TextBoxDescription.Text = CommonFunction.MakeMultipleLine(_ssfPackages.ListSsfParams(_selectedPackage).ActualLanguageDepent.Description)
                    CheckContinueButton()
                Else
                    _dcPackages.TextBoxDescription.Text = _textNoPackageSelect
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Binds the field to the control's tree and empties it, so calling Initialize again does
        ''' not add duplicate nodes.
        ''' </summary>
        Private Sub CreateTreeview()
            _triStateTreeView = _dcPackages.TriStateTreeView1
            _triStateTreeView.Nodes.Clear()
        End Sub
        ''' <summary>
        ''' Each ListPackageTreeView entry is a backslash path. A folder path creates or reuses its
        ''' folder nodes. A package path's last segment, upper-cased, must be a key in
        ''' ListSsfParams, otherwise the entry is skipped.
        ''' </summary>
        Private Sub FillArrangementList()
            Dim tag As String = String.Empty
            Dim index As Integer
            Dim split As String()
            Dim parentnode As TreeNode = Nothing
            Dim childNode As TreeNode
            Dim code As String = String.Empty

            Try
                For Each tag In _setupsIni.Params.ListPackageTreeView

                    split = tag.Split("\"c)


                    ' Entries ending in a backslash are folder paths. Each segment is looked up
                    ' under the previous segment's node, the first one at the root, and added there
                    ' if not found. For "A\B\", a root A is made or reused, then B beneath it.
                    If tag.Substring(tag.Length - 1) = "\" Then ' -> Foldername, no package
                        ' In this case all can be ignored just the lat one has to be created as node (child of the one before)

                        For Each childname As String In split

                            ' Skips empty segments, such as the one after the trailing backslash
                            ' in "A\B\".
                            If Not String.IsNullOrEmpty(childname) Then
                                Dim levelNodes As TreeNodeCollection = If(parentnode Is Nothing, _triStateTreeView.Nodes, parentnode.Nodes)
                                If levelNodes.ContainsKey(childname) Then
                                    parentnode = levelNodes(childname)
                                Else
                                    If parentnode Is Nothing Then
                                        parentnode = _triStateTreeView.Nodes.Add(childname, childname, 1, 1)
                                    Else
                                        parentnode = parentnode.Nodes.Add(childname, childname, 1, 1)
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' Example: "Tools\pkg1" gives index 1 and code "PKG1"; the parent becomes
                        ' the first node anywhere in the tree whose key is "Tools", so folder
                        ' names repeated at different levels resolve to the first match.
                        index = split.Length - 1
                        code = split(index).ToUpperInvariant()
                        If _ssfPackages.ListSsfParams.ContainsKey(code) Then
                            Dim pack As SsfPackages2.SsfPackageParams = _ssfPackages.ListSsfParams(code)

                            If index >= 1 Then
                                parentnode = _triStateTreeView.Nodes.Find(split(index - 1), True)(0)
                                ' Packages with the Triangle icon flag get image 5 and start
                                ' Unchecked when IsCheckTerm is set, otherwise GrayUnchecked.
                                ' Packages without it get image 0 and always start GrayUnchecked.
                                ' For visible packages, SetListViewItems later overwrites these
                                ' initial states.
                                If (pack.Icons And TreeViewListIcons.Triangle) <> 0 Then
                                    childNode = parentnode.Nodes.Add(code, pack.ActualLanguageDepent.Title, 5, 5)
                                    If pack.IsCheckTerm Then
                                        _triStateTreeView.SetTreeNodeState(childNode, CheckBoxState.Unchecked)
                                    Else
                                        _triStateTreeView.SetTreeNodeState(childNode, CheckBoxState.GrayUnchecked)
                                    End If

                                Else
                                    childNode = parentnode.Nodes.Add(code, pack.ActualLanguageDepent.Title, 0, 0)
                                    _triStateTreeView.SetTreeNodeState(childNode, CheckBoxState.GrayUnchecked)
                                End If


                                ' The node key is the package code and the Tag holds its params.
                                ' The change handlers rely on the Tag, and SetListViewItems finds
                                ' the node by key.
                                childNode.Tag = _ssfPackages.ListSsfParams(code)
                            Else
                                If (pack.Icons And TreeViewListIcons.Triangle) <> 0 Then
                                    childNode = _triStateTreeView.Nodes.Add(code, pack.ActualLanguageDepent.Title, 5, 5)
                                    If pack.IsCheckTerm Then
                                        _triStateTreeView.SetTreeNodeState(childNode, CheckBoxState.Unchecked)
                                    Else
                                        _triStateTreeView.SetTreeNodeState(childNode, CheckBoxState.GrayUnchecked)
                                    End If
                                Else
                                    childNode = _triStateTreeView.Nodes.Add(code, pack.ActualLanguageDepent.Title, 0, 0)
                                    _triStateTreeView.SetTreeNodeState(childNode, CheckBoxState.GrayUnchecked)
                                End If

                                childNode.Tag = _ssfPackages.ListSsfParams(code)
                            End If
                        End If

                    End If
                    ' Cleared after every entry so the next folder path starts its lookup at the
                    ' root.
                    parentnode = Nothing
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' The tree is built, expanded, and its first root node selected before the dependency
        ''' checks run over all packages. The resulting states are then pushed into the tree. If no
        ''' arrangement is configured, the user gets a message and the tree stays empty.
        ''' </summary>
        Private Sub FillList()
            Try
                If _setupsIni.Params.ListPackageTreeView.Count > 0 Then
                    FillArrangementList()

                    _triStateTreeView.ExpandAll()

                    _triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0)
                    ' Shows the description for _selectedPackage as it currently stands; on a
                    ' fresh instance that is empty, so the no-package text appears.
                    CollectionItemChanged()

                    'Call always check Dependencies based on Skip to avoid issue for PTI
                    _checkBoxLogic.ListSsfFile = _mainTemplateData.SsfMain.SsfPackages2
                    _checkBoxLogic.CheckAllSetupDependencies()
                Else
                    MsgBox("Please parametrize PackageArrangement in the Setups.ini")
                End If
                SetListViewItems()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Syncs the tree from the data: for each visible package, the first node whose key matches
        ''' its SsfCode is searched at every depth and given the matching CheckBoxState. Invisible
        ''' packages, packages with no node, and CheckBox values outside the four cases leave the
        ''' tree unchanged.
        ''' </summary>
        Private Sub SetListViewItems()
            Dim myTreeNode As TreeNode()
            Dim myTreeNodeItem As TreeNode
            Try


                For Each package As SsfPackages2.SsfPackageParams In _ssfPackages.ListSsfParams.Values
                    'Only Items which are visible for the setup
                    If package.Visible Then
                        myTreeNode = _triStateTreeView.Nodes.Find(package.Unit.SsfCode, True)

                        If myTreeNode IsNot Nothing AndAlso myTreeNode.Length > 0 Then

                            myTreeNodeItem = myTreeNode(0)

                            If myTreeNodeItem IsNot Nothing Then
                                Select Case package.CheckBox
                                    Case RsEnums.CheckBoxStatus.Checked
                                        _triStateTreeView.SetTreeNodeState(myTreeNodeItem, CheckBoxState.Checked)
                                    Case RsEnums.CheckBoxStatus.GreyChecked
                                        _triStateTreeView.SetTreeNodeState(myTreeNodeItem, CheckBoxState.GrayChecked)
                                    Case RsEnums.CheckBoxStatus.GreyUnchecked
                                        _triStateTreeView.SetTreeNodeState(myTreeNodeItem, CheckBoxState.GrayUnchecked)
                                    Case RsEnums.CheckBoxStatus.Unchecked
                                        _triStateTreeView.SetTreeNodeState(myTreeNodeItem, CheckBoxState.Unchecked)
                                End Select

                            End If
                        End If

                    End If

                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Caches the no-package text here, which CollectionItemChanged shows whenever
        ''' _selectedPackage is empty.
        ''' </summary>
        Private Sub SetTexts()
            Try
                _dcPackages.FrameDescription.Text = _resources.GetResource(Resources.ResourceId.Descriptionframe)
                _textNoPackageSelect = _resources.GetResource(Resources.ResourceId.SetupTypeNopackageselect)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Forwards the control's event straight to the main dialog's Continue button, taking the
        ''' event's IsEnabled value rather than the EnableButtonContinue property.
        ''' </summary>
        Private Sub DcPackagesEnableButtonContinue(ByVal sender As Object, ByVal e As DcPackages.EnableButtonContinueEventArgs) Handles _dcPackages.EnableButtonContinue
            Try
                _mainTemplateData.MainDialog.cmdContinue.Enabled = e.IsEnabled
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
#End Region
    End Class
End Namespace
