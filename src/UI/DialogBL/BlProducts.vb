' Drives the product selection dialog of the setup. It fills a tri-state tree view with the
' products to install, update or uninstall, keeps each product's parameter record and its tree
' node in step, and decides whether the user may move on. Initialize must run first: it binds the
' dialog control, setup ini, product list and resources, then builds the tree through UnInstall or
' through FillList, which dispatches to NewInstall or UpdateInstall. Each product node carries its
' SsfProductParams in Tag, and _actualSsfCode holds the code of the product whose details are
' shown; ProgramItemChanged, SetDestination and SetReadMe read it. Checkbox clicks go through
' TriStateTreeViewChangeStatus into the dependency logic and back to the tree via
' SetListViewItems, and NextDialogAction runs the final checks and builds the action list.
#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports System.Collections.Generic
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.UI.Forms
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.GlobalParameter.SuiteSettingsXml

#End Region

Namespace UI.DialogBL

	''' <summary>
	''' Keeps its state in its fields and in the shared PublicVariable and PublicInstances values;
	''' PublicVariable.PInstallType picks almost every branch below.
	''' </summary>
	Friend NotInheritable Class BlProducts

#Region "Variables"

		''' <summary>
		''' Applies selection dependencies between products; FillList points its ListSsfFile at the
		''' current product list before any dependency check runs.
		''' </summary>
		Private ReadOnly _checkBoxLogic As New CheckBoxLogic
		Private _triStateTreeView As TriStateTreeView
		''' <summary>
		''' The product list the dialog works on; in uninstall mode UnInstall replaces it with the
		''' shared uninstall list, so every later lookup reads that list instead.
		''' </summary>
		Private _ssfProducts As SsfProducts2
		Private _ssfMain As SsfMain
		Private _uninstallEntries As UninstallEntries
		''' <summary>
		''' Code of the product whose description, readme and destination are shown; it is empty
		''' when a folder node or nothing is selected, and then lookups by this key find nothing.
		''' </summary>
		Private _actualSsfCode As String = String.Empty
		''' <summary>
		''' While True, CheckContinueBtn leaves EnableButtonContinue at its last value.
		''' </summary>
		Private _lockedContinueBtn As Boolean = False
		Private _dialogWordpadWait As DialogWordpadWait
		Private _textNotEnoughSpaceMsg1 As String = String.Empty
		Private _textNotEnoughSpaceMsg2 As String = String.Empty
		Private _textMegaByteShort As String = String.Empty
		Private _textNoProductSelect As String = String.Empty
		Private _setupsIni As SetupsIni2
		Private WithEvents _dcProducts As DcProducts
		Private _resources As Resources
		Private _mainTemplateData As MainTemplateData
		''' <summary>
		''' Original height of the destination label, stored on first use so the uninstall layout
		''' can triple it without compounding on repeated calls.
		''' </summary>
		Private _labelDestinationHeight As Integer = 0

#End Region

#Region "Properties"

		''' <summary>
		''' When set, ReadmeBtnClick opens a fixed log file instead of the product's readme.
		''' </summary>
		Public Property Test As Boolean = False
		''' <summary>
		''' Recomputed by CheckContinueBtn: True once any visible product is selected.
		''' </summary>
		Public Property EnableButtonContinue As Boolean = False
		Public Property ShowButtonDiscSpace As Boolean = False
		Public Property ShowButtonHelp As Boolean = False

		''' <summary>
		''' Subtitle for the install type; uninstall has none, and any install type not listed falls
		''' through to the enum's default value.
		''' </summary>
		Public ReadOnly Property DialogSubTitle As Resources.ResourceId
			Get
				Select Case PublicVariable.PInstallType
					Case RsEnums.InstallType.OnlyInst
						Return Resources.ResourceId.CustomInstructions
					Case RsEnums.InstallType.OnlyUpdate
						Return Resources.ResourceId.CustomInstructionsupdate
					Case RsEnums.InstallType.OnlyUninstall
						Return Resources.ResourceId.None
				End Select
			End Get
		End Property

		''' <summary>
		''' Title resource for the install type; an install type not listed returns the enum's
		''' default value.
		''' </summary>
		Public ReadOnly Property DialogTitle As Resources.ResourceId
			Get
				Select Case PublicVariable.PInstallType
					Case RsEnums.InstallType.OnlyInst
						Return Resources.ResourceId.CustomForm
					Case RsEnums.InstallType.OnlyUninstall
						Return Resources.ResourceId.CustomDeinstall
					Case RsEnums.InstallType.OnlyUpdate
						Return Resources.ResourceId.CustomUpdate
				End Select
			End Get
		End Property

#End Region

#Region "Functions"

		''' <summary>
		''' Indices into the tree view's image list, so they must match the order of its images;
		''' UnInstall passes 9 as a literal, which equals Uninstall.
		''' </summary>
		Public Enum TVImageIndex As Integer
			NotInstalled = 0
			Folder = 1
			AlreadyInstalled = 2
			Upgrade = 3
			Warning = 4
			Uninstall = 9
		End Enum

#End Region

#Region "Subs"

		''' <summary>
		''' Marks that the user went back from this dialog: on the next Initialize, FillList keeps
		''' the existing checkbox states instead of preparing them again, and the update
		''' preselection is skipped unless the install type is OnlyUpdate.
		''' </summary>
		Public Sub BackBtnClick()
			PublicVariable.PIsShowTermInstallation = False
			PublicVariable.PIsBackProductSelection = True
		End Sub

		''' <summary>
		''' Hands the browse dialog the shown product's path. If _actualSsfCode is not a key, for
		''' example empty after a folder was selected, the lookup throws, the error is logged and
		''' the ByRef values stay as they were passed in.
		''' </summary>
		Public Sub ButtonBrowseDirClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As Resources.ResourceId, ByRef outSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
			Try
				outDestinationPath = _ssfProducts.ListSsfParams(_actualSsfCode).DefaultPath.DestinationPath
				outBrowseInstructionLabel = Resources.ResourceId.BrowseInstructions
				outSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Product
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Stores the path chosen in the browse dialog for the product in the selected node, not
		''' for _actualSsfCode. The drive is the first two characters, e.g. D:\Apps\Tool gives D:; a
		''' path shorter than two characters throws and the function returns False.
		''' ProgramItemChanged then refreshes the path label before the placeholder check on default
		''' paths runs. Returns True only when a product record was changed.
		''' </summary>
		Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
			Dim ssfProductCode As String = String.Empty
			Try
				ButtonBrowseDirClickAfter = False
				' Folder nodes have no Tag, so a folder selection or an empty path changes nothing
				' and returns False.
				If Not String.IsNullOrEmpty(newDestinationPath) AndAlso Not _triStateTreeView.SelectedNode.Tag Is Nothing Then
					ssfProductCode = DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).Unit.SsfCode
					If _ssfProducts.ListSsfParams.ContainsKey(ssfProductCode) = True Then
						With _ssfProducts.ListSsfParams(ssfProductCode)
							.DefaultPath.DestinationPath = newDestinationPath
							.DefaultPath.DestinationDrive = newDestinationPath.Substring(0, 2)
						End With
						ProgramItemChanged()
						ButtonBrowseDirClickAfter = True
						_ssfProducts.CheckPlaceholderDefaultPath()
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return False
			End Try
		End Function

		''' <summary>
		''' Prepares the dialog and must run before any other member, since all fields are bound
		''' here; the ByRef parameters are only read. The order matters: SetTexts needs _dcProducts,
		''' UnInstall must swap in the uninstall list before FillList works on _ssfProducts, and
		''' CheckContinueBtn needs the final selection.
		''' </summary>
		Public Sub Initialize(ByRef customSetup As DcProducts, ByRef mainTemplateData As MainTemplateData)
			Try
				' No product details are shown until FillList picks a node.
				_actualSsfCode = String.Empty
				_dcProducts = customSetup
				_setupsIni = mainTemplateData.Setupsini2
				_ssfMain = mainTemplateData.SsfMain
				_ssfProducts = mainTemplateData.SsfMain.SsfProducts2
				_resources = mainTemplateData.Resources
				_mainTemplateData = mainTemplateData
				_uninstallEntries = New UninstallEntries(mainTemplateData)
				SetTexts()
				_triStateTreeView = _dcProducts.GetTriStateTreeView
				' The tree is rebuilt on every visit; nodes from an earlier visit are dropped
				' here.
				_triStateTreeView.Nodes.Clear()
				If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
					ShowButtonDiscSpace = _setupsIni.Params.DialogProduct.ShowDiscSpaceButton
				Else
					ShowButtonDiscSpace = False
					ShowButtonHelp = False
					' Uninstall builds its flat list here; AddAllToTreeListView later adds nothing
					' for this install type.
					UnInstall()
				End If
				If _setupsIni.Params.Product.SelectFirstInstall Then
					Call _ssfProducts.SetCollectionComponents(True)
				End If
				EnableButtonContinue = False
				' With FirstInstall and UnderSmcControl both set and no CheckClientIni, no update
				' preselection is made; FillList tests the same condition to skip checkbox
				' preparation.
				If PublicInstances.PCommandline.FirstInstall AndAlso PublicInstances.PCommandline.UnderSmcControl AndAlso _mainTemplateData.CheckClientIni Is Nothing Then

				Else
					If (PublicVariable.PIsUpdateFunctionality AndAlso PublicVariable.PIsBackProductSelection = False) OrElse PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate Then
						Call _ssfProducts.SelectComponentsForUpdateAndInstall()
					End If
				End If
				FillList()
				CheckContinueBtn()
				' Hides the required-space labels when the ini turns the disk space display off;
				' SetDestination hides them again for uninstall.
				If _setupsIni.Params.DialogProduct.ShowDiscSpace = False Then
					_dcProducts.LabelRequiredCount.Visible = False
					_dcProducts.LabelRequired.Visible = False
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Runs when the user continues. Returns True to stop moving on, when the disk check fails
		''' or the uninstall is not confirmed, and False otherwise, including after a logged
		''' exception. Once the disk check passes, the action list is rebuilt from the current
		''' selection before the license, SQL and CheckSecon steps.
		''' </summary>
		Public Function NextDialogAction() As Boolean
			Dim cancel = False
			Try
				If BeginToInstall() Then
					'######### Force Selection for Update Product #####################################################################################
					If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate Then
						' Pulls in update dependencies before SelectItemsToInstall runs, so they
						' are part of the selection it reads.
						SelectUpdateForceProducts()
					End If
					If (PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall) Then
						_ssfProducts.MainTemplateData = _mainTemplateData
						' In uninstall mode SelectItemsToInstall runs on the uninstall list that
						' UnInstall swapped in.
						_ssfMain.ActionList = _ssfProducts.SelectItemsToInstall(True)
						' Only a Yes answer publishes this list as the products to uninstall; any
						' other answer sets cancel and the function returns True.
						If CustomMessageBox.Show(_resources.GetResource(Resources.ResourceId.CustomDeinstallaffirm), _setupsIni.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.YesNo, MessageBoxIcon.Asterisk, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
							PublicInstances.PUnInstallProducts2 = _ssfProducts
						Else
							cancel = True
						End If
					Else
						_ssfMain.ActionList = _ssfProducts.SelectItemsToInstall(True)
						' Shows the new-license notice at most once, for the first selected
						' product whose Icons is exactly Ug, Sp or Hf and whose own
						' ShowMsgNewLicense is off; other install types skip it.
						If _setupsIni.Params.License.ShowMsgNewLicense AndAlso PublicVariable.PInstallType = RsEnums.InstallType.OnlyInst Then
							For Each item As KeyValuePair(Of String, SsfProducts2.SsfProductParams) In _ssfProducts.ListSsfParams
								If item.Value.License.ShowMsgNewLicense = False AndAlso ((item.Value.Icons = TreeViewListIcons.Ug) OrElse item.Value.Icons = TreeViewListIcons.Sp OrElse item.Value.Icons = TreeViewListIcons.Hf) Then
									If item.Value.Selected Then
										CustomMessageBox.Show(_resources.GetResource(Resources.ResourceId.CustomNewlicence), _setupsIni.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Asterisk, MsgBoxStyle.OkOnly)
										Exit For
									End If
								End If
							Next
						End If
						' The license and SQL checks run on the install and update paths only.
						_ssfProducts.CheckProductLicense()
						_ssfProducts.CheckSqlSettings()
					End If
					If cancel = False Then
						' CheckSecon runs on every path that was not cancelled, uninstall
						' included.
						_ssfProducts.CheckSecon()
					Else
						NextDialogAction = True
						Exit Function
					End If

				Else
					NextDialogAction = True
					Exit Function
				End If
				' Reaching here means every step ran; False means moving on was not stopped.
				Return False
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Application.UseWaitCursor = False
				Return False
			End Try
		End Function

		''' <summary>
		''' Opens the readme of the selected product: a file is shown in the wait dialog, a
		''' directory is opened by the shell through Process.Start, and a path that is neither does
		''' nothing.
		''' </summary>
		Public Sub ReadmeBtnClick()
			Dim readMe As String = String.Empty
			Try
				' A folder node has no Tag; then the first child of the first root is selected
				' instead, when that child is a product.
				If _triStateTreeView.SelectedNode.Tag Is Nothing Then
					If _triStateTreeView.Nodes(0).GetNodeCount(False) > 0 Then
						If _triStateTreeView.Nodes(0).Nodes(0).Tag Is Nothing = False Then
							' Automatically Select First Product--> To prevent Tag was nothing at cmdReadme_Click()
							_triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0).Nodes(0)
						End If
					End If
				End If
				If Not _triStateTreeView.SelectedNode.Tag Is Nothing Then
					readMe = DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).ActualLanguageDepent.ReadMeFile
					CommonFunction.PrintLog("Call ReadMe file=" & readMe, True)

					If Test Then readMe = "C:\RASETUP1.log"
					If IO.File.Exists(readMe) Then
						' Only the file name goes into the shared variable; the dialog gets the
						' full path.
						PublicVariable.PWordpadFile = IO.Path.GetFileName(readMe)
						_dialogWordpadWait = New DialogWordpadWait
						_dialogWordpadWait.Resources = _resources
						_dialogWordpadWait.DocumentFullpath = readMe
						_dialogWordpadWait.ShowDialog()
						' The dialog is disposed right after it closes, so each click makes a new
						' instance.
						_dialogWordpadWait.Dispose()
					ElseIf IO.Directory.Exists(readMe) Then
						Process.Start(readMe)
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Handles a selection change in the tree. A folder node has no Tag and leaves the code
		''' empty, which clears _actualSsfCode. Every branch ends in ProgramItemChanged, so the
		''' details are refreshed even when the same product is selected again; only a different
		''' code updates _actualSsfCode.
		''' </summary>
		Public Sub TriStateTreeViewChangeNode(ByVal selectedNode As TreeNode)
			Dim ssfProductCode As String = String.Empty
			Try
				If selectedNode.Tag IsNot Nothing Then
					ssfProductCode = DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).Unit.SsfCode
				End If
				If (String.Equals(ssfProductCode, _actualSsfCode, StringComparison.OrdinalIgnoreCase) = False) Then
					_actualSsfCode = ssfProductCode
					ProgramItemChanged()
				ElseIf String.Equals(ssfProductCode, _actualSsfCode, StringComparison.OrdinalIgnoreCase) = True Then
					ProgramItemChanged()
				ElseIf String.IsNullOrEmpty(ssfProductCode) = True Then
					ProgramItemChanged()
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Applies a checkbox click to the product's record and then recomputes dependencies. Only
		''' Checked and Unchecked change the record; the gray states leave it as it is, but
		''' dependencies, tree and space label are still refreshed. The clicked product also becomes
		''' _actualSsfCode, so later details follow the click.
		''' </summary>
		Public Sub TriStateTreeViewChangeStatus(ByVal selectedNode As TreeNode, ByRef checkBoxStatus As CheckBoxState)
			Dim ssfProductParams As SsfProducts2.SsfProductParams
			Try
				If selectedNode.Tag IsNot Nothing Then
					_actualSsfCode = DirectCast(selectedNode.Tag, SsfProducts2.SsfProductParams).Unit.SsfCode
					If PublicInstances.PCommandline.LogCheckBoxStatus Then
						CommonFunction.PrintLogHeader("Class 'BlProducts' Function 'TriStateTreeView1ChangeStatus' is executed.", False)
						CommonFunction.PrintLog("If intStatus = CheckBoxState.Checked Then", True)
					End If
					' Codes absent from the list are ignored, and no dependency refresh happens
					' for them.
					If _ssfProducts.ListSsfParams.ContainsKey(_actualSsfCode) Then
						ssfProductParams = _ssfProducts.ListSsfParams(_actualSsfCode)

						If checkBoxStatus = CheckBoxState.Checked Then
							ssfProductParams.CheckBox = RsEnums.CheckBoxStatus.Checked
							ssfProductParams.Selected = True
							If PublicInstances.PCommandline.LogCheckBoxStatus Then
								CommonFunction.PrintLog("--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(ssfProductParams.CheckBox), True)
							End If
						ElseIf checkBoxStatus = CheckBoxState.Unchecked Then
							ssfProductParams.CheckBox = RsEnums.CheckBoxStatus.Unchecked
							ssfProductParams.Selected = False
							If PublicInstances.PCommandline.LogCheckBoxStatus Then
								CommonFunction.PrintLog("ElseIf intStatus = CheckBoxState.Unchecked Then", True)
								CommonFunction.PrintLog("--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(ssfProductParams.CheckBox), True)
							End If
						End If
						ProgramItemStatusChanged()
					End If
				End If
			Catch ex As Exception
				PublicInstances.PHourglass.Active = False
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' EnableButtonContinue becomes True only if some product is both Visible and Selected;
		''' with an empty list it stays False.
		''' </summary>
		Public Sub CheckContinueBtn()
			Dim dictionaryItem As SsfProducts2.SsfProductParams
			Try
				If _lockedContinueBtn = False Then
					EnableButtonContinue = False
					For Each dictionaryItem In _ssfProducts.ListSsfParams.Values
						If dictionaryItem.Visible And dictionaryItem.Selected Then
							EnableButtonContinue = True
							Exit For
						End If
					Next
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

#Region "Private Subs"

		''' <summary>
		''' Uninstall has no case here because UnInstall already built its tree during Initialize.
		''' </summary>
		Private Sub AddAllToTreeListView()
			Select Case PublicVariable.PInstallType
				Case RsEnums.InstallType.OnlyUpdate
					UpdateInstall()
				Case RsEnums.InstallType.OnlyInst
					NewInstall()
			End Select
		End Sub

		''' <summary>
		''' Returns False only when the drive space check fails or throws. The check runs only when
		''' the ini shows disk space, no client ini is loaded, the install type is not uninstall and
		''' the setup is not UnderSmcControl; every other case passes with True.
		''' </summary>
		Private Function BeginToInstall() As Boolean
			Try
				If _setupsIni.Params.DialogProduct.ShowDiscSpace Then
					If _mainTemplateData.CheckClientIni Is Nothing Then
						If (PublicInstances.PCommandline.UnderSmcControl AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall) Then
						ElseIf PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
							Return _ssfProducts.CheckDriveSpace(True)
						End If
					End If
				End If
				Return True
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return False
			End Try
		End Function

		''' <summary>
		''' Locks a product whose current version action is not deselectable into an unselected,
		''' grey-unchecked, AlwaysLocked state and clears CommandSelectAble, so UpdateInstall does
		''' not check its node. Unknown codes and deselectable actions leave the record unchanged.
		''' </summary>
		Private Sub CheckForUpdateVersionDependences(ByRef ssfCode As String)
			Dim ssfProductParams As SsfProducts2.SsfProductParams
			Try
				If _ssfProducts.ListSsfParams.ContainsKey(ssfCode) = True Then
					ssfProductParams = _ssfProducts.ListSsfParams(ssfCode)
					If PublicInstances.PCommandline.LogCheckBoxStatus Then
						CommonFunction.PrintLogHeader("Class 'BlProducts' Function 'CheckForUpdateVersionDependences' is executed.", False)
					End If
					If Not ssfProductParams.ActualVersionItem.ActualVersionActionItem.CommandDeselectAble Then

						ssfProductParams.ActualVersionItem.ActualVersionActionItem.CommandSelectAble = False
						ssfProductParams.Selected = False
						ssfProductParams.VersionSettings.AlwaysInstall = False
						ssfProductParams.Icons = TreeViewListIcons.Grayuncheck
						ssfProductParams.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
						ssfProductParams.AlwaysLocked = True
						If PublicInstances.PCommandline.LogCheckBoxStatus Then
							CommonFunction.PrintLog("If String.Equals(action, ListVersionActionsConstNames(VersionActionsConstNames.DoGrayChkBox), StringComparison.OrdinalIgnoreCase) Then", True)
							CommonFunction.PrintLog("-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(ssfProductParams.CheckBox) & "SSFCode: " & ssfProductParams.Unit.SsfCode, True)
						End If
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Preselects and locks products marked for upgrade. A product qualifies when its Icons has
		''' the Ug, Sp or Hf flag, its VersionSettings ask for SelectForUpgrade and the ini enables
		''' UpdateGrayChkBox. It is then Selected and AlwaysLocked, shown grey-checked when
		''' AllowPackageGrayChkBox is set and plain checked otherwise; other products are not
		''' touched.
		''' </summary>
		Private Sub CheckUpgrades()
			Dim applicationParams As SsfProducts2.SsfProductParams
			Try
				If PublicInstances.PCommandline.LogCheckBoxStatus Then
					CommonFunction.PrintLogHeader("Class 'BlProducts' Function 'CheckUpgrades' is executed.", False)
				End If
				For Each applicationParams In _ssfProducts.ListSsfParams.Values
					If PublicInstances.PCommandline.LogCheckBoxStatus Then
						CommonFunction.PrintLog("Prodcode: " & applicationParams.Unit.SsfCode, True)
						CommonFunction.PrintLog("If CBool(ssfProductParams.Icons And TreeViewListIcons.Ug) OrElse CBool(ssfProductParams.Icons And TreeViewListIcons.Sp) OrElse CBool(ssfProductParams.Icons And TreeViewListIcons.Hf) Then", True)
					End If
					If CommonFunction.IsInDebugMode = True Then
						If applicationParams.Unit.SsfCode = "TH" Then
							CommonFunction.PrintLog("", True)
						End If
					End If
					If CBool(applicationParams.Icons And TreeViewListIcons.Ug) OrElse CBool(applicationParams.Icons And TreeViewListIcons.Sp) OrElse CBool(applicationParams.Icons And TreeViewListIcons.Hf) Then
						If PublicInstances.PCommandline.LogCheckBoxStatus Then
							CommonFunction.PrintLog("-If ssfProductParams.VersionSettings.SelectForUpgrade AndAlso _setupsIni.Params.DialogProduct.UpdateGrayChkBox Then", True)
						End If
						If applicationParams.VersionSettings.SelectForUpgrade AndAlso _setupsIni.Params.DialogProduct.UpdateGrayChkBox Then
							If applicationParams.DialogSettings.AllowPackageGrayChkBox Then
								applicationParams.Selected = True
								applicationParams.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
							Else
								applicationParams.Selected = True
								applicationParams.CheckBox = RsEnums.CheckBoxStatus.Checked
							End If
							applicationParams.AlwaysLocked = True
							If PublicInstances.PCommandline.LogCheckBoxStatus Then
								CommonFunction.PrintLog("---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(applicationParams.CheckBox), True)
							End If
						End If
					End If
				Next

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Builds the flat uninstall list. The shared uninstall list is loaded only while it is
		''' empty, so a second visit keeps the choices already in it; it is then sorted by the ini's
		''' uninstall order, or by the active package's order when the ini has none. Each product
		''' becomes a root node keyed by its code, with image index 9 and a check state taken from
		''' Selected.
		''' </summary>
		Private Sub UnInstall()
			Dim ts As TreeNode
			Try
				'####################################################################################################################################################
				'FillList of Files from Setups.ini uninstallorder
				If PublicInstances.PUnInstallProducts2.ListSsfParams.Count = 0 Then
					_uninstallEntries.GetUninstallInformation()
				End If
				If _setupsIni.Params.ListUnInstallOrder.Count > 0 Then
					PublicInstances.PUnInstallProducts2.SortItemInUninstallOrder(_setupsIni.Params.ListUnInstallOrder, True)
				Else
					PublicInstances.PUnInstallProducts2.SortItemInUninstallOrder(_mainTemplateData.SsfMain.SsfPackages2.ActualPackage.ListUninstallOrder, True)
				End If
				' From here on the whole dialog works on the uninstall list.
				_ssfProducts = PublicInstances.PUnInstallProducts2

				' An empty list leaves the tree empty; FillList then only calls SetDestination.
				If PublicInstances.PUnInstallProducts2.ListSsfParams.Count = 0 Then
					CommonFunction.PrintLog("WARNING: No Uninstallorder in Setups.ini", True)
				Else
					'Show Files from Listview of Setups.ini (Uninstallorder)
					For Each SsfProductsParams In _ssfProducts.ListSsfParams.Values
						ts = _triStateTreeView.Nodes.Add(SsfProductsParams.Unit.SsfCode, SsfProductsParams.ActualLanguageDepent.Title, 9, 9)
						If SsfProductsParams.Selected Then
							_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.Checked)
						Else
							_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.Unchecked)
						End If
						ts.Tag = SsfProductsParams
					Next
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Prepares checkbox states, builds the tree and picks the first selection. On a first
		''' visit the checkboxes are prepared, upgrades locked and all dependencies resolved; after
		''' the user came back, the states already in the records are reused and only the dependency
		''' logic is bound to the list again.
		''' </summary>
		Private Sub FillList()
			Try
				If PublicVariable.PIsBackProductSelection = False Then
					If PublicInstances.PCommandline.FirstInstall AndAlso PublicInstances.PCommandline.UnderSmcControl AndAlso _mainTemplateData.CheckClientIni Is Nothing Then

					Else
						_ssfProducts.PrepareCheckBox()
						CheckUpgrades()
					End If
					'#### CheckDependencies ####*************************************************************************************************************
					_checkBoxLogic.ListSsfFile = _ssfProducts
					' Update mode resolves dependencies with the install type as argument; the
					' other modes use the plain check.
					If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate Then
						_checkBoxLogic.CheckAllSetupDependencies2(PublicVariable.PInstallType)
					Else
						_checkBoxLogic.CheckAllSetupDependencies()
					End If
				Else
					_checkBoxLogic.ListSsfFile = _ssfProducts
				End If
				' Adds the nodes; for uninstall this adds nothing, since UnInstall already did.
				AddAllToTreeListView()
				If _triStateTreeView.Nodes.Count > 0 Then
					_triStateTreeView.ExpandAll()
					' A root with a Tag is a product and is selected directly; otherwise the first
					' child of the first root is tried, and a child without IsCheckTerm falls back
					' to the root folder. The code becomes _actualSsfCode only when IsCheckTerm is
					' set, so a product without it is highlighted but shows no details until
					' selected again.
					If _triStateTreeView.Nodes(0).Tag IsNot Nothing Then
						' First SELECTED Node is the First ROOT NODE
						_triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0)
						If DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).IsCheckTerm Then
							_actualSsfCode = DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).Unit.SsfCode
						End If
					Else
						If _triStateTreeView.Nodes(0).GetNodeCount(False) > 0 Then
							If _triStateTreeView.Nodes(0).Nodes(0).Tag IsNot Nothing Then
								_triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0).Nodes(0)
								' Automatically Select First Product--> To prevent Tag was nothing at cmdReadme_Click()
								If DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).IsCheckTerm Then
									_actualSsfCode = DirectCast(_triStateTreeView.SelectedNode.Tag, SsfProducts2.SsfProductParams).Unit.SsfCode
								Else
									_triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0)
								End If
							Else
								_triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0)
							End If
						Else
							_triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0)
						End If
					End If
					' ProgramItemChanged runs once for the initial selection and may show that
					' product's term message right away.
					_triStateTreeView.Nodes(0).EnsureVisible()
					ProgramItemChanged()

					' The label shows the total from CalculateSpaceNeeded followed by the short
					' unit text, e.g. 1250 and the unit.
					_dcProducts.LabelRequiredCount.Text = _ssfProducts.CalculateSpaceNeeded() & " " & _textMegaByteShort
				Else
					' With an empty tree there is no product, so SetDestination only hides or sets
					' the destination controls.
					SetDestination()
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Builds the install tree from the ini's ListProductTreeView, or from the active package's
		''' ListTreeView when the ini has none. Each entry is a backslash path: one ending in a
		''' backslash is a chain of folders, any other names a product by its last segment. For
		''' example Tools\Editors\ makes a root folder Tools with child Editors, and
		''' Tools\Editors\prod1 then adds product PROD1 under Editors. Products missing from
		''' ListSsfParams are skipped, and products marked OnlyUpdate are deselected instead of
		''' shown.
		''' </summary>
		Private Sub NewInstall()
			Dim ssfPackageParams As New SsfPackages2.SsfPackageParams
			Dim ii = 0
			Dim jj = 0
			Dim [structure] As String = String.Empty
			Dim subStringsLevel() As String
			Dim subLastLevel As Integer = 0
			Dim subLastProduct As Integer = 0
			Dim useListProductTreeView As Boolean
			Dim product As String = String.Empty
			Dim ss As SsfProducts2.SsfProductParams
			Dim tnRoot As TreeNode = Nothing
			Dim ts As TreeNode
			Dim termMessage As String = String.Empty
			Dim currentTermMessage As String = String.Empty
			Try
				If _setupsIni.Params.ListProductTreeView.Count > 0 Then
					jj = _setupsIni.Params.ListProductTreeView.Count
					useListProductTreeView = True
				Else
					ssfPackageParams = _ssfMain.SsfPackages2.ActualPackage
					jj = ssfPackageParams.ListTreeView.Count
				End If
				For ii = 0 To (jj - 1) Step 1
					If useListProductTreeView Then
						[structure] = _setupsIni.Params.ListProductTreeView(ii)
					Else
						[structure] = ssfPackageParams.ListTreeView.Item(ii)
					End If
					' RemoveEmptyEntries drops empty segments, so a leading or doubled backslash
					' adds no level.
					subStringsLevel = [structure].Split(New Char() {CChar("\")}, StringSplitOptions.RemoveEmptyEntries)
					If (Not String.IsNullOrEmpty([structure])) AndAlso String.Equals([structure].Substring([structure].Length - 1, 1), "\", StringComparison.OrdinalIgnoreCase) Then '  IsDirectory
						For subLastLevel = 0 To (subStringsLevel.Length - 1) Step 1
							If Not String.IsNullOrEmpty(subStringsLevel(subLastLevel)) Then
								' Each segment is looked up under tnRoot, the first one at the
								' root, and added there if not found.
								If tnRoot Is Nothing AndAlso _triStateTreeView.Nodes.ContainsKey(subStringsLevel(subLastLevel)) Then
									tnRoot = _triStateTreeView.Nodes(subStringsLevel(subLastLevel))
								ElseIf tnRoot IsNot Nothing AndAlso tnRoot.Nodes.ContainsKey(subStringsLevel(subLastLevel)) Then
									tnRoot = tnRoot.Nodes(subStringsLevel(subLastLevel))
								Else
									If tnRoot Is Nothing Then
										tnRoot = _triStateTreeView.Nodes.Add(subStringsLevel(subLastLevel), subStringsLevel(subLastLevel), TVImageIndex.Folder, TVImageIndex.Folder)
									Else
										tnRoot = tnRoot.Nodes.Add(subStringsLevel(subLastLevel), subStringsLevel(subLastLevel), TVImageIndex.Folder, TVImageIndex.Folder)
									End If
								End If
							End If
						Next

					Else ' IsProduct
						subLastProduct = subStringsLevel.Length - 1
						' The product segment is looked up upper-cased, so tree list entries may
						' write product codes in any case.
						subStringsLevel(subLastProduct) = subStringsLevel(subLastProduct).ToUpperInvariant()
						If _ssfProducts.ListSsfParams.ContainsKey(subStringsLevel(subLastProduct)) Then
							#Region "Test"

							If subStringsLevel(subLastProduct) = "LICENSEMANAGER" Then
								CommonFunction.PrintLog("", True)
							End If

							#End Region

							ss = _ssfProducts.ListSsfParams(subStringsLevel(subLastProduct))
							If Not ss.DialogSettings.InstallType = SsfProducts2.SsfProductParams.InstallType.OnlyUpdate Then
								' Term message for an installed version marked Smaller. The new
								' text is the CustomHfversion resource with this product's
								' placeholders filled, or nothing when IsCheckTerm is off, so
								' several installed versions do not each add a message, or the
								' older-version warning, which clears IsCheckTerm unless an
								' earlier text lacking it exists. The earlier text is then merged
								' back: kept alone if the new text is empty or already inside it,
								' otherwise appended, e.g. earlier A and new B give B, newline, A.
								If ss.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller Then
									#Region "Check TermMessage"
									currentTermMessage = ss.TermMessage
									If ss.VersionSettings.ShowDowngradeAbleText = True Or ss.InstallOverNewerVersion = True Then
										If ss.IsCheckTerm = True Then
											Placeholder2.ActualSsfProduct = ss
											termMessage = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.CustomHfversion), True)
											If String.IsNullOrEmpty(currentTermMessage) = False AndAlso currentTermMessage.IndexOf(termMessage, StringComparison.OrdinalIgnoreCase) = -1 Then
												ss.TermMessage = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.CustomHfversion), True)
											Else
												ss.TermMessage = termMessage
											End If
										Else
											ss.TermMessage = String.Empty ' Prevention of showing several TermMessage if more than one version installed
										End If
									Else
										'Warning: older Version installed on this system
										termMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)
										If String.IsNullOrEmpty(currentTermMessage) = False AndAlso currentTermMessage.IndexOf(termMessage, StringComparison.OrdinalIgnoreCase) = -1 Then
											ss.TermMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)
										Else
											ss.IsCheckTerm = False
											ss.TermMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)
										End If
									End If
									If String.IsNullOrEmpty(currentTermMessage) = False Then
										If String.IsNullOrEmpty(ss.TermMessage) OrElse currentTermMessage.IndexOf(ss.TermMessage, StringComparison.OrdinalIgnoreCase) <> -1 Then
											ss.TermMessage = currentTermMessage
										Else
											ss.TermMessage += Environment.NewLine & currentTermMessage
										End If
									End If
									#End Region
								End If
								ss.ArrangementStructur = [structure]
								product = ss.ActualLanguageDepent.Title
								#Region "Test"

								If subStringsLevel(subLastProduct) = "S7PDM" Then
									CommonFunction.PrintLog("", True)
								End If

								#End Region

								' A nested product goes under the first node anywhere in the tree
								' whose key equals its parent segment, so that folder entry must
								' come earlier in the list, and with two folders of that name the
								' first one found wins.
								If subLastProduct >= 1 Then
									tnRoot = _triStateTreeView.Nodes.Find(subStringsLevel(subLastProduct - 1), True)(0)
									' Image order: a Triangle flag wins over Installed, which wins
									' over the Ug, Sp or Hf flags; anything else gets
									' NotInstalled.
									If (ss.Icons And TreeViewListIcons.Triangle) Then
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Warning, TVImageIndex.Warning)
									ElseIf (ss.Icons And TreeViewListIcons.Installed) Then
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.AlreadyInstalled, TVImageIndex.AlreadyInstalled)
									ElseIf (ss.Icons And TreeViewListIcons.Ug) OrElse (ss.Icons And TreeViewListIcons.Sp) OrElse (ss.Icons And TreeViewListIcons.Hf) Then
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Upgrade, TVImageIndex.Upgrade)
									Else
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.NotInstalled, TVImageIndex.NotInstalled)
									End If
									' The cast relies on RsEnums.CheckBoxStatus and CheckBoxState
									' sharing numeric values; SetListViewItems maps the same
									' states by name.
									_triStateTreeView.SetTreeNodeState(ts, CType(ss.CheckBox, CheckBoxState))
									' The Tag links the node to its record; the selection,
									' checkbox and readme handlers read the record back from here.
									ts.Tag = ss
								Else
									' A product without a parent segment becomes a root node under
									' the same image rules.
									If (ss.Icons And TreeViewListIcons.Triangle) Then
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Warning, TVImageIndex.Warning)
									ElseIf (ss.Icons And TreeViewListIcons.Installed) Then
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.AlreadyInstalled, TVImageIndex.AlreadyInstalled)
									ElseIf (ss.Icons And TreeViewListIcons.Ug) OrElse (ss.Icons And TreeViewListIcons.Sp) OrElse (ss.Icons And TreeViewListIcons.Hf) Then
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Upgrade, TVImageIndex.Upgrade)
									Else
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.NotInstalled, TVImageIndex.NotInstalled)
									End If
									_triStateTreeView.SetTreeNodeState(ts, CType(ss.CheckBox, CheckBoxState))
									ts.Tag = ss
								End If
							Else
								ss.Selected = False
							End If
						End If
					End If
					' Every entry starts its folder walk again from the root.
					tnRoot = Nothing
				Next ii
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Refreshes everything that depends on the shown product: readme button, description and
		''' destination controls. For a known product in install or update mode, a non-empty
		''' TermMessage pops up every time this runs, also when the same product is selected again.
		''' </summary>
		Private Sub ProgramItemChanged()
			Try
				SetReadMe()
				If String.IsNullOrEmpty(_actualSsfCode) = False AndAlso _ssfProducts.ListSsfParams.ContainsKey(_actualSsfCode) Then
					_dcProducts.TextBoxDescription.Text = CommonFunction.MakeMultipleLine(_ssfProducts.ListSsfParams(_actualSsfCode).ActualLanguageDepent.Description)
					If (PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall) = True Then
						If String.IsNullOrEmpty(_ssfProducts.ListSsfParams(_actualSsfCode).TermMessage) = False Then
							CustomMessageBox.Show(_ssfProducts.ListSsfParams(_actualSsfCode).TermMessage, _setupsIni.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Asterisk, MsgBoxStyle.OkOnly)
						End If
					End If
				Else
					' Folder nodes and an empty code show the no-product text.
					_dcProducts.TextBoxDescription.Text = _textNoProductSelect
				End If
				SetDestination()
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Runs after a checkbox change on _actualSsfCode. Dependencies are resolved first, because
		''' SetListViewItems then copies the resulting CheckBox values into the tree, and the
		''' continue button and space total read the final selection.
		''' </summary>
		Private Sub ProgramItemStatusChanged()
			Try
				If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
					' Install and update use the setup dependency check, with the ini deciding
					' whether second-level product dependencies count.
					_checkBoxLogic.CheckSetupDependencies2(_actualSsfCode, False, _setupsIni.Params.Checks.Chk2LevelProductDepend)
				Else
					_checkBoxLogic.CheckUninstallDependencies(_actualSsfCode, _mainTemplateData)
				End If
				SetListViewItems()
				CheckContinueBtn()
				_dcProducts.LabelRequiredCount.Text = _ssfProducts.CalculateSpaceNeeded & " " & _textMegaByteShort
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' In update mode, each selected product selects those of its update dependencies that have
		''' IsCheckTerm set and are not yet installed; unknown codes are skipped. A dependency
		''' selected here has its own dependencies followed only if the loop reaches it later in
		''' enumeration order.
		''' </summary>
		Private Sub SelectUpdateForceProducts()
			Dim actualSsfProduct, ssfProductDependency As SsfProducts2.SsfProductParams
			Try
				For Each actualSsfProduct In _ssfProducts.ListSsfParams.Values
					If actualSsfProduct.Selected Then
						If actualSsfProduct.ListUpdateDependencies.Count > 0 Then
							For Each updateDependency In actualSsfProduct.ListUpdateDependencies
								If _ssfProducts.ListSsfParams.ContainsKey(updateDependency) Then
									ssfProductDependency = _ssfProducts.ListSsfParams(updateDependency)
									If ssfProductDependency.IsCheckTerm AndAlso ssfProductDependency.AlreadyInstalled = False Then
										ssfProductDependency.Selected = True
										CommonFunction.PrintLog("Update Force Product=" & updateDependency, True)
									End If
								End If
							Next
						End If
					End If
				Next
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Sets the destination controls for the shown product. Label, path and browse button
		''' appear only with ShowDriveSelectionButton, and the path only with a non-empty SetupFile.
		''' Browsing is disabled in RecordMode during a first install, whenever a ClientFile is
		''' given, or when an installed product may not change its path. The install-type block at
		''' the end overrides all of this.
		''' </summary>
		Private Sub SetDestination()
			Try
				If _ssfProducts.ListSsfParams.ContainsKey(_actualSsfCode) Then
					If _ssfProducts.ListSsfParams(_actualSsfCode).DialogSettings.ShowDriveSelectionButton Then
						_dcProducts.LabelDestination.Visible = True
						_dcProducts.ButtonBrowseDir.Visible = True
						If Not String.IsNullOrEmpty(_ssfProducts.ListSsfParams(_actualSsfCode).ActualLanguageDepent.SetupFile) Then
							_dcProducts.LabelDestinationPath.Visible = True
							_dcProducts.LabelDestinationPath.Text = _ssfProducts.ListSsfParams(_actualSsfCode).DefaultPath.DestinationPath
							If (PublicInstances.PCommandline.RecordMode AndAlso (PublicInstances.PCommandline.FirstInstall)) OrElse Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
								_dcProducts.ButtonBrowseDir.Enabled = False
							Else
								If _ssfProducts.ListSsfParams(_actualSsfCode).DefaultPath.ChangeExistPath = False AndAlso _ssfProducts.ListSsfParams(_actualSsfCode).AlreadyInstalled = True Then
									_dcProducts.ButtonBrowseDir.Enabled = False
								Else
									_dcProducts.ButtonBrowseDir.Enabled = True
								End If
							End If
						Else
							_dcProducts.LabelDestinationPath.Visible = False
							_dcProducts.ButtonBrowseDir.Enabled = False
						End If
					Else
						_dcProducts.LabelDestination.Visible = False
						_dcProducts.ButtonBrowseDir.Visible = False
						_dcProducts.LabelDestinationPath.Visible = False
					End If
				Else
					_dcProducts.LabelDestination.Visible = False
					_dcProducts.ButtonBrowseDir.Visible = False
					_dcProducts.LabelDestinationPath.Visible = False
				End If
				' Uninstall uses the destination label for its instruction text, hides every other
				' control and makes the label three times as tall; update hides the destination
				' controls entirely.
				If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
					_dcProducts.ButtonBrowseDir.Visible = False
					_dcProducts.LabelDestination.Visible = True
					_dcProducts.ButtonReadMe.Visible = False
					_dcProducts.LabelRequired.Visible = False
					_dcProducts.LabelRequiredCount.Visible = False
					_dcProducts.LabelDestinationPath.Visible = False
					' The height is stored once, so repeated calls set three times the original,
					' e.g. 20 becomes 60 every time rather than 60, then 180.
					If _labelDestinationHeight = 0 Then _labelDestinationHeight = _dcProducts.LabelDestination.Height
					_dcProducts.LabelDestination.Height = _labelDestinationHeight * 3
				ElseIf PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate Then
					_dcProducts.ButtonBrowseDir.Visible = False
					_dcProducts.LabelDestination.Visible = False
					_dcProducts.LabelDestinationPath.Visible = False
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Copies each visible product's CheckBox value onto its node, found by code anywhere in
		''' the tree; the first match is used and products without a node are skipped. Values other
		''' than the four listed leave the node as it is.
		''' </summary>
		Private Sub SetListViewItems()
			Dim itemArray() As TreeNode
			Dim dictionaryItem As SsfProducts2.SsfProductParams
			Dim ts As TreeNode
			Try
				For Each dictionaryItem In _ssfProducts.ListSsfParams.Values
					If dictionaryItem.Visible Then
						itemArray = _triStateTreeView.Nodes.Find(dictionaryItem.Unit.SsfCode, True)
						If Not itemArray Is Nothing AndAlso itemArray.Length > 0 Then
							ts = itemArray(0)
							If ts IsNot Nothing Then
								Select Case dictionaryItem.CheckBox
									Case RsEnums.CheckBoxStatus.Checked
										_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.Checked)
									Case RsEnums.CheckBoxStatus.GreyChecked
										_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.GrayChecked)
									Case RsEnums.CheckBoxStatus.GreyUnchecked
										_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.GrayUnchecked)
									Case RsEnums.CheckBoxStatus.Unchecked
										_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.Unchecked)
								End Select
							End If
						End If

					End If
				Next
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' The readme button starts hidden and is shown only when the shown product's ReadMeFile
		''' exists as a file or a directory, matching what ReadmeBtnClick can open.
		''' </summary>
		Private Sub SetReadMe()
			Try
				'Default initialize:
				_dcProducts.ButtonReadMe.Visible = False
				If String.IsNullOrEmpty(_actualSsfCode) = False AndAlso _ssfProducts.ListSsfParams.ContainsKey(_actualSsfCode) = True Then
					If String.IsNullOrEmpty(_ssfProducts.ListSsfParams(_actualSsfCode).ActualLanguageDepent.ReadMeFile) = False AndAlso (IO.File.Exists(_ssfProducts.ListSsfParams(_actualSsfCode).ActualLanguageDepent.ReadMeFile) = True Or IO.Directory.Exists(_ssfProducts.ListSsfParams(_actualSsfCode).ActualLanguageDepent.ReadMeFile) = True) Then
						_dcProducts.ButtonReadMe.Visible = True
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Loads the dialog texts on each Initialize. Uninstall only sets the destination label,
		''' with its instruction text spread over several lines, since the other controls are hidden
		''' in that mode. The remaining strings are kept in fields for later labels and messages.
		''' </summary>
		Private Sub SetTexts()
			Try
				If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
					_dcProducts.LabelDestination.Text = CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.CustomDeinstallation))
				Else
					_dcProducts.LabelDestination.Text = _resources.GetResource(Resources.ResourceId.CustomDestination)
					_dcProducts.ButtonReadMe.Text = _resources.GetResource(Resources.ResourceId.Readmebtn)
					_dcProducts.ButtonBrowseDir.Text = _resources.GetResource(Resources.ResourceId.CustomBrowsedirbtn)
					_dcProducts.LabelRequired.Text = _resources.GetResource(Resources.ResourceId.CustomRequiredon2)
				End If
				_textMegaByteShort = _resources.GetResource(Resources.ResourceId.MegabyteShort)
				_textNotEnoughSpaceMsg1 = _resources.GetResource(Resources.ResourceId.CustomNotenoughspace1)
				_textNotEnoughSpaceMsg2 = _resources.GetResource(Resources.ResourceId.CustomNotenoughspace2)
				_textNoProductSelect = _resources.GetResource(Resources.ResourceId.CustomNoproductselect)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Builds the update tree from the same entries as NewInstall, but shows only products
		''' whose Icons is exactly Ug, Sp or Hf and that are not marked OnlyInstall; other listed
		''' products are deselected. A folder entry only remembers the latest folder path, and
		''' folders are created only when a product under them qualifies, so folders without such
		''' products never appear.
		''' </summary>
		Private Sub UpdateInstall()
			Dim ssfPackageParams As New SsfPackages2.SsfPackageParams
			Dim ii As Integer = 0
			Dim jj As Integer = 0
			Dim [structure] As String = String.Empty
			Dim rootPath As String = String.Empty
			Dim subStringsLevel() As String
			Dim subStringsProduct() As String
			Dim subLastLevel As Integer = 0
			Dim subLastProduct As Integer = 0
			Dim useListProductTreeView As Boolean
			Dim product As String = String.Empty
			Dim ssfProductParams As SsfProducts2.SsfProductParams
			Dim tnRoot As TreeNode = Nothing
			Dim ts As TreeNode
			Dim termMessage As String = String.Empty
			Dim currentTermMessage As String = String.Empty
			Try
				If _setupsIni.Params.ListProductTreeView.Count > 0 Then
					jj = _setupsIni.Params.ListProductTreeView.Count
					useListProductTreeView = True
				Else
					ssfPackageParams = _ssfMain.SsfPackages2.ActualPackage
					jj = ssfPackageParams.ListTreeView.Count
				End If
				For ii = 0 To (jj - 1) Step 1
					If useListProductTreeView Then
						[structure] = _setupsIni.Params.ListProductTreeView(ii)
					Else
						[structure] = ssfPackageParams.ListTreeView.Item(ii)
					End If
					subStringsLevel = [structure].Split(New Char() {CChar("\")}, StringSplitOptions.RemoveEmptyEntries)
					If (String.IsNullOrEmpty([structure]) = False) AndAlso String.Equals([structure].Substring([structure].Length - 1, 1), "\", StringComparison.OrdinalIgnoreCase) Then '  IsDirectory
						' Remembers the folder path; the next products use it to decide how many
						' folder levels to create.
						rootPath = [structure]
					Else ' IsProduct
						subLastProduct = subStringsLevel.Length - 1
						subStringsLevel(subLastProduct) = subStringsLevel(subLastProduct).ToUpperInvariant()
						If _ssfProducts.ListSsfParams.ContainsKey(subStringsLevel(subLastProduct)) Then
							ssfProductParams = _ssfProducts.ListSsfParams(subStringsLevel(subLastProduct))
							If ((ssfProductParams.Icons = TreeViewListIcons.Ug) OrElse (ssfProductParams.Icons = TreeViewListIcons.Sp) OrElse (ssfProductParams.Icons = TreeViewListIcons.Hf)) AndAlso Not ssfProductParams.DialogSettings.InstallType = SsfProducts2.SsfProductParams.InstallType.OnlyInstall Then
								' Creates as many folder levels as both the remembered folder path
								' and the product's own path have, using the product's own
								' segments. For example folder Tools\Editors\ and product
								' Tools\Editors\prod1 give two levels, Tools then Editors, while a
								' bare prod1 gives none and lands at the root.
								subStringsProduct = rootPath.Split(New Char() {CChar("\")}, StringSplitOptions.RemoveEmptyEntries)
								For subLastLevel = 0 To (Math.Min(subStringsProduct.Length, subLastProduct) - 1) Step 1
									If Not String.IsNullOrEmpty(subStringsLevel(subLastLevel)) Then
										If tnRoot Is Nothing AndAlso _triStateTreeView.Nodes.ContainsKey(subStringsLevel(subLastLevel)) Then
											tnRoot = _triStateTreeView.Nodes(subStringsLevel(subLastLevel))
										ElseIf tnRoot IsNot Nothing AndAlso tnRoot.Nodes.ContainsKey(subStringsLevel(subLastLevel)) Then
											tnRoot = tnRoot.Nodes(subStringsLevel(subLastLevel))
										Else
											If tnRoot Is Nothing Then
												tnRoot = _triStateTreeView.Nodes.Add(subStringsLevel(subLastLevel), subStringsLevel(subLastLevel), TVImageIndex.Folder, TVImageIndex.Folder)
											Else
												tnRoot = tnRoot.Nodes.Add(subStringsLevel(subLastLevel), subStringsLevel(subLastLevel), TVImageIndex.Folder, TVImageIndex.Folder)
											End If

										End If
									End If
								Next
								If ssfProductParams.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller Then
									#Region "Check TermMessage"
									currentTermMessage = ssfProductParams.TermMessage
									If ssfProductParams.VersionSettings.ShowDowngradeAbleText = True Or ssfProductParams.InstallOverNewerVersion = True Then
										If ssfProductParams.IsCheckTerm = True Then
											Placeholder2.ActualSsfProduct = ssfProductParams
											termMessage = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.CustomHfversion), True)
											If String.IsNullOrEmpty(currentTermMessage) = False AndAlso currentTermMessage.IndexOf(termMessage, StringComparison.OrdinalIgnoreCase) = -1 Then
												ssfProductParams.TermMessage = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.CustomHfversion), True)
											Else
												ssfProductParams.TermMessage = termMessage
											End If
										Else
											ssfProductParams.TermMessage = String.Empty 'Prevention of showing several TermMessage if more than one version installed
										End If
									Else
										'Warning: older Version installed on this system
										termMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)
										If String.IsNullOrEmpty(currentTermMessage) = False AndAlso currentTermMessage.IndexOf(termMessage, StringComparison.OrdinalIgnoreCase) = -1 Then
											ssfProductParams.TermMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)
										Else
											ssfProductParams.IsCheckTerm = False
											ssfProductParams.TermMessage = termMessage
										End If
									End If
									If String.IsNullOrEmpty(currentTermMessage) = False Then
										If String.IsNullOrEmpty(ssfProductParams.TermMessage) OrElse currentTermMessage.IndexOf(ssfProductParams.TermMessage, StringComparison.OrdinalIgnoreCase) <> -1 Then
											ssfProductParams.TermMessage = currentTermMessage
										Else
											ssfProductParams.TermMessage += Environment.NewLine & currentTermMessage
										End If
									End If
									#End Region
								End If

								ssfProductParams.ArrangementStructur = [structure]
								product = ssfProductParams.ActualLanguageDepent.Title
								' A nested product is found under its parent segment as in
								' NewInstall.
								If subLastProduct >= 1 Then
									tnRoot = _triStateTreeView.Nodes.Find(subStringsLevel(subLastProduct - 1), True)(0)
									If (ssfProductParams.Icons And TreeViewListIcons.Triangle) Then
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Warning, TVImageIndex.Warning)
									ElseIf (ssfProductParams.Icons And TreeViewListIcons.Installed) Then
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.AlreadyInstalled, TVImageIndex.AlreadyInstalled)
									ElseIf (ssfProductParams.Icons And TreeViewListIcons.Ug) OrElse (ssfProductParams.Icons = TreeViewListIcons.Sp) OrElse (ssfProductParams.Icons = TreeViewListIcons.Hf) Then
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Upgrade, TVImageIndex.Upgrade)
									Else
										ts = tnRoot.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.NotInstalled, TVImageIndex.NotInstalled)
									End If
									' With UpdateChkNotDeselectAble the product may be locked by
									' CheckForUpdateVersionDependences; it is checked and selected
									' only if its version action stays selectable, otherwise its
									' node state is not set here. Without that setting the product
									' is gray-checked and selected.
									If ssfProductParams.VersionSettings.UpdateChkNotDeselectAble Then
										CheckForUpdateVersionDependences(ssfProductParams.Unit.SsfCode)
										If ssfProductParams.ActualVersionItem.ActualVersionActionItem.CommandSelectAble Then
											_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.Checked)
											ssfProductParams.Selected = True
										End If
									Else
										_triStateTreeView.SetTreeNodeState(ts, CheckBoxState.GrayChecked)
										ssfProductParams.Selected = True
									End If
									ts.Tag = ssfProductParams
								Else
									' Root-level products take their check state from the stored
									' CheckBox value instead of the rules used for nested
									' products.
									If (ssfProductParams.Icons And TreeViewListIcons.Triangle) Then
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Warning, TVImageIndex.Warning)
									ElseIf (ssfProductParams.Icons And TreeViewListIcons.Installed) Then
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.AlreadyInstalled, TVImageIndex.AlreadyInstalled)
									ElseIf (ssfProductParams.Icons And TreeViewListIcons.Ug) OrElse (ssfProductParams.Icons = TreeViewListIcons.Sp) OrElse (ssfProductParams.Icons = TreeViewListIcons.Hf) Then
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.Upgrade, TVImageIndex.Upgrade)
									Else
										ts = _triStateTreeView.Nodes.Add(subStringsLevel(subLastProduct), product, TVImageIndex.NotInstalled, TVImageIndex.NotInstalled)
									End If
									_triStateTreeView.SetTreeNodeState(ts, CType(ssfProductParams.CheckBox, CheckBoxState))
									ts.Tag = ssfProductParams
								End If
							Else
								ssfProductParams.Selected = False
							End If
						End If
					End If
					tnRoot = Nothing
				Next ii
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

#Region "_dcProducts"

		''' <summary>
		''' Forwards the dialog control's event to the main dialog, so the continue button's Enabled
		''' follows the event's isEnabled flag.
		''' </summary>
		Private Sub _dcProducts_EnableButtonContinue(ByVal sender As Object, ByVal e As DcProducts.EnableButtonContinueEventArgs) Handles _dcProducts.EnableButtonContinue
			Try
				_mainTemplateData.MainDialog.cmdContinue.Enabled = e.isEnabled
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

	End Class

End Namespace
