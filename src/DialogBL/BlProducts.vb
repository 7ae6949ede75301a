' Runs the product-selection step of setup for a new installation, an update or an uninstallation.
' Initialize binds the dialog content, the shared setup data and the product collection, lets the
' collection and CheckBoxLogic settle each product's Selected and CheckBox values, and builds a
' tri-state tree whose nodes carry their product in Tag. The public handlers then take node
' selection, checkbox changes and readme and browse-directory clicks. Each change re-runs
' dependency rules, copies product states back to the nodes, and refreshes the description,
' destination controls, required-space label and continue flag. NextDialogAction runs when the
' user moves on: it checks drive space and builds the action list. Initialize must run before any
' other member, since all of them read the fields it sets.
Imports System.IO
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Microsoft.VisualBasic.Compatibility
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main


Namespace DialogBL

    ''' <summary>
    ''' BL for Dialog-box Products
    ''' </summary>
    Friend NotInheritable Class BlProducts

#Region "fields"


        ''' <summary>
        ''' variable to determine if testmode is on
        ''' </summary>
        Public Property Test As Boolean = False


        ''' <summary>
        ''' enable or disable the continue button to the next control
        ''' </summary>
        Public Property EnableButtonContinue As Boolean = False


        ''' <summary>
        ''' determine if the button 'disc space' will be displayed
        ''' </summary>
        Public Property ShowButtonDiscSpace As Boolean = False


        ''' <summary>
        ''' determine if the button Help will be shown
        ''' </summary>
        Public Property ShowButtonHelp As Boolean = False


        ''' <summary>
        ''' BL for CheckBoxes
        ''' </summary>
        Private ReadOnly _checkBoxLogic As New CheckBoxLogic


        ''' <summary>
        ''' treeview component of the dialog
        ''' </summary>
        Private _triStateTreeView As TriStateTreeView


        ''' <summary>
        ''' instance of the object ssf products
        ''' </summary>
        Private _ssfProducts As SsfProducts


        ''' <summary>
        ''' instance of the class ssf main
        ''' </summary>
        Private _ssfMain As SsfMain


        ''' <summary>
        ''' instance of the object uninstallEntries
        ''' </summary>
        Private ReadOnly _uninstallEntries As New UninstallEntries


        ''' <summary>
        ''' Set the ProductCode if an other treeview item is selected
        ''' </summary>
        Private _actualProductCode As String = String.Empty


        ''' <summary>
        ''' Variable to lock the continue-btn after all products are installed
        ''' </summary>
        Private _lockedContinueBtn As Boolean = False


        ''' <summary>
        ''' form for dialog-box wordpad-wait
        ''' </summary>
        Private _dialogWordpadWait As DialogWordpadWait


        ''' <summary>
        ''' text of the message-box if not enough drive-space is available
        ''' line 1
        ''' </summary>
        Private _textNotEnoughSpaceMsg1 As String = String.Empty


        ''' <summary>
        ''' text of the message-box if not enough drive-space is available
        ''' line 2
        ''' </summary>
        Private _textNotEnoughSpaceMsg2 As String = String.Empty


        ''' <summary>
        ''' text for Mega byte shortly
        ''' </summary>
        Private _textMegaByteShort As String = String.Empty


        ''' <summary>
        ''' Text if no Product is select by installation or deinstallation
        ''' </summary>
        Private _textNoProductSelect As String = String.Empty


        ''' <summary>
        ''' Instance of the class setupsIni
        ''' </summary>
        Private _setupsIni As SetupsIni


        ''' <summary>
        ''' Content strings of controls of the dialog
        ''' </summary>
        Private WithEvents _dcProducts As DcProducts


        ''' <summary>
        ''' Instance of the object resources
        ''' </summary>
        Private _resources As Resources


        ''' <summary>
        ''' gives acces to all main template data
        ''' </summary>
        Private _mainTemplateData As MainTemplateData


        ''' <summary>
        ''' height of the destination label before it is enlarged for uninstallation
        ''' </summary>
        Private _labelDestinationBaseHeight As Integer = 0


#End Region

#Region "properties"

        ''' <summary>
        ''' set the subtitle for the current dialog
        ''' </summary>
        Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
            Get
                ' Maps the install type to the subtitle resource. Uninstallation gets
                ' ResourceId.None, so no subtitle text is looked up for it. Any install type not
                ' listed in the Select leaves the variable at the enum's zero value.
                Dim dialogSubTitleLabel As Resources.ResourceId

                Select Case PublicVariable.PInstallType

                    Case InstallType.Installation
                        dialogSubTitleLabel = Resources.ResourceId.CustomInstructions

                    Case InstallType.UpdateInstallation
                        dialogSubTitleLabel = Resources.ResourceId.CustomInstructionsupdate

                    Case InstallType.Uninstallation
                        dialogSubTitleLabel = Resources.ResourceId.None

                End Select

                Return dialogSubTitleLabel
            End Get
        End Property


        ''' <summary>
        ''' set title for the current dialog
        ''' </summary>
        Public ReadOnly Property DialogTitle() As Resources.ResourceId
            Get
                ' Maps the install type to the title resource in the same way as DialogSubTitle,
                ' but uninstallation gets its own CustomDeinstall title. Any other install type
                ' returns the enum's zero value.
                Dim dialogTitleLabel As Resources.ResourceId

                Select Case PublicVariable.PInstallType

                    Case InstallType.Installation
                        dialogTitleLabel = Resources.ResourceId.CustomForm

                    Case InstallType.Uninstallation
                        dialogTitleLabel = Resources.ResourceId.CustomDeinstall

                    Case InstallType.UpdateInstallation
                        dialogTitleLabel = Resources.ResourceId.CustomUpdate

                End Select

                Return dialogTitleLabel
            End Get
        End Property

#End Region

#Region "public methods"

        ''' <summary>
        ''' Set some flags to enable the button Back on the form
        ''' </summary>
        Public Sub BackBtnClick()
            ' Setting PIsBackProductSelection changes the next Initialize. FillList then skips
            ' PrepareCheckBox, CheckUpgrades and the dependency pass.
            ' SelectComponentsForUpdateAndInstall is skipped too, unless the install type is an
            ' update. The Selected and CheckBox values the user chose survive a return to this
            ' dialog.
            PublicVariable.PIsShowTermInstallation = False
            PublicVariable.PIsBackProductSelection = True
        End Sub


        ''' <summary>
        ''' set data before the button browse directory is clicked
        ''' </summary>
        Public Sub ButtonBrowseDirClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As Resources.ResourceId, ByRef outSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)

            ' Fills the three out parameters the browse-directory dialog needs from the product
            ' that was last made current. If reading the product throws, the error is only logged,
            ' and any out value not yet assigned keeps what the caller passed in.
            Try
                outDestinationPath = _ssfProducts.Key(_actualProductCode).DestPath
                outBrowseInstructionLabel = Resources.ResourceId.BrowseInstructions
                outSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Product

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "ButtonBrowseDirClick", "", ex)

            End Try
        End Sub


        ''' <summary>
        ''' set some data after the button browse directory is clicked;
        ''' called only if the browse directory-btn was not canceled
        ''' </summary>
        Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
            ' The product to change comes from the tree's selected node Tag, not from
            ' _actualProductCode. Folder nodes carry no Tag and are left alone.
            Dim productCode As String = String.Empty

            Try
                ' Returns True only when a non-empty path was stored on a product that exists in
                ' _ssfProducts. An empty path, a folder node or an unknown code returns False
                ' without touching any product.
                ButtonBrowseDirClickAfter = False
                If Not String.IsNullOrEmpty(newDestinationPath) Then
                    If _triStateTreeView.SelectedNode.Tag IsNot Nothing Then
                        productCode = CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).ProductCode

                        If _ssfProducts.ExistKey(productCode) Then
                            With _ssfProducts.Key(productCode)
                                .DestPath = newDestinationPath
                                ' The drive is the first two characters of the path, so
                                ' "D:\Apps\Tool" gives "D:". CheckDriveSpace later compares only
                                ' the first character of this value. A path shorter than two
                                ' characters throws here, which is logged, and the method returns
                                ' False.
                                .DestDrive = newDestinationPath.Substring(0, 2)
                            End With

                            ' Refreshes the readme button, the description and the destination
                            ' label, so the new path shows at once.
                            ProgramItemChanged()
                            ButtonBrowseDirClickAfter = True

                            ' Called after DestPath and DestDrive are stored, so the collection's
                            ' placeholder check sees the updated destination.
                            _mainTemplateData.SsfMain.SsfProducts.CheckPlaceholderDefaultPath()
                        End If
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "ButtonBrowseDirClickAfter", "", ex)
                ButtonBrowseDirClickAfter = False
            End Try

        End Function


        ''' <summary>
        ''' initialize all data of the dialog
        ''' </summary>
        Public Sub Initialize(ByRef customSetup As DcProducts, ByRef mainTemplateData As MainTemplateData)
            Try
                ' Cleared so that no product code left from an earlier visit to this dialog is
                ' treated as current before FillList picks the initial node.
                _actualProductCode = String.Empty

                ' _dcProducts is declared WithEvents, so assigning it here also connects its
                ' EnableButtonContinue event to the handler at the end of this class.
                _dcProducts = customSetup
                _setupsIni = mainTemplateData.Setupsini
                _ssfMain = mainTemplateData.SsfMain
                ' _ssfProducts starts as the main product collection. In uninstallation, UnInstall
                ' below replaces it with the shared uninstall collection.
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _resources = mainTemplateData.Resources
                _mainTemplateData = mainTemplateData

                ' Texts are loaded before the tree is filled, because FillList and CheckDriveSpace
                ' use the megabyte suffix, the not-enough-space texts and the no-product text.
                SetTexts()

                _triStateTreeView = _dcProducts.GetTriStateTreeView

                ' The tree is emptied first, so building it again on a later visit does not stack
                ' a second copy of every node.
                _triStateTreeView.Nodes.Clear()

                ' Checkbox ShowDiskSpaceBtn
                If PublicVariable.PInstallType <> InstallType.Uninstallation Then
                    ' The disk-space button follows the setups ini flag, and only outside
                    ' uninstallation.
                    If _setupsIni.ShowDiskSpaceBtn Then
                        ShowButtonDiscSpace = True
                    Else
                        ShowButtonDiscSpace = False
                    End If

                Else
                    ShowButtonDiscSpace = False
                    ' In uninstall mode both extra buttons are turned off.
                    ShowButtonHelp = False

                    ' The uninstall tree is built right here. AddAllToTreeListView has no
                    ' uninstall case, so FillList adds no further nodes in this mode.
                    UnInstall()
                End If

                'check each nonvisible product
                If _setupsIni.CheckFirstInstallProducts Then
                    ' This call works on _ssfMain's product collection, whatever _ssfProducts
                    ' points to at this time.
                    _ssfMain.SsfProducts.SetCollectionComponents(True)
                End If

                'calculate all including default value
                If PublicVariable.PInstallType <> InstallType.Uninstallation Then
                    ' Program sizes are calculated before the dependency selection and FillList.
                    ' That way CheckDriveSpace, which sums ProgramSize, and the required-space
                    ' label work on current values. Uninstallation skips this step.
                    _ssfProducts.CalculateProgramSize()
                End If

                ' Starts disabled. CheckContinueBtn below sets the real value once the selection
                ' is known.
                EnableButtonContinue = False

                ' Checkbox for firstLevel Dependences
                If (PublicVariable.PIsUpdateFunctionality AndAlso Not PublicVariable.PIsBackProductSelection) OrElse PublicVariable.PInstallType = InstallType.UpdateInstallation Then
                    ' Runs for every update installation. It also runs when update functionality
                    ' is on, but only on a first visit, not after the user came back with Back.
                    _ssfProducts.SelectComponentsForUpdateAndInstall()
                End If


                ' Must follow the selection steps above, because it seeds checkbox states and
                ' builds the tree from the product flags they leave.
                FillList()

                ' Runs after FillList, so the Selected flags set by the upgrade and dependency
                ' passes decide the initial continue state.
                CheckContinueBtn()

                ' Runs after FillList, so hiding the required-space labels here overrides anything
                ' FillList or SetDestination set on them.
                If Not _setupsIni.ShowDiskSpaceInComponentDialog Then
                    _dcProducts.LabelRequiredCount.Visible = False
                    _dcProducts.LabelRequired.Visible = False
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "Initialize", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' back data to determine if the dialog is ready for the next dialog
        ''' </summary>
        Public Function NextDialogAction() As Boolean
            ' Returns True when the dialog should stay: either the space check failed and the user
            ' declined to continue, or the user answered No to the uninstall confirmation. Returns
            ' False after the action list was built and the checks ran, and also after an
            ' exception.
            Dim product As SsfProduct
            Dim undoProductInstallation As Boolean = False

            Try
                ' BeginToInstall returns False only when the drive-space check failed and the user
                ' chose not to go on, or when it threw.
                If BeginToInstall() Then
                    ' For updates, products forced by selected products are selected first, so
                    ' SelectItemsToInstall below includes them in the action list.
                    If PublicVariable.PInstallType = InstallType.UpdateInstallation Then
                        'SelectUpdateForceProducts
                        SelectUpdateForceProducts()
                    End If

                    If PublicVariable.PInstallType = InstallType.Uninstallation Then
                        ' The uninstall collection gets the shared template data before it builds
                        ' its action list.
                        _ssfProducts.MainTemplateData = _mainTemplateData

                        ' The action list is built before the confirmation prompt is shown.
                        _ssfMain.ActionList = _ssfProducts.SelectItemsToInstall(True)

                        ' A Yes answer stores the current collection as the shared uninstall
                        ' product list. A No answer sets the undo flag, which makes the method
                        ' return True further down.
                        If MessageFunction.Msg(_resources.GetResource(Resources.ResourceId.CustomDeinstallaffirm), MsgBoxStyle.YesNo + MsgBoxStyle.Information, _setupsIni.AppTitle) = MsgBoxResult.Yes Then
                            PublicInstances.PUnInstallProducts = _ssfProducts
                        Else
                            undoProductInstallation = True
                        End If

                    Else
                        _ssfMain.ActionList = _ssfProducts.SelectItemsToInstall(True)

                        ' The new-license notice appears at most once per call. It shows for the
                        ' first product whose Icons equals Ug exactly, that is selected and that
                        ' does not have IgnoreLicenseMsg set. This happens only for a fresh
                        ' installation with MsgNewLicense on.
                        If _setupsIni.MsgNewLicense AndAlso PublicVariable.PInstallType = InstallType.Installation Then
                            For Each product In _ssfProducts.ListProducts.Values
                                If product.IgnoreLicenseMsg = False AndAlso product.Icons = TreeViewListIcons.Ug Then
                                    If product.Selected Then
                                        MessageFunction.Msg(_resources.GetResource(Resources.ResourceId.CustomNewlicence), MsgBoxStyle.Information, _setupsIni.AppTitle)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' The license and SQL checks run for installation and update only.
                        ' CheckSecon below runs for all three install types unless the uninstall
                        ' was declined.
                        _ssfProducts.CheckProductLicense()
                        _ssfProducts.CheckSqlSettings()
                    End If

                    If undoProductInstallation = False Then
                        _ssfProducts.CheckSecon()
                    Else
                        Return True
                    End If


                Else
                    Return True
                End If

                ' Reached when the action list was built and the checks ran, so False lets setup
                ' continue.
                Return False

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "NextDialogAction", "", ex)
                ' Clears the application-wide wait cursor, so a failure here does not leave the UI
                ' looking busy.
                Application.UseWaitCursor = False
                Return False

            End Try
        End Function


        ''' <summary>
        ''' clicking the button readme will open the file Readme.rtf in wordpad
        ''' </summary>
        Public Sub ReadmeBtnClick()
            ' Opens the readme of the product on the selected node inside a modal wait dialog. A
            ' folder node or a missing file does nothing.
            Dim readMeFile As String = String.Empty

            Try
                ' Uses the tree's selected node, not _actualProductCode. Folder nodes have no Tag
                ' and are ignored.
                If _triStateTreeView.SelectedNode.Tag IsNot Nothing Then
                    readMeFile = CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).ReadMePath
                    CommonFunction.PrintLog("Call ReadMe file=" & readMeFile)

                    ' In test mode the product's readme path is replaced by a fixed log file path
                    ' before the existence check.
                    If Test Then
                        readMeFile = "C:\RASETUP1.log"
                    End If

                    ' A missing file is not reported. SetReadMe keeps the button hidden when the
                    ' current product's file does not exist.
                    If File.Exists(readMeFile) Then
                        ' The shared PWordpadFile value is set from the path before the wait
                        ' dialog is created.
                        PublicVariable.PWordpadFile = CommonFunction.GetReadMeFileName(readMeFile)

                        _dialogWordpadWait = New DialogWordpadWait
                        _dialogWordpadWait.Resources = _resources
                        _dialogWordpadWait.DocumentFullpath = readMeFile
                        ' ShowDialog blocks until the wait dialog closes, and the dialog is then
                        ' disposed. Each click creates a new instance.
                        _dialogWordpadWait.ShowDialog()
                        _dialogWordpadWait.Dispose()
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "ReadmeBtnClick", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' select a new product and set the component description of the new product
        ''' </summary>
        Public Sub TriStateTreeViewChangeNode(ByVal selectedNode As TreeNode)
            ' Starts empty, so a folder node without Tag counts as "no product".
            Dim productCode As String = String.Empty

            Try
                If selectedNode.Tag IsNot Nothing Then
                    ' Reads the code from the tree's current selection.
                    productCode = CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).ProductCode
                End If

                'Search productCode for changes and if none changes was made search for empty productcode
                If Not String.Equals(productCode, _actualProductCode, StringComparison.OrdinalIgnoreCase) Then
                    ' Details are refreshed only when the selected product changes, compared
                    ' case-insensitively. Reselecting the same product node therefore does not
                    ' show its term message a second time.
                    _actualProductCode = productCode
                    ProgramItemChanged()

                ElseIf String.IsNullOrEmpty(productCode) Then
                    ' When both codes are empty, for example when moving between folder nodes, the
                    ' view is still refreshed. This keeps the no-product text and hides the
                    ' destination controls.
                    ProgramItemChanged()
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "TriStateTreeViewChangeNode", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' change the checkbox-status
        ''' </summary>
        Public Sub TriStateTreeViewChangeStatus(ByVal selectedNode As TreeNode, ByRef intStatus As CheckBoxState)
            ' Copies a user's checkbox click into the product, then lets the dependency rules
            ' adjust other products and redraws all node states.
            Dim product As SsfProduct
            Dim logText As String

            Try
                If selectedNode.Tag IsNot Nothing Then
                    ' A checkbox click also makes that product the current one, even when the
                    ' selected node does not change. The dependency pass in
                    ' ProgramItemStatusChanged works on this code.
                    _actualProductCode = CType(selectedNode.Tag, SsfProduct).ProductCode

                    ' Checkbox tracing is written only when the command line asks for it.
                    If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                        logText = "Class 'BlProducts' Function 'TriStateTreeView1ChangeStatus' is executed."
                        CommonFunction.PrintLogHeader(logText)

                        logText = "If intStatus = CheckBoxState.Checked Then"
                        CommonFunction.PrintLog(logText)
                    End If

                    If _ssfProducts.ExistKey(_actualProductCode) Then
                        product = _ssfProducts.Key(_actualProductCode)

                        ' Only Checked and Unchecked are mapped to the product. A gray state
                        ' leaves Selected and CheckBox unchanged, but still runs the dependency
                        ' pass below.
                        If intStatus = CheckBoxState.Checked Then
                            product.CheckBox = RsEnums.CheckBoxStatus.Checked
                            product.Selected = True

                            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                CommonFunction.PrintLog("--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(product.CheckBox))
                            End If

                        ElseIf intStatus = CheckBoxState.Unchecked Then
                            product.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                            product.Selected = False

                            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                logText = "ElseIf intStatus = CheckBoxState.Unchecked Then"
                                CommonFunction.PrintLog(logText)

                                CommonFunction.PrintLog("--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(product.CheckBox))
                            End If
                        End If

                        ' Runs for every known product code. Dependency rules may change other
                        ' products, and the redraw then copies those changes to their nodes.
                        ProgramItemStatusChanged()
                    End If
                End If

            Catch ex As Exception
                ' Switches off the shared hourglass, so a failure does not leave the busy
                ' indicator running.
                PublicInstances.PHourglass.Active = False
                CommonFunction.PrintLogError("BlProducts", "TriStateTreeViewChangeStatus", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' activate or inactivate the continue-btn to the next dialog
        ''' </summary>
        Public Sub CheckContinueBtn()
            Dim product As SsfProduct

            Try
                ' Once UpdateInstall has found nothing to update, the lock is set.
                ' EnableButtonContinue then keeps its current value, which is False after
                ' Initialize.
                If Not _lockedContinueBtn Then
                    EnableButtonContinue = False

                    For Each product In _ssfProducts.ListProducts.Values
                        ' Continue needs at least one product that is both visible and selected.
                        ' Hidden products selected only by dependencies do not count. For example,
                        ' one hidden selected product and one visible unselected product leave the
                        ' button disabled.
                        If product.Visible = True And product.Selected = True Then
                            EnableButtonContinue = True
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "CheckContinueBtn", "", ex)
            End Try
        End Sub


#End Region

#Region "private methods"

        ''' <summary>
        ''' add all products to the treeview if the mode is installation or update
        ''' </summary>
        Private Sub AddAllToTreeListView()

            ' Uninstallation has no case here, because Initialize already filled the tree through
            ' UnInstall.
            Select Case PublicVariable.PInstallType
                Case InstallType.UpdateInstallation
                    UpdateInstall()

                Case InstallType.Installation
                    NewInstall()

            End Select
        End Sub


        ''' <summary>
        ''' determine if the installation can begin or not
        ''' </summary>
        Private Function BeginToInstall() As Boolean

            Try
                ' Space is checked only when the component dialog shows disk space and
                ' CheckClientIni is Nothing. Otherwise the installation may begin straight away.
                If _setupsIni.ShowDiskSpaceInComponentDialog AndAlso _mainTemplateData.CheckClientIni Is Nothing Then
                    Return CheckDriveSpace()
                Else
                    Return True
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "BeginToInstall", "", ex)
                ' Any failure blocks proceeding, so NextDialogAction returns True and the dialog
                ' stays.
                Return False
            End Try
        End Function


        ''' <summary>
        ''' determine if the target drives has enough space in available to install
        ''' </summary>
        Private Function CheckDriveSpace() As Boolean
            Dim notEnoughDriveSpaceMsgText As String = String.Empty
            Dim product As SsfProduct
            Dim intValue As Integer
            Dim actualProductDestDriveFreeSpaceNeeded As Long
            Dim actualProductDestDriveFreeSpaceAvailable As Long
            Dim destinationDrives As New List(Of String)


            Try
                ' Starts True. The function result doubles as the loop's continue flag below.
                CheckDriveSpace = True

                Dim IsDriveAlreadyInList As Boolean = False

                ' The first pass collects each distinct drive letter of the selected products, in
                ' upper-case "X:\" form. For example, DestDrive "d:" and "D:" on two selected
                ' products give the single entry "D:\". Products with an empty DestDrive are
                ' skipped.
                For Each product In _ssfProducts.ListProducts.Values

                    IsDriveAlreadyInList = False

                    If Not String.IsNullOrEmpty(product.DestDrive) Then
                        If destinationDrives.Count > 0 Then
                            For Each destinationDrive As String In destinationDrives
                                ' Drives match on their first letter only, ignoring case.
                                If String.Equals(product.DestDrive.Substring(0, 1), destinationDrive.Substring(0, 1), StringComparison.OrdinalIgnoreCase) Then
                                    IsDriveAlreadyInList = True
                                    Exit For
                                End If
                            Next
                        End If

                        ' The duplicate test runs for every product, but only selected products
                        ' add a drive.
                        If IsDriveAlreadyInList = False AndAlso product.Selected = True Then
                            destinationDrives.Add(product.DestDrive.Substring(0, 1).ToUpper & ":\")
                        End If
                    End If
                Next


                ' Each drive's free and needed space is logged under this header.
                CommonFunction.PrintLogHeader("Drive space")

                intValue = 0
                ' Visits the collected drives in order and stops after the first one the user
                ' refuses. With no selected products the list is empty, and the result stays True.
                Do While intValue <= destinationDrives.Count - 1 And CheckDriveSpace
                    ' The needed space is summed again from zero for each drive.
                    actualProductDestDriveFreeSpaceNeeded = 0

                    CheckDriveSpace = True

                    For Each product In _ssfProducts.ListProducts.Values
                        If Not String.IsNullOrEmpty(product.DestDrive) AndAlso _
                            product.Selected = True AndAlso _
                            String.Equals(product.DestDrive.Substring(0, 1), destinationDrives(intValue).Substring(0, 1), StringComparison.OrdinalIgnoreCase) AndAlso _
                            Not product.IgnoreDestDrvSpace Then

                            ' Selected products on this drive add their ProgramSize, unless
                            ' IgnoreDestDrvSpace is set. For example, 300 and 250 on C: need 550.
                            ' That is compared with the free space in MB, so 500 free triggers the
                            ' prompt.
                            actualProductDestDriveFreeSpaceNeeded += product.ProgramSize
                        End If
                    Next

                    ' Free space of the root path, such as "C:\", in MB.
                    actualProductDestDriveFreeSpaceAvailable = PublicInstances.PFileDisk.GetFreeSpace(destinationDrives(intValue), FileDisk.SpaceMeasurement.SpaceInMB)

                    CommonFunction.PrintLog("Drive " & destinationDrives(intValue) & " free=" & actualProductDestDriveFreeSpaceAvailable & " needed=" & actualProductDestDriveFreeSpaceNeeded)

                    ' Equal values pass. Only strictly less free space than needed prompts the
                    ' user.
                    If actualProductDestDriveFreeSpaceAvailable < actualProductDestDriveFreeSpaceNeeded Then
                        notEnoughDriveSpaceMsgText = _textNotEnoughSpaceMsg1 & " " & destinationDrives(intValue).Substring(0, 2).ToUpperInvariant & Environment.NewLine & _textNotEnoughSpaceMsg2

                        ' The question defaults to No. Yes accepts the shortfall and goes on to
                        ' the next drive. No returns False, and the dialog stays.
                        If MessageFunction.Msg(notEnoughDriveSpaceMsgText, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                            CheckDriveSpace = True

                        Else
                            CheckDriveSpace = False
                            Exit Do
                        End If
                    End If

                    intValue += 1
                Loop

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "CheckDriveSpace", "", ex)
                ' An exception returns False, so NextDialogAction keeps the dialog open.
                Return False
            End Try
        End Function


        ''' <summary>
        ''' set the icon an set default value correct
        ''' </summary>
        Private Sub CheckForUpdateVersionDependences(ByRef productCode As String)
            ' Applies version actions to a product during the update tree build. Unknown product
            ' codes are ignored.
            Dim product As SsfProduct
            Dim logText As String

            Try
                If _ssfProducts.ExistKey(productCode) Then
                    product = _ssfProducts.Key(productCode)

                    If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                        logText = "Class 'BlProducts' Function 'CheckForUpdateVersionDependences' is executed."
                        CommonFunction.PrintLogHeader(logText)
                    End If

                    ' Each version action is compared case-insensitively with the DoGrayChkBox
                    ' name. A match deselects the product, clears AlwaysInstall, sets the
                    ' gray-unchecked icon and state, and locks it. UpdateInstall then leaves it
                    ' out of the tree.
                    For Each action As String In product.ListVersionActions.GetList
                        If String.Equals(action, PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBox), StringComparison.OrdinalIgnoreCase) Then
                            product.DoGrayChkBox = True
                            product.Selected = False
                            product.AlwaysInstall = False
                            product.Icons = TreeViewListIcons.Grayuncheck
                            product.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                            product.AlwaysLocked = True

                            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                logText = "If String.Equals(action, ListVersionActionsConstNames(VersionActionsConstNames.DoGrayChkBox), StringComparison.OrdinalIgnoreCase) Then"
                                CommonFunction.PrintLog(logText)

                                CommonFunction.PrintLog("-Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(product.CheckBox) & "ProductCode: " & product.ProductCode)
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "CheckForUpdateVersionDependences", "", ex)
            End Try

        End Sub


        ''' <summary>
        ''' Update the data if a product is already installed and the version have a upgrade
        ''' </summary>
        Private Sub CheckUpgrades()
            ' Applies the upgrade rule to every product before the dependency pass in FillList.
            Dim product As SsfProduct
            Dim logText As String

            Try
                If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                    logText = "Class 'BlProducts' Function 'CheckUpgrades' is executed."
                    CommonFunction.PrintLogHeader(logText)
                End If

                For Each product In _ssfProducts.ListProducts.Values
                    If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                        logText = "Prodcode: " & product.ProductCode
                        CommonFunction.PrintLog(logText)

                        logText = "If CBool(ssfProduct.Icons And TreeViewListIcons.Ug) OrElse CBool(ssfProduct.Icons And TreeViewListIcons.Sp) Then"
                        CommonFunction.PrintLog(logText)
                    End If

                    ' Bit tests: any product whose icon flags include Ug or Sp qualifies, even
                    ' when other flags are set too.
                    If CBool(product.Icons And TreeViewListIcons.Ug) OrElse CBool(product.Icons And TreeViewListIcons.Sp) Then
                        If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                            logText = "-If Not ssfProduct.DontUpgrade AndAlso _setupsIni.UpGrayCheckBox Then"
                            CommonFunction.PrintLog(logText)
                        End If

                        ' With UpGrayCheckBox on, such products are forced selected and shown
                        ' gray-checked unless DontUpgrade is set. Otherwise their state stays as
                        ' PrepareCheckBox left it.
                        If product.DontUpgrade = False AndAlso _setupsIni.UpGrayCheckBox Then
                            product.Selected = True
                            product.CheckBox = RsEnums.CheckBoxStatus.GreyChecked

                            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                CommonFunction.PrintLog("---Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(product.CheckBox))
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "CheckUpgrades", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' prepare a list of products which can be deinstall
        ''' </summary>
        Private Sub UnInstall()
            ' Builds the flat uninstall tree from the shared uninstall collection, ordered by the
            ' configured deinstall order.
            Dim productNode As TreeNode
            Dim product As SsfProduct
            Dim logtext As String


            Try
                ' Deinstall information is gathered only while the shared uninstall list is empty.
                ' A return to this dialog reuses the earlier list with its selections.
                If PublicInstances.PUnInstallProducts.Count() = 0 Then
                    _uninstallEntries.GetDeinstallInformation(_setupsIni.UninstallKey, _mainTemplateData)
                End If

                If _setupsIni.ListUnInstallOrder.Count > 0 Then
                    ' The order from setups ini takes priority. When it is empty, the current
                    ' package's uninstall order is used instead.
                    PublicInstances.PUnInstallProducts.SortItemInDeinstallOrder(_setupsIni.ListUnInstallOrder, True)

                Else
                    With _mainTemplateData.SsfMain.SsfPackages.ActualPackage
                        PublicInstances.PUnInstallProducts.SortItemInDeinstallOrder(.ListUnInstallOrder, True)
                    End With
                End If

                ' From here on, every member of this class works on the uninstall collection.
                _ssfProducts = PublicInstances.PUnInstallProducts

                If PublicInstances.PUnInstallProducts.Count() = 0 Then
                    ' With no products the tree stays empty, and FillList then only runs
                    ' SetDestination.
                    logtext = "WARNING: No Uninstallorder in Setups.ini"
                    CommonFunction.PrintLog(logtext)

                Else
                    For Each product In _ssfProducts.ListProducts.Values
                        'Prepare to add scanned product to treeview
                        productNode = _triStateTreeView.Nodes.Add(product.ProductCode, product.Description, 6, 6)

                        ' Each product becomes one root node keyed by its product code, with image
                        ' index 6. SetListViewItems finds it by that key later, and its check
                        ' state mirrors Selected.
                        If product.Selected = True Then
                            _triStateTreeView.SetTreeNodeState(productNode, CheckBoxState.Checked)
                        Else
                            _triStateTreeView.SetTreeNodeState(productNode, CheckBoxState.Unchecked)
                        End If

                        ' The Tag links the node to its product, and the node handlers read the
                        ' product code from it.
                        productNode.Tag = product
                    Next
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "DeInstall", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' fill all controls with data
        ''' </summary>
        Private Sub FillList()

            Try
                ' On a fresh visit, checkbox states are reset, upgrade rules are applied, and then
                ' the dependency rules run. When the user came back, the product states are kept
                ' and only CheckBoxLogic is rebound.
                If PublicVariable.PIsBackProductSelection = False Then
                    _ssfProducts.PrepareCheckBox()

                    CheckUpgrades()
                    ' CheckBoxLogic must hold the current collection before any dependency call,
                    ' including later calls from ProgramItemStatusChanged.
                    _checkBoxLogic.ListSsfFile = _ssfProducts

                    If PublicVariable.PInstallType = InstallType.UpdateInstallation Then
                        ' Update mode uses the second dependency pass and passes the install type
                        ' to it.
                        _checkBoxLogic.CheckAllSetupDependencies2(PublicVariable.PInstallType)
                    Else
                        If PublicVariable.PIsBackProductSelection = False Then
                            _checkBoxLogic.CheckAllSetupDependencies()
                        End If
                    End If

                Else
                    ' Rebinds the logic to the collection, which UnInstall may have replaced
                    ' during this Initialize.
                    _checkBoxLogic.ListSsfFile = _ssfProducts
                End If

                ' The tree is built only after all product flags are final, because nodes take
                ' their check state from product.CheckBox.
                AddAllToTreeListView()

                If _triStateTreeView.Nodes.Count > 0 Then
                    _triStateTreeView.ExpandAll()

                    ' Picks the initial selection. If the first root is a product, it is selected.
                    ' Otherwise its first child is selected if that child is a product with
                    ' IsCheckTerm, and in every other case the first root is selected. For
                    ' example, the tree Tools > PRODA, with PRODA having IsCheckTerm, selects
                    ' PRODA and makes it current.
                    If _triStateTreeView.Nodes(0).Tag IsNot Nothing Then
                        _triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0)
                        ' _actualProductCode is set only for IsCheckTerm products. For other
                        ' products, ProgramItemChanged below shows the no-product text and no term
                        ' message.
                        If CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).IsCheckTerm = True Then
                            _actualProductCode = CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).ProductCode
                        End If
                    Else
                        If _triStateTreeView.Nodes(0).GetNodeCount(False) > 0 Then
                            If _triStateTreeView.Nodes(0).Nodes(0).Tag IsNot Nothing Then
                                _triStateTreeView.SelectedNode = _triStateTreeView.Nodes(0).Nodes(0)
                                If CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).IsCheckTerm = True Then
                                    _actualProductCode = CType(_triStateTreeView.SelectedNode.Tag, SsfProduct).ProductCode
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
                    ' Scrolls the tree so that its top is shown.
                    _triStateTreeView.Nodes(0).EnsureVisible()

                    ' Shows the description, any term message and the destination controls for the
                    ' initial product.
                    ProgramItemChanged()

                    ' Required space comes from the collection's calculation, followed by the
                    ' localized megabyte suffix.
                    _dcProducts.LabelRequiredCount.Text = _ssfProducts.CalculateSpaceNeeded() & " " & _textMegaByteShort
                Else
                    ' With an empty tree no product is current, so only the destination controls
                    ' and the mode-specific layout are updated.
                    SetDestination()
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "FillList", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' add data to treeview if the mode is a new installation
        ''' </summary>
        Private Sub NewInstall()
            ' The package is replaced by the current package only when setups ini gives no global
            ' arrangement.
            Dim package As New SsfPackage
            Dim intTmp As Integer = 0
            Dim intTmp1 As Integer = 0
            Dim arrangementString As String = String.Empty
            Dim arrangementStringProduct() As String
            Dim intProductPos As Integer = 0
            Dim existGlobal As Boolean
            Dim intArrangCountGlobal As Integer = 0
            Dim desc As String = String.Empty
            Dim nodeRoot As TreeNode = Nothing
            Dim nodePath As TreeNode
            Dim versionTerminMessage As String = String.Empty
            Dim versionTermMessage As String = String.Empty
            Dim product As SsfProduct


            Try
                ' A global arrangement list in setups ini takes priority over the current
                ' package's own arrangement.
                If _setupsIni.ListGlobalProductArrangement.Count > 0 Then
                    intArrangCountGlobal = _setupsIni.ListGlobalProductArrangement.Count
                    existGlobal = True

                Else
                    package = _ssfMain.SsfPackages.ActualPackage
                    intArrangCountGlobal = package.ArrangementCount
                End If

                ' Each arrangement line is either a folder path ending in a backslash or a path
                ' whose last segment is a product code.
                For intTmp = 0 To intArrangCountGlobal - 1
                    If existGlobal = True Then
                        arrangementString = _setupsIni.ListGlobalProductArrangement.Item(intTmp)
                    Else
                        arrangementString = package.GetArrangement(intTmp)
                    End If

                    ' Splitting drops empty pieces. "Tools\Extras\" gives Tools and Extras, and
                    ' "Tools\proda" gives Tools and proda.
                    arrangementStringProduct = arrangementString.Split(New Char() {"\"c}, System.StringSplitOptions.RemoveEmptyEntries)

                    ' A folder line turns each segment into a folder node with image 1. Each
                    ' segment is reused where it already exists under the previous one, so
                    ' "Tools\Extras\" reuses an existing root "Tools" and its "Extras".
                    If Not String.IsNullOrEmpty(arrangementString) AndAlso arrangementString.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                        ' Is just a path, no productCode

                        For intTmp1 = 0 To arrangementStringProduct.Length - 1
                            If Not String.IsNullOrEmpty(arrangementStringProduct(intTmp1)) Then
                                ' nodeRoot is Nothing at the start of every line, so the first
                                ' segment is matched against the root nodes and later segments
                                ' against the node found before them.
                                If nodeRoot Is Nothing AndAlso _triStateTreeView.Nodes.ContainsKey(arrangementStringProduct(intTmp1)) Then
                                    nodeRoot = _triStateTreeView.Nodes.Item(arrangementStringProduct(intTmp1))
                                ElseIf nodeRoot IsNot Nothing AndAlso nodeRoot.Nodes.ContainsKey(arrangementStringProduct(intTmp1)) Then
                                    nodeRoot = nodeRoot.Nodes.Item(arrangementStringProduct(intTmp1))
                                Else
                                    If nodeRoot Is Nothing Then
                                        ' Folder nodes are keyed by their own name, so a later
                                        ' product line can find its parent folder by that key.
                                        nodeRoot = _triStateTreeView.Nodes.Add(arrangementStringProduct(intTmp1), arrangementStringProduct(intTmp1), 1, 1)
                                    Else
                                        nodeRoot = nodeRoot.Nodes.Add(arrangementStringProduct(intTmp1), arrangementStringProduct(intTmp1), 1, 1)
                                    End If
                                End If
                            End If
                        Next

                    Else
                        ' Adding a product, description
                        intProductPos = arrangementStringProduct.Length - 1

                        ' The product code is the last segment, upper-cased to match the keys of
                        ' _ssfProducts. For example, "Tools\proda" looks up "PRODA".
                        arrangementStringProduct(intProductPos) = arrangementStringProduct(intProductPos).ToUpperInvariant

                        ' Lines that name an unknown product are skipped.
                        If _ssfProducts.ExistKey(arrangementStringProduct(intProductPos)) = True Then
                            product = _ssfProducts.Key(arrangementStringProduct(intProductPos))

                            ' ignore InstallTyp 2 products
                            If product.InstallTyp <> 2 Then
                                ' Only products with an older version type get their term message
                                ' rebuilt here. The version text depends on IsDowngradeAble,
                                ' InstallOverNewerVersion and IsCheckTerm.
                                If product.VersionType = SsfProduct.InstallStatus.Smaller Then
                                    versionTerminMessage = product.TermMessage

                                    If product.IsDowngradeAble = True Or product.InstallOverNewerVersion = True Then
                                        If product.IsCheckTerm = True Then
                                            ' The placeholder resolver needs the current product
                                            ' set before it expands the version text.
                                            PublicInstances.PPlaceholder.ActualSsfProduct = product
                                            versionTermMessage = PublicInstances.PPlaceholder.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.CustomHfversion), True)

                                            ' A version text is added only when the existing
                                            ' message is non-empty and does not already contain
                                            ' that text.
                                            If Not String.IsNullOrEmpty(versionTerminMessage) AndAlso versionTerminMessage.IndexOf(versionTermMessage, StringComparison.OrdinalIgnoreCase) = -1 Then
                                                product.TermMessage = PublicInstances.PPlaceholder.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.CustomHfversion), True)
                                            Else
                                                product.TermMessage = String.Empty
                                            End If
                                        Else
                                            product.TermMessage = String.Empty
                                        End If
                                    Else
                                        ' Without downgrade or install-over-newer permission, the
                                        ' older-version text is used.
                                        versionTermMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)

                                        If Not String.IsNullOrEmpty(versionTerminMessage) AndAlso versionTerminMessage.IndexOf(versionTermMessage, StringComparison.OrdinalIgnoreCase) = -1 Then
                                            product.TermMessage = _resources.GetResource(Resources.ResourceId.CustomOlderversion)
                                        Else
                                            product.TermMessage = String.Empty
                                        End If
                                    End If

                                    ' Restores the original text after the version text. For
                                    ' example, original "X" becomes the version text, a newline,
                                    ' then "X". An original that already contains the version text
                                    ' stays unchanged, and an empty original stays empty.
                                    If Not String.IsNullOrEmpty(versionTerminMessage) Then
                                        If String.IsNullOrEmpty(product.TermMessage) Then
                                            product.TermMessage = versionTerminMessage
                                        Else
                                            product.TermMessage = product.TermMessage & Environment.NewLine & versionTerminMessage
                                        End If
                                    End If
                                End If

                                ' Stores the arrangement line on the product.
                                product.ArrangementStructur = arrangementString

                                desc = product.Description

                                If intProductPos >= 1 Then
                                    ' The parent is found by the key of the segment just before
                                    ' the product, searched across the whole tree. The first match
                                    ' is used, so equal folder names in different branches resolve
                                    ' to the first one found.
                                    nodeRoot = _triStateTreeView.Nodes.Find(arrangementStringProduct(intProductPos - 1), True)(0)

                                    ' Image index follows the icon flags in priority order:
                                    ' Triangle gives 4, Installed gives 2, any of Ug, Sp or Hf
                                    ' gives 3, and anything else gives 0. The node key is the
                                    ' upper-cased product code.
                                    If (product.Icons And TreeViewListIcons.Triangle) Then
                                        nodePath = nodeRoot.Nodes.Add(arrangementStringProduct(intProductPos), desc, 4, 4)
                                    ElseIf (product.Icons And TreeViewListIcons.Installed) Then
                                        nodePath = nodeRoot.Nodes.Add(arrangementStringProduct(intProductPos), desc, 2, 2)
                                    ElseIf ((product.Icons And TreeViewListIcons.Ug) <> 0 OrElse (product.Icons And TreeViewListIcons.Sp) <> 0) OrElse (product.Icons And TreeViewListIcons.Hf) <> 0 Then
                                        nodePath = nodeRoot.Nodes.Add(arrangementStringProduct(intProductPos), desc, 3, 3)
                                    Else
                                        nodePath = nodeRoot.Nodes.Add(arrangementStringProduct(intProductPos), desc, 0, 0)
                                    End If

                                    ' The check state comes from product.CheckBox as the earlier
                                    ' FillList passes left it, and the Tag ties the node to its
                                    ' product.
                                    _triStateTreeView.SetTreeNodeState(nodePath, product.CheckBox)
                                    nodePath.Tag = product

                                Else
                                    If (product.Icons And TreeViewListIcons.Triangle) Then
                                        ' Top-level products use the same image choice but are
                                        ' added as root nodes.
                                        nodePath = _triStateTreeView.Nodes.Add(arrangementStringProduct(intProductPos), desc, 4, 4)
                                    ElseIf (product.Icons And TreeViewListIcons.Installed) Then
                                        nodePath = _triStateTreeView.Nodes.Add(arrangementStringProduct(intProductPos), desc, 2, 2)
                                    ElseIf ((product.Icons And TreeViewListIcons.Ug) <> 0 OrElse (product.Icons And TreeViewListIcons.Sp) <> 0) OrElse (product.Icons And TreeViewListIcons.Hf) <> 0 Then
                                        nodePath = _triStateTreeView.Nodes.Add(arrangementStringProduct(intProductPos), desc, 3, 3)
                                    Else
                                        nodePath = _triStateTreeView.Nodes.Add(arrangementStringProduct(intProductPos), desc, 0, 0)
                                    End If

                                    _triStateTreeView.SetTreeNodeState(nodePath, product.CheckBox)
                                    nodePath.Tag = product
                                End If
                            Else
                                ' Products with InstallTyp 2 get no node and are deselected, so
                                ' they cannot reach the action list through this dialog.
                                product.Selected = False
                            End If
                        End If
                    End If
                    ' Reset so the next arrangement line starts its folder search at the root
                    ' level again.
                    nodeRoot = Nothing
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "NewInstall", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' build step by step the path for installation
        ''' set the term-message
        ''' scan all nodes in the arrangmentstring and scan against ssfproducts to get some data about ssfproducts
        ''' </summary>
        Private Sub ProgramItemChanged()

            Try
                ' The readme button is updated first. It depends only on _actualProductCode.
                SetReadMe()

                If (Not String.IsNullOrEmpty(_actualProductCode)) AndAlso _ssfProducts.ExistKey(_actualProductCode) Then
                    ' The long description is reformatted by MakeMultipleLine before it is shown.
                    _dcProducts.TextBoxDescription.Text = CommonFunction.MakeMultipleLine(_ssfProducts.Key(_actualProductCode).LongDescript)

                    If PublicVariable.PInstallType <> InstallType.Uninstallation Then
                        ' The term message appears as an information box each time the current
                        ' product changes. Uninstallation never shows it.
                        If Not String.IsNullOrEmpty(_ssfProducts.Key(_actualProductCode).TermMessage) Then
                            MessageFunction.Msg(_ssfProducts.Key(_actualProductCode).TermMessage, MsgBoxStyle.Information, _setupsIni.AppTitle)
                        End If
                    End If

                Else
                    ' Folder nodes, unknown codes and non-IsCheckTerm initial selections all show
                    ' the no-product text.
                    _dcProducts.TextBoxDescription.Text = _textNoProductSelect
                End If

                ' Destination controls are refreshed in every case, so a folder selection hides
                ' them.
                SetDestination()

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "ProgramItemChanged", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' change the checkbox Status of the nodes in the treeview
        ''' </summary>
        Private Sub ProgramItemStatusChanged()

            Try
                If PublicVariable.PInstallType <> InstallType.Uninstallation Then
                    ' For installation and update, the dependencies of the current product are
                    ' checked. The last argument turns second-level checks on unless
                    ' DontSecondLevelDependChk is set.
                    _checkBoxLogic.CheckSetupDependencies2(_actualProductCode, False, Not _setupsIni.DontSecondLevelDependChk)

                Else
                    ' Uninstallation uses the deinstall dependency rules for the current product.
                    _checkBoxLogic.CheckDeInstallDependencies(_actualProductCode, _mainTemplateData)
                End If

                ' The order matters. The dependency rules change the products' CheckBox values,
                ' this call copies them to the nodes, and only then are the continue flag and the
                ' space label recomputed.
                SetListViewItems()
                CheckContinueBtn()

                _dcProducts.LabelRequiredCount.Text = _ssfProducts.CalculateSpaceNeeded() & " " & _textMegaByteShort

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "ProgramItemStatusChanged", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' select automatically the products for the update
        ''' </summary>
        Private Sub SelectUpdateForceProducts()
            Dim product As SsfProduct
            Dim updateForceProduct As SsfProduct

            Try
                ' For every selected product, each code in its ListUpdateForce that names a known
                ' product with IsCheckTerm, and that is not already installed, is selected. This
                ' is a single pass: a product selected here acts as a forcing product only if the
                ' loop reaches it afterwards.
                For Each updateForceProduct In _ssfProducts.ListProducts.Values
                    If updateForceProduct.Selected Then
                        If updateForceProduct.ListUpdateForce.Count > 0 Then
                            For Each updateForceProductCode As String In updateForceProduct.ListUpdateForce.GetList
                                If _ssfProducts.ExistKey(updateForceProductCode) Then
                                    product = _ssfProducts.Key(updateForceProductCode)

                                    If product.IsCheckTerm AndAlso product.AlreadyInstalled = False Then
                                        product.Selected = True
                                        CommonFunction.PrintLog("Update Force Product=" & updateForceProductCode)
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "SelectUpdateForceProducts", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' set the destination path and select if available the buttons disc-space, browse directory and readme
        ''' </summary>
        Private Sub SetDestination()
            Dim product As SsfProduct

            Try
                ' An empty or unknown current code hides all destination controls.
                If _ssfProducts.ExistKey(_actualProductCode) Then
                    product = _ssfProducts.Key(_actualProductCode)

                    ' The destination label and the browse button appear only when the product
                    ' enables drive selection in this dialog.
                    If product.ShowDriveSelectionInComponentDialog = True Then
                        _dcProducts.LabelDestination.Visible = True
                        _dcProducts.ButtonBrowseDir.Visible = True

                        ' Without a SetupFile the path label is hidden and browsing is disabled,
                        ' although the button stays visible.
                        If Not String.IsNullOrEmpty(product.SetupFile) Then
                            _dcProducts.LabelDestinationPath.Visible = True
                            _dcProducts.LabelDestinationPath.Text = product.DestPath

                            ' Browsing is disabled in record mode during a first install, or when
                            ' a client file is given on the command line.
                            If (PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall) OrElse Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                                _dcProducts.ButtonBrowseDir.Enabled = False
                            Else
                                ' An installed product marked DontChangeExistPath keeps its path,
                                ' so browsing is disabled for it.
                                If product.DontChangeExistPath AndAlso product.AlreadyInstalled Then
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

                ' Changes cause of deinstallation
                If PublicVariable.PInstallType = InstallType.Uninstallation Then
                    ' Uninstallation overrides the steps above. The destination label stays
                    ' visible as the instruction text from SetTexts, and the other controls are
                    ' hidden.
                    _dcProducts.ButtonBrowseDir.Visible = False
                    _dcProducts.LabelDestination.Visible = True
                    _dcProducts.ButtonReadMe.Visible = False
                    _dcProducts.LabelRequired.Visible = False
                    _dcProducts.LabelRequiredCount.Visible = False
                    _dcProducts.LabelDestinationPath.Visible = False

                    ' The base height is captured only on the first call. Every later call scales
                    ' from it, so a base of 20 px gives 60 px each time instead of growing again.
                    If _labelDestinationBaseHeight = 0 Then
                        _labelDestinationBaseHeight = _dcProducts.LabelDestination.Height
                    End If
                    ' Converts to twips and back through the compatibility helpers, making the
                    ' label three times its base height.
                    _dcProducts.LabelDestination.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(_labelDestinationBaseHeight) * 3))

                ElseIf PublicVariable.PInstallType = InstallType.UpdateInstallation Then
                    ' Update mode hides the destination controls, whatever the product settings
                    ' are.
                    _dcProducts.ButtonBrowseDir.Visible = False
                    _dcProducts.LabelDestination.Visible = False
                    _dcProducts.LabelDestinationPath.Visible = False
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "SetDestination", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' set the checkbox status
        ''' </summary>
        Private Sub SetListViewItems()
            Dim product As SsfProduct
            Dim productNode As TreeNode
            Dim foundTreeNode() As TreeNode


            Try
                For Each product In _ssfProducts.ListProducts.Values
                    ' Only visible products are synced. Each node is found by product code
                    ' anywhere in the tree, and the first match is used.
                    If product.Visible Then
                        foundTreeNode = _triStateTreeView.Nodes.Find(product.ProductCode, True)


                        If foundTreeNode IsNot Nothing AndAlso foundTreeNode.Length > 0 Then
                            productNode = foundTreeNode(0)

                            If (Not productNode Is Nothing) Then
                                ' Maps each of the four product checkbox states to the tree state.
                                ' Any other value leaves the node unchanged.
                                Select Case product.CheckBox
                                    Case RsEnums.CheckBoxStatus.Checked
                                        _triStateTreeView.SetTreeNodeState(productNode, CheckBoxState.Checked)
                                    Case RsEnums.CheckBoxStatus.GreyChecked
                                        _triStateTreeView.SetTreeNodeState(productNode, CheckBoxState.GrayChecked)
                                    Case RsEnums.CheckBoxStatus.GreyUnchecked
                                        _triStateTreeView.SetTreeNodeState(productNode, CheckBoxState.GrayUnchecked)
                                    Case RsEnums.CheckBoxStatus.Unchecked
                                        _triStateTreeView.SetTreeNodeState(productNode, CheckBoxState.Unchecked)
                                End Select
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "SetListViewItems", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' show the button readme if a product with readme-path is selected
        ''' </summary>
        Private Sub SetReadMe()

            Try
                ' Hidden first, so that any failed check, or an exception, leaves the button
                ' hidden.
                _dcProducts.ButtonReadMe.Visible = False

                ' The button appears only when the current product exists, has a readme path, and
                ' that file exists on disk.
                If Not String.IsNullOrEmpty(_actualProductCode) AndAlso _
                    _ssfProducts.ExistKey(_actualProductCode) AndAlso _
                    Not String.IsNullOrEmpty(_ssfProducts.Key(_actualProductCode).ReadMePath) AndAlso _
                    File.Exists(_ssfProducts.Key(_actualProductCode).ReadMePath) = True Then

                    _dcProducts.ButtonReadMe.Visible = True

                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "SetReadMe", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' set labeltext and others texts on the dialog products
        ''' </summary>
        Private Sub SetTexts()

            Try
                ' Uninstallation sets only the multi-line deinstall instruction. The other
                ' controls keep their texts, because SetDestination hides them in that mode.
                If PublicVariable.PInstallType = InstallType.Uninstallation Then
                    _dcProducts.LabelDestination.Text = CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.CustomDeinstallation))
                Else
                    _dcProducts.LabelDestination.Text = _resources.GetResource(Resources.ResourceId.CustomDestination)
                    _dcProducts.ButtonReadMe.Text = _resources.GetResource(Resources.ResourceId.Readmebtn)
                    _dcProducts.ButtonBrowseDir.Text = _resources.GetResource(Resources.ResourceId.CustomBrowsedirbtn)
                    _dcProducts.LabelRequired.Text = _resources.GetResource(Resources.ResourceId.CustomRequiredon2)
                End If

                ' These texts are loaded for every mode. CheckDriveSpace, FillList,
                ' ProgramItemStatusChanged and ProgramItemChanged use them.
                _textMegaByteShort = _resources.GetResource(Resources.ResourceId.MegabyteShort)
                _textNotEnoughSpaceMsg1 = _resources.GetResource(Resources.ResourceId.CustomNotenoughspace1)
                _textNotEnoughSpaceMsg2 = _resources.GetResource(Resources.ResourceId.CustomNotenoughspace2)
                _textNoProductSelect = _resources.GetResource(Resources.ResourceId.CustomNoproductselect)

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "SetTexts", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' add data to treeview if the mode is a update installation
        ''' </summary>
        Private Sub UpdateInstall()
            Dim package As SsfPackage = Nothing
            Dim intValue As Integer = 0
            Dim intTmp1 As Integer = 0
            Dim arrangementString As String = String.Empty
            Dim arrangementPrevious As String = String.Empty
            Dim arrangementStringProduct() As String
            Dim arrangementStringPrevious() As String
            Dim intProductPos As Integer = 0
            Dim existGlobal As Boolean = False
            Dim intArrangCountGlobal As Integer = 0
            Dim product As SsfProduct
            Dim productCode As String = String.Empty
            Dim nodeRoot As TreeNode = Nothing
            Dim nodePath As TreeNode

            Try
                ' As in NewInstall, a global arrangement in setups ini takes priority over the
                ' current package's arrangement.
                If _setupsIni.ListGlobalProductArrangement.Count > 0 Then
                    intArrangCountGlobal = _setupsIni.ListGlobalProductArrangement.Count
                    existGlobal = True
                Else
                    package = _ssfMain.SsfPackages.ActualPackage
                    intArrangCountGlobal = package.ArrangementCount
                End If

                For intValue = 0 To intArrangCountGlobal - 1
                    If existGlobal = True Then
                        arrangementString = _setupsIni.ListGlobalProductArrangement.Item(intValue)
                    Else
                        arrangementString = package.GetArrangement(intValue)
                    End If

                    'Is a path without productcode?
                    If (Not String.IsNullOrEmpty(arrangementString)) AndAlso arrangementString.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                        ' A folder line is only remembered here. Folder nodes are created later,
                        ' just before a product that is shown, so folders without update products
                        ' do not appear.
                        arrangementPrevious = arrangementString
                        'Contains a productcode
                    Else

                        'Extract last entry from the arrangementstring -->product
                        arrangementStringProduct = arrangementString.Split(New Char() {"\"c})
                        ' Splitting keeps empty entries. The last entry is taken as the product
                        ' code.
                        intProductPos = arrangementStringProduct.Length - 1
                        ' Upper-cased to match the keys of _ssfProducts.
                        productCode = arrangementStringProduct(intProductPos).ToUpperInvariant

                        'Check key exists
                        If _ssfProducts.ExistKey(productCode) Then

                            'Get product by key
                            product = _ssfProducts.Key(productCode)
                            ' The arrangement is stored for every known product. Only products
                            ' whose Icons equals Ug or Sp exactly, and whose InstallTyp is not 1,
                            ' are shown.
                            product.ArrangementStructur = arrangementString

                            'Relevant for update installation
                            'Only items with gray checkbox or checked
                            If (product.Icons = TreeViewListIcons.Ug OrElse product.Icons = TreeViewListIcons.Sp) AndAlso _
                               product.InstallTyp <> 1 Then

                                If (intProductPos >= 1) Then

                                    ' Folders come from the most recent folder line, indexed by
                                    ' the product line's segment count. For example, folder line
                                    ' "Tools\" splits to Tools and an empty entry, and product
                                    ' line "Tools\PRODA" has two entries. Indexes 0 and 1 are
                                    ' read: Tools is found or created, and the empty entry is
                                    ' skipped.
                                    arrangementStringPrevious = arrangementPrevious.Split(New Char() {"\"c})

                                    'Create node path
                                    For intTmp1 = 0 To arrangementStringProduct.Length - 1
                                        If Not String.IsNullOrEmpty(arrangementStringPrevious(intTmp1)) Then
                                            If nodeRoot Is Nothing AndAlso _triStateTreeView.Nodes.ContainsKey(arrangementStringPrevious(intTmp1)) Then
                                                nodeRoot = _triStateTreeView.Nodes.Item(arrangementStringPrevious(intTmp1))
                                            ElseIf nodeRoot IsNot Nothing AndAlso nodeRoot.Nodes.ContainsKey(arrangementStringPrevious(intTmp1)) Then
                                                nodeRoot = nodeRoot.Nodes.Item(arrangementStringPrevious(intTmp1))
                                            Else
                                                If nodeRoot Is Nothing Then
                                                    nodeRoot = _triStateTreeView.Nodes.Add(arrangementStringPrevious(intTmp1), arrangementStringPrevious(intTmp1), 1, 1)
                                                Else
                                                    nodeRoot = nodeRoot.Nodes.Add(arrangementStringPrevious(intTmp1), arrangementStringPrevious(intTmp1), 1, 1)
                                                End If
                                            End If
                                        End If
                                    Next

                                    'Add product node
                                    nodeRoot = _triStateTreeView.Nodes.Find(arrangementStringProduct(intProductPos - 1), True)(0)

                                    ' Products with IsUpdateCheckVersion first have their version
                                    ' actions applied. They appear checked unless grayed, and
                                    ' grayed ones get no node. Other update products appear
                                    ' gray-checked. The parent node is the first match, across the
                                    ' whole tree, for the segment before the product.
                                    If product.IsUpdateCheckVersion Then
                                        'Check if the product gray or not
                                        CheckForUpdateVersionDependences(productCode)

                                        ' Only add to treeview if the product is not gray
                                        If product.DoGrayChkBox = False Then
                                            nodePath = nodeRoot.Nodes.Add(product.ProductCode, product.Description, 3, 3)
                                            _triStateTreeView.SetTreeNodeState(nodePath, CheckBoxState.Checked)
                                            nodePath.Tag = product
                                        End If

                                    Else
                                        nodePath = nodeRoot.Nodes.Add(product.ProductCode, product.Description, 3, 3)
                                        _triStateTreeView.SetTreeNodeState(nodePath, CheckBoxState.GrayChecked)
                                        nodePath.Tag = product
                                    End If

                                Else
                                    ' A product without a folder path is added directly as a root
                                    ' node and shown gray-checked.
                                    nodePath = _triStateTreeView.Nodes.Add(product.ProductCode, product.Description, 3, 3)
                                    _triStateTreeView.SetTreeNodeState(nodePath, CheckBoxState.GrayChecked)
                                    nodePath.Tag = product
                                End If
                            Else
                                ' Products that do not qualify for the update are deselected.
                                product.Selected = False
                            End If
                        End If
                    End If

                    ' Reset so the next line starts its folder search at the root level.
                    nodeRoot = Nothing
                Next

                If (_triStateTreeView.Nodes.Count = 0) Then
                    ' With nothing to update, a single node without Tag shows the resource text.
                    ' FillList selects that node, so no product becomes current. The lock keeps
                    ' the continue flag at False for the rest of this instance.
                    _triStateTreeView.Nodes.Add("Nothing", _resources.GetResource(Resources.ResourceId.Actualtext))
                    _lockedContinueBtn = True
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "UpgradeInstall", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' set the buttons continue on and off
        ''' </summary>
        Private Sub _dcProducts_EnableButtonContinue(ByVal sender As Object, ByVal e As DcProducts.EnableButtonContinueEventArgs) Handles _dcProducts.EnableButtonContinue
            Try
                ' Passes the enabled state from the dialog content's event straight to the main
                ' dialog's Continue button.
                _mainTemplateData.MainDialog.cmdContinue.Enabled = e.isEnabled

            Catch ex As Exception
                CommonFunction.PrintLogError("BlProducts", "_dcProducts_EnableButtonContinue", "", ex)
            End Try
        End Sub

#End Region

    End Class

End Namespace
